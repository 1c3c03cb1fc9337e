' Stand-in for the Windows Shell's COM library (Microsoft Shell Controls And Automation), which
' does not exist off Windows. It holds only the members the installer calls, for making shortcuts
' and unpacking a .zip. A link is saved as plain text, not in the binary .lnk format.

Public Class Shell
    ''' <summary>
    ''' A folder, or a .zip file seen as a folder; Nothing where neither exists. Backslashes are
    ''' separators and an empty path is the root, as MONO_IOMAP=all reads a path.
    ''' </summary>
    Public Function [NameSpace](vDir As Object) As Folder
        Dim dir As String = CStr(vDir).Replace("\"c, Path.DirectorySeparatorChar)
        If dir = "" Then dir = Path.DirectorySeparatorChar
        If Directory.Exists(dir) OrElse File.Exists(dir) Then Return New Folder(dir)
        Return Nothing
    End Function
End Class

Public Class Folder
    Friend ReadOnly Location As String

    Friend Sub New(location As String)
        Me.Location = location
    End Sub

    Public Function Items() As FolderItems
        Return New FolderItems(Me)
    End Function

    ''' <summary>
    ''' Extracts every entry of a .zip's items into this folder, replacing files that are there.
    ''' </summary>
    Public Sub CopyHere(vItem As Object, Optional vOptions As Object = Nothing)
        Using archive As ZipArchive = ZipFile.OpenRead(CType(vItem, FolderItems).Parent.Location)
            For Each entry As ZipArchiveEntry In archive.Entries
                Dim target As String = Path.Combine(Location, entry.FullName)
                Directory.CreateDirectory(Path.GetDirectoryName(target))
                If entry.Name <> "" Then entry.ExtractToFile(target, True)
            Next
        End Using
    End Sub
End Class

Public Class FolderItems
    Friend ReadOnly Parent As Folder

    Friend Sub New(parent As Folder)
        Me.Parent = parent
    End Sub

    Public Function Item(index As Object) As FolderItem
        Dim itemPath As String = Path.Combine(Parent.Location, CStr(index))
        If File.Exists(itemPath) Then Return New FolderItem(itemPath)
        Return Nothing
    End Function
End Class

Public Class FolderItem
    Private ReadOnly itemPath As String

    Friend Sub New(itemPath As String)
        Me.itemPath = itemPath
    End Sub

    Public ReadOnly Property GetLink As Object
        Get
            Return New ShellLinkObject(itemPath)
        End Get
    End Property
End Class

Public Class ShellLinkObject
    Private ReadOnly linkFile As String
    Public Property Arguments As String = ""
    Public Property Description As String = ""
    Public Property WorkingDirectory As String = ""
    Public Property Path As String = ""

    Friend Sub New(linkFile As String)
        Me.linkFile = linkFile
    End Sub

    ''' <summary>
    ''' Writes the target and whatever else was set into the link file, one "Name=value" a line.
    ''' </summary>
    Public Sub Save()
        Dim lines As New List(Of String) From {"Path=" & Path}
        If Arguments <> "" Then lines.Add("Arguments=" & Arguments)
        If Description <> "" Then lines.Add("Description=" & Description)
        If WorkingDirectory <> "" Then lines.Add("WorkingDirectory=" & WorkingDirectory)
        File.WriteAllLines(linkFile, lines)
    End Sub
End Class
