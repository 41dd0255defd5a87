Imports System.Net.Sockets

''' <summary>
''' Builds request XML for cabinet, user, folder, document, data-definition and search operations,
''' and turns the XML replies back into status codes, error text and structures; ProcessRequest
''' sends one request over TCP and returns the reply. Most builders write through an XmlWriter into
''' a MemoryStream and read it back, while GenrateXMLForSearchFolder and
''' GenrateXMLForAssociateDDWithFoldDoc concatenate text and escape values themselves. Parsers
''' either walk an XmlTextReader element by element or scan raw text with GetStringValueOf and the
''' other tag-search helpers. Many builders read the cabinet name and session id from glbCabinetName
''' and UserDBID instead of parameters, so those must hold values before such builders are called.
''' </summary>
Public Class XmlGenerator

    ''' <summary>
    ''' Shared instance created together with the type, so callers can reach every builder and
    ''' parser through XmlGenerator.clsxml without constructing one.
    ''' </summary>
    Public Shared clsxml As XmlGenerator = New XmlGenerator()

    'Code to generate Connect Cabinet XML
    Public Function GenrateXMLForConnectCabinet(ByVal CabinetName As String, ByVal UserName As String, ByVal UserPassword As String, ByVal forcefullConnect As Boolean) As String
        ' The XML is written to an in-memory stream through a StreamWriter and read back as a
        ' string once the writer is closed; every XmlWriter-based builder in this class repeats
        ' the same write, flush, close, rewind and read sequence.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Try
            ' WriteStartDocument emits the XML declaration; because the writer sits on a
            ' StreamWriter, the declaration names the StreamWriter's encoding rather than one
            ' chosen here.
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOConnectCabinet_Input")
            xmlwriter.WriteElementString("Option", "NGOConnectCabinet")
            xmlwriter.WriteElementString("CabinetName", CabinetName)
            xmlwriter.WriteElementString("UserName", UserName)
            xmlwriter.WriteElementString("UserPassword", UserPassword)
            ' The flag is inverted in the request: a forced connect sends UserExist N and an
            ' ordinary connect sends Y.
            If forcefullConnect = True Then
                xmlwriter.WriteElementString("UserExist", "N")
            Else
                xmlwriter.WriteElementString("UserExist", "Y")
            End If

            xmlwriter.WriteElementString("UserType", "S")
            ' WriteEndDocument closes every element still open, here the root, so no
            ' WriteEndElement is needed before it.
            xmlwriter.WriteEndDocument()
            ' Flush pushes buffered output through the StreamWriter into memstr; Close finishes
            ' the writer but, with default settings, leaves the StreamWriter and memstr open so
            ' they can still be read.
            xmlwriter.Flush()
            xmlwriter.Close()
            ' Writing left the position at the end of the stream; without rewinding, ReadToEnd
            ' would return an empty string.
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch exp As Exception
            ' A failure closes the writer, logs message and stack trace and returns Nothing, so
            ' callers must test for Nothing before sending the result.
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return Nothing
        End Try
    End Function

    'function code to generate xml for delete document API
    Friend Function GenerateXMLDeleteDocument(ByVal cabinetName As String, ByVal DocumentIndex As String, ByVal VolumeIndex As String) As String
        ' Same write-and-read-back sequence as the connect builder, but here the writer is closed
        ' in Finally on both the success and the failure path.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Try
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOISDeleteDoc_Input")
            xmlwriter.WriteElementString("Option", "NGOISDeleteDoc")
            xmlwriter.WriteElementString("CabinetName", cabinetName)
            ' Element order follows these calls, not the parameter order: VolumeIndex is written
            ' before DocumentIndex.
            xmlwriter.WriteElementString("VolumeIndex", VolumeIndex)
            xmlwriter.WriteElementString("DocumentIndex", DocumentIndex)
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch exp As Exception
            ' On failure the message and stack trace are logged and Nothing is returned; the
            ' Finally block still runs and closes the writer.
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return Nothing
        Finally
            If xmlwriter IsNot Nothing Then
                xmlwriter.Close()
            End If
        End Try
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Function Name :GenrateXMLForBulkAddUser
    'Purpose      :Generates XML for NGOBulkAddUser API
    'Returns      :Output XML for API 
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Friend Function GenrateXMLForBulkAddUser(ByVal udtUser As mdlDataStructure.TagUserList) As String
        ' The cabinet and session come from glbCabinetName and UserDBID; the user's fields come
        ' from udtUser, which is adjusted below (defaults, date order, Y/N flag) before being
        ' written.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing

        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim ExpiryDateTime As Date
        Dim passwordExpiryDate As Date
        Dim sDefaultAccountExpiry As String
        Dim passwordExpiryTime As String
        Dim temp() As String
        ' The default account expiry is 3650 days from the current moment, formatted next as
        ' year-month-day without zero padding, so month 3 and day 5 give the year followed by
        ' -3-5.
        ExpiryDateTime = Date.Now.Add(TimeSpan.FromDays(3650))
        sDefaultAccountExpiry = ExpiryDateTime.Year & "-" & ExpiryDateTime.Month & "-" & ExpiryDateTime.Day

        Try
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOAddUser_Input")
            xmlwriter.WriteElementString("Option", "NGOAddUser")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteStartElement("User")
            xmlwriter.WriteElementString("Name", udtUser.Name)
            ' An empty personal name is replaced by "New User" before PersonalName is written
            ' further down.
            If udtUser.PersonalName = "" Then
                udtUser.PersonalName = "New User"
            End If

            ' Domain users get no Password element at all; only other users send the password held
            ' in udtUser.
            If udtUser.ISDomainUser = True Then
                udtUser.Password = "<DOMAIN_USER_PASSWORD>"
            Else
                xmlwriter.WriteElementString("Password", udtUser.Password)
            End If
            xmlwriter.WriteElementString("PersonalName", udtUser.PersonalName)
            xmlwriter.WriteElementString("Comment", udtUser.Comment)
            xmlwriter.WriteElementString("FamilyName", udtUser.FamilyName)
            ' The integer 0 reaches the String parameter through implicit conversion and is
            ' written as the text "0".
            xmlwriter.WriteElementString("Account", 0)
            ' An empty expiry takes the ten-year default. A value containing dashes has its first
            ' and third pieces swapped, so "dd-mm-yyyy" becomes "yyyy-mm-dd"; a value with fewer
            ' than three pieces makes the indexing throw, and the Catch then returns an empty
            ' string.
            If udtUser.AccountExpiresIn = "" Then
                udtUser.AccountExpiresIn = sDefaultAccountExpiry
            Else
                If udtUser.AccountExpiresIn.Contains("-") = True Then
                    temp = udtUser.AccountExpiresIn.Split("-")
                    udtUser.AccountExpiresIn = temp(2) & "-" & temp(1) & "-" & temp(0)

                End If

            End If
            ' Only non-domain users have the flag normalised: "FALSE" in any letter case becomes N
            ' and every other value becomes Y; for domain users PasswordNeverExpires keeps
            ' whatever it held.
            If udtUser.ISDomainUser.ToUpper() = "FALSE" Then
                If udtUser.PasswordNeverExpires.ToUpper() = "FALSE" Then
                    udtUser.PasswordNeverExpires = "N"
                Else
                    udtUser.PasswordNeverExpires = "Y"
                End If
            End If
            xmlwriter.WriteElementString("PasswordExpiresIn", udtUser.PasswordExpiresIn)
            Dim passwordexpire As Integer

            ' The expiry time is computed only for N. PasswordExpiresIn is converted to an
            ' integer; 30 means one calendar month, so from the first of a 31-day month it lands
            ' 31 days ahead, while any other number, such as 45, is added as that many days. A
            ' non-numeric value throws and the method returns "".
            If udtUser.PasswordNeverExpires = "N" Then
                passwordexpire = udtUser.PasswordExpiresIn


                If passwordexpire = 30 Then
                    passwordExpiryDate = Date.Now.AddMonths(1)
                Else
                    passwordExpiryDate = Date.Now.AddDays(passwordexpire)

                End If

                ' Same unpadded year-month-day layout as the default account expiry.
                passwordExpiryTime = passwordExpiryDate.Year & "-" & passwordExpiryDate.Month & "-" & passwordExpiryDate.Day
                xmlwriter.WriteElementString("PasswordExpiryTime", passwordExpiryTime)
            End If
            ' Carries the account expiry after the defaulting and reordering above, not the raw
            ' input.
            xmlwriter.WriteElementString("ExpiryDateTime", udtUser.AccountExpiresIn)
            xmlwriter.WriteElementString("ParentGroupIndex", 1)
            xmlwriter.WriteElementString("MailId", udtUser.EmailId)
            xmlwriter.WriteElementString("Fax", udtUser.FaxNo)
            xmlwriter.WriteElementString("PasswordNeverExpire", udtUser.PasswordNeverExpires)
            ' Closes the User element; WriteEndDocument then closes the root.
            xmlwriter.WriteEndElement()
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch ex As Exception
            ' This builder returns an empty string rather than Nothing on failure, so its callers
            ' must test for "" instead.
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return ""
        Finally
            If xmlwriter IsNot Nothing Then
                xmlwriter.Close()
            End If
        End Try
    End Function

    'Code to generate Create Data Definition XML
    Friend Function GenrateXMLForAddDataDefinition(ByVal DataDefName As String, ByVal Comment As String, ByVal udtDataDefField() As mdlDataStructure.TagDataDefField) As String
        ' Name and comment are trimmed, and each field becomes one Field element with IndexFlag D
        ' and UsefulInfoFlag N; the cabinet and session come from glbCabinetName and UserDBID.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Try
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOAddDataDefinition_Input")
            xmlwriter.WriteElementString("Option", "NGOAddDataDefinition")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteStartElement("DataDefinition")
            xmlwriter.WriteElementString("DataDefName", Trim(DataDefName))
            xmlwriter.WriteElementString("Comment", Trim(Comment))
            xmlwriter.WriteElementString("Extra", "")
            xmlwriter.WriteElementString("CheckExistenceOnly", "N")
            xmlwriter.WriteStartElement("Fields")
            Dim i As Integer
            ' The loop runs from 0 to UBound, so an empty array writes an empty Fields element,
            ' while a Nothing array makes UBound throw and the method returns Nothing.
            For i = 0 To UBound(udtDataDefField)
                xmlwriter.WriteStartElement("Field")
                xmlwriter.WriteElementString("IndexFlag", "D")
                xmlwriter.WriteElementString("IndexId", udtDataDefField(i).IndexId)
                xmlwriter.WriteElementString("IndexLength", udtDataDefField(i).Length)
                xmlwriter.WriteElementString("IndexName", udtDataDefField(i).Name)
                xmlwriter.WriteElementString("IndexType", udtDataDefField(i).type)
                ' A blank attribute defaults to "0" and a blank UsefulInfoSize to "255"; because
                ' the array is shared with the caller, these defaults remain in the caller's
                ' elements after the call.
                If udtDataDefField(i).Attribute = "" Then
                    udtDataDefField(i).Attribute = "0"
                End If

                xmlwriter.WriteElementString("IndexAttribute", udtDataDefField(i).Attribute)
                xmlwriter.WriteElementString("UsefulInfoFlag", "N")
                If udtDataDefField(i).UsefulInfoSize = "" Then
                    udtDataDefField(i).UsefulInfoSize = "255"
                End If
                xmlwriter.WriteElementString("UsefulInfoSize", udtDataDefField(i).UsefulInfoSize)
                xmlwriter.WriteEndElement()
            Next
            ' The first call closes Fields and the second closes DataDefinition; WriteEndDocument
            ' then closes the root.
            xmlwriter.WriteEndElement()
            xmlwriter.WriteEndElement()
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch exp As Exception
            ' On failure the writer is closed here, the error logged and Nothing returned.
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return Nothing
        End Try
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Function Name :ParseAddUserXML
    'Purpose      :Parse output XML for NGOAddUser API
    'Returns      :Status value if found else 0
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Function ParseAddUserXML(ByVal xmlstr As String, ByRef UserId As Integer, ByRef sErrDescription As String) As Long
        ' The reply is read forward with an XmlTextReader; setting XmlResolver to Nothing stops
        ' the reader from fetching external resources such as a referenced DTD.
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim lstatus As Long
        Try
            ' Status is remembered when seen, while UserIndex or Error ends the scan, so Status
            ' must appear before them to be returned; nothing after the first UserIndex or Error
            ' is read.
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            ' ReadString returns the element's text; an empty or non-numeric value
                            ' makes CInt throw, which the Catch below handles.
                            lstatus = CInt(reader.ReadString())
                        Case "UserIndex"
                            UserId = CInt(reader.ReadString())
                            Exit Do
                        Case "Error"
                            sErrDescription = reader.ReadString()
                            Exit Do
                        Case Else
                    End Select
                End If
            Loop
            reader.Close()
            Return lstatus

        Catch ex As Exception
            ' Any failure is logged and Nothing is returned, which in a Long function becomes 0.
            reader.Close()
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return Nothing
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Function Name :ParseAddDataDefinitionXML
    'Purpose      :Parse output XML for NGOAddDataDefinition API
    'Returns      :Status value if found else 0
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Function ParseAddDataDefinitionXML(ByVal xmlstr As String, ByRef sErrDescription As String, ByRef DataDefID As Integer) As Integer
        ' Status and Error are read with the streaming reader, but DataDefIndex is fetched
        ' afterwards by a plain text search over the whole reply.
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim istatus As Integer, strValue As String

        Try
            While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    ' Status 0 ends the scan at once; any other status keeps reading until an
                    ' Error element, whose text is stored before stopping.
                    If reader.Name = "Status" Then
                        istatus = reader.ReadString()
                        If istatus = 0 Then
                            Exit While
                        End If
                    ElseIf reader.Name = "Error" Then
                        sErrDescription = reader.ReadString()
                        Exit While
                    End If
                End If
            End While


            reader.Close()
            ' The index is read only for status 0 or 50002. CInt of an empty or non-numeric index
            ' throws an InvalidCastException, which the XmlException handler does not catch, so it
            ' reaches the caller.
            If (istatus = 0) Or (istatus = 50002) Then
                strValue = GetStringValueOf("DataDefIndex", "", xmlstr, False)
                DataDefID = CInt(strValue)
            End If

            Return istatus

        Catch ex As Xml.XmlException
            ' Only a malformed reply lands here; after logging, the function falls through and
            ' returns 0 without setting DataDefID.
            reader.Close()
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
    End Function

    'Code to generate Get DataDef Index for Name XML
    Public Function GenrateXMLForGetDataDefIDForName(ByVal DataDefName As String) As String
        ' Looks up a data definition by name, using glbCabinetName and UserDBID; the Finally block
        ' closes the writer whether or not writing succeeded.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Try
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetDataDefIdForName_Input")
            xmlwriter.WriteElementString("Option", "NGOGetDataDefIdForName")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("DataDefName", DataDefName)
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch exp As Exception
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return Nothing
        Finally
            If xmlwriter IsNot Nothing Then
                xmlwriter.Close()
            End If
        End Try
    End Function
    'Code to parse Get DatadefID For Name XML
    Friend Function ParseGetDataDefIdForNameXML(ByVal xmlstr As String, ByRef DataDefId As Integer, ByRef sErrDescription As String) As Integer
        ' The whole reply is read without stopping early, so an element that appears more than
        ' once keeps the value of its last occurrence.
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim lstatus As Integer


        Try
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            lstatus = CInt(reader.ReadString())
                        Case "DataDefIndex"
                            ' A non-numeric DataDefIndex or Status throws an InvalidCastException,
                            ' which passes through because only XmlException is handled.
                            DataDefId = CInt(reader.ReadString())

                        Case "Error"
                            sErrDescription = reader.ReadString()

                    End Select
                End If
            Loop
            reader.Close()
            Return lstatus


        Catch ex As Xml.XmlException
            ' After a malformed reply the function logs, falls through and returns 0, leaving
            ' DataDefId and sErrDescription unchanged.
            reader.Close()
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Function

    'Code to generate Search Folder XML
    Public Function GenrateXMLForSearchFolder(ByVal FolderList() As Integer, ByVal IncludeSubFolder As String, ByVal FolderName As String, _
                                              ByVal sOwner As String, ByVal sAuthor As String, _
                                              ByVal CreationDateRange As String, ByVal AccessedDateRange As String, ByVal RevisedDateRange As String, _
                                              ByVal ExpirydateRange As String, ByVal SearchOnDD As String, ByVal DDCriteria() As mdlDataStructure.TAGDDSEARCHEX, _
                                              ByVal StartPos As Integer, ByVal batchsize As Integer, Optional ByVal OrderBy As Integer = 2) As String
        ' Built by string concatenation, one element per line with CRLF breaks. Only Name, Owner,
        ' Author and each IndexValue are escaped with SecurityElement.Escape; cabinet name, ids,
        ' ranges and operators are inserted as given.
        Try
            Dim strXML As String, i As Integer
            Dim maxcriteria As Integer
            ' The declaration carries no encoding attribute, unlike the XmlWriter-based builders.
            strXML = "<?xml version=""1.0""?>" & vbCrLf
            strXML = strXML & "<NGOSearchFolderExt_Input>" & vbCrLf
            strXML = strXML & "<Option>NGOSearchFolder</Option>" & vbCrLf
            strXML = strXML & "<CabinetName>" & glbCabinetName & "</CabinetName>" & vbCrLf
            strXML = strXML & "<UserDBId>" & UserDBID & "</UserDBId>" & vbCrLf
            strXML = strXML & "<StartFrom>" & StartPos & "</StartFrom>" & vbCrLf
            strXML = strXML & "<NoOfRecordsToFetch>" & batchsize & "</NoOfRecordsToFetch>" & vbCrLf
            ' OrderBy is 2 when the caller omits it; StartPos and batchsize are sent as given for
            ' paging.
            strXML = strXML & "<OrderBy>" & OrderBy & "</OrderBy>" & vbCrLf

            ' One LookInFolder element per folder index, in array order; a Nothing array makes
            ' UBound throw, and that exception is not caught here.
            For i = 0 To UBound(FolderList)
                strXML = strXML & "<LookInFolder>" & Trim(FolderList(i)) & "</LookInFolder>" & vbCrLf
            Next i


            strXML = strXML & "<IncludeSubFolder>" & Trim(IncludeSubFolder) & "</IncludeSubFolder>" & vbCrLf
            ' Optional criteria are written only when non-blank after trimming, so an all-blank
            ' call produces a request with just folders, paging and FolderType.
            If Trim(FolderName) <> "" Then
                strXML = strXML & "<Name>" & System.Security.SecurityElement.Escape(Trim(FolderName)) & "</Name>" & vbCrLf
            End If


            If Trim(sOwner) <> "" Then
                strXML = strXML & "<Owner>" & System.Security.SecurityElement.Escape(Trim(sOwner)) & "</Owner>" & vbCrLf
            End If

            If Trim(sAuthor) <> "" Then
                strXML = strXML & "<Author>" & System.Security.SecurityElement.Escape(Trim(sAuthor)) & "</Author>" & vbCrLf
            End If

            ' Each date range passes through FormatDateRange, which converts the dates inside with
            ' LocalToDBDate; an unparsable date raises an exception that the XmlException handler
            ' here does not catch.
            If Trim(CreationDateRange) <> "" Then
                strXML = strXML & "<CreationDateRange>" & Trim(FormatDateRange(CreationDateRange)) & "</CreationDateRange>" & vbCrLf
            End If

            If Trim(AccessedDateRange) <> "" Then
                strXML = strXML & "<AccessedDateRange>" & Trim(FormatDateRange(AccessedDateRange)) & "</AccessedDateRange>" & vbCrLf
            End If

            If Trim(RevisedDateRange) <> "" Then
                strXML = strXML & "<RevisedDateRange>" & Trim(FormatDateRange(RevisedDateRange)) & "</RevisedDateRange>" & vbCrLf
            End If

            If Trim(ExpirydateRange) <> "" Then
                strXML = strXML & "<ExpiryDateRange>" & Trim(FormatDateRange(ExpirydateRange)) & "</ExpiryDateRange>" & vbCrLf
            End If

            ' The data definition criteria are added only when SearchOnDD equals "Y"; any other
            ' value sends no criteria.
            If SearchOnDD = "Y" Then
                maxcriteria = UBound(DDCriteria) + 1
                strXML = strXML & "<DataDefCriterion>" & vbCrLf
                For i = 0 To maxcriteria - 1
                    strXML = strXML & "<DataDefCriteria>" & vbCrLf
                    strXML = strXML & "<DataDefIndex>" & Trim(DDCriteria(i).DDId) & "</DataDefIndex>" & vbCrLf
                    strXML = strXML & "<IndexId>" & Trim(DDCriteria(i).IndexId) & "</IndexId>" & vbCrLf
                    strXML = strXML & "<Operator>" & Trim(DDCriteria(i).Condition) & "</Operator>" & vbCrLf
                    strXML = strXML & "<IndexValue>" & System.Security.SecurityElement.Escape(Trim(DDCriteria(i).Value)) & "</IndexValue>" & vbCrLf
                    ' Every criterion except the last carries its own JoinCondition, and the last
                    ' gets a single space: with three criteria, entries 0 and 1 send their join
                    ' and entry 2 sends " ".
                    If i <> maxcriteria - 1 Then
                        strXML = strXML & "<JoinCondition>" & Trim(DDCriteria(i).JoinCondition) & "</JoinCondition>" & vbCrLf
                    Else
                        strXML = strXML & "<JoinCondition> </JoinCondition>" & vbCrLf
                    End If
                    strXML = strXML & "</DataDefCriteria>" & vbCrLf
                Next
                strXML = strXML & "</DataDefCriterion>" & vbCrLf

            End If


            ' FolderType is always G.
            strXML = strXML & "<FolderType>G</FolderType>" & vbCrLf
            strXML = strXML & "</NGOSearchFolderExt_Input>" & vbCrLf
            Return strXML
        Catch ex As Xml.XmlException
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
    End Function
    'Code to generate Getting Volume ID for a folder path
    Public Function GenrateXMLForGetVolumeIDForFolderPath(ByVal FolderPath As String) As String
        ' Asks for the volume of a folder path using glbCabinetName and UserDBID; a failure is
        ' swallowed without logging and the function returns Nothing.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Try
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetVolumeIdForPath_Input")
            xmlwriter.WriteElementString("Option", "NGOGetVolumeIdForPath")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("RootFolderPath", FolderPath)
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch exp As Exception
        Finally
            If xmlwriter IsNot Nothing Then
                xmlwriter.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns the reply's Status and sets VolumeID from ImageVolumeIndex; the whole reply is read,
    ''' so a repeated element keeps its last value.
    ''' </summary>
    Friend Function ParseGetVolumeIdForFolderPath(ByVal xmlstr As String, ByRef VolumeID As Long) As Long
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim lstatus As Long

        Try
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            lstatus = CLng(reader.ReadString())
                        Case "ImageVolumeIndex"
                            VolumeID = CInt(reader.ReadString())
                        Case Else
                    End Select
                End If
            Loop
            reader.Close()
            Return lstatus


        Catch ex As Xml.XmlException
            ' A malformed reply closes the reader and falls through, returning 0 with nothing
            ' logged.
            reader.Close()
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Function

    'Code to generate Associate DD With Folder/Document XML
    Public Function GenrateXMLForAssociateDDWithFoldDoc(ByVal objectID As Integer, ByVal Objecttype As String, _
                                                         ByVal DataDefIndex As Integer, ByVal udtIndex() As mdlDataStructure.TagIndex, Optional ByVal ObjectName As String = "") As String
        ' Objecttype selects the request: "d" in any letter case, after trimming, builds a
        ' document-property change and every other value builds a folder-property change; both
        ' branches share the same layout.
        Dim strXML As String, j As Integer
        Dim maxField As Integer
        Try
            strXML = "<?xml version=""1.0""?>" & vbCrLf
            If Objecttype.ToLower.Trim.Equals("d") Then

                strXML = strXML & "<NGOChangeDocumentProperty_Input>" & vbCrLf
                strXML = strXML & "<Option>NGOChangeDocumentProperty</Option>" & vbCrLf
                ' A DataDefIndex of -1 leaves out the sub-option and the fields, producing an
                ' empty DataDefinition element, so only the object index, NameLength and an
                ' optional name are sent.
                If DataDefIndex <> -1 Then
                    strXML = strXML & "<TSSubOption>NGOAssociateDataDef</TSSubOption>" & vbCrLf
                End If
                strXML = strXML & "<CabinetName>" & glbCabinetName & "</CabinetName>" & vbCrLf
                strXML = strXML & "<UserDBId>" & UserDBID & "</UserDBId>" & vbCrLf
                strXML = strXML & "<Document>" & vbCrLf
                strXML = strXML & "<DocumentIndex>" & objectID & "</DocumentIndex>" & vbCrLf
                ' NameLength is always 255.
                strXML = strXML & "<NameLength>255</NameLength>" & vbCrLf
                If ObjectName <> "" Then
                    strXML = strXML & "<DocumentName>" & System.Security.SecurityElement.Escape(ObjectName) & "</DocumentName>" & vbCrLf
                End If
                strXML = strXML & "<DataDefinition>" & vbCrLf
                If DataDefIndex <> -1 Then
                    strXML = strXML & "<DataDefIndex>" & DataDefIndex & "</DataDefIndex>" & vbCrLf
                    strXML = strXML & "<Fields>" & vbCrLf
                    ' maxField is Length - 1, so an empty array writes an empty Fields element;
                    ' IndexId and IndexType are inserted unescaped while IndexValue is escaped.
                    maxField = udtIndex.Length - 1
                    For j = 0 To maxField
                        strXML = strXML & "<Field>" & vbCrLf
                        strXML = strXML & "<IndexId>" & udtIndex(j).lIndexId & "</IndexId>" & vbCrLf
                        strXML = strXML & "<IndexType>" & udtIndex(j).sClassType & "</IndexType>" & vbCrLf
                        strXML = strXML & "<IndexValue>" & System.Security.SecurityElement.Escape(udtIndex(j).sIndexValue) & "</IndexValue>" & vbCrLf
                        strXML = strXML & "</Field>" & vbCrLf
                    Next
                    strXML = strXML & "</Fields>" & vbCrLf
                End If
                strXML = strXML & "</DataDefinition>" & vbCrLf
                strXML = strXML & "</Document>" & vbCrLf
                strXML = strXML & "</NGOChangeDocumentProperty_Input>"
            Else
                strXML = strXML & "<NGOChangeFolderProperty_Input>" & vbCrLf
                strXML = strXML & "<Option>NGOChangeFolderProperty</Option>" & vbCrLf
                If DataDefIndex <> -1 Then
                    strXML = strXML & "<TSSubOption>NGOAssociateDataDef</TSSubOption>" & vbCrLf
                End If
                strXML = strXML & "<CabinetName>" & glbCabinetName & "</CabinetName>" & vbCrLf
                strXML = strXML & "<UserDBId>" & UserDBID & "</UserDBId>" & vbCrLf
                strXML = strXML & "<Folder>" & vbCrLf
                strXML = strXML & "<FolderIndex>" & objectID & "</FolderIndex>" & vbCrLf
                strXML = strXML & "<NameLength>255</NameLength>" & vbCrLf
                If ObjectName <> "" Then
                    strXML = strXML & "<FolderName>" & System.Security.SecurityElement.Escape(ObjectName) & "</FolderName>" & vbCrLf
                End If
                strXML = strXML & "<DataDefinition>" & vbCrLf
                If DataDefIndex <> -1 Then
                    strXML = strXML & "<DataDefIndex>" & DataDefIndex & "</DataDefIndex>" & vbCrLf
                    strXML = strXML & "<Fields>" & vbCrLf
                    maxField = udtIndex.Length - 1
                    For j = 0 To maxField
                        strXML = strXML & "<Field>" & vbCrLf
                        strXML = strXML & "<IndexId>" & udtIndex(j).lIndexId & "</IndexId>" & vbCrLf
                        strXML = strXML & "<IndexType>" & udtIndex(j).sClassType & "</IndexType>" & vbCrLf
                        strXML = strXML & "<IndexValue>" & System.Security.SecurityElement.Escape(udtIndex(j).sIndexValue) & "</IndexValue>" & vbCrLf
                        strXML = strXML & "</Field>" & vbCrLf
                    Next
                    strXML = strXML & "</Fields>" & vbCrLf
                End If
                strXML = strXML & "</DataDefinition>" & vbCrLf
                strXML = strXML & "</Folder>" & vbCrLf
                strXML = strXML & "</NGOChangeFolderProperty_Input>"
            End If

            Return strXML
        Catch ex As Exception
            ' On an exception the error is logged and the text built so far is returned, so the
            ' result can be incomplete XML rather than Nothing.
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return strXML
        End Try
    End Function

    'Code to parse Associate DD with Folder/Document XML
    Friend Function ParseAssociateDDWithFoldDocXML(ByVal xmlstr As String, ByRef sErrDescription As String) As Integer
        ' A missing Status makes CInt("") throw an InvalidCastException, which passes through
        ' because only XmlException is handled; Error is empty when absent.
        Dim istatus As Integer
        Try
            istatus = CInt(GetStringValueOf("Status", "", xmlstr, False))
            sErrDescription = GetStringValueOf("Error", "", xmlstr, False)
            Return istatus
        Catch ex As Xml.XmlException
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
    End Function

    'Code to generate Parse Delete Document XML
    Friend Function ParseDeleteDocument(ByVal xmlstr As String, ByRef sErrDescription As String) As Integer
        ' Reads the whole reply; Status and Error keep their last values, and a reply without
        ' Status returns 0.
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim lstatus As Integer

        Try
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            lstatus = CInt(reader.ReadString())
                        Case "Error"
                            sErrDescription = reader.ReadString()
                        Case Else
                    End Select
                End If
            Loop
            reader.Close()
            Return lstatus


        Catch ex As Xml.XmlException
            ' A malformed reply is logged and Nothing, meaning 0 for an Integer function, is
            ' returned.
            reader.Close()
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return Nothing
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
        Return 0
    End Function

    ''''''''''''''''''''''''''''''''''''''Thin Client'''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Function ParseCabinetListXML(ByVal xmlstr As String, ByRef CabinetCount As Integer, ByRef Status As Integer, ByRef sErrDescription As String) As mdlDataStructure.TagCabinetList()

        ' One cabinet entry is built per CabinetName element; CabinetType and DatabaseType fill
        ' the same entry and DatabaseType moves on to the next slot, so each cabinet's elements
        ' must arrive as name, type, then database type.
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim udtCabinet() As mdlDataStructure.TagCabinetList
        Try


            Dim j As Integer = 0
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            Status = CInt(reader.ReadString())
                        Case "CabinetName"
                            ' ReDim Preserve grows the array to index j while keeping earlier
                            ' entries: for two cabinets, the first name creates slot 0, its
                            ' DatabaseType sets j to 1, and the second name grows the array to two
                            ' slots.
                            ReDim Preserve udtCabinet(j)
                            udtCabinet(j).Name = reader.ReadString()

                        Case "CabinetType"
                            udtCabinet(j).Type = reader.ReadString()

                        Case "DatabaseType"
                            ' The DatabaseType text is stored in the DBPath field.
                            udtCabinet(j).DBPath = reader.ReadString()
                            j = j + 1
                        Case "Error"
                            sErrDescription = reader.ReadString()

                    End Select
                End If
            Loop
            ' CabinetCount is the number of completed entries; with no cabinets the array stays
            ' Nothing and the count is 0.
            CabinetCount = j
            reader.Close()
            Return udtCabinet
        Catch ex As Xml.XmlException
            reader.Close()
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)

        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

        ' Reached only after an XmlException, so a malformed reply yields Nothing without
        ' CabinetCount being set.
        Return Nothing


    End Function
    'Code to Parse XML for BUlk Document Upoload 
    Friend Function ParseBulkUploadXML(ByVal Xmlstr As String, ByRef sErrDescription As String, ByRef DocumentIndex As Integer, ByRef ParentFolderIndex As Integer) As Integer
        ' lStatus starts at -1, so a reply without any Status element returns -1.
        Dim stringread As New System.IO.StringReader(Xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim lStatus As Integer = -1
        Dim sFolder As String
        Try
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            lStatus = CInt(reader.ReadString())
                        Case "Error"
                            sErrDescription = reader.ReadString()
                        ' A FolderName in the reply becomes a "not found" message that replaces
                        ' any Error text read earlier; an Error element later in the reply
                        ' replaces that message in turn.
                        Case "FolderName"
                            sFolder = reader.ReadString()
                            sErrDescription = "Folder '" & sFolder & "' not found."
                        Case "ParentFolderIndex"
                            ParentFolderIndex = CInt(reader.ReadString())
                        Case "DocumentIndex"
                            DocumentIndex = CInt(reader.ReadString())

                    End Select
                End If
            Loop
            reader.Close()
            Return lStatus
        Catch ex As Xml.XmlException
            reader.Close()
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
        ' Reached only after a malformed reply, which returns 0 after logging.
        Return 0
    End Function
    '''''''''''''''''''''''''''''''''''''''''''''''' Register Cabinet XML '''''''''''''''''''''''''''''''''''''''''
    Public Function GenrateXMLForRegisterCabinet() As String
        ' Requests the list of cabinets; the ServerName element carries a single tab character,
        ' and no cabinet or session value is used.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try

            xmlwriter.WriteStartDocument()

            xmlwriter.WriteStartElement("NGOGetListOfCabinets_Input")
            xmlwriter.WriteElementString("Option", "NGOGetListOfCabinets")
            xmlwriter.WriteElementString("ServerName", vbTab)
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return strxml
        End Try
    End Function
    ''' <summary>
    ''' Sends one request and returns the reply text. Each message is a four-byte length in network
    ''' byte order followed by UTF-8 XML: the request's length and body are sent, then the reply's
    ''' length is read in full and exactly that many body bytes are received. The connection is
    ''' closed afterwards, and on a failure before the reply is decoded the error is logged and
    ''' Nothing is returned.
    ''' </summary>
    Public Function ProcessRequest(ByVal Xmlin As String, ByVal sRemoteAddress As String, ByVal sRemotePort As String) As String

        Dim strUserLocale As String
        Dim lBuffLen, lTmp, n As Integer
        Dim bRequest(128) As Byte
        Dim strXMLOut As String
        Dim bBufferCntl(128) As Byte
        Dim byteData(), CmdLenBuffer(), bBuffer() As Byte
        Dim tmp As Byte
        Dim TotLen As Integer
        Dim lMaxBuffLen As Integer
        Dim sResponse As String
        ' The encoding name is fixed to UTF-8 here, so requests and replies are encoded and
        ' decoded as UTF-8.
        strUserLocale = "UTF-8"
        ' With an upper bound of 255 the receive buffer holds 256 bytes, the most taken by one
        ' Receive call.
        lMaxBuffLen = 255
        Dim ipAddr() As String
        Dim bConnIsLocal As Boolean
        Dim ep As Net.IPEndPoint
        Try
            ReDim bBuffer(lMaxBuffLen)
            If strUserLocale = "UTF-8" Then
                bRequest = System.Text.Encoding.UTF8.GetBytes(Xmlin)
            Else
                bRequest = System.Text.Encoding.Default.GetBytes(Xmlin)
            End If

            bConnIsLocal = False

            ' Spaces around each dotted part of the address are removed before parsing, so a
            ' padded part such as " 1 " becomes "1".
            ipAddr = sRemoteAddress.Split(".")
            sRemoteAddress = ""
            For n = 0 To UBound(ipAddr)
                If (n <> UBound(ipAddr)) Then
                    sRemoteAddress = sRemoteAddress & Trim(ipAddr(n)) & "."
                Else
                    sRemoteAddress = sRemoteAddress & Trim(ipAddr(n))
                End If
            Next

            ' ServerAddress keeps the cleaned address so other code can read it after this call.
            ServerAddress = sRemoteAddress
            Dim ip As Net.IPAddress
            ' IPAddress.Parse throws on text that is not an address, which ends the call through
            ' the Catch.
            ip = Net.IPAddress.Parse(ServerAddress)   'For IPv4 only
            ' A loopback address connects to IPAddress.Loopback and marks the connection as local,
            ' which adds a 500 ms pause before the reply body is read.
            If Net.IPAddress.IsLoopback(ip) Then
                ep = New Net.IPEndPoint(Net.IPAddress.Loopback, CInt(sRemotePort))
                bConnIsLocal = True
            Else
                ep = New Net.IPEndPoint(ip, CInt(sRemotePort))
            End If

            ' An existing socket in sc is reused; otherwise a new IPv4 TCP socket is created and
            ' connected to the endpoint. Since sc is closed and cleared after each reply or
            ' failure, a call normally opens a fresh connection.
            If sc Is Nothing Then
                sc = New Net.Sockets.Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
                sc.Connect(ep)
            End If

            ' GetBytes returns the length in the machine's byte order; swapping bytes 0 with 3 and
            ' 1 with 2 reverses it, which gives big-endian on a little-endian machine. For a
            ' 300-byte request, 2C 01 00 00 becomes 00 00 01 2C.
            CmdLenBuffer = BitConverter.GetBytes(bRequest.Length)

            tmp = CmdLenBuffer(0)
            CmdLenBuffer(0) = CmdLenBuffer(3)
            CmdLenBuffer(3) = tmp

            tmp = CmdLenBuffer(1)
            CmdLenBuffer(1) = CmdLenBuffer(2)
            CmdLenBuffer(2) = tmp

            ' The length prefix goes first and the body second; if the socket reports itself
            ' disconnected in between, it is reconnected before the body is sent.
            sc.SendTo(CmdLenBuffer, 0, CmdLenBuffer.Length, SocketFlags.None, ep)
            If Not sc.Connected Then
                sc.Connect(ep)

            End If
            sc.SendTo(bRequest, 0, bRequest.Length, SocketFlags.None, ep)

            strXMLOut = ""

            ' The four-byte reply header may arrive in pieces, so Receive is repeated at the
            ' growing offset until all four bytes are in; a return of 0 means the peer closed the
            ' connection and is raised as a SocketException.
            lTmp = 4
            Dim nOffset As Integer = 0
            Dim nRcvd As Integer
            While lTmp > 0
                nRcvd = sc.Receive(bBufferCntl, nOffset, lTmp, SocketFlags.None)
                If nRcvd = 0 Then
                    Throw New SocketException(SocketError.ConnectionReset)
                End If
                lTmp = lTmp - nRcvd
                nOffset = nOffset + nRcvd
            End While

            ' The header bytes are reversed back before ToInt32: on a little-endian machine 00 00
            ' 02 58 becomes 58 02 00 00, read as 600.
            tmp = bBufferCntl(0)
            bBufferCntl(0) = bBufferCntl(3)
            bBufferCntl(3) = tmp


            tmp = bBufferCntl(1)
            bBufferCntl(1) = bBufferCntl(2)
            bBufferCntl(2) = tmp
            TotLen = BitConverter.ToInt32(bBufferCntl, 0)

            If bConnIsLocal Then System.Threading.Thread.Sleep(500)
            sc.Poll(0, SelectMode.SelectRead)

            ' A negative length cannot be a reply size, so the call is aborted through the Catch.
            If TotLen < 0 Then
                Throw New System.IO.InvalidDataException("Invalid response length received: " & TotLen)
            End If

            Dim respStream As New System.IO.MemoryStream()
            Threading.Thread.Sleep(50)
            ' Each Receive asks for at most the bytes still owed, capped at the buffer size, so
            ' nothing past this reply is consumed; a 600-byte reply takes at least three reads of
            ' up to 256, up to 256, then the rest.
            While (TotLen > 0)
                nRcvd = sc.Receive(bBuffer, 0, Math.Min(TotLen, bBuffer.Length), SocketFlags.None)
                If nRcvd = 0 Then
                    Throw New SocketException(SocketError.ConnectionReset)
                End If
                ' Only the bytes actually received are appended, since a read can return fewer
                ' than requested.
                respStream.Write(bBuffer, 0, nRcvd)
                sc.Poll(0, SelectMode.SelectRead)
                TotLen = TotLen - nRcvd
            End While
            byteData = respStream.ToArray()
            respStream.Close()
            lBuffLen = byteData.Length

            If strUserLocale = "UTF-8" Then
                strXMLOut = System.Text.Encoding.UTF8.GetString(byteData, 0, lBuffLen)
            Else
                strXMLOut = System.Text.Encoding.Default.GetString(byteData, 0, lBuffLen)
            End If

            sResponse = strXMLOut
            ' The socket is closed and cleared after every completed reply, so the next call
            ' connects again.
            sc.Close()
            sc = Nothing

            Return sResponse
        Catch ex As Exception
            ' Any failure closes and clears the socket and is logged; sResponse is still unset at
            ' that point, so the method returns Nothing.
            If sc IsNot Nothing Then sc.Close()
            sc = Nothing
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
        Return sResponse
    End Function

    ''''''''''''''''''''''''''''''''''''''Get the listof sites for the connected cabinet '''''''''''''''''''''''
    Public Function GenrateXMLForGetSiteListForCabinet(ByVal CabinetName As String) As String
        ' Requests the site list of the given cabinet; on failure the writer is closed, the error
        ' logged and strxml, still Nothing, returned.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOISGetSitesList_Input")
            xmlwriter.WriteElementString("Option", "NGOISGetSitesList")
            xmlwriter.WriteElementString("CabinetName", CabinetName)
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)

            strxml = streamread.ReadToEnd()
            streamread.Close()


        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message())
            Log.WriteLog(exp.StackTrace)
            Return strxml
        End Try
        Return strxml
    End Function
    ''''''''''''''''''''''''''''''''''''''' Parse Xml For Listing the sites of Cabinet ''''''''''''''''''''''''
    Friend Function ParseSiteListXML(ByVal xmlstr As String, ByRef SiteCount As Integer, ByRef Status As Integer, ByRef sErrDescription As String) As mdlDataStructure.TagSites()
        ' Each site is read as Id, Path and Address: Id grows the array and starts a new entry,
        ' and Address completes it and advances the count.
        Dim udtSites() As mdlDataStructure.TagSites
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Try
            Dim i As Integer = 0
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            Status = CInt(reader.ReadString())
                        Case "Path"
                            udtSites(i).SiteName = reader.ReadString()
                        Case "Id"
                            ReDim Preserve udtSites(i)
                            udtSites(i).SiteId = CInt(reader.ReadString())

                        Case "Address"
                            udtSites(i).SiteAddress = reader.ReadString()
                            i = i + 1
                        Case "Error"
                            sErrDescription = reader.ReadString()
                    End Select
                End If
            Loop
            ' SiteCount is the number of entries completed by an Address element.
            SiteCount = i
            reader.Close()
            Return udtSites
        Catch ex As Exception
            ' Any failure is logged and the method returns Nothing at the end without setting
            ' SiteCount.
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

        Return Nothing
    End Function
    ''''''''''''''''''''''''''''''Parse Xml to Get UserDbid and Handle the various Cases''''''''''''''''''''''''''''''''''
    Friend Function ParseConnectCabXML(ByVal xmlout As String, ByRef Status As Integer, ByRef sErrDescription As String, ByRef loginUserIndex As Integer) As String
        ' Status is read by text search; for the listed non-zero statuses the Error text is copied
        ' to sErrDescription, while other non-zero statuses leave it unchanged. Only status 0
        ' yields the returned session id and sets loginUserIndex.
        Dim UserDbid As String
        Try
            Status = CInt(GetStringValueOf("Status", "", xmlout, False))
            ' For this status the remaining attempts are appended when positive: with
            ' LeftLoginAttempts "2" the description becomes the Error text followed by the
            ' sentence ending in "are 2". A missing or non-numeric count makes CInt throw, and
            ' that exception is not caught here.
            If (Status = -50127) Then
                Dim nreLoginAttempts As String
                nreLoginAttempts = GetStringValueOf("LeftLoginAttempts", "", xmlout, False)
                If (CInt(nreLoginAttempts) > 0) Then
                    sErrDescription = GetStringValueOf("Error", "", xmlout, False)
                    sErrDescription = sErrDescription + " Number of attempts left for succes full login are " + nreLoginAttempts
                Else
                    sErrDescription = GetStringValueOf("Error", "", xmlout, False)
                End If
            ElseIf (Status = 101) Then
                sErrDescription = GetStringValueOf("Error", "", xmlout, False)
            ElseIf (Status = -50003) Then
                sErrDescription = GetStringValueOf("Error", "", xmlout, False)
            ElseIf (Status = -50208) Then
                sErrDescription = GetStringValueOf("Error", "", xmlout, False)
            ElseIf (Status = -1003) Then
                sErrDescription = GetStringValueOf("Error", "", xmlout, False)
            End If
            ' UserDbid is set only here, so any non-zero status returns Nothing.
            If (Status = 0) Then

                UserDbid = GetStringValueOf("UserDBId", "", xmlout, False)
                loginUserIndex = CInt(GetStringValueOf("LoginUserIndex", "", xmlout, False))
            End If
            Return UserDbid
        Catch ex As Xml.XmlException
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
        End Try
    End Function
    ''''''''''''''''''''''''''''''' Function to get Value of Tag ''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function GetStringValueOf(ByVal sTag As String, ByVal sDefaultValue As String, ByVal sParseString As String, ByVal bFlag As Boolean) As String

        ' Searches the whole string from position 1 to its length. bFlag chooses what an absent or
        ' empty value gives: sDefaultValue when True, an empty string when False; any error during
        ' the search takes the same fallback.
        Dim sTagValue As String

        Try
            sTagValue = GetValueOf(sParseString, sTag, 1, sParseString.Length)

            If sTagValue = "" Then
                If bFlag = True Then
                    Return sDefaultValue
                Else
                    Return ""
                End If
            End If
            Return sTagValue

        Catch
            Err.Clear()
            If bFlag Then
                Return sDefaultValue
            Else
                Return ""
            End If
        End Try

    End Function
    '************************************************
    'Purpose                :   Returns Value of Tag sTag , if any,
    '                           between the tags sTag and /sTag of sParseString
    'Inputs                 :   sParseString, iStart, iEnd, sTag
    'Outputs                :   Value belonging to Tag.
    'Global Vars accessed   :   None
    'Return (Type)          :   String
    '************************************************

    Public Function GetValueOf(ByVal sParseString As String, ByVal sTag As String, ByVal iStart As Integer _
                        , ByVal iEnd As Integer) As String

        ' Finds the first "<Tag>" at or after iStart, matching names case-insensitively, and
        ' returns the trimmed text up to the next "</Tag>". Only the exact open tag matches, so
        ' "<Status x="1">" is not found, and entities such as &amp; come back undecoded. An absent
        ' tag yields an empty string.
        Dim sTagValue, sOpenTag, sCloseTag As String
        Dim nStartPos, nEndPos, iTagStart As Integer

        Try

            sOpenTag = "<" & sTag & ">"
            sCloseTag = "</" & sTag & ">"
            nStartPos = iStart
            nEndPos = iEnd

            ' A positive iEnd smaller than iStart is an empty range and yields an empty string.
            If nEndPos > 0 And nEndPos < nStartPos Then
                Return ""
            End If

            iTagStart = InStr(nStartPos, sParseString, sOpenTag, vbTextCompare)


            If iTagStart < 0 Then
                Return ""
            End If

            ' A positive iEnd limits where the open tag may start; the closing tag itself may lie
            ' beyond it.
            If nEndPos > 0 Then
                If iTagStart > nEndPos Then
                    Return ""
                End If
            End If


            nEndPos = InStr(iTagStart, sParseString, sCloseTag, vbTextCompare)
            If nEndPos <= iTagStart Then
                Return ""
            End If

            ' Example: in "<r><Status> 12 </Status></r>" the open tag starts at 4 and is 8 long,
            ' so the value starts at 12; the close tag is at 16, giving Mid from 12 for 4
            ' characters, " 12 ", trimmed to "12".
            sTagValue = Mid(sParseString, iTagStart + Len(sOpenTag), nEndPos - (iTagStart + Len(sOpenTag)))
            Return Trim(sTagValue)

        Catch
            Err.Clear()
            Return ""
        End Try

    End Function
    'Params : XMl sampe<option>NGOConnectCabinet</Option>
    Public Function GenrateXMLForConnectCabinetForcefully(ByVal CabinetName As String, ByVal UserName As String, ByVal UserPassword As String) As String
        ' Same fields as the ordinary connect request with UserExist fixed at Y, but under a
        ' different root element and without UserType; on failure strxml, still Nothing, is
        ' returned.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOConnectCabinetForceFully_Input")
            xmlwriter.WriteElementString("Option", "NGOConnectCabinet")
            xmlwriter.WriteElementString("CabinetName", CabinetName)
            xmlwriter.WriteElementString("UserName", UserName)
            xmlwriter.WriteElementString("UserPassword", UserPassword)
            xmlwriter.WriteElementString("UserExist", "Y")
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)

            strxml = streamread.ReadToEnd()
            streamread.Close()


        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return strxml
        End Try
        Return strxml

    End Function
    ''''''''''''''''''''''''''''''Xml to check the user is Super of Not''''''''''''''''''''''''''''''''''''''''''''
    Public Function GenrateXMLForIsUserSuper(ByVal Userid As String, ByVal CabinetName As String, ByVal UserDBID As String) As String
        ' Fetches up to 10000 groups of the given user starting at position 0. The UserDBID
        ' parameter hides the UserDBID used by other builders, so the session id here comes from
        ' the caller.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetGroupList_Input")
            xmlwriter.WriteElementString("Option", "NGOGetGroupList")
            xmlwriter.WriteElementString("CabinetName", CabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("UserIndex", Userid)
            xmlwriter.WriteElementString("StartPos", "0")
            xmlwriter.WriteElementString("NoOfRecordsToFetch", "10000")
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0

            Dim streamread As New System.IO.StreamReader(memstr)
            strxml = streamread.ReadToEnd()
            streamread.Close()
        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return strxml

        End Try
        Return strxml
    End Function

    '''''''''''''''''''''''''''''''''''' Parse to Check the User is Super of Not '''''''''''''''''''''''''''''''''
    Friend Function ParseIsUserSuperXML(ByVal xmlout As String, ByRef Status As Integer, ByRef sErrDescription As String) As Boolean
        ' Status and Error come from xmlout, but the group list is loaded from the document named
        ' by sXMLPath, so the result depends on that document's contents rather than on xmlout.
        Dim IsUserSuper As Boolean
        Try
            Dim i As Integer
            Dim GroupList As Xml.XmlNodeList
            Dim StrXPath As String
            Dim xmlDom As Xml.XmlDocument

            IsUserSuper = False
            Status = CInt(GetStringValueOf("Status", "", xmlout, False))
            If (Status = 0) Then
                xmlDom = New Xml.XmlDocument
                xmlDom.XmlResolver = Nothing
                xmlDom.Load(sXMLPath)
                ' The path selects every Group under Groups of the root; the user counts as super
                ' when any group's GroupName text is exactly "Supervisors".
                StrXPath = ("/NGOGetGroupList_Output/Groups/Group")
                GroupList = xmlDom.SelectNodes(StrXPath)
                If (Not GroupList Is Nothing) Then
                    For i = 0 To GroupList.Count - 1
                        If GroupList(i).Item("GroupName").InnerText = "Supervisors" Then
                            IsUserSuper = True
                        End If

                    Next

                End If
            End If

            ' Error text is read for every status, including 0.
            sErrDescription = GetStringValueOf("Error", "", xmlout, False)
            Return IsUserSuper
        Catch ex As Xml.XmlException
            ' A malformed document is logged and the function returns False by default.
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
        End Try
    End Function
    ''''''''''''''''''''''''''''''Xml for Disconect Cabinet to Compe wih NGO 6.0 '''''''''''''''''''''''''''''''''''
    Public Function GenrateXMLForDisconnect(ByVal CabinetName As String, ByVal UserDBId As String) As String
        ' Builds the disconnect request from the given cabinet and session id; on failure the
        ' error is logged and Nothing returned.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGODisconnectCabinet_Input")
            xmlwriter.WriteElementString("Option", "NGODisconnectCabinet")
            xmlwriter.WriteElementString("CabinetName", CabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBId)

            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            strxml = streamread.ReadToEnd()
            streamread.Close()
        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
        End Try
        Return strxml
    End Function
    '''''''''''''''''''''''''''''''''''''''''''' Get the Cabinet Val ''''''''''''''''''''''''''''''''''''''
    Friend Function GenrateXMLForGetCabinetProp() As String
        ' Uses glbCabinetName and UserDBID. The session element is written as UserDbid with this
        ' exact casing; XML names are case-sensitive, so it is a distinct element from UserDBId.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetCabinetProperty_Input")
            xmlwriter.WriteElementString("Option", "NGOGetCabinetProperty")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDbid", UserDBID)
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml

        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return strxml
        End Try
    End Function

    ''' <summary>
    ''' Same request as GenrateXMLForGetCabinetProp, with cabinet and session passed in rather than
    ''' read from glbCabinetName and UserDBID.
    ''' </summary>
    Friend Function GenrateXMLForGetCabinetPropforThinClient(ByVal CabinetName As String, ByVal sUserDbid As String) As String
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetCabinetProperty_Input")
            xmlwriter.WriteElementString("Option", "NGOGetCabinetProperty")
            xmlwriter.WriteElementString("CabinetName", CabinetName)
            xmlwriter.WriteElementString("UserDbid", sUserDbid)
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml

        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return strxml
        End Try
    End Function
    'Code to generate XML for Get Document Property API
    Friend Function GenrateXMLForGetDocumentProp(ByVal DocumentIndex As String) As String
        ' DataAlsoFlag Y is always sent; a failure returns Nothing without logging.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Try
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetDocumentProperty_Input")
            xmlwriter.WriteElementString("Option", "NGOGetDocumentProperty")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("DocumentIndex", DocumentIndex)
            xmlwriter.WriteElementString("DataAlsoFlag", "Y")
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()

            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch exp As Exception
            xmlwriter.Close()
            Return Nothing
        Finally
            If xmlwriter IsNot Nothing Then
                xmlwriter.Close()
            End If
        End Try
    End Function

    'Code to generate XML for Get Folder Property API
    Friend Function GenrateXMLForGetFolderProp(ByVal FolderIndex As String, ByVal DataAlsoFlag As String) As String
        ' DataAlsoFlag is passed through from the caller; a failure is swallowed silently and the
        ' function returns Nothing.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Try
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetFolderProperty_Input")
            xmlwriter.WriteElementString("Option", "NGOGetFolderProperty")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("FolderIndex", FolderIndex)
            xmlwriter.WriteElementString("DataAlsoFlag", DataAlsoFlag)

            xmlwriter.WriteEndDocument()

            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch exp As Exception

        Finally
            If xmlwriter IsNot Nothing Then
                xmlwriter.Close()
            End If
        End Try
    End Function

    'Code to parse XML for Get Folder Property API
    Friend Function ParseGetFolderPropXML(ByVal xmlstr As String, ByRef sErrDescription As String, ByRef Status As Integer) As mdlDataStructure.TagFolder
        ' Each matching element overwrites a folder property, so a repeated name keeps its last
        ' value. An Error that follows status 0 is stored and reading continues, while one
        ' following any other status ends the scan.
        Dim udtFolder As mdlDataStructure.TagFolder
        Dim indexcount As Integer = 0
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        ' AttribCount counts IndexType elements and indexcount is the current field slot.
        ' IndexValue advances indexcount; if a field had no IndexValue, the next IndexId sees
        ' AttribCount greater than indexcount and advances it. Example: first field IndexId,
        ' IndexType (AttribCount 1), no value; the second IndexId then moves indexcount from 0 to
        ' 1.
        Dim AttribCount As Integer
        Dim udtIndex() As mdlDataStructure.TagIndex
        Try
            AttribCount = 0
            indexcount = 0
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            Status = CInt(reader.ReadString())
                        Case "Error"
                            sErrDescription = reader.ReadString()
                            If Status = 0 Then
                                Continue Do
                            End If
                            Exit Do
                        Case "ParentFolderIndex"
                            udtFolder.ParentId = CInt(reader.ReadString())
                        Case "FolderName"
                            udtFolder.FolderName = reader.ReadString()
                        Case "CreatedByAppName"
                            udtFolder.foldertype = reader.ReadString()
                        Case "FolderIndex"
                            udtFolder.FolderId = reader.ReadString()
                        Case "NoOfDocuments"
                            udtFolder.iNoOfDocs = reader.ReadString()
                        Case "OwnerIndex"
                            udtFolder.OwnerID = reader.ReadString()
                        Case "RevisedDateTime"
                            udtFolder.RevisedDateTime = reader.ReadString()
                        Case "ImageVolumeIndex"
                            udtFolder.ImageVolIndex = reader.ReadString()
                        Case "Owner"
                            udtFolder.OwnerName = reader.ReadString()
                        Case "IndexName"
                            udtIndex(indexcount).sIndexName = reader.ReadString()
                        Case "IndexId"
                            If AttribCount > indexcount Then indexcount = indexcount + 1
                            ReDim Preserve udtIndex(indexcount)
                            udtIndex(indexcount).lIndexId = reader.ReadString()
                        Case "IndexType"
                            udtIndex(indexcount).sClassType = reader.ReadString()
                            AttribCount = AttribCount + 1
                        Case "IndexValue"
                            udtIndex(indexcount).sIndexValue = reader.ReadString()
                            indexcount = indexcount + 1

                        Case "IndexLength"
                            udtIndex(indexcount).iIndexLength = reader.ReadString()

                    End Select
                End If
            Loop
            ' DataFields stays Nothing when the folder has no index fields.
            udtFolder.DataFields = udtIndex
            reader.Close()
            Return udtFolder

        Catch ex As Xml.XmlException
            ' A malformed reply is logged and the partly filled structure is returned.
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return udtFolder
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try


    End Function

    'Code to parse XML for Get Document Property API
    Friend Function ParseGetDocumentPropXML(ByVal xmlstr As String, ByRef sErrDescription As String, ByRef Status As Integer) As mdlDataStructure.TagDocument
        ' Same walk as ParseGetFolderPropXML, but the field slot advances only on IndexValue, so
        ' each field's IndexValue must follow its IndexId and IndexType.
        Dim udtDocument As mdlDataStructure.TagDocument
        Dim indexcount As Integer = 0
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim AttribCount As Integer
        Dim udtIndex() As mdlDataStructure.TagIndex
        Try

            AttribCount = 0
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            Status = CInt(reader.ReadString())
                        Case "Error"
                            sErrDescription = reader.ReadString()
                            If Status = 0 Then
                                Continue Do
                            End If
                            Exit Do
                        Case "ParentFolderIndex"
                            udtDocument.FolderId = CInt(reader.ReadString())
                        Case "DocumentName"
                            udtDocument.DocName = reader.ReadString()
                        Case "CreatedByAppName"
                            udtDocument.Doctype = reader.ReadString()


                        Case "ISIndex"
                            udtDocument.ISIndex = reader.ReadString()
                        Case "DocumentIndex"
                            udtDocument.DocumentId = reader.ReadString()
                        Case "DocumentSize"
                            ' Numeric fields use CInt and VersionNo uses CSng, which parses with
                            ' the current culture; a conversion failure is not caught here and
                            ' reaches the caller.
                            udtDocument.DocumentSize = CInt(reader.ReadString())
                        Case "NoOfPages"
                            udtDocument.NoOfPages = CInt(reader.ReadString())
                        Case "OwnerIndex"
                            udtDocument.Owner = CInt(reader.ReadString())
                        Case "RevisedDateTime"
                            udtDocument.RevisedDateTime = reader.ReadString()
                        Case "VersionFlag"
                            udtDocument.VersioningFlag = reader.ReadString()
                        Case "DocumentVersionNo"
                            udtDocument.VersionNo = CSng(reader.ReadString())
                        Case "Owner"
                            udtDocument.OwnerName = reader.ReadString()
                        Case "IndexName"
                            udtIndex(indexcount).sIndexName = reader.ReadString()
                        Case "IndexId"
                            ReDim Preserve udtIndex(indexcount)
                            udtIndex(indexcount).lIndexId = CInt(reader.ReadString())
                        Case "IndexType"
                            udtIndex(indexcount).sClassType = reader.ReadString()
                        Case "IndexValue"
                            udtIndex(indexcount).sIndexValue = reader.ReadString()
                            indexcount = indexcount + 1
                        Case "IndexLength"
                            udtIndex(indexcount).iIndexLength = CInt(reader.ReadString())

                    End Select
                End If
            Loop
            udtDocument.DataFields = udtIndex

            reader.Close()
            Return udtDocument
        Catch ex As Xml.XmlException
            ' A malformed reply is logged and the function falls through, returning the default
            ' value of the structure type.
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Function

    'code to Generate the xml for Get Ancestorlist
    Public Function GenerateXMLGetAncestorListIn(ByVal FolderID As Integer) As String
        ' Requests the ancestors of FolderID, using glbCabinetName and UserDBID; the integer is
        ' written as its decimal text.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetAncestorList_Input")
            xmlwriter.WriteElementString("Option", "NGOGetAncestorList")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("FolderIndex", FolderID)
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()
            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)

            strxml = streamread.ReadToEnd()
            streamread.Close()


        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return strxml
        End Try
        Return strxml
    End Function

    'code to Parse the xml for get ancestor list 
    Public Function ParseXMLGetAncestorListOut(ByVal xmlstr As String, ByRef FolderCount As Integer, _
                                               ByRef status As Integer, ByRef sErrdescription As String) As mdlDataStructure.TagFolder()
        ' Each FolderIndex starts a new entry and FolderName completes it, so ancestors are listed
        ' in reply order; with none, Nothing is returned.
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim udtFolder() As mdlDataStructure.TagFolder
        Dim i As Integer
        Try
            i = 0
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            status = CInt(reader.ReadString())
                        Case "Error"
                            sErrdescription = reader.ReadString()
                            ' An Error after status 0 is stored and reading continues; after any
                            ' other status it ends the scan.
                            If status = 0 Then
                                Continue Do
                            End If
                            Exit Do
                        Case "FolderIndex"
                            ReDim Preserve udtFolder(i)
                            udtFolder(i).FolderId = reader.ReadString()
                        Case "FolderName"
                            udtFolder(i).FolderName = reader.ReadString()
                            i = i + 1

                    End Select
                End If
            Loop
            reader.Close()
            Return udtFolder


        Catch ex As Xml.XmlException
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Function
    ''''''''''''''''''''''''''''''''''''''' Parse XML for Cabinet Prop '''''''''''''''''''''''''''''''
    Friend Function ParseGetCabinetPropXML(ByVal xmlstr As String, ByRef ErrDescription As String) As Integer
        ' Returns ImageVolumeIndex rather than the status: 0 when the element is absent or an
        ' Error element comes before it. A malformed reply is logged and 0 is returned.
        Dim iImageVolumeIndex As Integer = 0

        Dim Status As Integer
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Try


            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            Status = CInt(reader.ReadString())
                        Case "Error"
                            ErrDescription = reader.ReadString()
                            Exit Do
                        Case "ImageVolumeIndex"
                            iImageVolumeIndex = reader.ReadString

                    End Select
                End If
            Loop

            reader.Close()
            Return iImageVolumeIndex

        Catch ex As Xml.XmlException
            reader.Close()
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)

        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try


    End Function
    ''' <summary>
    ''' Same as ParseGetCabinetPropXML, except that the status is handed back through the status
    ''' argument.
    ''' </summary>
    Friend Function ParseGetCabinetPropXMLForThinClient(ByVal xmlstr As String, ByRef status As Integer, ByRef ErrDescription As String) As Integer
        Dim iImageVolumeIndex As Integer = 0

        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Try


            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            status = CInt(reader.ReadString())
                        Case "Error"
                            ErrDescription = reader.ReadString()
                            Exit Do
                        Case "ImageVolumeIndex"
                            iImageVolumeIndex = reader.ReadString

                    End Select
                End If
            Loop

            reader.Close()
            Return iImageVolumeIndex

        Catch ex As Xml.XmlException
            reader.Close()
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)

        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try


    End Function

    'Code to Generate XML for add document API
    Friend Function GenerateXMLAddDocumentIn(ByVal DocProp As mdlDataStructure.TagDocument, ByVal ISIndex As String) As String
        ' Document fields come from DocProp, and the cabinet and session from glbCabinetName and
        ' UserDBID. DocName is sent as both DocumentName and Name, while DocumentType, NameLength,
        ' DuplicateName and Author are fixed values.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Try
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOAddDocument_Input")
            xmlwriter.WriteElementString("Option", "NGOAddDocument")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteStartElement("Document")
            xmlwriter.WriteElementString("AccessType", DocProp.Accesstype)
            xmlwriter.WriteElementString("DocumentName", DocProp.DocName)
            xmlwriter.WriteElementString("Name", DocProp.DocName)
            xmlwriter.WriteElementString("DocumentType", "I")
            xmlwriter.WriteElementString("NameLength", "255")
            xmlwriter.WriteElementString("CreatedByAppName", DocProp.Doctype)
            xmlwriter.WriteElementString("DuplicateName", "Y") 'denote document alread exist or not
            ' Numeric properties reach the String parameter through implicit conversion and are
            ' written as decimal text.
            xmlwriter.WriteElementString("DocumentSize", DocProp.DocumentSize)
            xmlwriter.WriteElementString("ParentFolderIndex", DocProp.FolderId)
            xmlwriter.WriteElementString("NoOfPages", DocProp.NoOfPages)
            xmlwriter.WriteElementString("Author", "Supervisor")
            xmlwriter.WriteElementString("ISIndex", ISIndex)


            xmlwriter.WriteEndElement()
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()

            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml

        Catch exp As Exception
            ' A failure is logged and Nothing returned; the Finally block closes the writer in
            ' every case.
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return Nothing
        Finally
            If xmlwriter IsNot Nothing Then xmlwriter.Close()
        End Try
    End Function

    'Code to Parse XML for add document API
    Friend Function ParseAddDocumentXML(ByVal xmlstr As String, ByRef sErrDescription As String, ByRef DocumentIndex As Integer) As Integer
        ' Status and Error come from text search, and DocumentIndex is read only for status 0.
        ' CInt of an empty value throws an InvalidCastException that passes through, while an
        ' XmlException is swallowed and the function returns 0.
        Dim istatus As Integer
        Try
            Dim strval As String

            istatus = CInt(GetStringValueOf("Status", "", xmlstr, False))

            sErrDescription = GetStringValueOf("Error", "", xmlstr, False)
            If istatus = 0 Then
                strval = GetStringValueOf("DocumentIndex", "", xmlstr, False)
                DocumentIndex = CInt(strval)

            End If
            Return istatus

        Catch ex As Xml.XmlException

        End Try
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''' Get User Name '''''''''''''''''''''''''''''''''''''''
    Public Function GenrateXMLForGetUserList(ByVal sCabinetName As String, ByVal sUserDBId As String) As String
        ' Requests the first 10 users with GroupIndex 0, ordered by field 1 ascending;
        ' PreviousIndex 0 and a single-space LastSortField mark the start of the list.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try


            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetUserListExt_Input")
            xmlwriter.WriteElementString("Option", "NGOGetUserListExt")
            xmlwriter.WriteElementString("CabinetName", sCabinetName)
            xmlwriter.WriteElementString("UserDBId", sUserDBId)
            xmlwriter.WriteElementString("GroupIndex", "0")
            xmlwriter.WriteElementString("OrderBy", "1")
            xmlwriter.WriteElementString("SortOrder", "A")
            xmlwriter.WriteElementString("PreviousIndex", "0")
            xmlwriter.WriteElementString("LastSortField", " ")
            xmlwriter.WriteElementString("NoOfRecordsToFetch", "10")
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()

            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)

            strxml = streamread.ReadToEnd()
            streamread.Close()

        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return strxml
        End Try
        Return strxml
    End Function
    ''' <summary>
    ''' Asks for the short properties of one user; the single UserIndex sits inside a UserIndexes
    ''' wrapper element.
    ''' </summary>
    Public Function GenrateXMLForGetUserName(ByVal sCabinetName As String, ByVal sUserDBId As String, ByVal sUserId As String) As String
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetShortUserProperty_Input")
            xmlwriter.WriteElementString("Option", "NGOGetShortUserProperty")
            xmlwriter.WriteElementString("CabinetName", sCabinetName)
            xmlwriter.WriteElementString("UserDBId", sUserDBId)
            xmlwriter.WriteStartElement("UserIndexes")
            xmlwriter.WriteElementString("UserIndex", sUserId)
            xmlwriter.WriteEndElement()
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()

            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)

            strxml = streamread.ReadToEnd()
            streamread.Close()


        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return strxml
        End Try
        Return strxml
    End Function
    ''' <summary>
    ''' Each UserIndex starts an entry and the following Name completes it; any Name element in the
    ''' reply counts toward this, and with no users Nothing is returned.
    ''' </summary>
    Friend Function ParseUserListXML(ByVal xmlstr As String) As mdlDataStructure.TagUserList()
        Dim udtUserList() As mdlDataStructure.TagUserList
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim istatus As Integer
        Try
            Dim j As Integer = 0
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            istatus = CInt(reader.ReadString())
                        Case "UserIndex"
                            ReDim Preserve udtUserList(j)
                            udtUserList(j).UserIndex = reader.ReadString()
                        Case "Name"
                            udtUserList(j).Name = reader.ReadString()
                            j = j + 1
                    End Select
                End If
            Loop
            reader.Close()
            Return udtUserList
        Catch ex As Xml.XmlException
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

        Return Nothing

    End Function
    ''''''''''''''''''''''''''''''''''''''''''''' For Get UserName '''''''''''''''''''''''''''''''''''
    Friend Function ParseGetUserNameXml(ByVal Xmlstr As String) As String
        ' Returns the text of the last Name element in the reply, or Nothing when there is none.
        Dim stringread As New System.IO.StringReader(Xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim Name As String
        Try
            Do While reader.Read()

                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name

                        Case "Name"
                            Name = reader.ReadString()

                    End Select
                End If

            Loop
            reader.Close()
            Return Name

        Catch ex As Xml.XmlException
            reader.Close()
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return Nothing
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Status and Error come from text search; a missing Status makes CInt throw an
    ''' InvalidCastException, which passes through since only XmlException is handled.
    ''' </summary>
    Friend Function ParseDisconnectFromCabinetXML(ByVal xmlstr As String, ByRef sErrDescription As String) As Integer
        Dim istatus As Integer
        Try
            istatus = CInt(GetStringValueOf("Status", "", xmlstr, False))
            sErrDescription = GetStringValueOf("Error", "", xmlstr, False)
            Return istatus
        Catch ex As Xml.XmlException
            Return istatus
        Finally
        End Try

    End Function
    'Code to generate add folder XML
    Friend Function GenrateXMLForAddFolder(ByVal FolderName As String, ByRef sErrdescription As String, ByVal ParentFolderIndex As Integer, ByVal DupName As String) As String
        ' The folder expiry is built from the current year plus 10, the current month and a fixed
        ' day 6 at 23:59:59, unpadded: when the month is 4, the text is that year followed by
        ' "-4-6 23:59:59".
        Dim strxml As String
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim sDay As String
        sDay = "6"
        Dim expDate As String
        expDate = CStr(Year(Now()) + 10) & "-" & _
        CStr(Month(Now())) & "-" & sDay & _
            " " & "23:59:59"
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOAddFolder_Input")
            xmlwriter.WriteElementString("Option", "NGOAddFolder")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteStartElement("Folder")
            xmlwriter.WriteElementString("ParentFolderIndex", ParentFolderIndex) 'always 1 for using cabinet
            ' The folder name and DupName go through XmlWriter, which escapes markup characters;
            ' AccessType, FolderType and the counts are fixed values.
            xmlwriter.WriteElementString("FolderName", FolderName)
            xmlwriter.WriteElementString("AccessType", "I")
            xmlwriter.WriteElementString("FolderType", "G")
            xmlwriter.WriteElementString("Location", "G") 'G for Guest and Session
            xmlwriter.WriteElementString("Comment", "User Folder")
            xmlwriter.WriteElementString("EnableFTSFlag", "Y") 'Y = for including additional data retreival option else N
            xmlwriter.WriteElementString("DuplicateName", DupName)
            xmlwriter.WriteElementString("ExpiryDateTime", expDate)
            xmlwriter.WriteElementString("NoOfDocuments", "0")
            xmlwriter.WriteElementString("NoOfSubFolders", "0")

            xmlwriter.WriteEndElement()
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()

            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)


            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch exp As Exception
            ' On failure the writer is closed, the error logged and Nothing returned.
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return strxml

        End Try
    End Function


    'Code to generate bulk upload XML (NGOBlkLoad API)
    Friend Function GenrateXMLForBulkUpload(ByVal udtDocument As mdlDataStructure.TagDocument, ByVal FolderPath As String, _
                                            ByVal FolderIndexData() As mdlDataStructure.TagIndex, ByVal DocumentIndexData() As mdlDataStructure.TagIndex, _
                                            ByRef sErrDescription As String, Optional ByVal FolderDataClassName As String = "", Optional ByVal DocumentDataClassName As String = "", _
                                            Optional ByVal ScheckFolderExistence As String = "", Optional ByVal sDuplicateDoc As String = "N", Optional ByRef iParentFolderIndex As Integer = 0) As String
        ' Builds the bulk-load request for one document and its target folder path; cabinet and
        ' session come from glbCabinetName and UserDBID.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim sFolderName, sRootFolderPath, strImageIndex, strDocType As String
        ' Backslashes become slashes, then the path splits at the last slash: "A\B\C" gives folder
        ' name "C" and root path "A/B/". A path with no slash sends the whole path as the name and
        ' an empty root. A Nothing path throws here, before the Try, so it reaches the caller.
        If FolderPath.Contains("\") Then
            FolderPath = FolderPath.Replace("\", "/")
        End If
        sFolderName = FolderPath.Substring(FolderPath.LastIndexOf("/") + 1)
        sRootFolderPath = FolderPath.Substring(0, FolderPath.LastIndexOf("/") + 1)
        Dim i As Integer
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOBlkLoad_Input")
            xmlwriter.WriteElementString("Option", "NGOBlkLoad")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("FolderName", sFolderName)
            xmlwriter.WriteElementString("RootFolderPath", sRootFolderPath)
            xmlwriter.WriteElementString("CheckExistenceFlag", ScheckFolderExistence)




            ' This reads as (FolderDataClassName = "None") = False, so the folder block is written
            ' for any name except "None", including the default empty string.
            If FolderDataClassName = "None" = False Then
                xmlwriter.WriteStartElement("DataDefinition")

                xmlwriter.WriteElementString("DataClassNamFold", FolderDataClassName)

                ' A Nothing index array writes the class name with no Field elements.
                If FolderIndexData IsNot Nothing Then
                    For i = 0 To UBound(FolderIndexData)
                        xmlwriter.WriteStartElement("Field")

                        xmlwriter.WriteElementString("IndexId", FolderIndexData(i).lIndexId.ToString)
                        xmlwriter.WriteElementString("IndexType", FolderIndexData(i).sClassType)

                        xmlwriter.WriteElementString("IndexValue", FolderIndexData(i).sIndexValue)

                        xmlwriter.WriteEndElement()
                    Next
                End If

                xmlwriter.WriteEndElement()

            End If

            If DocumentDataClassName = "None" = False Then
                xmlwriter.WriteStartElement("DocDataDefinition")
                xmlwriter.WriteElementString("DataClassDoc", DocumentDataClassName)
                If DocumentIndexData IsNot Nothing Then
                    For i = 0 To UBound(DocumentIndexData)
                        xmlwriter.WriteStartElement("DocField")
                        xmlwriter.WriteElementString("DocIndexId", DocumentIndexData(i).lIndexId.ToString)
                        xmlwriter.WriteElementString("DocIndexType", DocumentIndexData(i).sClassType)
                        xmlwriter.WriteElementString("DocIndexValue", DocumentIndexData(i).sIndexValue)
                        xmlwriter.WriteEndElement()
                    Next

                End If
                xmlwriter.WriteEndElement()
            End If
            strImageIndex = udtDocument.ISIndex
            xmlwriter.WriteElementString("DocumentName", udtDocument.DocName)
            xmlwriter.WriteElementString("DuplicateDocFlag", sDuplicateDoc)
            ' ISIndex holds the image index and volume index joined by "#": "123#4" gives 123 and
            ' 4. The volume part starts after the first "#" but its length is measured from the
            ' last one, so "1#2#3" gives volume "2". Without a "#", Substring throws and the Catch
            ' leaves the function returning Nothing.
            xmlwriter.WriteElementString("Imageindex", strImageIndex.Substring(0, strImageIndex.IndexOf("#")))
            xmlwriter.WriteElementString("VolumeIndex", strImageIndex.Substring(strImageIndex.IndexOf("#") + 1, strImageIndex.Length - strImageIndex.LastIndexOf("#") - 1))
            ' ParentFolderIndex is sent only when the caller supplies a non-zero value.
            If iParentFolderIndex <> 0 Then
                xmlwriter.WriteElementString("ParentFolderIndex", iParentFolderIndex.ToString)
            End If
            xmlwriter.WriteElementString("CreatedbyAppname", udtDocument.Doctype)
            xmlwriter.WriteElementString("DocSize", udtDocument.DocumentSize.ToString)
            xmlwriter.WriteElementString("DocPages", udtDocument.NoOfPages.ToString)
            ' The document type comes from Doctype in upper case: BMP, TIF, JPG, TIFF and GIF give
            ' I, ACT or A give A, anything else gives N. An empty Doctype sends neither
            ' DocumentType nor NameLength.
            strDocType = udtDocument.Doctype
            If strDocType <> "" Then
                strDocType = strDocType.ToUpper()
                If (strDocType = "BMP") Or (strDocType = "TIF") Or (strDocType = "JPG") Or (strDocType = "TIFF") Or (strDocType = "GIF") Then
                    xmlwriter.WriteElementString("DocumentType", "I")
                ElseIf (strDocType = "ACT") Or (strDocType = "A") Then
                    xmlwriter.WriteElementString("DocumentType", "A")
                Else
                    xmlwriter.WriteElementString("DocumentType", "N")
                End If
                xmlwriter.WriteElementString("NameLength", 255)
            End If


            xmlwriter.WriteElementString("TransFlag", "Y")

            ' Closes the root element; WriteEndDocument then has nothing left to close.
            xmlwriter.WriteEndElement()
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()

            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch exp As Exception
            ' On failure the writer is closed, the error logged, and the function returns Nothing.
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Same request as GenrateXMLForBulkUpload with cabinet and session passed in. Two rules
    ''' differ: the document data block is written whenever DocumentDataClassName is not empty,
    ''' rather than not "None", and GIF is absent from the image list, so a GIF document is sent as
    ''' type N.
    ''' </summary>
    Friend Function GenrateXMLForBulkUploadforThinClient(ByVal CabinetNAme As String, ByVal sUserDBID As String, ByVal udtDocument As mdlDataStructure.TagDocument, ByVal FolderPath As String, _
                                     ByVal FolderIndexData() As mdlDataStructure.TagIndex, ByVal DocumentIndexData() As mdlDataStructure.TagIndex, _
                                     ByRef sErrDescription As String, Optional ByVal FolderDataClassName As String = "", Optional ByVal DocumentDataClassName As String = "", _
                                     Optional ByVal ScheckFolderExistence As String = "", Optional ByVal sDuplicateDoc As String = "N", Optional ByRef iParentFolderIndex As Integer = 0) As String
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim sFolderName, sRootFolderPath, strImageIndex, strDocType As String
        If FolderPath.Contains("\") Then
            FolderPath = FolderPath.Replace("\", "/")
        End If
        sFolderName = FolderPath.Substring(FolderPath.LastIndexOf("/") + 1)
        sRootFolderPath = FolderPath.Substring(0, FolderPath.LastIndexOf("/") + 1)
        Dim i As Integer
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOBlkLoad_Input")
            xmlwriter.WriteElementString("Option", "NGOBlkLoad")
            xmlwriter.WriteElementString("CabinetName", CabinetNAme)
            xmlwriter.WriteElementString("UserDBId", sUserDBID)
            xmlwriter.WriteElementString("FolderName", sFolderName)
            xmlwriter.WriteElementString("RootFolderPath", sRootFolderPath)
            xmlwriter.WriteElementString("CheckExistenceFlag", ScheckFolderExistence)




            If FolderDataClassName = "None" = False Then
                xmlwriter.WriteStartElement("DataDefinition")

                xmlwriter.WriteElementString("DataClassNamFold", FolderDataClassName)

                If FolderIndexData IsNot Nothing Then
                    For i = 0 To UBound(FolderIndexData)
                        xmlwriter.WriteStartElement("Field")

                        xmlwriter.WriteElementString("IndexId", FolderIndexData(i).lIndexId.ToString)
                        xmlwriter.WriteElementString("IndexType", FolderIndexData(i).sClassType)

                        xmlwriter.WriteElementString("IndexValue", FolderIndexData(i).sIndexValue)

                        xmlwriter.WriteEndElement()
                    Next
                End If

                xmlwriter.WriteEndElement()

            End If

            ' This reads as (DocumentDataClassName = "") = False, so the default empty name leaves
            ' the block out, while the folder block above is skipped only for "None".
            If DocumentDataClassName = "" = False Then
                xmlwriter.WriteStartElement("DocDataDefinition")
                xmlwriter.WriteElementString("DataClassDoc", DocumentDataClassName)
                If DocumentIndexData IsNot Nothing Then
                    For i = 0 To UBound(DocumentIndexData)
                        xmlwriter.WriteStartElement("DocField")
                        xmlwriter.WriteElementString("DocIndexId", DocumentIndexData(i).lIndexId.ToString)
                        xmlwriter.WriteElementString("DocIndexType", DocumentIndexData(i).sClassType)
                        xmlwriter.WriteElementString("DocIndexValue", DocumentIndexData(i).sIndexValue)
                        xmlwriter.WriteEndElement()
                    Next

                End If
                xmlwriter.WriteEndElement()
            End If
            strImageIndex = udtDocument.ISIndex
            xmlwriter.WriteElementString("DocumentName", udtDocument.DocName)
            xmlwriter.WriteElementString("DuplicateDocFlag", sDuplicateDoc)
            xmlwriter.WriteElementString("Imageindex", strImageIndex.Substring(0, strImageIndex.IndexOf("#")))
            xmlwriter.WriteElementString("VolumeIndex", strImageIndex.Substring(strImageIndex.IndexOf("#") + 1, strImageIndex.Length - strImageIndex.LastIndexOf("#") - 1))
            If iParentFolderIndex <> 0 Then
                xmlwriter.WriteElementString("ParentFolderIndex", iParentFolderIndex.ToString)
            End If
            xmlwriter.WriteElementString("CreatedbyAppname", udtDocument.Doctype)
            xmlwriter.WriteElementString("DocSize", udtDocument.DocumentSize.ToString)
            xmlwriter.WriteElementString("DocPages", udtDocument.NoOfPages.ToString)
            strDocType = udtDocument.Doctype
            If strDocType <> "" Then
                strDocType = strDocType.ToUpper()
                If (strDocType = "BMP") Or (strDocType = "TIF") Or (strDocType = "TIFF") Or (strDocType = "JPG") Then
                    xmlwriter.WriteElementString("DocumentType", "I")
                ElseIf (strDocType = "ACT") Or (strDocType = "A") Then
                    xmlwriter.WriteElementString("DocumentType", "A")
                Else
                    xmlwriter.WriteElementString("DocumentType", "N")
                End If
                xmlwriter.WriteElementString("NameLength", 255)
            End If


            xmlwriter.WriteElementString("TransFlag", "Y")

            xmlwriter.WriteEndElement()
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()

            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml
        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
        End Try
    End Function
    'Code to Generate XMl for Search Document Ext (With Data Alm report) 
    Friend Function GenrateXMLForSearchDocumentWithdata(ByVal FolderList() As Integer, ByVal IncludeSubFolders As String, ByVal SearchOnGeneralProp As String, _
                                                        ByVal DocumentName As String, _
                                                         ByVal CreationDateRange As String, ByVal AccessedDateRange As String, _
                                                         ByVal RevisedDateRange As String, ByVal ExpirydateRange As String, ByVal SearchOnDD As String, ByVal DDCriteria() As mdlDataStructure.TAGDDSEARCHEX) As String
        ' Cabinet and session come from glbCabinetName and UserDBID; XmlWriter escapes every
        ' value, so no manual escaping is done here.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim maxcriteria As Integer, i As Integer
        Dim StartPos As Integer
        Dim srchval As String
        Dim batchsize As Integer
        Try
            ' StartPos is a local that starts at 0, so every request starts from 1 and asks for
            ' 500 records.
            If StartPos = 0 Then StartPos = 1
            batchsize = 500
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOSearchDocumentExt_Input")
            xmlwriter.WriteElementString("Option", "NGOSearchDocumentExt")

            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("StartFrom", StartPos)
            xmlwriter.WriteElementString("NoOfRecordsToFetch", batchsize)
            xmlwriter.WriteElementString("LinkDocFlag", "Y")
            xmlwriter.WriteElementString("DataAlsoFlag", "N")
            xmlwriter.WriteElementString("AnnotationFlag", "Y")

            For i = 0 To UBound(FolderList)
                xmlwriter.WriteElementString("LookInFolder", Trim(FolderList(i)))
            Next i


            xmlwriter.WriteElementString("IncludeSubFolder", Trim(IncludeSubFolders))
            ' All four date ranges are always written: a blank range gives an empty element, since
            ' FormatDateRange returns Nothing for text without a comma and Trim turns that into
            ' "".
            xmlwriter.WriteElementString("CreationDateRange", Trim(FormatDateRange(CreationDateRange)))
            xmlwriter.WriteElementString("AccessedDateRange", Trim(FormatDateRange(AccessedDateRange)))
            xmlwriter.WriteElementString("RevisedDateRange", Trim(FormatDateRange(RevisedDateRange)))
            xmlwriter.WriteElementString("ExpirydateRange", Trim(FormatDateRange(ExpirydateRange)))
            ' Data definition criteria and the document name are alternatives: with SearchOnDD "Y"
            ' the name is not sent.
            If SearchOnDD = "Y" Then
                maxcriteria = UBound(DDCriteria) + 1
                xmlwriter.WriteStartElement("DataDefCriterion")
                For i = 0 To maxcriteria - 1
                    xmlwriter.WriteStartElement("DataDefCriteria")
                    xmlwriter.WriteElementString("DataDefIndex", Trim(DDCriteria(i).DDId))
                    xmlwriter.WriteElementString("IndexId", DDCriteria(i).IndexId)
                    xmlwriter.WriteElementString("Operator", Trim(DDCriteria(i).Condition))
                    srchval = DDCriteria(i).Value

                    xmlwriter.WriteElementString("IndexValue", Trim(srchval))
                    ' The last criterion carries no JoinCondition element at all, whereas the
                    ' folder search sends a single space for it.
                    If i <> maxcriteria - 1 Then
                        xmlwriter.WriteElementString("JoinCondition", Trim(DDCriteria(i).JoinCondition))
                    End If
                    xmlwriter.WriteEndElement()
                Next
                xmlwriter.WriteEndElement()
            Else
                xmlwriter.WriteElementString("Name", DocumentName)
            End If

            xmlwriter.WriteEndElement()
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()

            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            Dim strxml As String
            strxml = streamread.ReadToEnd()
            streamread.Close()
            Return strxml

        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)

        End Try
    End Function

    'Code to Parse XML for Search Document Ext (With Data Alm report)
    Friend Function ParseSearchedDocumentWithDataXML(ByVal xmlstr As String, ByRef sErrDescription As String, ByRef Status As Integer) As mdlDataStructure.TagDocument()
        ' Status starts at -1, so a reply without Status reports -1. Each Document element opens a
        ' slot: the first sizes the array to one entry and later ones grow it by one, and the
        ' other elements fill the current slot.
        Dim udtDocument() As mdlDataStructure.TagDocument
        Dim FirstDoc As Boolean
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        FirstDoc = False
        Status = -1
        Try
            Dim iCounter, iTotCount As Integer
            iCounter = 0
            iTotCount = 0
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "DocumentIndex"
                            udtDocument(iCounter).DocumentId = CInt(reader.ReadString())
                        Case "Status"
                            Status = CInt(reader.ReadString())
                        Case "TotalNoOfRecords"
                            iTotCount = CInt(reader.ReadString())
                        Case "Error"
                            sErrDescription = reader.ReadString()
                        Case "RevisedDateTime"
                            udtDocument(iCounter).RevisedDateTime = reader.ReadString()
                        Case "AccessDateTime"
                            udtDocument(iCounter).AccessedDateTime = reader.ReadString()
                        Case "DocumentName"
                            udtDocument(iCounter).DocName = reader.ReadString()
                        Case "DocumentVersionNo"
                            ' Single.Parse uses the current culture, so the decimal separator in
                            ' the reply must match it.
                            udtDocument(iCounter).VersionNo = Single.Parse(reader.ReadString())
                        Case "VersionFlag"
                            udtDocument(iCounter).VersioningFlag = reader.ReadString()
                        ' DocumentType and CreatedByAppName both write Doctype, so whichever comes
                        ' later within a document wins.
                        Case "DocumentType"
                            udtDocument(iCounter).Doctype = reader.ReadString()


                        Case "ISIndex"
                            udtDocument(iCounter).ISIndex = reader.ReadString()
                        Case "OwnerIndex"
                            udtDocument(iCounter).Owner = CInt(reader.ReadString())
                        Case "CreationDateTime"
                            udtDocument(iCounter).CreationDateTime = reader.ReadString()
                        Case "ParentFolderIndex"
                            udtDocument(iCounter).FolderId = reader.ReadString()
                        Case "DocumentSize"
                            udtDocument(iCounter).DocumentSize = reader.ReadString()
                        Case "CreatedByAppName"
                            udtDocument(iCounter).Doctype = reader.ReadString()


                        Case "DataDefIndex"
                            udtDocument(iCounter).DataDefId = reader.ReadString()
                        Case "DataDefName"
                            udtDocument(iCounter).DataDefName = reader.ReadString()
                        Case "Document"

                            If FirstDoc = False Then
                                ReDim udtDocument(iCounter)
                                FirstDoc = True
                            Else
                                iCounter = iCounter + 1
                                ReDim Preserve udtDocument(iCounter)
                            End If
                    End Select
                End If
            Loop

            reader.Close()
            ' With no Document elements the array stays Nothing and Nothing is returned.
            Return udtDocument

        Catch ex As Xml.XmlException
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Function

    'code to Insert the data xml in the data field list
    Private Function InsertFields(ByRef iNoOfDdFields As Integer, ByRef dataFieldList() As mdlDataStructure.TagDataDefField, ByVal strFieldXml As String) As Integer
        ' With On Error Resume Next a failing statement is skipped and execution continues, so an
        ' unparsable IndexId leaves that entry's IndexId unset instead of aborting the walk.
        On Error Resume Next
        iNoOfDdFields = 0
        Dim iCount, nIndexOfPrevSrch As Integer
        Dim strCurrentField As String
        nIndexOfPrevSrch = 0
        ' Walks the Field blocks in order: GetFirstValueOf finds the first and stores the resume
        ' position in nIndexOfPrevSrch, and GetNextValueOf continues from there. An empty block
        ' ends the loop because "" is the stop signal; two non-empty Field blocks give two entries
        ' and iNoOfDdFields 2.
        strCurrentField = GetFirstValueOf("Field", strFieldXml, 1, nIndexOfPrevSrch)
        Do While strCurrentField <> ""
            ' The array grows by one slot per block; an upper bound of -1, meaning an empty array,
            ' is resized to a single slot first.
            iCount = UBound(dataFieldList)
            If iCount = -1 Then
                ReDim dataFieldList(0)
            Else
                ReDim Preserve dataFieldList(iCount + 1)
            End If
            dataFieldList(iCount + 1).IndexId = CInt(GetStringValueOf_1("IndexId", "", strCurrentField, False))
            dataFieldList(iCount + 1).Name = GetStringValueOf_1("IndexName", "", strCurrentField, False)
            dataFieldList(iCount + 1).type = GetStringValueOf_1("IndexType", "", strCurrentField, False)
            dataFieldList(iCount + 1).Value = GetStringValueOf_1("IndexValue", "", strCurrentField, False)
            strCurrentField = ""
            iNoOfDdFields = iNoOfDdFields + 1
            strCurrentField = GetNextValueOf("Field", strFieldXml, nIndexOfPrevSrch)
        Loop
        ' The return value is always 0; the results are the grown array and the count.
        Return 0
    End Function

    ''' <summary>
    ''' Same fallback rules as GetStringValueOf, with the search done by GetValueOf_1.
    ''' </summary>
    Private Function GetStringValueOf_1(ByVal sTag As String, ByVal sDefaultValue As String, ByVal sParseString As String, ByVal bFlag As Boolean) As String

        Dim sTagValue As String

        Try
            sTagValue = GetValueOf_1(sParseString, sTag, 1, sParseString.Length)

            If sTagValue = "" Then
                If bFlag = True Then
                    Return sDefaultValue
                Else
                    Return ""
                End If
            End If
            Return sTagValue

        Catch
            Err.Clear()
            If bFlag Then
                Return sDefaultValue
            Else
                Return ""
            End If
        End Try

    End Function

    '************************************************
    'Purpose				:	Returns Value of Tag sTag , if any,
    '                           between the tags sTag and /sTag of sParseString
    'Inputs					:	sParseString, iStart, iEnd, sTag	
    'Outputs				:	Value belonging to Tag.
    'Global Vars accessed	:	None
    'Return (Type)			:	String
    '*************************************************

    Public Function GetValueOf_1(ByVal sParseString As String, ByVal sTag As String, ByVal iStart As Integer _
                        , ByVal iEnd As Integer) As String

        ' A more tolerant search than GetValueOf. When "<Tag>" is absent it finds "</Tag>" with a
        ' case-sensitive search and takes the text after the last ">" before it, so "<Status
        ' x="1">0</Status>" gives "0". When the open tag exists but no close tag follows, the
        ' value runs from after the open tag to the next "<".
        Dim sTagValue, sOpenTag, sCloseTag As String
        Dim nStartPos, nEndPos, iRetEndPos As Integer

        Try

            sOpenTag = "<" & sTag & ">"
            sCloseTag = "</" & sTag & ">"
            nStartPos = iStart
            nEndPos = iEnd

            If nEndPos > 0 And nEndPos < nStartPos Then
                Return ""
            End If

            iRetEndPos = InStr(nStartPos, sParseString, sOpenTag, CompareMethod.Text)
            If iRetEndPos < 1 Then
                iRetEndPos = sParseString.IndexOf(sCloseTag)
                If iRetEndPos < 0 Then
                    Return ""
                Else
                    sTagValue = sParseString.Substring(0, iRetEndPos)
                    sTagValue = sTagValue.Substring(sTagValue.LastIndexOf(">") + 1)
                End If
            Else
                nEndPos = InStr(iRetEndPos, sParseString, sCloseTag, CompareMethod.Text)
                If nEndPos < 1 Then
                    ' InStr positions are 1-based and Substring offsets 0-based, so subtracting 1
                    ' lands on the first character after the open tag.
                    sTagValue = sParseString.Substring(iRetEndPos + Len(sOpenTag) - 1)
                    sTagValue = sTagValue.Substring(0, sTagValue.IndexOf("<"))
                Else
                    sTagValue = Mid(sParseString, iRetEndPos + Len(sOpenTag), nEndPos - (iRetEndPos + Len(sOpenTag)))
                End If
            End If

            ' The value is then cut at its first "<", and if a ">" remains, everything through it
            ' is dropped; "ab<c/>" becomes "ab", and content that starts with a child element
            ' becomes empty.
            iRetEndPos = -1
            iRetEndPos = sTagValue.IndexOf("<")
            If iRetEndPos > -1 Then
                sTagValue = sTagValue.Substring(0, iRetEndPos)
            End If

            iRetEndPos = -1
            iRetEndPos = sTagValue.IndexOf(">")
            If iRetEndPos > -1 Then
                sTagValue = sTagValue.Substring(iRetEndPos + 1)
            End If

            Return Trim(sTagValue)

        Catch
            Err.Clear()
            Return ""
        End Try

    End Function
    'Exclusively for Monoclient
    Public Function GetFirstValueOf(ByVal sTag As String, ByVal sParseString As String, ByVal iStart As Integer, ByRef iIndexOfPrevSrch As Integer) As String

        ' Returns the trimmed content of the first "<Tag>...</Tag>" at or after iStart and stores
        ' in iIndexOfPrevSrch the position just after the open tag, where GetNextValueOf resumes.
        ' Because the search includes ">", "<Folder>" never matches "<FolderName>".
        Dim sTagValue, sOpenTag, sCloseTag As String
        Dim nStartPos, nEndPos, iTagStart As Integer

        Try

            sOpenTag = "<" & sTag & ">"
            sCloseTag = "</" & sTag & ">"
            nStartPos = iStart
            iTagStart = InStr(nStartPos, sParseString, sOpenTag, CompareMethod.Text)

            If iTagStart < 0 Then
                Return ""
            End If

            ' Example: in "<Field>a</Field><Field>b</Field>" the open tag is at 1, so
            ' iIndexOfPrevSrch becomes 8 and "a" is returned; GetNextValueOf from 8 then finds the
            ' second open tag at 17, stores 24 and returns "b".
            nEndPos = InStr(iTagStart, sParseString, sCloseTag, CompareMethod.Text)
            If nEndPos <= iTagStart Then
                Return ""
            End If

            'for setting the Index of the last search
            iIndexOfPrevSrch = iTagStart + Len(sOpenTag)
            sTagValue = Mid(sParseString, iTagStart + Len(sOpenTag), nEndPos - (iTagStart + Len(sOpenTag)))
            Return Trim(sTagValue)

        Catch
            Err.Clear()
            Return ""
        End Try

    End Function
    'Exclusively for Monoclient
    Public Function GetNextValueOf(ByVal sTag As String, ByVal sParseString As String, ByRef iIndexOfPrevSrch As Integer) As String

        ' Continues a walk begun by GetFirstValueOf, searching from the stored position and moving
        ' it past each open tag found; it returns an empty string once no complete element
        ' remains.
        Dim sTagValue, sOpenTag, sCloseTag As String
        Dim nStartPos, nEndPos, iTagStart As Integer

        Try

            sOpenTag = "<" & sTag & ">"
            sCloseTag = "</" & sTag & ">"
            nStartPos = iIndexOfPrevSrch

            iTagStart = InStr(nStartPos, sParseString, sOpenTag, CompareMethod.Text)

            If iTagStart < 0 Then
                Return ""
            End If

            nEndPos = InStr(iTagStart, sParseString, sCloseTag, CompareMethod.Text)
            If nEndPos <= iTagStart Then
                Return ""
            End If

            'for setting the Index of the last search
            iIndexOfPrevSrch = iTagStart + Len(sOpenTag)
            sTagValue = Mid(sParseString, iTagStart + Len(sOpenTag), nEndPos - (iTagStart + Len(sOpenTag)))
            Return Trim(sTagValue)

        Catch
            Err.Clear()
            Return ""
        End Try

    End Function
    'The supplied DateRange for search is in local format. The format is reversed is conversion of LocalToDBDate
    Public Function FormatDateRange(ByVal sDateRange As String) As String
        ' The range text is split on commas: the part before the first comma is kept as given, and
        ' the one or two parts after it are converted with LocalToDBDate. "X,d1,d2" gives "X,"
        ' plus both converted dates, "X,d1" gives one, and text with no comma returns Nothing.
        Dim iPos, iPos1 As Integer
        Dim sDate1, sDate2, sDate3, sDateRet As String

        iPos = InStr(sDateRange, ",", CompareMethod.Binary)

        If iPos > 0 Then

            sDate1 = Left(sDateRange, iPos - 1)
            iPos1 = InStr(iPos + 1, sDateRange, ",", vbTextCompare)
            If iPos1 > iPos Then

                sDate2 = Mid(sDateRange, iPos + 1, iPos1 - iPos - 1)

                sDate2 = LocalToDBDate(sDate2)
                sDate3 = Mid(sDateRange, iPos1 + 1)
                sDate3 = LocalToDBDate(sDate3)

                sDateRet = sDate1 & "," & sDate2 & "," & sDate3
            Else
                'No second date available

                sDate2 = Mid(sDateRange, iPos + 1)
                sDate2 = LocalToDBDate(sDate2)
                sDateRet = sDate1 & "," & sDate2
            End If
        End If

        Return sDateRet

    End Function
    'Accepts Local Dates to Convert to DBDates. Date Not Converted to Server TimeZone
    Public Function LocalToDBDate(ByVal sDateLocal As String) As String

        ' Midnight values keep only the date; any non-zero hour, minute or second keeps the time
        ' as well, so a value at 14:30:00 comes out as "yyyy/MM/dd HH:mm:ss". CDate parses with
        ' the current culture, and an unparsable string throws an exception the XmlException
        ' handler does not catch.
        Dim sDBDate As String
        Dim sDelim As String
        Try

            sDelim = "-"

            If Trim(sDateLocal) <> "" Then

                If Hour(CDate(sDateLocal)) <> 0 Or Minute(CDate(sDateLocal)) <> 0 Or Second(CDate(sDateLocal)) <> 0 Then
                    sDBDate = Format(CDate(sDateLocal), "yyyy/MM/dd HH:mm:ss")
                Else
                    sDBDate = Format(CDate(sDateLocal), "yyyy/MM/dd")
                End If
            End If

            ' In a .NET format string "/" stands for the current culture's date separator, so a
            ' culture using "-" yields dashes; the Replace turns them back into slashes.
            sDBDate = Replace(sDBDate, sDelim, "/")
            Return sDBDate

        Catch ex As Xml.XmlException


        End Try

    End Function

    'code to Generate XML for Get folder List  
    Friend Function GenrateXMLForGetFolderList(ByVal sCabinetName As String, ByVal lFolderIndex As Integer, ByVal noOfRecFetched As Short) As String
        ' Asks for up to 2 folders under lFolderIndex, starting just after those already fetched:
        ' with noOfRecFetched 0, both StartFrom and StartPos are 1. The session comes from
        ' UserDBID while the cabinet name is passed in.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetFolderList_Input")
            xmlwriter.WriteElementString("Option", "NGOGetFolderList")
            xmlwriter.WriteElementString("StartFrom", noOfRecFetched + 1)
            xmlwriter.WriteElementString("StartPos", noOfRecFetched + 1)
            xmlwriter.WriteElementString("CabinetName", sCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("TotalRecCountFlag", "N")
            xmlwriter.WriteElementString("FolderIndex", lFolderIndex)
            xmlwriter.WriteElementString("RecursiveFlag", "N")
            xmlwriter.WriteElementString("PreviousIndex", 0)
            xmlwriter.WriteElementString("NoOfRecordsToFetch", 2)
            xmlwriter.WriteElementString("OrderBy", 2)
            xmlwriter.WriteElementString("SortOrder", "A")
            xmlwriter.WriteElementString("DataAlsoFlag", "N")
            xmlwriter.WriteElementString("AcessType", "N")
            xmlwriter.WriteElementString("FolderType", "G")
            xmlwriter.WriteElementString("ReferenceFlag", "N")
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()


            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)

            strxml = streamread.ReadToEnd()
            streamread.Close()

        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return strxml
        End Try
        Return strxml
    End Function
    Friend Function GenrateXMLForGetFolderListExt(ByVal sCabinetName As String, ByVal lFolderIndex As Integer, ByVal Previousindex As Integer, ByVal lastSortedField As String, ByVal BatchSize As Integer, ByVal sortOrder As String) As String
        ' Pages by key rather than position: the caller passes the last index and sort value of
        ' the previous batch in Previousindex and lastSortedField, and BatchSize sets how many to
        ' fetch.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetFolderList_Input")
            xmlwriter.WriteElementString("Option", "NGOGetFolderListEXt")
            xmlwriter.WriteElementString("CabinetName", sCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("FolderIndex", lFolderIndex)
            xmlwriter.WriteElementString("RecursiveFlag", "N")
            xmlwriter.WriteElementString("PreviousIndex", Previousindex)
            xmlwriter.WriteElementString("LastSortField", lastSortedField)
            xmlwriter.WriteElementString("NoOfRecordsToFetch", BatchSize)
            xmlwriter.WriteElementString("OrderBy", 2)
            xmlwriter.WriteElementString("SortOrder", sortOrder)
            xmlwriter.WriteElementString("DataAlsoFlag", "N")
            xmlwriter.WriteElementString("AcessType", "N")
            xmlwriter.WriteElementString("FolderType", "G")
            xmlwriter.WriteElementString("ReferenceFlag", "N")
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()

            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)

            strxml = streamread.ReadToEnd()
            streamread.Close()


        Catch exp As Exception
            xmlwriter.Close()
            Log.WriteLog(exp.Message)
            Log.WriteLog(exp.StackTrace)
            Return strxml
        End Try
        Return strxml
    End Function

    'code to generate the xml for get dataDeflist ext
    Public Function GenerateXMLGetDataDefListIn(ByVal StartPos As Integer, ByVal FetchCount As Integer) As String
        ' StartPos is sent both as PreviousIndex and as StartPos; a failure returns strxml, still
        ' Nothing, without logging.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetDataDefListExt_Input")
            xmlwriter.WriteElementString("Option", "NGOGetDataDefListExt")
            xmlwriter.WriteElementString("OrderBy", "2")
            xmlwriter.WriteElementString("PreviousIndex", StartPos)
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("StartPos", StartPos)
            xmlwriter.WriteElementString("Type", "G")
            xmlwriter.WriteElementString("NoOfRecordsToFetch", FetchCount)
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()

            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)

            strxml = streamread.ReadToEnd()
            streamread.Close()

        Catch exp As Exception
            xmlwriter.Close()
            Return strxml
        End Try
        Return strxml

    End Function
    'code to Generate the xml for  Get DatadefProperty 
    Public Function GenrateXMLForGetDataDefProp(ByVal DataDefIndex As Integer) As String
        ' Requests the fields of one data definition, using glbCabinetName and UserDBID; a failure
        ' returns Nothing without logging.
        Dim memstr As New System.IO.MemoryStream
        Dim streamwr As New System.IO.StreamWriter(memstr)
        Dim xmlwriter As System.Xml.XmlWriter = Nothing
        xmlwriter = System.Xml.XmlWriter.Create(streamwr)
        Dim strxml As String
        Try

            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("NGOGetDataDefProperty_Input")
            xmlwriter.WriteElementString("Option", "NGOGetDataDefProperty")
            xmlwriter.WriteElementString("OrderBy", "2")
            xmlwriter.WriteElementString("CabinetName", glbCabinetName)
            xmlwriter.WriteElementString("UserDBId", UserDBID)
            xmlwriter.WriteElementString("DataDefIndex", DataDefIndex)
            xmlwriter.WriteEndDocument()
            xmlwriter.Flush()
            xmlwriter.Close()

            memstr.Position = 0
            Dim streamread As New System.IO.StreamReader(memstr)
            strxml = streamread.ReadToEnd()
            streamread.Close()

        Catch exp As Exception
            xmlwriter.Close()
            Return strxml
        End Try
        Return strxml
    End Function
    'Code to parse the GetDataDefList ext
    Public Function ParseXMLGetDataDefListOut(ByVal xmlstr As String, ByRef status As Integer, ByRef sErrDescription As String) As mdlDataStructure.TagDataDef()
        ' Each DataDefIndex starts an entry and the following DataDefName completes it; with no
        ' definitions Nothing is returned.
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim i As Short
        Dim udtDataDef() As mdlDataStructure.TagDataDef
        Try
            i = 0
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            status = reader.ReadString()
                        Case "Error"
                            sErrDescription = reader.ReadString()
                            If status = 0 Then
                                Continue Do
                            End If
                        Case "DataDefIndex"
                            ReDim Preserve udtDataDef(i)
                            udtDataDef(i).DataDefId = CInt(reader.ReadString())
                        Case "DataDefName"

                            udtDataDef(i).Name = reader.ReadString()
                            i = i + 1
                    End Select
                End If
            Loop
            reader.Close()
            Return udtDataDef
        Catch ex As Xml.XmlException
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Function

    'code to Parse the Get dataDefProperty
    Friend Function ParseGetDataDefPropXML(ByVal xmlstr As String) As mdlDataStructure.TagDataDefField()
        ' Error text goes to mdlGlobal.sErrdescription rather than to an argument. Each IndexName
        ' starts an entry that IndexId, IndexType and IndexLength fill, IndexLength closing it;
        ' with no fields Nothing is returned.
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim udtDataDef() As mdlDataStructure.TagDataDefField
        Dim status As Integer
        udtDataDef = Nothing
        Try
            Dim i As Short
            i = 0
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            status = reader.ReadString()
                        Case "Error"
                            mdlGlobal.sErrdescription = reader.ReadString()
                            If status = 0 Then
                                Continue Do
                            End If
                        Case "IndexName"
                            ReDim Preserve udtDataDef(i)
                            udtDataDef(i).Name = reader.ReadString()
                        Case "IndexId"
                            udtDataDef(i).IndexId = CInt(reader.ReadString())
                        Case "IndexType"
                            udtDataDef(i).type = reader.ReadString()
                        Case "IndexLength"
                            udtDataDef(i).Length = CInt(reader.ReadString())
                            i = i + 1
                    End Select
                End If
            Loop

            reader.Close()
            Return udtDataDef

        Catch ex As Xml.XmlException
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Function

    'code to parse the xml returned by get folder list
    Friend Function ParseGetFolderListXML(ByVal xmlstr As String, ByRef sErrDescription As String, ByRef Status As Integer, ByRef NoOfRecFetched As Short, ByRef TotalNoOFRecords As Short) As mdlDataStructure.TagFolder()
        ' Each FolderIndex starts an entry and NoOfSubFolders completes it, so a folder's other
        ' elements must fall between those two. TotalNoOfRecords and NoOfRecordsFetched go into
        ' Short arguments, and a value above 32767 throws an OverflowException, which is not
        ' caught here.
        Dim stringread As New System.IO.StringReader(xmlstr)
        Dim reader As New Xml.XmlTextReader(stringread)
        reader.XmlResolver = Nothing
        Dim i As Integer
        Dim udtFolder() As mdlDataStructure.TagFolder
        Try
            i = 0
            Do While reader.Read()
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.Name
                        Case "Status"
                            Status = CInt(reader.ReadString())
                        Case "Error"
                            sErrDescription = reader.ReadString()
                        Case "TotalNoOfRecords"
                            TotalNoOFRecords = CInt(reader.ReadString())
                        Case "NoOfRecordsFetched"
                            NoOfRecFetched = CInt(reader.ReadString())
                        Case "FolderIndex"
                            ReDim Preserve udtFolder(i)
                            udtFolder(i).FolderId = CInt(reader.ReadString())
                        Case "FolderName"
                            udtFolder(i).FolderName = reader.ReadString()
                        Case "OwnerIndex"
                            udtFolder(i).OwnerID = CInt(reader.ReadString())
                        Case "CreationDateTime"
                            udtFolder(i).CreationDateTime = reader.ReadString()
                        Case "RevisedDateTime"
                            udtFolder(i).RevisedDateTime = reader.ReadString()
                        Case "AccessDateTime"
                            udtFolder(i).AccessedDateTime = reader.ReadString()
                        Case "AccessType"
                            udtFolder(i).sAccessType = reader.ReadString()
                        Case "ImageVolumeIndex"
                            udtFolder(i).ImageVolIndex = CInt(reader.ReadString())
                        Case "FolderType"
                            udtFolder(i).foldertype = reader.ReadString()
                        Case "FolderLock"
                            udtFolder(i).sLockStatus = reader.ReadString()
                        Case "LockByUserId"
                            udtFolder(i).lLockedByUser = CInt(reader.ReadString())
                        Case "Location"
                            udtFolder(i).sLocation = reader.ReadString()
                        Case "VersionFlag"
                            udtFolder(i).sVersioningFlag = reader.ReadString()
                        Case "ExpiryDateTime"
                            udtFolder(i).ExpiryDateTime = reader.ReadString()
                        Case "Comment"
                            udtFolder(i).sComment = reader.ReadString()
                        Case "FinalizedDateTime"
                            udtFolder(i).FinalizedDateTime = reader.ReadString()
                        Case "LoginUserRights"
                            udtFolder(i).UserRights = reader.ReadString()
                        Case "Owner"
                            udtFolder(i).OwnerName = reader.ReadString()
                        Case "NoOfDocuments"
                            udtFolder(i).iNoOfDocs = reader.ReadString()
                        Case "NoOfSubFolders"
                            udtFolder(i).iNoOfSubFolders = CInt(reader.ReadString())
                            i = i + 1

                    End Select
                End If
            Loop

            reader.Close()
            Return udtFolder

        Catch ex As Xml.XmlException
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Function
    'code to parse the xml returned by the add folder
    Friend Function ParseAddFolderXML(ByVal xmlstr As String, ByRef sErrDescription As String, ByRef FolderId As Integer, ByRef ImageVolumeIndex As Integer) As Integer
        ' Status and Error come from text search; FolderIndex and ImageVolumeIndex are read only
        ' for status 0, and an empty value makes CInt throw an exception that is not caught here.
        Dim reader As Xml.XmlTextReader
        Try
            Dim istatus As Integer
            istatus = CInt(GetStringValueOf("Status", "", xmlstr, False))

            sErrDescription = GetStringValueOf("Error", "", xmlstr, False)
            If istatus = 0 Then
                ImageVolumeIndex = CInt(GetStringValueOf("ImageVolumeIndex", "", xmlstr, False))
                FolderId = CInt(GetStringValueOf("FolderIndex", "", xmlstr, False))

            End If
            Return istatus
        Catch ex As Xml.XmlException
            reader.Close()
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Function

    'Code to Parse XML for search folder java
    Friend Function ParseSearchFolderXML(ByVal xmlstr As String, ByRef sErrDescription As String, ByRef Status As Integer, ByRef TotalNoOfRecords As Integer) As mdlDataStructure.TagFolder()
        ' The counts are read only when there is no Error text; otherwise NoOfrecordsReturned
        ' stays -1 and the result is Nothing.
        Dim udtFolder() As mdlDataStructure.TagFolder
        Try
            Dim NoOfrecordsReturned, i As Integer

            Dim sFolder As String

            NoOfrecordsReturned = -1
            'Check result of API call in ParseXML only.
            'We take first XML and not all XMLS to process. One XML will always be only one Statement
            'So no need to loop for next XML like in PowerClient
            Status = CInt(GetStringValueOf("Status", "", xmlstr, False))
            sErrDescription = GetStringValueOf("Error", "", xmlstr, False)
            If sErrDescription = "" Then
                'NoOfRecords returned field carries the no. of docs fetched by this API
                NoOfrecordsReturned = CInt(GetStringValueOf("NoOfRecordsFetched", "", xmlstr, False))
                TotalNoOfRecords = CInt(GetStringValueOf("TotalNoOfRecords", "", xmlstr, False))
            End If

            ' Status 0 with a positive count extracts that many Folder blocks in order, each
            ' search resuming from nStart; every other case returns Nothing. With a count of 2,
            ' entries 0 and 1 are filled.
            If (Status = 0 And (NoOfrecordsReturned < 0)) Then
                NoOfrecordsReturned = 0
                udtFolder = Nothing
                Return udtFolder
            ElseIf (Status = 0 And NoOfrecordsReturned > 0) Then

                Dim nStart As Integer
                nStart = 0
                For i = 0 To NoOfrecordsReturned - 1
                    If i = 0 Then
                        ReDim udtFolder(0)
                        sFolder = GetFirstValueOf("Folder", xmlstr, 1, nStart)
                    Else
                        ReDim Preserve udtFolder(i)
                        sFolder = GetNextValueOf("Folder", xmlstr, nStart)
                    End If
                    udtFolder(i).FolderName = GetStringValueOf("FolderName", "", sFolder, False)
                    ' CInt of a missing numeric element, such as an absent DataDefIndex, throws an
                    ' InvalidCastException that passes through, since only XmlException is
                    ' handled.
                    udtFolder(i).FolderId = CInt(GetStringValueOf("FolderIndex", "", sFolder, False))
                    udtFolder(i).ParentId = CInt(GetStringValueOf("ParentFolderIndex", "", sFolder, False))
                    udtFolder(i).ImageVolIndex = CInt(GetStringValueOf("ImageVolumeIndex", "", sFolder, False))
                    udtFolder(i).UserRights = GetStringValueOf("LoginUserRights", "", sFolder, False)
                    udtFolder(i).lDataDefIndex = CInt(GetStringValueOf("DataDefIndex", "", sFolder, False))
                    udtFolder(i).CreationDateTime = GetStringValueOf("CreationDateTime", "", sFolder, False)
                Next
                Return udtFolder

            Else
                udtFolder = Nothing
                Return udtFolder
            End If

        Catch ex As Xml.XmlException
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return udtFolder
        End Try
    End Function

End Class
