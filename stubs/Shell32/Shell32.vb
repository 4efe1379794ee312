' Stand-in for the Windows shell's COM library Shell32 (Shell, Folder, FolderItems,
' FolderItem, ShellLinkObject), which this machine does not have. Only the members the
' installer calls: folders and .zip files opened through NameSpace, items counted, a zip
' unpacked by CopyHere (at once, where the shell unpacks in the background), and a link
' whose fields Save writes into the .lnk file as plain lines.

Public Class Shell

    ' Nothing for a folder that does not exist, as the shell answers.
    Public Function [NameSpace](ByVal path As String) As Folder
        If Directory.Exists(path) OrElse (path.EndsWith(".zip") AndAlso File.Exists(path)) Then Return New Folder(path)
        Return Nothing
    End Function

End Class

Public Class Folder

    Private ReadOnly path As String

    Friend Sub New(ByVal path As String)
        Me.path = path
    End Sub

    Public ReadOnly Property Items() As FolderItems
        Get
            Return New FolderItems(path)
        End Get
    End Property

    ' Unpacks the .zip whose items are given into this folder, over files already there.
    Public Sub CopyHere(ByVal zipItems As FolderItems, ByVal options As Integer)
        Using archive As ZipArchive = ZipFile.OpenRead(zipItems.Path)
            For Each entry As ZipArchiveEntry In archive.Entries
                Dim target As String = IO.Path.Combine(path, entry.FullName)
                Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
                If entry.Name <> "" Then entry.ExtractToFile(target, True)
            Next
        End Using
    End Sub

End Class

Public Class FolderItems

    Friend ReadOnly Path As String

    Friend Sub New(ByVal path As String)
        Me.Path = path
    End Sub

    ' The entries of a folder, or the top-level entries of a .zip.
    Public ReadOnly Property Count() As Integer
        Get
            If Directory.Exists(Path) Then Return Directory.GetFileSystemEntries(Path).Length
            Using archive As ZipArchive = ZipFile.OpenRead(Path)
                Return archive.Entries.Select(Function(entry) entry.FullName.Split("/"c)(0)).Distinct().Count()
            End Using
        End Get
    End Property

    Public Function Item(ByVal name As String) As FolderItem
        Return New FolderItem(IO.Path.Combine(Path, name))
    End Function

End Class

Public Class FolderItem

    Private ReadOnly path As String

    Friend Sub New(ByVal path As String)
        Me.path = path
    End Sub

    Public ReadOnly Property GetLink() As ShellLinkObject
        Get
            Return New ShellLinkObject(path)
        End Get
    End Property

End Class

Public Class ShellLinkObject

    Private ReadOnly linkFile As String
    Public Property Arguments As String = ""
    Public Property Description As String = ""
    Public Property WorkingDirectory As String = ""
    Public Property Path As String = ""

    Friend Sub New(ByVal linkFile As String)
        Me.linkFile = linkFile
    End Sub

    Public Sub Save()
        File.WriteAllLines(linkFile, {"Path=" & Path, "Arguments=" & Arguments, "Description=" & Description, "WorkingDirectory=" & WorkingDirectory})
    End Sub

End Class
