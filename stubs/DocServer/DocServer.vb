' Stand-in for the document server (not the real product): a console program that answers the XML
' requests Mirario builds (XmlGenerator.vb) and parses, one per TCP connection on 127.0.0.1.
' Framing both ways: a 4-byte big-endian length, then that many bytes of UTF-8 XML without BOM.
' It dispatches on <Option>, answers with root <{Option}_Output> and <Status> first (0 = success,
' otherwise <Error> follows), and keeps its state in memory (Model.vb) while it runs.
' Run: mono DocServer.exe [port (3333)] [seed file (seed.xml next to the exe)]

Module DocServer
    Const ST_OK As Integer = 0
    Const ST_FAIL As Integer = -1
    Const ST_WRONG_PASSWORD As Integer = -50127
    Const ST_ALREADY_CONNECTED As Integer = -50167
    Const ST_DUPLICATE As Integer = -50124
    Const ST_DATADEF_EXISTS As Integer = 50002
    Const LOGIN_ATTEMPTS As Integer = 3
    Const MSG_DUPLICATE As String = "Object with this name already exists."

    Private Delegate Function Handler(opt As String, req As XElement, s As Session) As XElement

    Private ReadOnly Busy As New Object
    Private Cabinets As List(Of Cabinet)
    Private ReadOnly Sessions As New Dictionary(Of String, Session)
    Private ReadOnly Rnd As New Random

    ' Requests that carry no session id; every other one needs a live UserDBId of its cabinet.
    Private ReadOnly NoSession As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "NGOGetListOfCabinets", "NGOISGetSitesList", "NGOConnectCabinet", "NGOISDeleteDoc", "ISAddDocument"}

    Private ReadOnly Handlers As New Dictionary(Of String, Handler)(StringComparer.OrdinalIgnoreCase) From {
        {"NGOGetListOfCabinets", AddressOf ListCabinets},
        {"NGOISGetSitesList", AddressOf ListSites},
        {"NGOConnectCabinet", AddressOf Connect},
        {"NGODisconnectCabinet", AddressOf Disconnect},
        {"NGOGetGroupList", AddressOf GroupList},
        {"NGOGetCabinetProperty", AddressOf CabinetProperty},
        {"NGOGetUserListExt", AddressOf UserList},
        {"NGOGetShortUserProperty", AddressOf ShortUserProperty},
        {"NGOAddUser", AddressOf AddUser},
        {"NGOAddDataDefinition", AddressOf AddDataDefinition},
        {"NGOGetDataDefIdForName", AddressOf DataDefIdForName},
        {"NGOGetDataDefListExt", AddressOf DataDefList},
        {"NGOGetDataDefProperty", AddressOf DataDefProperty},
        {"NGOAddFolder", AddressOf AddFolder},
        {"NGOGetFolderList", AddressOf FolderList},
        {"NGOGetFolderListExt", AddressOf FolderList},
        {"NGOSearchFolder", AddressOf SearchFolder},
        {"NGOGetAncestorList", AddressOf AncestorList},
        {"NGOGetFolderProperty", AddressOf FolderProperty},
        {"NGOGetVolumeIdForPath", AddressOf VolumeIdForPath},
        {"NGOChangeFolderProperty", AddressOf ChangeProperty},
        {"NGOChangeDocumentProperty", AddressOf ChangeProperty},
        {"NGOBlkLoad", AddressOf BlkLoad},
        {"NGOAddDocument", AddressOf AddDocument},
        {"NGOGetDocumentProperty", AddressOf DocumentProperty},
        {"NGOSearchDocumentExt", AddressOf SearchDocument},
        {"ISAddDocument", AddressOf StoreFile},
        {"NGOISDeleteDoc", AddressOf DeleteStoredFile}}

    Function Main(args As String()) As Integer
        Dim port = If(args.Length > 0, CInt(args(0)), 3333)
        Dim seed = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "seed.xml"))
        Try
            Cabinets = Cabinet.LoadSeed(seed)
        Catch ex As Exception
            Console.Error.WriteLine("Cannot read seed file " & seed & ": " & ex.Message)
            Return 1
        End Try
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Document server stand-in on 127.0.0.1:" & port & ", seed " & seed)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
            t.Start(client)
        Loop
    End Function

    ' One exchange per connection: read the request, answer, then close gracefully.
    Private Sub Serve(state As Object)
        Dim client = CType(state, TcpClient)
        Try
            client.ReceiveTimeout = 60000
            Dim stream = client.GetStream()
            Dim size = IPAddress.NetworkToHostOrder(BitConverter.ToInt32(ReadExact(stream, 4), 0))
            If size < 0 Then Return
            Dim bytes = Encoding.UTF8.GetBytes(Answer(Encoding.UTF8.GetString(ReadExact(stream, size))))
            stream.Write(BitConverter.GetBytes(IPAddress.HostToNetworkOrder(bytes.Length)), 0, 4)
            stream.Write(bytes, 0, bytes.Length)
            client.Client.Shutdown(SocketShutdown.Send)
            Dim buf(255) As Byte
            Do While stream.Read(buf, 0, buf.Length) > 0
            Loop
        Catch ex As Exception
            Console.WriteLine("connection: " & ex.Message)
        Finally
            client.Close()
        End Try
    End Sub

    Private Function ReadExact(stream As NetworkStream, count As Integer) As Byte()
        Dim buf(count - 1) As Byte
        Dim done = 0
        Do While done < count
            Dim n = stream.Read(buf, done, count - done)
            If n = 0 Then Throw New EndOfStreamException("connection closed before the whole request arrived")
            done += n
        Loop
        Return buf
    End Function

    Private Function Answer(body As String) As String
        Dim m = Regex.Match(body, "<Option>\s*([^<]*?)\s*</Option>")
        Dim opt = If(m.Success, m.Groups(1).Value, "")
        Dim reply As XElement
        Try
            Dim req = XElement.Parse(body)
            Dim h As Handler = Nothing
            If Not Handlers.TryGetValue(opt, h) Then
                reply = Fail(opt, ST_FAIL, "Unknown option '" & opt & "'.")
            Else
                SyncLock Busy
                    Dim s As Session = Nothing
                    If Not NoSession.Contains(opt) AndAlso (Not Sessions.TryGetValue(V(req, "UserDBId"), s) OrElse
                            Not Cabinet.SameName(s.Cab.Name, V(req, "CabinetName"))) Then
                        reply = Fail(opt, ST_FAIL, "Invalid session: not connected to this cabinet.")
                    Else
                        reply = h(opt, req, s)
                    End If
                End SyncLock
            End If
        Catch ex As XmlException
            reply = Fail(opt, ST_FAIL, "Malformed request: " & ex.Message)
        Catch ex As Exception
            reply = Fail(opt, ST_FAIL, ex.Message)
        End Try
        Console.WriteLine(Date.Now.ToString("HH:mm:ss") & " " & If(opt = "", "(no option)", opt) & " Status=" & reply.Element("Status").Value &
                          If(reply.Element("Error") IsNot Nothing, " (" & reply.Element("Error").Value & ")", ""))
        Return reply.ToString(SaveOptions.DisableFormatting)
    End Function

    '----------------------------------------------------------------------------------------- helpers

    Private Function Reply(opt As String, status As Integer, ParamArray content() As Object) As XElement
        Dim root = "Error_Output"
        Try
            root = XmlConvert.VerifyNCName(opt) & "_Output"
        Catch ex As Exception
        End Try
        Return New XElement(root, New XElement("Status", status), content)
    End Function

    Private Function Ok(opt As String, ParamArray content() As Object) As XElement
        Return Reply(opt, ST_OK, content)
    End Function

    Private Function Fail(opt As String, status As Integer, msg As String, ParamArray content() As Object) As XElement
        Return Reply(opt, status, E("Error", msg), content)
    End Function

    ' An element that always has an open and a close tag, since some client parsers search the text.
    Private Function E(name As String, value As Object) As XElement
        Return New XElement(name, If(value Is Nothing, "", value.ToString()))
    End Function

    ' Request elements are looked up at any depth and without regard to case (UserDbid, ExpirydateRange).
    Private Function Els(el As XElement, name As String) As IEnumerable(Of XElement)
        Return el.Descendants().Where(Function(x) String.Equals(x.Name.LocalName, name, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function Raw(el As XElement, name As String) As String
        Dim x = Els(el, name).FirstOrDefault()
        Return If(x Is Nothing, "", x.Value)
    End Function

    Private Function V(el As XElement, name As String) As String
        Return Raw(el, name).Trim()
    End Function

    Private Function ToInt(s As String) As Integer
        Dim n As Integer
        Integer.TryParse(s.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, n)
        Return n
    End Function

    Private Function Page(Of T)(list As List(Of T), req As XElement) As List(Of T)
        Dim start = Math.Max(ToInt(V(req, "StartFrom")), 1) - 1
        Dim count = ToInt(V(req, "NoOfRecordsToFetch"))
        Return list.Skip(start).Take(If(count > 0, count, Integer.MaxValue)).ToList()
    End Function

    ' '*' matches any run of characters, '?' one character; an empty pattern matches everything.
    Private Function NameLike(name As String, pattern As String) As Boolean
        If pattern = "" Then Return True
        Dim rx = "^" & Regex.Escape(pattern).Replace("\*", ".*").Replace("\?", ".") & "$"
        Return Regex.IsMatch(name, rx, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    End Function

    Private Function ParseDate(s As String, ByRef d As Date) As Boolean
        Dim formats = {"yyyy-M-d", "yyyy/M/d", "d/M/yyyy", "d-M-yyyy", "yyyy-M-d H:m:s", "yyyy/M/d H:m:s", "d/M/yyyy H:m:s"}
        Return Date.TryParseExact(s.Trim(), formats, CultureInfo.InvariantCulture, DateTimeStyles.None, d)
    End Function

    Private Function ValidValue(type As String, value As String) As Boolean
        If value = "" Then Return True
        Dim d As Date, x As Double
        Select Case type.ToUpperInvariant()
            Case "I", "L" : Return Long.TryParse(value.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, Nothing)
            Case "F" : Return Double.TryParse(value.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, x)
            Case "D" : Return ParseDate(value, d)
        End Select
        Return True
    End Function

    ' Compares two field values by the field's type; text compares without regard to case.
    Private Function CompareValues(type As String, a As String, b As String) As Integer
        Dim x, y As Double, d1, d2 As Date
        Select Case type.ToUpperInvariant()
            Case "I", "L", "F"
                If Double.TryParse(a, NumberStyles.Float, CultureInfo.InvariantCulture, x) AndAlso
                   Double.TryParse(b, NumberStyles.Float, CultureInfo.InvariantCulture, y) Then Return x.CompareTo(y)
            Case "D"
                If ParseDate(a, d1) AndAlso ParseDate(b, d2) Then Return d1.CompareTo(d2)
        End Select
        Return String.Compare(a.Trim(), b.Trim(), StringComparison.OrdinalIgnoreCase)
    End Function

    ' DataDefCriteria (DataDefIndex, IndexId, Operator, IndexValue, JoinCondition), joined left to right.
    Private Function Matches(cab As Cabinet, item As Item, criteria As List(Of XElement)) As Boolean
        Dim result = True
        Dim join = "AND"
        For Each c In criteria
            Dim ok = False
            Dim dd = cab.DataDefById(ToInt(V(c, "DataDefIndex")))
            Dim fld = If(dd Is Nothing, Nothing, dd.Fields.FirstOrDefault(Function(f) f.Id = ToInt(V(c, "IndexId"))))
            If fld IsNot Nothing AndAlso item.DataDefId = dd.Index Then
                Dim have = If(item.Values.ContainsKey(fld.Id), item.Values(fld.Id), "")
                Dim want = V(c, "IndexValue")
                Dim cmp = CompareValues(fld.Type, have, want)
                Select Case V(c, "Operator").ToUpperInvariant()
                    Case "=" : ok = cmp = 0
                    Case "<>", "!=" : ok = cmp <> 0
                    Case ">" : ok = cmp > 0
                    Case "<" : ok = cmp < 0
                    Case ">=" : ok = cmp >= 0
                    Case "<=" : ok = cmp <= 0
                    Case "LIKE" : ok = NameLike(have, want)
                End Select
            End If
            result = If(join = "OR", result OrElse ok, result AndAlso ok)
            join = V(c, "JoinCondition").ToUpperInvariant()
        Next
        Return result
    End Function

    ' Checks (field id, value) pairs against a data class; gives the new value set or an error text.
    Private Function BuildValues(dd As DataDef, pairs As IEnumerable(Of KeyValuePair(Of Integer, String)), ByRef values As Dictionary(Of Integer, String)) As String
        values = New Dictionary(Of Integer, String)
        For Each p In pairs
            Dim id = p.Key
            Dim fld = dd.Fields.FirstOrDefault(Function(f) f.Id = id)
            If fld Is Nothing Then Return "Field " & id & " does not belong to data class " & dd.Name & "."
            If Not ValidValue(fld.Type, p.Value) Then Return "Invalid value '" & p.Value & "' for field " & fld.Name & "."
            values(id) = p.Value
        Next
        Return Nothing
    End Function

    Private Function Pairs(el As XElement, fieldTag As String, idTag As String, valueTag As String) As IEnumerable(Of KeyValuePair(Of Integer, String))
        Return Els(el, fieldTag).Select(Function(f) New KeyValuePair(Of Integer, String)(ToInt(V(f, idTag)), Raw(f, valueTag))).ToList()
    End Function

    Private Function DataElement(cab As Cabinet, item As Item) As XElement
        Dim dd = cab.DataDefById(item.DataDefId)
        If dd Is Nothing Then Return Nothing
        Return New XElement("DataDefinition", E("DataDefIndex", dd.Index), E("DataDefName", dd.Name),
            New XElement("Fields", dd.Fields.Select(Function(f) New XElement("Field", E("IndexId", f.Id), E("IndexName", f.Name),
                E("IndexType", f.Type), E("IndexLength", f.Length), E("IndexValue", If(item.Values.ContainsKey(f.Id), item.Values(f.Id), ""))))))
    End Function

    Private Function DataDefName(cab As Cabinet, id As Integer) As String
        Dim dd = cab.DataDefById(id)
        Return If(dd Is Nothing, "", dd.Name)
    End Function

    ' The folders a search looks in: each LookInFolder, or its whole subtree with IncludeSubFolder Y.
    Private Function SearchScope(cab As Cabinet, req As XElement, ByRef scope As List(Of Folder)) As String
        scope = New List(Of Folder)
        Dim deep = V(req, "IncludeSubFolder").ToUpperInvariant() = "Y"
        For Each x In Els(req, "LookInFolder")
            Dim id = ToInt(x.Value)
            If Not cab.Folders.ContainsKey(id) Then Return "Folder " & id & " not found."
            scope.AddRange(If(deep, cab.Subtree(id), New List(Of Folder) From {cab.Folders(id)}))
        Next
        scope = scope.Distinct().ToList()
        Return Nothing
    End Function

    Private Function ValidISIndex(cab As Cabinet, docIndex As String, volume As String) As Boolean
        Return ToInt(docIndex) > 0 AndAlso cab.Volumes.Contains(ToInt(volume))
    End Function

    Private Function DocElement(cab As Cabinet, d As Doc, withData As Boolean) As XElement
        Return New XElement("Document", E("DocumentIndex", d.Id), E("DocumentName", d.Name), E("ParentFolderIndex", d.FolderId),
            E("DocumentType", d.DocType), E("CreatedByAppName", d.AppName), E("ISIndex", d.ISIndex), E("DocumentSize", d.Size),
            E("DocumentVersionNo", 1), E("NoOfPages", d.Pages), E("OwnerIndex", d.OwnerIndex), E("Owner", cab.UserName(d.OwnerIndex)),
            E("CreationDateTime", d.Created), E("RevisedDateTime", d.Revised), E("AccessDateTime", d.Revised), E("VersionFlag", "N"),
            E("DataDefIndex", d.DataDefId), E("DataDefName", DataDefName(cab, d.DataDefId)),
            If(withData, DataElement(cab, d), Nothing))
    End Function

    Private Function FolderElement(cab As Cabinet, f As Folder) As XElement
        Return New XElement("Folder", E("FolderIndex", f.Id), E("ParentFolderIndex", f.ParentId), E("FolderName", f.Name),
            E("OwnerIndex", f.OwnerIndex), E("Owner", cab.UserName(f.OwnerIndex)), E("CreationDateTime", f.Created),
            E("RevisedDateTime", f.Revised), E("ImageVolumeIndex", f.VolumeId), E("DataDefIndex", f.DataDefId),
            f.Props.Select(Function(p) E(p.Key, p.Value)),
            E("NoOfDocuments", cab.Docs.Values.Where(Function(d) d.FolderId = f.Id).Count()), E("NoOfSubFolders", cab.Children(f.Id).Count))
    End Function

    '----------------------------------------------------------------------------------------- cabinets and sessions

    Private Function FindCabinet(name As String) As Cabinet
        Return Cabinets.FirstOrDefault(Function(c) Cabinet.SameName(c.Name, name))
    End Function

    Private Function ListCabinets(opt As String, req As XElement, s As Session) As XElement
        Return Ok(opt, New XElement("Cabinets", Cabinets.Select(Function(c) New XElement("Cabinet",
            E("CabinetName", c.Name), E("CabinetType", c.Type), E("DatabaseType", c.DbType)))))
    End Function

    Private Function ListSites(opt As String, req As XElement, s As Session) As XElement
        Dim cab = FindCabinet(V(req, "CabinetName"))
        If cab Is Nothing Then Return Fail(opt, ST_FAIL, "Cabinet not found.")
        Return Ok(opt, New XElement("Sites", cab.Sites.Select(Function(x) New XElement("Site",
            E("Id", x.Id), E("Path", x.Path), E("Address", x.Address)))))
    End Function

    Private Function Connect(opt As String, req As XElement, s As Session) As XElement
        Dim cab = FindCabinet(V(req, "CabinetName"))
        If cab Is Nothing Then Return Fail(opt, ST_FAIL, "Cabinet not found.")
        Dim u = cab.FindUser(V(req, "UserName"))
        If u Is Nothing OrElse u.Password <> Raw(req, "UserPassword") Then
            Dim left = 0
            If u IsNot Nothing Then
                u.Failed += 1
                left = Math.Max(LOGIN_ATTEMPTS - u.Failed, 0)
            End If
            Return Fail(opt, ST_WRONG_PASSWORD, "Invalid user name or password.", E("LeftLoginAttempts", left))
        End If
        Dim old = Sessions.Values.Where(Function(x) x.User Is u).ToList()
        If old.Count > 0 AndAlso V(req, "UserExist").ToUpperInvariant() <> "N" Then
            Return Fail(opt, ST_ALREADY_CONNECTED, "User is already connected.")
        End If
        For Each x In old
            Sessions.Remove(x.Id)
        Next
        u.Failed = 0
        Dim id As String
        Do
            id = Rnd.Next(100000000, 999999999).ToString()
        Loop While Sessions.ContainsKey(id)
        Sessions(id) = New Session With {.Id = id, .Cab = cab, .User = u}
        Return Ok(opt, E("UserDBId", id), E("LoginUserIndex", u.Index))
    End Function

    Private Function Disconnect(opt As String, req As XElement, s As Session) As XElement
        Sessions.Remove(s.Id)
        Return Ok(opt)
    End Function

    Private Function CabinetProperty(opt As String, req As XElement, s As Session) As XElement
        Return Ok(opt, E("ImageVolumeIndex", s.Cab.ImageVolume))
    End Function

    '----------------------------------------------------------------------------------------- users

    Private Function UserElement(u As User) As XElement
        Return New XElement("User", E("UserIndex", u.Index), E("Name", u.Name), E("PersonalName", u.PersonalName), E("MailId", u.MailId))
    End Function

    Private Function GroupList(opt As String, req As XElement, s As Session) As XElement
        Dim u = s.Cab.Users.FirstOrDefault(Function(x) x.Index = ToInt(V(req, "UserIndex")))
        If u Is Nothing Then Return Fail(opt, ST_FAIL, "User not found.")
        Return Ok(opt, New XElement("Groups", u.Groups.Where(Function(g) s.Cab.Groups.ContainsKey(g)).Select(Function(g) New XElement("Group",
            E("GroupIndex", g), E("GroupName", s.Cab.Groups(g))))))
    End Function

    Private Function UserList(opt As String, req As XElement, s As Session) As XElement
        Dim group = ToInt(V(req, "GroupIndex"))
        Dim after = ToInt(V(req, "PreviousIndex"))
        Dim count = ToInt(V(req, "NoOfRecordsToFetch"))
        Dim all = s.Cab.Users.Where(Function(u) group = 0 OrElse u.Groups.Contains(group)).OrderBy(Function(u) u.Index).ToList()
        Dim batch = all.Where(Function(u) u.Index > after).Take(If(count > 0, count, Integer.MaxValue)).ToList()
        Return Ok(opt, E("TotalNoOfRecords", all.Count), E("NoOfRecordsFetched", batch.Count), New XElement("Users", batch.Select(AddressOf UserElement)))
    End Function

    Private Function ShortUserProperty(opt As String, req As XElement, s As Session) As XElement
        Dim found As New List(Of User)
        For Each x In Els(req, "UserIndex")
            Dim u = s.Cab.Users.FirstOrDefault(Function(y) y.Index = ToInt(x.Value))
            If u Is Nothing Then Return Fail(opt, ST_FAIL, "User " & x.Value & " not found.")
            found.Add(u)
        Next
        Return Ok(opt, New XElement("Users", found.Select(AddressOf UserElement)))
    End Function

    Private Function AddUser(opt As String, req As XElement, s As Session) As XElement
        Dim name = V(req, "Name")
        If name = "" Then Return Fail(opt, ST_FAIL, "User name is empty.")
        If s.Cab.FindUser(name) IsNot Nothing Then Return Fail(opt, ST_FAIL, "User " & name & " already exists.")
        Dim group = ToInt(V(req, "ParentGroupIndex"))
        If Not s.Cab.Groups.ContainsKey(group) Then Return Fail(opt, ST_FAIL, "Group " & group & " not found.")
        s.Cab.LastUserId += 1
        Dim u As New User With {.Index = s.Cab.LastUserId, .Name = name, .Password = Raw(req, "Password"), .PersonalName = V(req, "PersonalName"), .MailId = V(req, "MailId")}
        u.Groups.Add(group)
        s.Cab.Users.Add(u)
        Return Ok(opt, E("UserIndex", u.Index))
    End Function

    '----------------------------------------------------------------------------------------- data classes

    Private Function AddDataDefinition(opt As String, req As XElement, s As Session) As XElement
        Dim name = V(req, "DataDefName")
        If name = "" Then Return Fail(opt, ST_FAIL, "Data class name is empty.")
        Dim dd = s.Cab.FindDataDef(name)
        If dd IsNot Nothing Then Return Fail(opt, ST_DATADEF_EXISTS, "Data class " & dd.Name & " already exists.", E("DataDefIndex", dd.Index))
        dd = New DataDef With {.Name = name}
        For Each f In Els(req, "Field")
            Dim fname = V(f, "IndexName")
            If fname = "" OrElse dd.Fields.Any(Function(x) Cabinet.SameName(x.Name, fname)) Then
                Return Fail(opt, ST_FAIL, "Field name '" & fname & "' is empty or repeated.")
            End If
            Dim type = V(f, "IndexType").ToUpperInvariant()
            dd.Fields.Add(New DataField With {.Name = fname, .Type = If(type = "", "S", type), .Length = ToInt(V(f, "IndexLength"))})
        Next
        s.Cab.LastDataDefId += 1
        dd.Index = s.Cab.LastDataDefId
        For Each f In dd.Fields
            s.Cab.LastFieldId += 1
            f.Id = s.Cab.LastFieldId
        Next
        s.Cab.DataDefs.Add(dd)
        Return Ok(opt, E("DataDefIndex", dd.Index))
    End Function

    Private Function DataDefIdForName(opt As String, req As XElement, s As Session) As XElement
        Dim dd = s.Cab.FindDataDef(V(req, "DataDefName"))
        If dd Is Nothing Then Return Fail(opt, ST_FAIL, "Data class " & V(req, "DataDefName") & " not found.")
        Return Ok(opt, E("DataDefIndex", dd.Index))
    End Function

    Private Function DataDefList(opt As String, req As XElement, s As Session) As XElement
        Dim after = ToInt(V(req, "PreviousIndex"))
        Dim count = ToInt(V(req, "NoOfRecordsToFetch"))
        Dim all = s.Cab.DataDefs.OrderBy(Function(d) d.Index).ToList()
        Dim batch = all.Where(Function(d) d.Index > after).Take(If(count > 0, count, Integer.MaxValue)).ToList()
        Return Ok(opt, E("TotalNoOfRecords", all.Count), E("NoOfRecordsFetched", batch.Count), New XElement("DataDefinitions",
            batch.Select(Function(d) New XElement("DataDefinition", E("DataDefIndex", d.Index), E("DataDefName", d.Name)))))
    End Function

    Private Function DataDefProperty(opt As String, req As XElement, s As Session) As XElement
        Dim dd = s.Cab.DataDefById(ToInt(V(req, "DataDefIndex")))
        If dd Is Nothing Then Return Fail(opt, ST_FAIL, "Data class " & V(req, "DataDefIndex") & " not found.")
        ' Each field lists IndexName first and IndexLength last.
        Return Ok(opt, New XElement("DataDefinition", E("DataDefIndex", dd.Index), E("DataDefName", dd.Name),
            New XElement("Fields", dd.Fields.Select(Function(f) New XElement("Field", E("IndexName", f.Name), E("IndexId", f.Id),
                E("IndexType", f.Type), E("IndexLength", f.Length))))))
    End Function

    '----------------------------------------------------------------------------------------- folders

    Private Function AddFolder(opt As String, req As XElement, s As Session) As XElement
        Dim parent As Folder = Nothing
        If Not s.Cab.Folders.TryGetValue(ToInt(V(req, "ParentFolderIndex")), parent) Then Return Fail(opt, ST_FAIL, "Parent folder not found.")
        Dim name = V(req, "FolderName")
        If name = "" OrElse name.IndexOfAny({"/"c, "\"c}) >= 0 Then Return Fail(opt, ST_FAIL, "Invalid folder name '" & name & "'.")
        If s.Cab.Child(parent.Id, name) IsNot Nothing Then Return Fail(opt, ST_DUPLICATE, MSG_DUPLICATE)
        Dim f = s.Cab.NewFolder(parent, name, s.User.Index)
        For Each p In {"AccessType", "FolderType", "Location", "Comment", "ExpiryDateTime"}
            If Els(req, p).Any() Then f.Props(p) = V(req, p)
        Next
        Return Ok(opt, New XElement("Folder", E("FolderIndex", f.Id), E("ImageVolumeIndex", f.VolumeId)))
    End Function

    ' NGOGetFolderList(Ext): the subfolders of FolderIndex by name; a batch continues after PreviousIndex
    ' (or starts at StartFrom).
    Private Function FolderList(opt As String, req As XElement, s As Session) As XElement
        Dim parent = ToInt(V(req, "FolderIndex"))
        If Not s.Cab.Folders.ContainsKey(parent) Then Return Fail(opt, ST_FAIL, "Folder not found.")
        Dim all = s.Cab.Children(parent).OrderBy(Function(f) f.Name, StringComparer.OrdinalIgnoreCase).ThenBy(Function(f) f.Id).ToList()
        If V(req, "SortOrder").ToUpperInvariant() = "D" Then all.Reverse()
        Dim after = ToInt(V(req, "PreviousIndex"))
        Dim start = If(after <> 0, all.FindIndex(Function(f) f.Id = after) + 1, Math.Max(ToInt(V(req, "StartFrom")), 1) - 1)
        Dim count = ToInt(V(req, "NoOfRecordsToFetch"))
        Dim batch = all.Skip(start).Take(If(count > 0, count, Integer.MaxValue)).ToList()
        Return Ok(opt, E("TotalNoOfRecords", all.Count), E("NoOfRecordsFetched", batch.Count),
            New XElement("Folders", batch.Select(Function(f) FolderElement(s.Cab, f))))
    End Function

    Private Function SearchFolder(opt As String, req As XElement, s As Session) As XElement
        Dim scope As List(Of Folder) = Nothing
        Dim err = SearchScope(s.Cab, req, scope)
        If err IsNot Nothing Then Return Fail(opt, ST_FAIL, err)
        Dim deep = V(req, "IncludeSubFolder").ToUpperInvariant() = "Y"
        Dim roots = Els(req, "LookInFolder").Select(Function(x) ToInt(x.Value)).ToList()
        Dim criteria = Els(req, "DataDefCriteria").ToList()
        Dim pattern = V(req, "Name")
        ' The folders looked in are not results themselves, only what lies below them.
        Dim hits = s.Cab.Folders.Values.Where(Function(f) f.Id <> 0 AndAlso scope.Contains(s.Cab.Folders(f.ParentId)) AndAlso
                NameLike(f.Name, pattern) AndAlso Matches(s.Cab, f, criteria)) _
            .OrderBy(Function(f) f.Name, StringComparer.OrdinalIgnoreCase).ThenBy(Function(f) f.Id).ToList()
        Dim batch = Page(hits, req)
        Return Ok(opt, E("TotalNoOfRecords", hits.Count), E("NoOfRecordsFetched", batch.Count),
            New XElement("Folders", batch.Select(Function(f) FolderElement(s.Cab, f))))
    End Function

    Private Function AncestorList(opt As String, req As XElement, s As Session) As XElement
        Dim f As Folder = Nothing
        If Not s.Cab.Folders.TryGetValue(ToInt(V(req, "FolderIndex")), f) Then Return Fail(opt, ST_FAIL, "Folder not found.")
        ' Root first, down to the folder itself.
        Dim chain As New List(Of Folder) From {f}
        Do While f.Id <> 0
            f = s.Cab.Folders(f.ParentId)
            chain.Insert(0, f)
        Loop
        Return Ok(opt, New XElement("Folders", chain.Select(Function(x) New XElement("Folder", E("FolderIndex", x.Id), E("FolderName", x.Name)))))
    End Function

    Private Function FolderProperty(opt As String, req As XElement, s As Session) As XElement
        Dim f As Folder = Nothing
        If Not s.Cab.Folders.TryGetValue(ToInt(V(req, "FolderIndex")), f) Then Return Fail(opt, ST_FAIL, "Folder not found.")
        Dim x = FolderElement(s.Cab, f)
        If V(req, "DataAlsoFlag").ToUpperInvariant() = "Y" Then x.Add(DataElement(s.Cab, f))
        Return Ok(opt, x)
    End Function

    Private Function VolumeIdForPath(opt As String, req As XElement, s As Session) As XElement
        Dim f = s.Cab.Resolve(V(req, "RootFolderPath"))
        If f Is Nothing Then Return Fail(opt, ST_FAIL, "Folder path " & V(req, "RootFolderPath") & " not found.")
        Return Ok(opt, E("ImageVolumeIndex", f.VolumeId))
    End Function

    ' NGOChangeFolderProperty / NGOChangeDocumentProperty: an optional rename and, with TSSubOption
    ' NGOAssociateDataDef, the data class and the full set of its field values.
    Private Function ChangeProperty(opt As String, req As XElement, s As Session) As XElement
        Dim isDoc = opt.Equals("NGOChangeDocumentProperty", StringComparison.OrdinalIgnoreCase)
        Dim item As Item = Nothing
        If isDoc Then
            Dim d As Doc = Nothing
            If s.Cab.Docs.TryGetValue(ToInt(V(req, "DocumentIndex")), d) Then item = d
        Else
            Dim f As Folder = Nothing
            If s.Cab.Folders.TryGetValue(ToInt(V(req, "FolderIndex")), f) Then item = f
        End If
        If item Is Nothing Then Return Fail(opt, ST_FAIL, If(isDoc, "Document", "Folder") & " not found.")
        Dim newName = V(req, If(isDoc, "DocumentName", "FolderName"))
        If newName <> "" AndAlso newName <> item.Name Then
            If Not isDoc AndAlso (item.Id = 0 OrElse newName.IndexOfAny({"/"c, "\"c}) >= 0) Then Return Fail(opt, ST_FAIL, "Invalid folder name '" & newName & "'.")
            Dim clash = If(isDoc, s.Cab.Docs.Values.Any(Function(d) d.FolderId = CType(item, Doc).FolderId AndAlso d.Id <> item.Id AndAlso Cabinet.SameName(d.Name, newName)),
                           s.Cab.Children(CType(item, Folder).ParentId).Any(Function(f) f.Id <> item.Id AndAlso Cabinet.SameName(f.Name, newName)))
            If clash Then Return Fail(opt, ST_DUPLICATE, MSG_DUPLICATE)
        End If
        Dim dd As DataDef = Nothing
        Dim values As Dictionary(Of Integer, String) = Nothing
        If V(req, "TSSubOption").Equals("NGOAssociateDataDef", StringComparison.OrdinalIgnoreCase) Then
            dd = s.Cab.DataDefById(ToInt(V(req, "DataDefIndex")))
            If dd Is Nothing Then Return Fail(opt, ST_FAIL, "Data class " & V(req, "DataDefIndex") & " not found.")
            Dim err = BuildValues(dd, Pairs(req, "Field", "IndexId", "IndexValue"), values)
            If err IsNot Nothing Then Return Fail(opt, ST_FAIL, err)
            item.DataDefId = dd.Index
            item.Values = values
        End If
        If newName <> "" Then item.Name = newName
        item.Revised = Cabinet.Stamp()
        Return Ok(opt)
    End Function

    '----------------------------------------------------------------------------------------- documents

    ' NGOBlkLoad: finds (or, unless CheckExistenceFlag is Y, creates) the folder RootFolderPath/FolderName,
    ' sets its data class values, and registers the stored file ISIndex there as a document.
    Private Function BlkLoad(opt As String, req As XElement, s As Session) As XElement
        Dim cab = s.Cab
        Dim folderDef As DataDef = Nothing, folderValues As Dictionary(Of Integer, String) = Nothing
        Dim docDef As DataDef = Nothing, docValues As Dictionary(Of Integer, String) = Nothing
        Dim fdef = Els(req, "DataDefinition").FirstOrDefault()
        If fdef IsNot Nothing AndAlso V(fdef, "DataClassNamFold") <> "" Then
            folderDef = cab.FindDataDef(V(fdef, "DataClassNamFold"))
            If folderDef Is Nothing Then Return Fail(opt, ST_FAIL, "Data class " & V(fdef, "DataClassNamFold") & " not found.")
            Dim err = BuildValues(folderDef, Pairs(fdef, "Field", "IndexId", "IndexValue"), folderValues)
            If err IsNot Nothing Then Return Fail(opt, ST_FAIL, err)
        End If
        Dim ddef = Els(req, "DocDataDefinition").FirstOrDefault()
        If ddef IsNot Nothing AndAlso V(ddef, "DataClassDoc") <> "" Then
            docDef = cab.FindDataDef(V(ddef, "DataClassDoc"))
            If docDef Is Nothing Then Return Fail(opt, ST_FAIL, "Data class " & V(ddef, "DataClassDoc") & " not found.")
            Dim err = BuildValues(docDef, Pairs(ddef, "DocField", "DocIndexId", "DocIndexValue"), docValues)
            If err IsNot Nothing Then Return Fail(opt, ST_FAIL, err)
        End If
        Dim docName = V(req, "DocumentName")
        If docName = "" Then Return Fail(opt, ST_FAIL, "Document name is empty.")
        If Not ValidISIndex(cab, V(req, "Imageindex"), V(req, "VolumeIndex")) Then Return Fail(opt, ST_FAIL, "Invalid image index or volume.")

        Dim mustExist = V(req, "CheckExistenceFlag").ToUpperInvariant() = "Y"
        Dim segs = cab.Segments(V(req, "RootFolderPath") & "/" & V(req, "FolderName"))
        Dim folder = cab.Folders(0)
        For Each seg In segs
            Dim nextFolder = cab.Child(folder.Id, seg)
            If nextFolder Is Nothing AndAlso mustExist Then Return Fail(opt, ST_FAIL, "Folder '" & seg & "' not found.", E("FolderName", seg))
            folder = If(nextFolder, cab.NewFolder(folder, seg, s.User.Index))
        Next
        If V(req, "DuplicateDocFlag").ToUpperInvariant() <> "Y" AndAlso
           cab.Docs.Values.Any(Function(d) d.FolderId = folder.Id AndAlso Cabinet.SameName(d.Name, docName)) Then
            Return Fail(opt, ST_DUPLICATE, MSG_DUPLICATE)
        End If
        If folderDef IsNot Nothing Then
            folder.DataDefId = folderDef.Index
            folder.Values = folderValues
            folder.Revised = Cabinet.Stamp()
        End If
        Dim doc = NewDoc(cab, folder, docName, s.User.Index, V(req, "Imageindex") & "#" & V(req, "VolumeIndex"),
                         V(req, "CreatedbyAppname"), V(req, "DocumentType"), V(req, "DocSize"), V(req, "DocPages"))
        If docDef IsNot Nothing Then
            doc.DataDefId = docDef.Index
            doc.Values = docValues
        End If
        Return Ok(opt, E("ParentFolderIndex", folder.Id), E("DocumentIndex", doc.Id))
    End Function

    Private Function NewDoc(cab As Cabinet, folder As Folder, name As String, owner As Integer, isIndex As String,
                            app As String, type As String, size As String, pages As String) As Doc
        cab.LastDocId += 1
        Dim d As New Doc With {.Id = cab.LastDocId, .FolderId = folder.Id, .Name = name, .OwnerIndex = owner, .ISIndex = isIndex,
            .AppName = app, .DocType = If(type = "", "N", type), .Size = ToInt(size), .Pages = ToInt(pages),
            .Created = Cabinet.Stamp(), .Revised = Cabinet.Stamp()}
        cab.Docs(d.Id) = d
        Return d
    End Function

    ' NGOAddDocument: registers a stored file (ISIndex "doc#volume") as a document in ParentFolderIndex.
    Private Function AddDocument(opt As String, req As XElement, s As Session) As XElement
        Dim folder As Folder = Nothing
        If Not s.Cab.Folders.TryGetValue(ToInt(V(req, "ParentFolderIndex")), folder) Then Return Fail(opt, ST_FAIL, "Folder not found.")
        Dim name = V(req, "DocumentName")
        If name = "" Then name = V(req, "Name")
        If name = "" Then Return Fail(opt, ST_FAIL, "Document name is empty.")
        Dim isIndex = V(req, "ISIndex")
        Dim parts = isIndex.Split("#"c)
        If parts.Length <> 2 OrElse Not ValidISIndex(s.Cab, parts(0), parts(1)) Then Return Fail(opt, ST_FAIL, "Invalid ISIndex '" & isIndex & "'.")
        If V(req, "DuplicateName").ToUpperInvariant() <> "Y" AndAlso
           s.Cab.Docs.Values.Any(Function(d) d.FolderId = folder.Id AndAlso Cabinet.SameName(d.Name, name)) Then
            Return Fail(opt, ST_DUPLICATE, MSG_DUPLICATE)
        End If
        Dim doc = NewDoc(s.Cab, folder, name, s.User.Index, isIndex, V(req, "CreatedByAppName"), V(req, "DocumentType"),
                         V(req, "DocumentSize"), V(req, "NoOfPages"))
        Return Ok(opt, New XElement("Document", E("DocumentIndex", doc.Id)))
    End Function

    Private Function DocumentProperty(opt As String, req As XElement, s As Session) As XElement
        Dim d As Doc = Nothing
        If Not s.Cab.Docs.TryGetValue(ToInt(V(req, "DocumentIndex")), d) Then Return Fail(opt, ST_FAIL, "Document not found.")
        Return Ok(opt, DocElement(s.Cab, d, V(req, "DataAlsoFlag").ToUpperInvariant() = "Y"))
    End Function

    ' NGOSearchDocumentExt: documents in the LookInFolder folders (and below with IncludeSubFolder Y)
    ' by name pattern and data class criteria.
    Private Function SearchDocument(opt As String, req As XElement, s As Session) As XElement
        Dim scope As List(Of Folder) = Nothing
        Dim err = SearchScope(s.Cab, req, scope)
        If err IsNot Nothing Then Return Fail(opt, ST_FAIL, err)
        Dim ids = New HashSet(Of Integer)(scope.Select(Function(f) f.Id))
        Dim criteria = Els(req, "DataDefCriteria").ToList()
        Dim pattern = V(req, "Name")
        Dim hits = s.Cab.Docs.Values.Where(Function(d) ids.Contains(d.FolderId) AndAlso NameLike(d.Name, pattern) AndAlso Matches(s.Cab, d, criteria)) _
            .OrderBy(Function(d) d.Name, StringComparer.OrdinalIgnoreCase).ThenBy(Function(d) d.Id).ToList()
        Dim batch = Page(hits, req)
        Dim withData = V(req, "DataAlsoFlag").ToUpperInvariant() = "Y"
        Return Ok(opt, E("TotalNoOfRecords", hits.Count), E("NoOfRecordsFetched", batch.Count),
            New XElement("Documents", batch.Select(Function(d) DocElement(s.Cab, d, withData))))
    End Function

    '----------------------------------------------------------------------------------------- stored files

    ' ISAddDocument (from the storage stand-in): keeps the file bytes under a new id on the volume.
    Private Function StoreFile(opt As String, req As XElement, s As Session) As XElement
        Dim cab = FindCabinet(V(req, "CabinetName"))
        If cab Is Nothing Then Return Fail(opt, ST_FAIL, "Cabinet not found.")
        Dim volume = ToInt(V(req, "VolumeId"))
        If Not cab.Volumes.Contains(volume) Then Return Fail(opt, ST_FAIL, "Volume " & V(req, "VolumeId") & " not found.")
        Dim data As Byte()
        Try
            data = Convert.FromBase64String(V(req, "Data"))
        Catch ex As FormatException
            Return Fail(opt, ST_FAIL, "Data is not base64.")
        End Try
        cab.LastStoredId += 1
        cab.Stored(volume & "#" & cab.LastStoredId) = data
        Return Ok(opt, E("VolumeIndex", volume), E("DocumentIndex", cab.LastStoredId))
    End Function

    Private Function DeleteStoredFile(opt As String, req As XElement, s As Session) As XElement
        Dim cab = FindCabinet(V(req, "CabinetName"))
        If cab Is Nothing Then Return Fail(opt, ST_FAIL, "Cabinet not found.")
        If Not cab.Stored.Remove(ToInt(V(req, "VolumeIndex")) & "#" & ToInt(V(req, "DocumentIndex"))) Then
            Return Fail(opt, ST_FAIL, "No stored file " & V(req, "DocumentIndex") & " on volume " & V(req, "VolumeIndex") & ".")
        End If
        Return Ok(opt)
    End Function
End Module
