' Stand-in for the document server (not the real product): the state it keeps in memory while it
' runs - cabinets with their sites, volumes, groups, users, data classes, folder tree, documents and
' stored files - and the seed file it starts from.

Class Site
    Public Id As Integer
    Public Path, Address As String
End Class

Class User
    Public Index As Integer
    Public Name, Password, PersonalName, MailId As String
    Public Groups As New List(Of Integer)
    Public Failed As Integer
End Class

Class DataField
    Public Id, Length As Integer
    Public Name, Type As String
End Class

Class DataDef
    Public Index As Integer
    Public Name As String
    Public Fields As New List(Of DataField)
End Class

' What folders and documents share: a name, an owner, times and data class values (field id -> value).
Class Item
    Public Id, OwnerIndex, DataDefId As Integer
    Public Name, Created, Revised As String
    Public Values As New Dictionary(Of Integer, String)
End Class

Class Folder
    Inherits Item
    Public ParentId, VolumeId As Integer
    Public Props As New Dictionary(Of String, String)
End Class

Class Doc
    Inherits Item
    Public FolderId, Size, Pages As Integer
    Public ISIndex, AppName, DocType As String
End Class

Class Session
    Public Id As String
    Public Cab As Cabinet
    Public User As User
End Class

Class Cabinet
    Public Name, Type, DbType As String
    Public ImageVolume As Integer
    Public Sites As New List(Of Site)
    Public Volumes As New List(Of Integer)
    Public Groups As New Dictionary(Of Integer, String)
    Public Users As New List(Of User)
    Public DataDefs As New List(Of DataDef)
    Public Folders As New Dictionary(Of Integer, Folder)
    Public Docs As New Dictionary(Of Integer, Doc)
    ' Stored file bytes, keyed "volume#id".
    Public Stored As New Dictionary(Of String, Byte())
    Public LastUserId, LastDataDefId, LastFieldId, LastFolderId, LastDocId, LastStoredId As Integer

    Public Shared Function LoadSeed(file As String) As List(Of Cabinet)
        Dim list As New List(Of Cabinet)
        For Each c In XElement.Load(file).Elements("Cabinet")
            Dim cab As New Cabinet With {.Name = c.@Name, .Type = c.@Type, .DbType = c.@DatabaseType, .ImageVolume = CInt(c.@ImageVolume)}
            For Each x In c.Elements("Site")
                cab.Sites.Add(New Site With {.Id = CInt(x.@Id), .Path = x.@Path, .Address = x.@Address})
            Next
            For Each x In c.Elements("Volume")
                cab.Volumes.Add(CInt(x.@Id))
            Next
            For Each x In c.Elements("Group")
                cab.Groups(CInt(x.@Index)) = x.@Name
            Next
            For Each x In c.Elements("User")
                Dim u As New User With {.Index = CInt(x.@Index), .Name = x.@Name, .Password = x.@Password, .PersonalName = x.@PersonalName}
                If x.@Groups <> "" Then u.Groups.AddRange(x.@Groups.Split(","c).Select(Function(g) CInt(g)))
                cab.Users.Add(u)
                cab.LastUserId = Math.Max(cab.LastUserId, u.Index)
            Next
            For Each x In c.Elements("DataClass")
                Dim dd As New DataDef With {.Index = CInt(x.@Index), .Name = x.@Name}
                For Each f In x.Elements("Field")
                    dd.Fields.Add(New DataField With {.Id = CInt(f.@Id), .Name = f.@Name, .Type = f.@Type, .Length = CInt(f.@Length)})
                    cab.LastFieldId = Math.Max(cab.LastFieldId, CInt(f.@Id))
                Next
                cab.DataDefs.Add(dd)
                cab.LastDataDefId = Math.Max(cab.LastDataDefId, dd.Index)
            Next
            ' The root folder has id 0 and carries the cabinet's name and image volume.
            cab.Folders(0) = New Folder With {.Id = 0, .ParentId = 0, .Name = cab.Name, .VolumeId = cab.ImageVolume,
                .OwnerIndex = If(cab.Users.Count > 0, cab.Users(0).Index, 0), .Created = Stamp(), .Revised = Stamp()}
            list.Add(cab)
        Next
        Return list
    End Function

    Public Shared Function Stamp() As String
        Return Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    Public Shared Function SameName(a As String, b As String) As Boolean
        Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function FindUser(name As String) As User
        Return Users.FirstOrDefault(Function(u) SameName(u.Name, name))
    End Function

    Public Function UserName(index As Integer) As String
        Dim u = Users.FirstOrDefault(Function(x) x.Index = index)
        Return If(u Is Nothing, "", u.Name)
    End Function

    Public Function FindDataDef(name As String) As DataDef
        Return DataDefs.FirstOrDefault(Function(d) SameName(d.Name, name))
    End Function

    Public Function DataDefById(id As Integer) As DataDef
        Return DataDefs.FirstOrDefault(Function(d) d.Index = id)
    End Function

    Public Function Children(id As Integer) As List(Of Folder)
        Return Folders.Values.Where(Function(f) f.ParentId = id AndAlso f.Id <> 0).ToList()
    End Function

    Public Function Child(id As Integer, name As String) As Folder
        Return Folders.Values.FirstOrDefault(Function(f) f.ParentId = id AndAlso f.Id <> 0 AndAlso SameName(f.Name, name))
    End Function

    ' The folder and every folder below it.
    Public Function Subtree(id As Integer) As List(Of Folder)
        Dim all As New List(Of Folder) From {Folders(id)}
        For Each f In Children(id)
            all.AddRange(Subtree(f.Id))
        Next
        Return all
    End Function

    Public Function NewFolder(parent As Folder, name As String, owner As Integer) As Folder
        LastFolderId += 1
        Dim f As New Folder With {.Id = LastFolderId, .ParentId = parent.Id, .Name = name, .VolumeId = parent.VolumeId,
            .OwnerIndex = owner, .Created = Stamp(), .Revised = Stamp()}
        Folders(f.Id) = f
        Return f
    End Function

    ' Folder names of a "/" or "\" path; a leading cabinet name stands for the root folder.
    Public Function Segments(path As String) As List(Of String)
        Dim segs = path.Split({"/"c, "\"c}, StringSplitOptions.RemoveEmptyEntries).ToList()
        If segs.Count > 0 AndAlso SameName(segs(0), Name) Then segs.RemoveAt(0)
        Return segs
    End Function

    Public Function Resolve(path As String) As Folder
        Dim cur = Folders(0)
        For Each seg In Segments(path)
            cur = Child(cur.Id, seg)
            If cur Is Nothing Then Return Nothing
        Next
        Return cur
    End Function
End Class
