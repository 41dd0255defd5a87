' Each backend operation is one request and reply. A generator on XmlGenerator.clsxml builds the
' request XML, ProcessRequest sends it to a server address and port and returns the reply text,
' and a matching parser turns that text into structures, status codes and error text. Most methods
' read the shared ServerAddress, Port, glbCabinetName and UserDBID values and report failure
' through a status, the shared sErrdescription or a Nothing result. The ThinClient variants and a
' few others take the connection data as arguments instead. Adding a document first stores the
' file through the native NGISAddDocument_MT call, which yields a "documentId#volumeId" string
' that then goes into the XML request. The class also holds its own plain-text tag scanners, used
' by its ParseSearchFolderXML.
Imports System.Runtime.InteropServices

''' <summary>
''' Instances hold only the two public fields. Every request method takes its connection data either
''' from the shared values or from its own arguments, so methods that use the shared values work
''' against the same session whichever instance makes the call.
''' </summary>
Public Class BackendCalls
    Public LoginUserID As Integer
    ''' <summary>
    ''' The attributes mark s as a fixed-length string, one for interop marshaling and one for VB
    ''' fixed-length records.
    ''' </summary>
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=1), VBFixedString(255)> _
    Public s As String
    ''' <summary>
    ''' Asks a server, given by address and port, for its cabinet list. CabinetCount and
    ''' sErrdescription are filled by the parser. The result is Nothing on an empty reply or an
    ''' exception, and in those cases CabinetCount keeps the value the caller passed.
    ''' </summary>
    Public Function GetRemoteCabinetListEx(ByVal ServerAddress As String, ByVal lPortNo As Integer, ByRef CabinetCount As Integer, ByRef sErrdescription As String) As mdlDataStructure.TagCabinetList()
        Try
            Dim udtCabinetListTemp() As mdlDataStructure.TagCabinetList

            Dim iStatus As Integer
            ' gbCloseSocket is raised before the request and lowered only after a reply has been
            ' parsed, so an empty reply or an exception leaves it True. GetSiteListForCabinet,
            ' ConnectToCabinet, GetUserList, GetUserName and DisconnectCabinet bracket their
            ' requests the same way.
            gbCloseSocket = True
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForRegisterCabinet
            Dim sResult As String
            ' The port travels as text, so the Integer is turned into its decimal string here.
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, lPortNo.ToString)
            ' VB treats a Nothing string as equal to "", so a missing reply and an empty one take
            ' this branch alike.
            If (sResult = "" Or sResult Is Nothing) Then
                sErrdescription = My.Resources.str1003
                Return Nothing
            End If
            ' The parser fills CabinetCount and sErrdescription. iStatus is local, so a caller
            ' must judge the outcome from the count, the message or a Nothing result.
            udtCabinetListTemp = XmlGenerator.clsxml.ParseCabinetListXML(sResult, CabinetCount, iStatus, sErrdescription)
            gbCloseSocket = False
            Return udtCabinetListTemp
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' Follows the same round trip as GetRemoteCabinetListEx, scoped to one cabinet name on an
    ''' explicit server and port. status and SiteCount come back ByRef from the parser.
    ''' </summary>
    Public Function GetSiteListForCabinet(ByVal ServerAddress As String, ByVal lPortNo As Integer, ByVal CabinetName As String, ByRef status As Integer, ByRef SiteCount As Integer, ByRef sErrdescription As String) As mdlDataStructure.TagSites()
        Try
            Dim udtSiteListTemp() As mdlDataStructure.TagSites


            gbCloseSocket = True
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForGetSiteListForCabinet(CabinetName)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, lPortNo.ToString)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                status = -1
                ' SiteCount copies the -1, so a caller that checks only the count still sees the
                ' failure.
                SiteCount = status
                Return Nothing
            End If
            udtSiteListTemp = XmlGenerator.clsxml.ParseSiteListXML(sResult, SiteCount, status, sErrdescription)
            gbCloseSocket = False
            Return udtSiteListTemp
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' Opens a cabinet session on the shared ServerAddress and Port, and bForceConnect goes into
    ''' the request. The return value is the parsed status, or -1 on an empty reply or an exception.
    ''' On an exception, the exception text is placed in sErrdescription.
    ''' </summary>
    Public Function ConnectToCabinet(ByRef sErrdescription As String, ByVal CabinetName As String, ByVal UserName As String, ByVal UserPassword As String, ByRef UserDBID As String, Optional ByVal bForceConnect As Boolean = False, Optional ByVal bSuperuser As Boolean = False) As Integer
        Try

            Dim iStatus, iPasswordChgFlag As Integer
            Dim sXmlstr As String
            gbCloseSocket = True
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForConnectCabinet(CabinetName, UserName, UserPassword, bForceConnect)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                iStatus = -1
                Return iStatus
            End If
            ' The session id comes back as the parser's return value, written to the ByRef
            ' UserDBID parameter. Inside this method that parameter hides any shared value of the
            ' same name, so whether the shared id changes depends on what the caller passes in.
            UserDBID = XmlGenerator.clsxml.ParseConnectCabXML(sResult, iStatus, sErrdescription, iPasswordChgFlag)
            gbCloseSocket = False
            Return iStatus

        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            sErrdescription = ex.Message
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Lists the users of the current cabinet using the shared glbCabinetName and UserDBID, so
    ''' those must describe an open session before the call. An empty reply sets the shared
    ''' sErrdescription. An exception is only logged. Both cases return Nothing.
    ''' </summary>
    Friend Function GetUserList() As mdlDataStructure.TagUserList()
        Try
            Dim udtUserListTemp() As mdlDataStructure.TagUserList
            gbCloseSocket = True
            Dim iStatus As Integer
            Dim sXmlstr As String
            ' The cabinet name and user id come from the shared session values, not from
            ' arguments.
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForGetUserList(glbCabinetName, UserDBID)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                iStatus = -1
                Return Nothing
            End If
            udtUserListTemp = XmlGenerator.clsxml.ParseUserListXML(sResult)
            gbCloseSocket = False
            Return udtUserListTemp
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' Looks up the name for one user id within the current session, using the same shared cabinet
    ''' name and user id as GetUserList. An empty reply or an exception gives Nothing.
    ''' </summary>
    Friend Function GetUserName(ByVal userId As String) As String
        Try
            gbCloseSocket = True
            Dim sName As String
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForGetUserName(glbCabinetName, UserDBID, userId)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                Return Nothing
            End If
            ' The parsed name is returned as is. An empty string here means the reply carried no
            ' name, which is different from the Nothing of a failed request.
            sName = XmlGenerator.clsxml.ParseGetUserNameXml(sResult)
            gbCloseSocket = False
            Return sName
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
    End Function
   
    ''' <summary>
    ''' Takes server, port, cabinet and user DB id explicitly instead of the shared connection
    ''' values. It returns the image volume index. On an empty response Status is -1, and Exit Try
    ''' leaves the function without a Return, so it returns 0.
    ''' </summary>
    Public Function GetCabinetpropforThinClient(ByVal sServerAddress As String, ByVal sPort As String, ByVal CabinetName As String, ByVal UserDbid As String, ByRef Status As Integer, ByRef Errdescription As String) As Integer
        Try
            Dim iImageVolumeIndex As Integer
            Dim sXmlstr As String
            ' Neither this method nor the other property, folder, document or data-definition
            ' calls touch gbCloseSocket.
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForGetCabinetPropforThinClient(CabinetName, UserDbid)
            Dim sresult As String
            sresult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, sServerAddress, sPort)
            If sresult = "" Then
                Errdescription = My.Resources.str1001
                Status = -1
                Exit Try
            End If
            ' The parser fills Status and Errdescription, so on success Status carries the
            ' server's code alongside the returned index.
            iImageVolumeIndex = XmlGenerator.clsxml.ParseGetCabinetPropXMLForThinClient(sresult, Status, Errdescription)
            Return iImageVolumeIndex
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' Returns the image volume index. After Exit Try on an empty response the function returns 0
    ''' with Errdescription set, so check Errdescription and not the value alone.
    ''' </summary>
    Public Function GetCabinetprop(ByRef Errdescription As String) As Integer
        Try
            Dim iStatus As Integer
            Dim iImageVolumeIndex As Integer
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForGetCabinetProp
            Dim sResult As String
            ' Uses the shared ServerAddress and Port, like every call without explicit connection
            ' arguments.
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                Errdescription = My.Resources.str1001
                iStatus = -1
                Exit Try
            End If
            ' Only the error text is read back from the reply, so Errdescription is the sole
            ' failure signal.
            iImageVolumeIndex = XmlGenerator.clsxml.ParseGetCabinetPropXML(sResult, Errdescription)
            Return iImageVolumeIndex
        Catch ex As Exception
            ' After an exception the method also returns 0, and Errdescription keeps whatever the
            ' caller passed in.
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
    End Function
    ''' <summary>
    ''' DataDefID comes back through the ByRef argument. The return value is the parsed status, or -1
    ''' when Exit Try skips the Return.
    ''' </summary>
    Public Function GetDataDefIDForName(ByVal DataDefName As String, ByRef DataDefID As Integer, ByRef sErrdescription As String) As Integer
        ' iStatus is declared outside the Try, so both the Exit Try path and the Catch path reach
        ' the final Return with -1.
        Dim iStatus As Integer = -1
        Try
            Dim sXmlstr As String

            sXmlstr = XmlGenerator.clsxml.GenrateXMLForGetDataDefIDForName(DataDefName)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                iStatus = -1
                Exit Try
            End If
            ' Only the parser writes DataDefID. After an empty reply it still holds the caller's
            ' value.
            iStatus = XmlGenerator.clsxml.ParseGetDataDefIdForNameXML(sResult, DataDefID, sErrdescription)
            Return iStatus
        Catch ex As Exception
            Log.WriteLog(ex.Message)
        End Try
        Return iStatus
    End Function

    ''' <summary>
    ''' DataDefId receives the new definition's id through the ByRef argument. The return value is
    ''' the status, -1 when the server does not answer.
    ''' </summary>
    Public Function AddDataDefinition(ByVal DataDefName As String, ByVal Comment As String, ByRef sErrdescription As String, ByVal udtDataDefField() As mdlDataStructure.TagDataDefField, ByRef DataDefId As Integer) As Integer
        ' The same layout as GetDataDefIDForName: the preset -1 reaches the final Return unless
        ' the parser supplies a status.
        Dim iStatus As Integer = -1
        Try
            Dim sXmlstr As String

            ' udtDataDefField carries the field definitions, sent in one request with the new
            ' definition's name and comment.
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForAddDataDefinition(DataDefName, Comment, udtDataDefField)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                iStatus = -1
                Exit Try
            End If
            ' The parser fills both sErrdescription and DataDefId from the reply.
            iStatus = XmlGenerator.clsxml.ParseAddDataDefinitionXML(sResult, sErrdescription, DataDefId)
            Return iStatus
        Catch ex As Exception
            Log.WriteLog(ex.Message)
        End Try
        Return iStatus
    End Function
    ''' <summary>
    ''' Fetches one page of folder entries for lFolderID. Previousindex, lastSortedField, BatchSize
    ''' and sortOrder go into the request unchanged, and the method keeps no paging state, so the
    ''' caller must carry the position from one call to the next. The result is Nothing on an empty
    ''' reply or an exception.
    ''' </summary>
    Public Function GetFolderList(ByRef sErrdescription As String, ByVal sCabinetName As String, ByRef status As Integer, ByVal lFolderID As Integer, ByVal Previousindex As Integer, ByVal lastSortedField As String, ByVal BatchSize As Integer, ByVal sortOrder As String, ByRef TotalNoOFRecords As Short, ByRef NoOfRecordFteched As Short) As mdlDataStructure.TagFolder()
        Try
            Dim udtFolderData() As mdlDataStructure.TagFolder
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForGetFolderListExt(sCabinetName, lFolderID, Previousindex, lastSortedField, BatchSize, sortOrder)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                status = -1

                Return Nothing
            End If
            ' The parser takes the fetched count before the total, the reverse of this method's
            ' parameter order, so keep the pairing when editing either list.
            udtFolderData = XmlGenerator.clsxml.ParseGetFolderListXML(sResult, sErrdescription, status, NoOfRecordFteched, TotalNoOFRecords)
            Return udtFolderData

        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Creates a folder named FolderName under ParentFolderIndex, with Dupname (default "Y") passed
    ''' through. FolderId and ImageVolumeIndex come back ByRef from the parser. The return value is
    ''' the parsed status, or -1 on an empty reply or an exception.
    ''' </summary>
    Public Function AddFolder(ByVal FolderName As String, ByRef sErrdescription As String, ByRef FolderId As Integer, ByRef ImageVolumeIndex As Integer, ByVal ParentFolderIndex As Integer, Optional ByVal Dupname As String = "Y") As Integer
        Try

            Dim iStatus As Integer
            Dim sXmlstr As String
            ' sErrdescription goes to the generator as well as to the parser, so its value before
            ' the call is part of the generator's input.
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForAddFolder(FolderName, sErrdescription, ParentFolderIndex, Dupname)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                iStatus = -1
                Return iStatus
            End If
            iStatus = XmlGenerator.clsxml.ParseAddFolderXML(sResult, sErrdescription, FolderId, ImageVolumeIndex)
            Return iStatus

        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Sends FolderID in an ancestor-list request and returns the parsed folder array. The fetch
    ''' count and list status are local, so errors show only as Nothing plus the shared
    ''' sErrdescription.
    ''' </summary>
    Public Function GetAncestorList(ByVal FolderID As Integer) As mdlDataStructure.TagFolder()
        Dim iStatus As Integer
        Dim pnFetchCount, iListStatus As Integer
        Try
            Dim udtAncestorList As mdlDataStructure.TagFolder()
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenerateXMLGetAncestorListIn(FolderID)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                iStatus = -1
                Return Nothing
            End If
            ' The parser writes the shared sErrdescription as well, so a reply with a server error
            ' overwrites any earlier message.
            udtAncestorList = XmlGenerator.clsxml.ParseXMLGetAncestorListOut(sResult, pnFetchCount, iListStatus, sErrdescription)
            Return udtAncestorList
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Searches folders within the FolderId list using name, owner, author, date-range and
    ''' data-definition criteria. Each call returns one page, starting at startpos, holding up to
    ''' batchsize entries (500 by default) in the order given by OrderBy (2 by default).
    ''' TotalNoOfRecords is Optional ByRef, so a caller that omits it cannot see the total.
    ''' </summary>
    Public Function SearchFolder(ByVal FolderId() As Integer, ByVal IncludeSubFolders As String, ByVal FolderName As String, ByVal sOwner As String, ByVal sAuthor As String, ByVal CreationDateRange As String, ByVal AccessedDateRange As String, ByVal RevisedDateRange As String, ByVal ExpirydateRange As String, ByVal SearchOnDD As String, ByRef DDCriteria() As mdlDataStructure.TAGDDSEARCHEX, Optional ByVal startpos As Integer = 0, Optional ByVal batchsize As Integer = 500, Optional ByRef TotalNoOfRecords As Integer = 0, Optional ByVal OrderBy As Integer = 2) As mdlDataStructure.TagFolder()
        Try
            Dim InFolders() As mdlDataStructure.TagFolder
            Dim iStatus As Integer
            Dim sXmlstr As String
            ' startpos, batchsize and OrderBy are forwarded unchanged, so moving through pages is
            ' up to the caller. DDCriteria is passed ByRef and goes into the request as given.
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForSearchFolder(FolderId, IncludeSubFolders, FolderName, sOwner, sAuthor, CreationDateRange, AccessedDateRange, RevisedDateRange, ExpirydateRange, SearchOnDD, DDCriteria, startpos, batchsize, OrderBy)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                iStatus = -1
                Return Nothing
            End If
            ' This uses the parser on XmlGenerator.clsxml, not the ParseSearchFolderXML defined
            ' below in this class.
            InFolders = XmlGenerator.clsxml.ParseSearchFolderXML(sResult, sErrdescription, iStatus, TotalNoOfRecords)
            Return InFolders
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Parses a search reply with the tag scanners below. Status, Error and TotalNoOfRecords are
    ''' each taken from the first matching tag anywhere in xmlstr. Then the first TotalNoOfRecords
    ''' Folder blocks are read in document order, one element per block.
    ''' </summary>
    Friend Function ParseSearchFolderXML(ByVal xmlstr As String, ByRef sErrDescription As String, ByRef Status As Integer) As mdlDataStructure.TagFolder()
        Dim iIndexOfPrevSrch As Integer
        Dim iCnt As Integer
        Dim iTotalRecords As Integer
        Dim sFolder As String
        Dim udtTempFolderproperty() As mdlDataStructure.TagFolder = Nothing
        ' Under On Error Resume Next a failing statement is skipped and the next one runs. A CInt
        ' on a missing or non-numeric tag therefore leaves its target unchanged: Status keeps the
        ' caller's value, iTotalRecords keeps its preset -1, and a folder field keeps its default.
        On Error Resume Next
        iTotalRecords = -1
        Status = CInt(GetStringValueOf("Status", "", xmlstr, False))
        sErrDescription = GetStringValueOf("Error", "", xmlstr, False)
        iTotalRecords = CInt(GetStringValueOf("TotalNoOfRecords", "", xmlstr, False))
        ' There are three outcomes. Status 0 with a negative total gives Nothing. Status 0 with a
        ' positive total builds the array. Anything else, including Status 0 with a total of 0 or
        ' any non-zero Status, also gives Nothing, so this method never returns an empty array.
        If Status = 0 And iTotalRecords < 0 Then
            iTotalRecords = 0
            udtTempFolderproperty = Nothing
            Return udtTempFolderproperty
        ElseIf Status = 0 And iTotalRecords > 0 Then
            iIndexOfPrevSrch = 0
            ' Worked trace for a total of 2. At iCnt 0, the array is sized to one element and
            ' GetFirstValueOf reads the first Folder block from position 1, leaving
            ' iIndexOfPrevSrch just past that opening tag. At iCnt 1, ReDim Preserve keeps element
            ' 0, and GetNextValueOf scans on from that position, so it reaches the second opening
            ' Folder tag.
            For iCnt = 0 To iTotalRecords - 1
                If iCnt = 0 Then
                    ReDim udtTempFolderproperty(0)
                    sFolder = GetFirstValueOf("Folder", xmlstr, 1, iIndexOfPrevSrch)
                Else
                    ReDim Preserve udtTempFolderproperty(iCnt)
                    sFolder = GetNextValueOf("Folder", xmlstr, iIndexOfPrevSrch)
                End If
                ' Each field is looked up only inside the current Folder block, so the same tag
                ' names in other blocks do not interfere. Within the block, the first occurrence
                ' of each tag wins.
                udtTempFolderproperty(iCnt).FolderName = GetStringValueOf("FolderName", "", sFolder, False)
                udtTempFolderproperty(iCnt).FolderId = CInt(GetStringValueOf("FolderIndex", "", sFolder, False))
                udtTempFolderproperty(iCnt).ParentId = CInt(GetStringValueOf("ParentFolderIndex", "", sFolder, False))
                udtTempFolderproperty(iCnt).ImageVolIndex = CInt(GetStringValueOf("ImageVolumeIndex", "", sFolder, False))
                udtTempFolderproperty(iCnt).UserRights = GetStringValueOf("LoginUserRights", "", sFolder, False)
                udtTempFolderproperty(iCnt).CreationDateTime = GetStringValueOf("CreationDateTime", "", sFolder, False)

            Next iCnt
        Else
            Return Nothing
        End If
        Return udtTempFolderproperty
    End Function
    ''' <summary>
    ''' Returns the trimmed text between the first &lt;sTag&gt; at or after the 1-based position
    ''' iStart and the first &lt;/sTag&gt; that follows it. iIndexOfPrevSrch is set to the position
    ''' just after that opening tag, so GetNextValueOf can continue from there. Tags must appear in
    ''' the bare form without attributes.
    ''' </summary>
    Public Function GetFirstValueOf(ByVal sTag As String, ByVal sParseString As String, ByVal iStart As Integer, ByRef iIndexOfPrevSrch As Integer) As String
        Try
            Dim iTagStart, iTagEnd, iStartPos As Integer
            Dim sTempstring, sTokenValue1, sTokenValue2 As String
            sTokenValue1 = "<" & sTag & ">"
            sTokenValue2 = "</" & sTag & ">"
            iStartPos = iStart
            ' CompareMethod.Text makes the match ignore case, so "<folder>" matches a search for
            ' "<Folder>".
            iTagStart = InStr(iStartPos, sParseString, sTokenValue1, CompareMethod.Text)
            If iTagStart < 0 Then
                Return ""
            End If
            ' The search for the closing tag starts at the opening tag, so the first closing tag
            ' wins and a nested block with the same tag name would cut the text short. When the
            ' opening tag is absent, iTagStart is 0, this InStr raises, and the Catch returns "".
            iTagEnd = InStr(iTagStart, sParseString, sTokenValue2, CompareMethod.Text)
            ' The closing tag must come after the opening tag. Otherwise the result is "".
            If iTagEnd <= iTagStart Then
                Return ""
            End If
            iIndexOfPrevSrch = iTagStart + Len(sTokenValue1)
            ' Worked example: for "<A> x </A>" with sTag "A", the opening tag is at 1 and "<A>" is
            ' 3 long, so the text starts at 4. The closing tag is at 7, so Mid takes 7 - 4 = 3
            ' characters, " x ", and Trim gives "x". iIndexOfPrevSrch becomes 4.
            sTempstring = Mid(sParseString, iTagStart + Len(sTokenValue1), iTagEnd - (iTagStart + Len(sTokenValue1)))
            Return (Trim(sTempstring))
        Catch
            Err.Clear()
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Works like GetFirstValueOf but starts at iIndexOfPrevSrch, which must come from an earlier
    ''' GetFirstValueOf or GetNextValueOf on the same string. Starting past the previous opening tag
    ''' is what steps to the next block. When no further block exists, or the position is 0, an
    ''' InStr call raises, the result is "", and iIndexOfPrevSrch keeps its old value.
    ''' </summary>
    Public Function GetNextValueOf(ByVal sTag As String, ByVal sParseString As String, ByRef iIndexOfPrevSrch As Integer) As String
        Try
            Dim iTagStart, iTagEnd, iStartPos As Integer
            Dim sTempstring, sTokenValue1, sTokenValue2 As String
            sTokenValue1 = "<" & sTag & ">"
            sTokenValue2 = "</" & sTag & ">"
            iStartPos = iIndexOfPrevSrch
            iTagStart = InStr(iStartPos, sParseString, sTokenValue1, CompareMethod.Text)
            If iTagStart < 0 Then
                Return ""
            End If
            iTagEnd = InStr(iTagStart, sParseString, sTokenValue2, CompareMethod.Text)
            If iTagEnd <= iTagStart Then
                Return ""
            End If
            ' Moving the position only on a successful match keeps repeated calls walking forward
            ' through the blocks in order.
            iIndexOfPrevSrch = iTagStart + Len(sTokenValue1)
            sTempstring = Mid(sParseString, iTagStart + Len(sTokenValue1), iTagEnd - (iTagStart + Len(sTokenValue1)))
            Return (Trim(sTempstring))
        Catch
            Err.Clear()
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Runs GetValueOf over the whole of sParseString, positions 1 to its length, so the first
    ''' matching tag anywhere wins. An empty result, or any exception (including sParseString being
    ''' Nothing, where .Length raises), gives sDefaultValue when bFlag is True and "" otherwise.
    ''' Every call in this class passes False.
    ''' </summary>
    Private Function GetStringValueOf(ByVal sTag As String, ByVal sDefaultValue As String, ByVal sParseString As String, ByVal bFlag As Boolean) As String
        Dim sTempString As String
        Try
            sTempString = GetValueOf(sParseString, sTag, 1, sParseString.Length)
            If sTempString = "" Then
                If bFlag = True Then
                    Return (sDefaultValue)
                Else
                    Return ("")
                End If
            Else
                Return (sTempString)
            End If
        Catch
            Err.Clear()
            If bFlag = True Then
                Return (sDefaultValue)
            Else
                Return ("")
            End If
        End Try
    End Function
    ''' <summary>
    ''' Works like GetFirstValueOf but reports no position and accepts an optional bound. When iEnd
    ''' is positive, an opening tag that begins after iEnd is not accepted, though its closing tag
    ''' may lie beyond iEnd. An iEnd of 0 or less means no bound.
    ''' </summary>
    Public Function GetValueOf(ByVal sParseString As String, ByVal sTag As String, ByVal iStart As Integer, ByVal iEnd As Integer) As String
        Try
            Dim iTagStart, iTagEnd, iStartPos, iEndPos As Integer
            Dim sTempstring, sTokenValue1, sTokenValue2 As String
            sTokenValue1 = "<" & sTag & ">"
            sTokenValue2 = "</" & sTag & ">"
            iStartPos = iStart
            iEndPos = iEnd
            ' A positive bound that lies before the start position can match nothing, so the
            ' result is "" at once, for example iStart 10 with iEnd 5.
            If iEndPos > 0 And iEndPos < iStartPos Then
                Return ("")
            End If
            iTagStart = InStr(iStartPos, sParseString, sTokenValue1, CompareMethod.Text)
            If iTagStart < 0 Then
                Return ("")
            End If
            ' Only the start of the opening tag is checked against the bound. With iStart 1 and
            ' iEnd 20, a tag opening at 15 and closing at 40 is still read in full.
            If iEndPos > 0 Then
                If iTagStart > iEndPos Then
                    Return ("")
                End If
            End If
            iTagEnd = InStr(iTagStart, sParseString, sTokenValue2, CompareMethod.Text)
            If iTagEnd <= iTagStart Then
                Return ("")
            End If
            sTempstring = Mid(sParseString, iTagStart + Len(sTokenValue1), iTagEnd - (iTagStart + Len(sTokenValue1)))
            Return (Trim(sTempstring))
        Catch
            Err.Clear()
            Return ("")
        End Try
    End Function
    ''' <summary>
    ''' Searches documents in FolderList by name, date ranges and optional data-definition criteria,
    ''' with a fixed "Y" always sent as the third generator argument. Status is local, so failures
    ''' show only as Nothing plus the shared sErrdescription.
    ''' </summary>
    Public Function SearchDocument(ByVal FolderList() As Integer, ByVal IncludeSubFolders As String, ByVal DocumentName As String, ByVal CreationDateRange As String, ByVal AccessedDateRange As String, ByVal RevisedDateRange As String, ByVal ExpirydateRange As String, ByVal SearchOnDD As String, ByRef DDCriteria() As mdlDataStructure.TAGDDSEARCHEX) As mdlDataStructure.TagDocument()
        Try
            Dim udtTagDocument() As mdlDataStructure.TagDocument
            Dim iStatus As Integer
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForSearchDocumentWithdata(FolderList, IncludeSubFolders, "Y", DocumentName, CreationDateRange, AccessedDateRange, RevisedDateRange, ExpirydateRange, SearchOnDD, DDCriteria)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                iStatus = -1
                Return Nothing
            End If
            udtTagDocument = XmlGenerator.clsxml.ParseSearchedDocumentWithDataXML(sResult, sErrdescription, iStatus)
            Return udtTagDocument
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' After Exit Try on an empty response, the function gives -1, with the message text set.
    ''' </summary>
    Public Function GetVolumeIDForFolderPath(ByVal FolderPath As String, ByRef VolumeID As Long, ByRef sErrdescription As String) As Long
        Dim iStatus As Long
        Try
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForGetVolumeIDForFolderPath(FolderPath)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                ' This call and AddUser write a literal message here, where the other calls use
                ' the str1001 resource.
                sErrdescription = "You have Been disconnected from server"
                iStatus = -1
                Exit Try
            End If
            ' The parser writes VolumeID and returns the status, which is passed on unchanged.
            iStatus = XmlGenerator.clsxml.ParseGetVolumeIdForFolderPath(sResult, VolumeID)
            Return iStatus
        Catch ex As Exception
            Log.WriteLog(ex.Message)
        End Try
        Return iStatus
    End Function
    ''' <summary>
    ''' Attaches data definition DataDefId, with the index values in udtIndex, to object objectID of
    ''' kind Objecttype. ObjectName is optional and defaults to "". The return value is the parsed
    ''' status, or -1 on an empty reply or an exception.
    ''' </summary>
    Public Function AssociateDDWithFoldDoc(ByVal objectID As Integer, ByVal Objecttype As String, ByVal DataDefId As Integer, ByRef sErrdescription As String, ByVal udtIndex() As mdlDataStructure.TagIndex, Optional ByVal ObjectName As String = "") As Integer
        Dim iStatus As Integer
        Try
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForAssociateDDWithFoldDoc(objectID, Objecttype, DataDefId, udtIndex, ObjectName)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                iStatus = -1
                Exit Try
            End If
            iStatus = XmlGenerator.clsxml.ParseAssociateDDWithFoldDocXML(sResult, sErrdescription)
            Return iStatus
        Catch ex As Exception
            iStatus = -1
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
        Return iStatus
    End Function

    ''' <summary>
    ''' Sends a single user through the bulk-add request builder. The return value is the parsed
    ''' status, or -1 on an empty reply or an exception.
    ''' </summary>
    Public Function AddUser(ByVal udtUser As mdlDataStructure.TagUserList, ByRef sErrdescription As String) As Integer
        Dim iStatus As Integer = -1
        Dim iUserId As Integer
        Try
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForBulkAddUser(udtUser)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = "You have Been disconnected from server"
                iStatus = -1
                Exit Try
            End If
            ' The parser also reports a user id in iUserId, which stays local. CInt converts the
            ' parser's result to this method's Integer.
            iStatus = CInt(XmlGenerator.clsxml.ParseAddUserXML(sResult, iUserId, sErrdescription))
            Return iStatus
        Catch ex As Exception
            iStatus = -1
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
        Return iStatus
    End Function

    ''' <summary>
    ''' Uploads a document's data under FolderPath in one request, with optional folder and document
    ''' data class names and index data. sDuplicateDoc defaults to "N". iParentFolderIndex is ByRef
    ''' and reaches both the generator and the parser: its incoming value goes into the request, and
    ''' the parser may write a value from the reply back into it. The parser fills iDocumentIndex.
    ''' </summary>
    Public Function BulkUpload(ByVal udtDocument As mdlDataStructure.TagDocument, ByVal FolderPath As String, ByVal FolderIndexData() As mdlDataStructure.TagIndex, ByVal DocumentIndexData() As mdlDataStructure.TagIndex, ByRef sErrDescription As String, ByRef iDocumentIndex As Integer, Optional ByVal FolderDataClassName As String = "", Optional ByVal DocumentDataClassName As String = "", Optional ByVal chkFolderExistence As String = "", Optional ByVal sDuplicateDoc As String = "N", Optional ByRef iParentFolderIndex As Integer = 0) As Integer
        Dim iStatus As Integer = -1
        Try
            Dim sXml, sResult As String
            sXml = XmlGenerator.clsxml.GenrateXMLForBulkUpload(udtDocument, FolderPath, FolderIndexData, DocumentIndexData, sErrDescription, FolderDataClassName, DocumentDataClassName, chkFolderExistence, sDuplicateDoc, iParentFolderIndex)
            sResult = XmlGenerator.clsxml.ProcessRequest(sXml, ServerAddress, Port)
            If (sResult = "") Then
                sErrDescription = My.Resources.str1001
                iStatus = -1
                ' Exit Try leads to the final Return, which passes back the -1 set just above.
                Exit Try
            End If
            iStatus = XmlGenerator.clsxml.ParseBulkUploadXML(sResult, sErrDescription, iDocumentIndex, iParentFolderIndex)
            Return iStatus
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            iStatus = -1
            Return iStatus
        End Try
        Return iStatus
    End Function
    ''' <summary>
    ''' Does the same as BulkUpload, but the server, port, cabinet name and user id are passed
    ''' explicitly instead of being read from shared values.
    ''' </summary>
    Public Function BulkUploadForThinClient(ByVal sServerAddress As String, ByVal sPort As String, ByVal CabinetNAme As String, ByVal sUserDBID As String, ByVal udtDocument As mdlDataStructure.TagDocument, ByVal FolderPath As String, ByVal FolderIndexData() As mdlDataStructure.TagIndex, ByVal DocumentIndexData() As mdlDataStructure.TagIndex, ByRef sErrDescription As String, ByRef iDocumentIndex As Integer, Optional ByVal FolderDataClassName As String = "", Optional ByVal DocumentDataClassName As String = "", Optional ByVal chkFolderExistence As String = "", Optional ByVal sDuplicateDoc As String = "N", Optional ByRef iParentFolderIndex As Integer = 0) As Integer
        Dim iStatus As Integer = -1
        Try
            Dim sXml, sResult As String
            sXml = XmlGenerator.clsxml.GenrateXMLForBulkUploadforThinClient(CabinetNAme, sUserDBID, udtDocument, FolderPath, FolderIndexData, DocumentIndexData, sErrDescription, FolderDataClassName, DocumentDataClassName, chkFolderExistence, sDuplicateDoc, iParentFolderIndex)
            sResult = XmlGenerator.clsxml.ProcessRequest(sXml, sServerAddress, sPort)
            If (sResult = "") Then
                sErrDescription = My.Resources.str1001
                iStatus = -1
                Exit Try
            End If
            iStatus = XmlGenerator.clsxml.ParseBulkUploadXML(sResult, sErrDescription, iDocumentIndex, iParentFolderIndex)
            Return iStatus
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            iStatus = -1
            Return iStatus
        End Try
        Return iStatus
    End Function

    ''' <summary>
    ''' Fetches the properties of one document by index. Status and sErrdescription come from the
    ''' parser.
    ''' </summary>
    Public Function GetDocumentProp(ByRef sErrdescription As String, ByVal DocumentIndex As Integer, ByRef Status As Integer) As mdlDataStructure.TagDocument
        Try
            Dim udtTagDocument As mdlDataStructure.TagDocument
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForGetDocumentProp(DocumentIndex)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                Status = -1
                ' Exit Try here reaches End Function without a Return, so the result is the
                ' default TagDocument value, with Status -1 and the message set.
                Exit Try
            End If
            udtTagDocument = XmlGenerator.clsxml.ParseGetDocumentPropXML(sResult, sErrdescription, Status)
            Return udtTagDocument
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Ends the session named by CabinetName and UserDBID on the shared server. The return value is
    ''' the parsed status, or -1 on an empty reply.
    ''' </summary>
    Public Function DisconnectCabinet(ByRef sErrdescription As String, ByVal CabinetName As String, ByVal UserDBID As String) As Integer
        Try
            Dim iStatus As Integer = -1
            Dim sXmlstr As String

            gbCloseSocket = True
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForDisconnect(CabinetName, UserDBID)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            ' The message is cleared only after the reply arrives, so the caller's old text never
            ' survives a completed request. An empty reply then writes the resource message.
            sErrdescription = ""
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                Return iStatus
            End If
            iStatus = XmlGenerator.clsxml.ParseDisconnectFromCabinetXML(sResult, sErrdescription)
            gbCloseSocket = False
            Return iStatus
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Exit Try
        End Try
        Return (0)
    End Function
    ''' <summary>
    ''' Fetches one folder's properties. DataAlsoFlag, "N" by default, is passed into the request
    ''' unchanged.
    ''' </summary>
    Public Function GetFolderProp(ByRef sErrdescription As String, ByVal FolderIndex As Integer, ByRef Status As Integer, Optional ByVal DataAlsoFlag As String = "N") As mdlDataStructure.TagFolder
        Try
            Dim udtFolder As mdlDataStructure.TagFolder
            Dim sXmlstr As String = XmlGenerator.clsxml.GenrateXMLForGetFolderProp(FolderIndex, DataAlsoFlag)
            Dim sResult As String = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                Status = -1
                ' As in GetDocumentProp, Exit Try falls through to End Function, so the result is
                ' the default TagFolder value with Status -1.
                Exit Try
            End If
            udtFolder = XmlGenerator.clsxml.ParseGetFolderPropXML(sResult, sErrdescription, Status)
            Return udtFolder
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Adds a document in two steps. First, AddDocumentToSMS stores the file through the native
    ''' call for the shared cabinet and glbSiteId and yields ISIndex. Then ISIndex and DocProp go
    ''' into the add-document request. DocProp is ByRef, so the caller sees the parsed id in
    ''' DocProp.DocumentId.
    ''' </summary>
    Public Function AddDocument(ByRef sErrdescription As String, ByVal FileName As String, ByRef DocProp As mdlDataStructure.TagDocument, ByVal ImageVolumeIndex As Integer) As Integer
        Dim iStatus As Integer
        Dim iDocumentID As Integer
        Dim ISIndex As String = ""
        Try
            iStatus = AddDocumentToSMS(FileName, glbSiteId, ImageVolumeIndex, ISIndex, sErrdescription)
            ' A non-zero result from the storage step is returned as is, and no XML request is
            ' sent.
            If iStatus <> 0 Then
                Return iStatus
            End If

            Dim sXmlstr As String
            ' ISIndex has the form "documentId#volumeId", as built by AddDocumentToSMS.
            ' DeleteDocumentFromSMS accepts the same form.
            sXmlstr = XmlGenerator.clsxml.GenerateXMLAddDocumentIn(DocProp, ISIndex)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                iStatus = -1
                Exit Try
            End If
            iStatus = XmlGenerator.clsxml.ParseAddDocumentXML(sResult, sErrdescription, iDocumentID)
            ' DocumentId is assigned whatever iDocumentID holds after parsing, whether or not the
            ' status signals success.
            DocProp.DocumentId = iDocumentID
            Return iStatus
        Catch ex As Exception
            iStatus = -1
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try
        Return iStatus
    End Function

    ''' <summary>
    ''' Deletes stored content named by an ISIndex string on an explicit server, port and cabinet.
    ''' The return value is the parsed status, or -1 on an empty reply.
    ''' </summary>
    Public Function DeleteDocumentFromSMS(ByVal sServerAddress As String, ByVal sPort As String, ByVal CabinetName As String, ByVal IsIndex As String, ByRef ErrDescription As String) As Integer

        Dim iStatus As Integer
        Dim sDocID As String
        Dim xmlstr As String
        Try
            ' Splits at the last '#': "1200#3" gives sDocID "1200" and VolId "3". IsIndex must
            ' contain a '#', or Substring(0, -1) raises and the Catch takes over.
            sDocID = IsIndex.Substring(0, IsIndex.LastIndexOf("#"))
            Dim VolId As String
            VolId = IsIndex.Substring(IsIndex.LastIndexOf("#") + 1)
            xmlstr = XmlGenerator.clsxml.GenerateXMLDeleteDocument(CabinetName, sDocID, VolId)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(xmlstr, sServerAddress, sPort)
            If (sResult = "") Then
                ErrDescription = My.Resources.str1001
                Return -1
            End If
            ' iStatus is kept, and the final Return passes it back.
            iStatus = XmlGenerator.clsxml.ParseDeleteDocument(sResult, ErrDescription)
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
        End Try

        Return iStatus
    End Function


    ''' <summary>
    ''' Stores a file through the native NGISAddDocument_MT on an explicit server, port and cabinet,
    ''' and returns ISIndex as "documentId#volumeId". It returns 0 on success, the native result
    ''' code when the call is rejected, and -1 on an exception.
    ''' </summary>
    Public Function AddDocumentToSMSforThinClient(ByVal sServerAddress As String, ByVal sPort As String, ByVal cabinetName As String, ByVal FileName As String, ByVal SiteIndex As Short, ByVal ImageVolIndex As Integer, ByRef ISIndex As String, ByRef sErrDescription As String) As Integer
        Dim lpJtsidx As IntPtr
        Dim hResult As IntPtr
        Dim iSocket As Integer
        Dim udtJtsidx As mdlDataStructure.TagJTSISIndex
        Dim udtDocDBDataTemp As mdlDataStructure.TagDocDBData = New mdlDataStructure.TagDocDBData

        iSocket = 0

        Try
            ' An unmanaged buffer the size of TagJTSISIndex receives the index the native call
            ' writes. The Finally frees it on every exit, including the early Return below.
            lpJtsidx = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(mdlDataStructure.TagJTSISIndex)))
            ' sPort must hold an integer. Otherwise CInt raises before the native call, and the
            ' Catch logs it and returns -1.
            hResult = NGISAddDocument_MT(iSocket, sServerAddress, CInt(sPort), cabinetName, ImageVolIndex, FileName, udtDocDBDataTemp, "", lpJtsidx)

            ' Results 1 and -6025 both go on to read the buffer. Any other value is treated as a
            ' failure.
            If CType(hResult, Int32) <> 1 And CType(hResult, Int32) <> -6025 Then
                ' Assigning -1 to the String parameter makes ISIndex the text "-1".
                ISIndex = -1
                sErrDescription = My.Resources.str1002
                Return CType(hResult, Int32)
            End If

            ' The buffer is read as a packed layout: a 16-bit volume id at byte 0 and a 32-bit
            ' document id at byte 2, with no padding between them. For example, volume 3 and
            ' document 1200 give ISIndex "1200#3".
            udtJtsidx.VolumeId = Marshal.ReadInt16(lpJtsidx, 0)
            udtJtsidx.DocumentId = Marshal.ReadInt32(lpJtsidx, 2)

            ISIndex = udtJtsidx.DocumentId & "#" & udtJtsidx.VolumeId
            Return (0)
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            sErrDescription = ex.Message
            Return (-1)
        Finally
            Marshal.FreeHGlobal(lpJtsidx)
        End Try
    End Function


    ''' <summary>
    ''' Makes the same native call as AddDocumentToSMSforThinClient but uses the shared
    ''' ServerAddress, Port and glbCabinetName. It returns -1 instead of the native code when the
    ''' call is rejected, which is the value AddDocument passes back.
    ''' </summary>
    Public Function AddDocumentToSMS(ByVal FileName As String, ByVal SiteIndex As Short, ByVal ImageVolIndex As Integer, ByRef ISIndex As String, ByRef sErrDescription As String) As Integer
        Dim lpJtsidx As IntPtr
        Dim hResult As IntPtr
        Dim iSocket As Integer
        Dim udtJtsidx As mdlDataStructure.TagJTSISIndex
        Dim udtDocDBDataTemp As mdlDataStructure.TagDocDBData = New mdlDataStructure.TagDocDBData

        iSocket = 0

        Try
            lpJtsidx = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(mdlDataStructure.TagJTSISIndex)))
            ' The socket argument is always 0 and the data block is a fresh TagDocDBData, so the
            ' call carries only the file, cabinet and volume.
            hResult = NGISAddDocument_MT(iSocket, ServerAddress, Port, mdlGlobal.glbCabinetName, ImageVolIndex, FileName, udtDocDBDataTemp, "", lpJtsidx)

            If CType(hResult, Int32) <> 1 And CType(hResult, Int32) <> -6025 Then
                ISIndex = -1
                sErrDescription = My.Resources.str1002
                Return (-1)
            End If

            ' The same packed read as in the thin-client version: volume id at byte 0, document id
            ' at byte 2.
            udtJtsidx.VolumeId = Marshal.ReadInt16(lpJtsidx, 0)
            udtJtsidx.DocumentId = Marshal.ReadInt32(lpJtsidx, 2)
            ISIndex = udtJtsidx.DocumentId & "#" & udtJtsidx.VolumeId
            Return (0)
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            sErrDescription = ex.Message
            Return (-1)
        Finally
            Marshal.FreeHGlobal(lpJtsidx)
        End Try
    End Function
    ''' <summary>
    ''' Fetches up to FetchCount data definitions starting at StartPos. The status is local, so
    ''' failures show only as Nothing plus the shared sErrdescription.
    ''' </summary>
    Public Function GetDataDefList(ByVal StartPos As Integer, ByVal FetchCount As Integer, ByVal TotalRecCountFlag As String) As mdlDataStructure.TagDataDef()
        Try
            Dim udtDataDefList() As mdlDataStructure.TagDataDef
            Dim sXmlstr As String
            Dim iStatus As Integer
            Dim sResult As String
            sXmlstr = XmlGenerator.clsxml.GenerateXMLGetDataDefListIn(StartPos, FetchCount)
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                Return Nothing
            End If
            udtDataDefList = XmlGenerator.clsxml.ParseXMLGetDataDefListOut(sResult, iStatus, sErrdescription)

            Return udtDataDefList
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the field list of definition DataDefID. After Exit Try on an empty reply, End
    ''' Function returns Nothing, the array default, just as the Catch does.
    ''' </summary>
    Public Function GetDataDefProp(ByVal DataDefID As Integer) As mdlDataStructure.TagDataDefField()
        Try
            Dim iStatus As Integer
            Dim udtDataDefField() As mdlDataStructure.TagDataDefField
            Dim sXmlstr As String
            sXmlstr = XmlGenerator.clsxml.GenrateXMLForGetDataDefProp(DataDefID)
            Dim sResult As String
            sResult = XmlGenerator.clsxml.ProcessRequest(sXmlstr, ServerAddress, Port)
            If (sResult = "") Then
                sErrdescription = My.Resources.str1001
                iStatus = -1
                Exit Try
            End If
            udtDataDefField = XmlGenerator.clsxml.ParseGetDataDefPropXML(sResult)
            Return udtDataDefField
        Catch ex As Exception
            Log.WriteLog(ex.Message)
            Log.WriteLog(ex.StackTrace)
            Return Nothing
        End Try
    End Function

End Class
