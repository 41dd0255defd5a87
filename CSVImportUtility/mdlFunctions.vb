' Provides shared helpers for the CSV import utility: string cleanup, the cabinet registry kept in
' CabinetInfo.xml, per-cabinet connection lookups, CSV header parsing, loading of three import
' mapping XML files, and reading the batch size from CSV.ini. The module-level cablist array holds
' the shared cabinet state. GetRegisteredCabinetList fills it from the XML, and GetUsrDBID,
' DisconnectCabinet and DropLastCabinet read or change its entries, so they only find entries
' after the list has been loaded. RemoveCabinet edits only the file. ReadValuesFromFile passes the
' header line to GetCSVValuesInArray and returns the shared msFieldFromCSVFile. Most functions log
' an error's message and stack trace through CSVLog and return a default instead of throwing.
Imports System.Xml
Imports System.IO
Imports System.IO.FileInfo
Imports Mirario.mdlDataStructure
Imports Mirario.mdlGlobal
Module mdlFunctions
    'Procedure Name - ParseConnectString
    'Purpose - Parse the connect string and remove the spaces in between if any.
    'Inputs - strConStr - the connect string
    'Output - String - the parsed string
    Function ParseConnectString(ByVal strConStr As String) As String
        Dim i As Integer

        Try
            ' Builds the result one character at a time from 1-based Mid positions, keeping every
            ' character whose code is not 32. Only the plain space is dropped, so tabs survive;
            ' "Data Source = srv" gives "DataSource=srv". An empty or Nothing input has length 0,
            ' so the loop does not run and "" is returned.
            ParseConnectString = ""
            For i = 1 To Len(strConStr)
                If Not (Asc(Mid(strConStr, i, 1)) = 32) Then
                    ParseConnectString = ParseConnectString & Mid(strConStr, i, 1)
                End If
            Next
            Exit Function
        Catch er As Exception
            CSVLog.WriteLog(er.Message)
            CSVLog.WriteLog(er.StackTrace)
        End Try
    End Function
    'Procedure Name - FreeHandle
    'Purpose - This procedure is used to release the memory allocated to the server after opening the session to the cabinet
    'Inputs - hnd - Memory handle
    'Output - int - Return Status
    Function FreeHandle(ByRef lhHandle As Integer) As Integer
        'Release Allocated Handle
        Try
            ' Zero or negative handles are left alone. Otherwise the handle is unlocked and freed
            ' whatever the lock call returns, since both branches make the same two calls.
            If lhHandle > 0 Then
                If (GlobalLock(lhHandle)) > 0 Then
                    Call GlobalUnlock(lhHandle)
                    Call GlobalFree(lhHandle)
                Else
                    Call GlobalUnlock(lhHandle)
                    Call GlobalFree(lhHandle)
                End If
                ' Resets the caller's variable through ByRef, so a second call with the same
                ' variable finds 0 and does nothing.
                lhHandle = 0
            End If
        Catch exc As Exception
            CSVLog.WriteLog(exc.Message)
            CSVLog.WriteLog(exc.StackTrace)
        End Try
    End Function
    'Procedure Name - RTrimNull
    'Purpose - To Remove the Trailing NULL Character  appended to a string
    'Inputs - sTemp - The string whose NULL Character has to be removed
    'Output - string - On Successful Execution The Return String Is Passed 
    '               On Unsuccessful Execution A Null String Is Returned And An Error Is Logged in the log file
    Function RTrimNull(ByVal sTempStr As String) As String
        Dim intNullPos As Integer
        Try
            ' InStr is 1-based and gives 0 when no null character is found, also for Nothing,
            ' which the Case Else branch handles.
            intNullPos = InStr(sTempStr, vbNullChar)
            ' Everything from the first null onward is cut, even non-null text after it. A leading
            ' null gives "". For "ab " followed by a null and "x", the null is found at 4, Left
            ' keeps 3 characters "ab ", and Trim gives "ab". With no null the whole string is only
            ' trimmed.
            Select Case intNullPos
                Case 1
                    RTrimNull = ""
                Case Is > 1
                    RTrimNull = Trim(Left(sTempStr, intNullPos - 1))
                Case Else
                    RTrimNull = Trim(sTempStr)
            End Select
        Catch exc As Exception
            CSVLog.WriteLog(exc.Message)
            CSVLog.WriteLog(exc.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' Reads the cabinet registry from CabinetInfo.xml in appPath into the module-level cablist and
    ''' returns that same array. A missing file is first created as an empty
    ''' CabinetInformation/Cabinets skeleton, so a first run yields Nothing rather than an error.
    ''' Each Cabinet element needs Name, ServerAddress, PortId, CabinetType and SiteIndex children.
    ''' If one is absent, Item gives Nothing and InnerText throws; the error is then logged and
    ''' Nothing is returned.
    ''' </summary>
    Function GetRegisteredCabinetList() As TagCabinetList()
        Try
            Dim AllNodes As XmlNodeList
            Dim sXPathQuery As String
            Dim xmlDoc As New XmlDocument
            Dim sPath = appPath & "\CabinetInfo.xml"
            If (System.IO.File.Exists(sPath)) Then
                xmlDoc.Load(sPath)
            Else
                ' Passing Nothing as the encoding makes the writer use UTF-8. The skeleton is then
                ' loaded back, so the query below runs against it and finds no Cabinet nodes.
                Dim xmlText As New XmlTextWriter(sPath, Nothing)
                xmlText.WriteStartDocument()
                xmlText.WriteStartElement("CabinetInformation")
                xmlText.WriteStartElement("Cabinets")
                xmlText.WriteEndElement()
                xmlText.WriteEndElement()
                xmlText.WriteEndDocument()
                xmlText.Flush()
                xmlText.Close()
                xmlDoc.Load(sPath)
                xmlDoc.Save(sPath)
            End If
            ' The absolute path only reaches Cabinet elements directly under
            ' /CabinetInformation/Cabinets, and the list follows their document order.
            sXPathQuery = "/CabinetInformation/Cabinets/Cabinet"
            AllNodes = xmlDoc.SelectNodes(sXPathQuery)

            If (AllNodes.Count <> 0) Then
                For ix As Integer = 0 To AllNodes.Count - 1
                    ' cablist grows by one slot per node with ReDim Preserve; at ix = 0 an
                    ' earlier, longer list is cut to one slot. Only the five members below are
                    ' written, so other members of a slot, such as Isconnected and userDbid, keep
                    ' whatever that index held before the reload.
                    ReDim Preserve cablist(ix)
                    cablist(ix).Name = AllNodes(ix).Item("Name").InnerText
                    cablist(ix).ServerAddress = AllNodes(ix).Item("ServerAddress").InnerText
                    cablist(ix).PortId = AllNodes(ix).Item("PortId").InnerText
                    cablist(ix).Type = AllNodes(ix).Item("CabinetType").InnerText
                    cablist(ix).SiteId = AllNodes(ix).Item("SiteIndex").InnerText
                Next
            Else
                ' With no Cabinet nodes the shared list is cleared too, so code that runs UBound
                ' on cablist has to test it for Nothing first.
                cablist = Nothing
            End If
            GetRegisteredCabinetList = cablist
            Exit Function
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
        GetRegisteredCabinetList = Nothing
    End Function
    ''' <summary>
    ''' Drops the last slot of cablist, which after an unregister's shift holds a copy or the
    ''' removed entry. A list of one entry becomes Nothing.
    ''' </summary>
    Sub DropLastCabinet()
        ' UBound on a Nothing cablist throws and nothing here catches it, so callers must make
        ' sure the list holds at least one entry. UBound 0 means a single entry, so that list
        ' becomes Nothing rather than an empty array.
        If UBound(cablist) > 0 Then
            ReDim Preserve cablist(UBound(cablist) - 1)
        Else
            cablist = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Deletes one Cabinet element, chosen by its Name text, from CabinetInfo.xml and saves the
    ''' file. A missing file makes Load throw; the error is logged and nothing is written.
    ''' </summary>
    Function RemoveCabinet(ByVal sCabinetName As String) As Integer
        Dim AllNodes As XmlNodeList
        Dim sXPathQuery As String
        Dim CabinetNode As XmlNode
        Dim CabinetsNodes As XmlNodeList
        Dim sCabinetsXPath As String
        Try
            Dim xmlDoc As New XmlDocument
            Dim sFileName = appPath & "\CabinetInfo.xml"
            xmlDoc.Load(sFileName)
            sXPathQuery = "/CabinetInformation/Cabinets/Cabinet"
            sCabinetsXPath = "/CabinetInformation/Cabinets"
            AllNodes = xmlDoc.SelectNodes(sXPathQuery)
            CabinetsNodes = xmlDoc.SelectNodes(sCabinetsXPath)

            If Not AllNodes Is Nothing Then
                ' The loop does not stop at a match, so when several Cabinet elements share the
                ' name, the last one is removed and the others stay.
                For i As Integer = 0 To AllNodes.Count - 1
                    If (AllNodes.Item(i).Item("Name").InnerText = sCabinetName) Then
                        CabinetNode = AllNodes.Item(i)
                    End If
                Next
            End If

            ' If no name matched, CabinetNode is Nothing and RemoveChild throws; the error is logged
            ' and the file is not saved. The in-memory cablist is not changed here.
            CabinetsNodes(0).RemoveChild(CabinetNode)
            xmlDoc.Save(sFileName)
        Catch exc As Exception
            CSVLog.WriteLog(exc.Message)
            CSVLog.WriteLog(exc.StackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Finds the first cablist entry whose name equals the argument. It returns that entry's
    ''' userDbid when it is connected, and "" when it is registered but not connected. It returns
    ''' Nothing when no entry matches or when cablist is Nothing; in the second case UBound throws
    ''' and the handler returns Nothing without logging.
    ''' </summary>
    Public Function GetUsrDBID(ByVal sCabinetName As String) As String
        Dim i As Integer
        Dim sDbId As String
        Try
            For i = 0 To UBound(cablist)
                If cablist(i).Name = sCabinetName Then
                    ' The global server address and port are set from the match even when it is
                    ' not connected; glbSiteId changes only for a connected entry.
                    Mirario.mdlGlobal.ServerAddress = cablist(i).ServerAddress
                    Mirario.mdlGlobal.Port = cablist(i).PortId
                    If cablist(i).Isconnected = True Then
                        sDbId = cablist(i).userDbid
                        Mirario.mdlGlobal.glbSiteId = cablist(i).SiteId
                    Else
                        sDbId = ""
                    End If
                    Exit For
                End If
            Next
            Return sDbId
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Marks the cabinet named by glbCabinetName as disconnected and clears its userDbid, so
    ''' GetUsrDBID then returns "" for it. Returns 1 whether or not a connected entry matched; a
    ''' Nothing cablist or an error leaves the default 0.
    ''' </summary>
    Function DisconnectCabinet() As Integer
        Try
            If cablist Is Nothing Then
                Exit Function
            End If
            Dim i As Integer
            Dim sCabinetName As String = glbCabinetName
            For i = 0 To UBound(cablist)
                ' And evaluates both tests; only the first entry that has the name and is
                ' connected is changed.
                If cablist(i).Name = sCabinetName And cablist(i).Isconnected = True Then
                    cablist(i).Isconnected = False
                    cablist(i).userDbid = ""
                    Exit For
                End If
            Next
            Return 1
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Function
    Function IsStrictlyNumeric(ByRef sValue As String) As Boolean
        ' On Error Resume Next skips any statement that raises. When CDbl fails on non-numeric
        ' text, the assignment below is abandoned and the False set just before it stands.
        On Error Resume Next
        sValue = Trim(sValue)
        IsStrictlyNumeric = False
        ' And does not short-circuit, so CDbl runs even when IsNumeric is False, which is why the
        ' error handling above is needed. The caller's string is trimmed through ByRef. " 42 "
        ' gives True and leaves "42". Text with a comma such as "1,000" gives False even when
        ' IsNumeric accepts it. "3000000000" lies outside -2147483648 to 2147483647, so False.
        ' "4.5" passes, since decimals are not excluded.
        IsStrictlyNumeric = IsNumeric(sValue) And (InStr(1, sValue, ",", CompareMethod.Text) <= 0 And (CDbl(sValue) >= -2147483648 And CDbl(sValue) <= 2147483647))
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''
    '' Function Name        : ValidateText
    '' Purpose        : Validate a string for special characters.
    '' Parameters        : ByVal str As String
    '' Returns        : Boolean
    '''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function ValidateText(ByVal str As String) As Boolean
        Try
            ' Rejects any string that contains one of the sixteen characters + & ^ % $ # @ " ! | *
            ' / < > ? \ and lets an empty string pass. Or runs every Contains call. A Nothing
            ' argument makes Contains throw; the error is logged and the function falls through
            ' with its default False.
            If str.Contains("+") Or str.Contains("&") Or str.Contains("^") Or str.Contains("%") Or str.Contains("$") Or str.Contains("#") Or str.Contains("@") Or str.Contains("""") Or str.Contains("!") Or str.Contains("|") Or str.Contains("*") Or str.Contains("/") Or str.Contains("<") Or str.Contains(">") Or str.Contains("?") Or str.Contains("\") Then
                Return False
            Else
                Return True
            End If
        Catch exp As Exception
            CSVLog.WriteLog(exp.Message)
            CSVLog.WriteLog(exp.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' Reads only the first non-empty line of the file, normally the CSV header, splits it into the
    ''' module-level msFieldFromCSVFile and returns that array. A file with no non-empty lines,
    ''' including an empty file, gives Nothing. A missing file makes OpenText throw; the error is
    ''' logged and Nothing is returned.
    ''' </summary>
    Function ReadValuesFromFile(ByVal sFileName As String) As String()
        Dim sObjFile As System.IO.StreamReader
        Dim bIsEmpty As Boolean = True
        Dim sLine As String
        Try
            sObjFile = File.OpenText(sFileName)
            While (sObjFile.EndOfStream = False)
                sLine = sObjFile.ReadLine
                ' Only a truly empty line is skipped. A line of spaces ends the search and sets
                ' bIsEmpty False, then fails the Trim test below, so the array is returned as it
                ' stood before the call.
                If sLine <> "" Then
                    bIsEmpty = False
                    Exit While
                End If
            End While
            sObjFile.Close()
            If Trim(sLine) <> "" Then
                GetCSVValuesInArray(sLine, msFieldFromCSVFile, "")
            End If
            If bIsEmpty = True Then
                Return Nothing
            Else
                Return msFieldFromCSVFile
            End If
        Catch ex As Exception
            If sObjFile IsNot Nothing Then
                sObjFile.Close()
            End If
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)

        End Try
    End Function
    ''' <summary>
    ''' Splits one CSV line into sCSVValues, which is passed ByRef and replaced, and returns 1 on
    ''' success or -1 after logging an error. The quote test picks the path: only lines that contain
    ''' a double quote go through TextFieldParser.
    ''' </summary>
    Function GetCSVValuesInArray(ByVal sCSVString As String, ByRef sCSVValues() As String, ByVal sCharIfNoValue As String) As Integer
        GetCSVValuesInArray = -1
        Try
            sCSVString = Trim(sCSVString)

            If sCSVString.Contains("""") = True Then
                ' A comma inside quotes stays in its field and the quotes around a field are
                ' dropped, so "John","Main St, 5",42 gives John, Main St, 5 and 42. Every piece
                ' is trimmed. A quote that is never closed throws, and the function returns -1.
                Using oParser As New FileIO.TextFieldParser(New StringReader(sCSVString))
                    oParser.SetDelimiters(",")
                    oParser.HasFieldsEnclosedInQuotes = True
                    sCSVValues = oParser.ReadFields()
                End Using
                GetCSVValuesInArray = 1
                Exit Function
            Else
                ' Without quotes a plain split is enough. " a , b ,,c " is trimmed to "a , b ,,c",
                ' split into "a ", " b ", "" and "c", and each piece is trimmed, giving a, b, an
                ' empty field and c. Empty fields are kept, so this path yields one more field
                ' than there are commas. A Nothing line trims to "" and gives one empty field.
                sCSVValues = sCSVString.Split(",")
                For ix As Integer = 0 To UBound(sCSVValues)
                    sCSVValues(ix) = Trim(sCSVValues(ix))
                Next
                GetCSVValuesInArray = 1
                Exit Function
            End If
        Catch ex As Exception
            GetCSVValuesInArray = -1
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' Builds a TagLinkInformation from the document-import mapping XML at UploadDocXMLPath. It
    ''' streams through the file and copies the text of each recognised element into the matching
    ''' member. Element names are compared exactly, unknown elements are skipped, and a repeated
    ''' element overwrites the earlier value. A malformed document gives Nothing after logging.
    ''' </summary>
    Function FetchLinkInformationInXML() As TagLinkInformation

        Dim oXMLReader As XmlTextReader
        Dim oOLDocLinkTable As New TagLinkInformation
        FetchLinkInformationInXML = Nothing
        Try
            oXMLReader = New XmlTextReader(UploadDocXMLPath)
            ' This first Read positions the reader on the document's first node, which the loop
            ' never inspects; matching begins with the node after it.
            oXMLReader.Read()
            While oXMLReader.Read

                Select Case oXMLReader.NodeType
                    Case Xml.XmlNodeType.Element
                        Select Case oXMLReader.Name
                            Case "CabinetName"
                                ' ReadString returns the element's text content and leaves the
                                ' reader at its end, so the next Read continues after this
                                ' element.
                                oOLDocLinkTable.CabinetName = oXMLReader.ReadString
                            Case "DocumentDataClassName"
                                oOLDocLinkTable.DocDataClassName = oXMLReader.ReadString
                            Case "DocumentDataClassId"
                                oOLDocLinkTable.DocDataClassId = oXMLReader.ReadString
                            Case "FolderDataClassName"
                                oOLDocLinkTable.FolDataClassName = oXMLReader.ReadString
                            Case "FolderDataClassId"
                                oOLDocLinkTable.FolDataClassId = oXMLReader.ReadString
                            Case "CSVDocAssocFieldId"
                                oOLDocLinkTable.CSVDocAssocFieldId = oXMLReader.ReadString
                            Case "DocDataClassFieldId"
                                oOLDocLinkTable.DocDCFieldId = oXMLReader.ReadString
                            Case "DocDataClassFieldType"
                                oOLDocLinkTable.DocDCFieldType = oXMLReader.ReadString
                            Case "DocDataClassFieldValueType"
                                oOLDocLinkTable.DocDCFieldValueType = oXMLReader.ReadString
                            Case "DocDataClassFieldLength"
                                oOLDocLinkTable.DocDCFieldLength = oXMLReader.ReadString
                            Case "DocDataClassFieldName"
                                oOLDocLinkTable.DocDCFieldName = oXMLReader.ReadString
                            Case "CSVFolAssocFieldId"
                                oOLDocLinkTable.CSVFolAssocFieldId = oXMLReader.ReadString
                            Case "FolDataClassFieldId"
                                oOLDocLinkTable.FolDCFieldId = oXMLReader.ReadString
                            Case "FolDataClassFieldType"
                                oOLDocLinkTable.FolDCFieldType = oXMLReader.ReadString
                            Case "FolDataClassFieldValueType"
                                oOLDocLinkTable.FolDCFieldValueType = oXMLReader.ReadString
                            Case "FolDataClassFieldLength"
                                oOLDocLinkTable.FolDCFieldLength = oXMLReader.ReadString
                            Case "FolDataClassFieldName"
                                oOLDocLinkTable.FolDCFieldName = oXMLReader.ReadString
                            Case "DateFormat"
                                oOLDocLinkTable.DateFormat = oXMLReader.ReadString
                            Case "DeleteFileAfterImport"
                                oOLDocLinkTable.DeleteFileAfterImport = oXMLReader.ReadString
                            Case "CheckFolderExistence"
                                oOLDocLinkTable.bCheckFoldExistence = oXMLReader.ReadString
                            Case "DocNameFrom"
                                oOLDocLinkTable.DocNameFrom = oXMLReader.ReadString
                            Case "FileNameFrom"
                                oOLDocLinkTable.FileNameFrom = oXMLReader.ReadString
                            Case "FolderNameFrom"
                                oOLDocLinkTable.FolNameFrom = oXMLReader.ReadString
                            Case "ImageSize"
                                oOLDocLinkTable.ImageSize = oXMLReader.ReadString
                            Case "ImageColor"
                                oOLDocLinkTable.ImageColor = oXMLReader.ReadString
                            Case "DeleteRawImage"
                                oOLDocLinkTable.DelRawImage = oXMLReader.ReadString
                            Case "CompressImage"
                                oOLDocLinkTable.CompressImage = oXMLReader.ReadString
                            Case "CSVFieldName"
                                ' The list is split on commas without trimming, so "Name, Date"
                                ' gives "Name" and " Date", and an empty element gives one empty
                                ' string.
                                oOLDocLinkTable.CSVFieldName = oXMLReader.ReadString().Split(",")
                        End Select
                End Select
            End While
            oXMLReader.Close()
            Return oOLDocLinkTable
        Catch ex As XmlException
            oXMLReader.Close()
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            Return Nothing
        Finally
            If oXMLReader Is Nothing = False Then
                oXMLReader.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Builds a TagBulkUser from the bulk-user mapping XML at UploadBulkUserXMLPath, reading
    ''' elements in the same way as FetchLinkInformationInXML: exact names, unknown ones skipped,
    ''' the last occurrence winning, and Nothing after a logged XmlException.
    ''' </summary>
    Function FetchBulkUserInformationInXML() As TagBulkUser

        Dim oXMLReader As XmlTextReader
        Dim oBulkUserTable As New TagBulkUser
        ' No mapping writes Account, nor usually ParentGroup: -1 keeps them unmapped, not column 0.
        oBulkUserTable.AccountFrom = -1
        oBulkUserTable.ParentGroupFrom = -1
        Try
            oXMLReader = New XmlTextReader(UploadBulkUserXMLPath)
            oXMLReader.Read()
            While oXMLReader.Read
                Select Case oXMLReader.NodeType
                    Case Xml.XmlNodeType.Element
                        Select Case oXMLReader.Name
                            Case "UserName"
                                oBulkUserTable.UserNameFrom = oXMLReader.ReadString
                            Case "Password"
                                oBulkUserTable.passwordFrom = oXMLReader.ReadString
                            Case "PasswordNeverExpires"
                                oBulkUserTable.PasswordNeverExpiresFrom = oXMLReader.ReadString
                            Case "PasswordExpiresIn"
                                oBulkUserTable.PasswordExpiresInFrom = oXMLReader.ReadString
                            Case "PersonalName"
                                oBulkUserTable.PersonalNameFrom = oXMLReader.ReadString
                            Case "FamilyName"
                                oBulkUserTable.FamilyNameFrom = oXMLReader.ReadString
                            Case "Email"
                                oBulkUserTable.EmailIdFrom = oXMLReader.ReadString
                            Case "Fax"
                                oBulkUserTable.FaxNoFrom = oXMLReader.ReadString
                            Case "AccountExpiryDate"
                                oBulkUserTable.AccountExpiresInFrom = oXMLReader.ReadString
                            Case "ParentGroup"
                                ' A ParentGroup element replaces the -1 set above; without one the
                                ' member stays -1.
                                oBulkUserTable.ParentGroupFrom = oXMLReader.ReadString
                            Case "Comment"
                                oBulkUserTable.CommentFrom = oXMLReader.ReadString
                            Case "ISDomainUser"
                                oBulkUserTable.ISDomainUser = oXMLReader.ReadString
                            Case "CSVFieldName"
                                ' Same comma split without trimming as in the other mapping
                                ' readers, so spaces after commas stay in the names.
                                oBulkUserTable.CSVFieldName = oXMLReader.ReadString().Split(",")
                        End Select
                End Select
            End While
            oXMLReader.Close()
            Return oBulkUserTable
        Catch ex As XmlException
            oXMLReader.Close()
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            Return Nothing
        Finally
            If oXMLReader Is Nothing = False Then
                oXMLReader.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds a TagUpdateDocInfo from the update mapping XML at UpdatDocORFolXMLPath with the same
    ''' streaming pattern. Names are matched exactly as written here, so the XML must use these
    ''' spellings, including IncludeSufoldersWhileSearching and AssocitedCSVFields, for those
    ''' members to be filled.
    ''' </summary>
    Function FetchUpdateLinkXML() As TagUpdateDocInfo

        Dim oXMLReader As XmlTextReader
        Dim oOLUpdateDocLinkTbl As New TagUpdateDocInfo
        FetchUpdateLinkXML = Nothing
        Try
            oXMLReader = New XmlTextReader(UpdatDocORFolXMLPath)
            oXMLReader.Read()
            While oXMLReader.Read
                Select Case oXMLReader.NodeType
                    Case Xml.XmlNodeType.Element
                        Select Case oXMLReader.Name
                            Case "CabinetName"
                                oOLUpdateDocLinkTbl.CabinetName = oXMLReader.ReadString
                            Case "SearchOn"
                                oOLUpdateDocLinkTbl.SearchOn = oXMLReader.ReadString
                            Case "SearchCriteria"
                                oOLUpdateDocLinkTbl.SearchCriteria = oXMLReader.ReadString
                            Case "SearchDataClassName"
                                oOLUpdateDocLinkTbl.SearchDataClassName = oXMLReader.ReadString
                            Case "SearchDataClassID"
                                oOLUpdateDocLinkTbl.SearchDataClassID = oXMLReader.ReadString
                            Case "SearchDataFields"
                                ' The search and associated field lists are stored as the raw
                                ' element text; only CSVFieldName is split into an array here.
                                oOLUpdateDocLinkTbl.SrchDataFieldsName = oXMLReader.ReadString
                            Case "SearchDataFieldIndexes"
                                oOLUpdateDocLinkTbl.SrchDataFieldsID = oXMLReader.ReadString
                            Case "SearchDataFieldType"
                                oOLUpdateDocLinkTbl.SrchDataFieldsType = oXMLReader.ReadString
                            Case "SearchDataFieldValueType"
                                oOLUpdateDocLinkTbl.SrchDataFieldsValueType = oXMLReader.ReadString
                            Case "SearchDataFieldLength"
                                oOLUpdateDocLinkTbl.SrchDataFieldsLength = oXMLReader.ReadString
                            Case "IncludeSufoldersWhileSearching"
                                oOLUpdateDocLinkTbl.ChkIncludeSubFolders = oXMLReader.ReadString
                            Case "SearchCSVFields"
                                oOLUpdateDocLinkTbl.SrchCSV = oXMLReader.ReadString
                            Case "NameFrom"
                                oOLUpdateDocLinkTbl.Namefrom = oXMLReader.ReadString
                            Case "AssociatedDataClassName"
                                oOLUpdateDocLinkTbl.AssociatedDataClassName = oXMLReader.ReadString
                            Case "AssociatedDataClassID"
                                oOLUpdateDocLinkTbl.AssociatedDataClassID = oXMLReader.ReadString
                            Case "AssociatedDataClassFields"
                                oOLUpdateDocLinkTbl.AssocDataFieldsName = oXMLReader.ReadString
                            Case "AssociatedDataClassFieldType"
                                oOLUpdateDocLinkTbl.AssocDataFieldsType = oXMLReader.ReadString
                            Case "AssociatedDataClassFieldValueType"
                                oOLUpdateDocLinkTbl.AssocDataFieldsValueType = oXMLReader.ReadString
                            Case "AssociatedObjectName"
                                oOLUpdateDocLinkTbl.AssocObjectName = oXMLReader.ReadString
                            Case "AssociatedDataClassFieldLength"
                                oOLUpdateDocLinkTbl.AssocDataFieldsLength = oXMLReader.ReadString
                            Case "AssociatedDataClassFieldIndexes"
                                oOLUpdateDocLinkTbl.AssocDataFieldsID = oXMLReader.ReadString
                            Case "AssocitedCSVFields"
                                oOLUpdateDocLinkTbl.AssocCSV = oXMLReader.ReadString
                            Case "DateFormat"
                                oOLUpdateDocLinkTbl.DateFormat = oXMLReader.ReadString
                            Case "CSVFieldName"
                                oOLUpdateDocLinkTbl.CSVFieldName = oXMLReader.ReadString().Split(",")

                        End Select
                End Select
            End While
            oXMLReader.Close()
            Return oOLUpdateDocLinkTbl
        Catch ex As XmlException
            oXMLReader.Close()
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            Return Nothing
        Finally
            If oXMLReader Is Nothing = False Then
                oXMLReader.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns the BatchSize value from CSV.ini in appPath. Each line that contains "=" is split at
    ''' its first "=". The key must equal "BatchSize" exactly, with no trimming or case folding, so
    ''' "BatchSize = 250" does not match. The loop reads to the end, so the last matching line wins;
    ''' with no match the result is 0.
    ''' </summary>
    Function GetBatchSize() As Integer
        Dim objfile As System.IO.StreamReader
        Try
            Dim strIniPath As String = appPath + "\CSV.ini"
            Dim strLine As String
            Dim sKey As String
            Dim returnvalue As Integer
            objfile = File.OpenText(strIniPath)
            While (objfile.EndOfStream = False)
                strLine = objfile.ReadLine
                If strLine.IndexOf("=") >= 0 Then
                    sKey = strLine.Substring(0, strLine.IndexOf("="))
                    If sKey.Equals("BatchSize") Then
                        ' "BatchSize=250" gives 250. A value that does not convert to Integer,
                        ' like "BatchSize=abc", throws; that error and a missing file both end in
                        ' the handler, which returns 500.
                        returnvalue = CType(strLine.Substring(strLine.IndexOf("=") + 1), Integer)
                    End If
                End If

            End While
            objfile.Close()
            Return returnvalue
        Catch ex As Exception
            If objfile IsNot Nothing Then objfile.Close()
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            Return 500
        End Try
    End Function
End Module
