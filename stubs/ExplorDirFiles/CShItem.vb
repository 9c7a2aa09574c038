' Stand-in for the shell-namespace library ExplorDirFiles, which can't be had here: a small
' replacement with only the members that CopiaFiles calls. It reads folders and files through
' System.IO and asks IconSystem.GetIcon for the icon indices and the type name.

Public Class CShItem
    Implements IComparable

    Private ReadOnly Info As FileSystemInfo

    Private Sub New(ByVal Info As FileSystemInfo)
        Me.Info = Info
    End Sub

    ''' <summary>
    ''' The item of an existing folder or drive root, or Nothing when the path does not exist.
    ''' </summary>
    Public Shared Function GetCShItem(ByVal Percorso As String) As CShItem
        If Not Directory.Exists(Percorso) Then Return Nothing
        Dim Pieno As String = IO.Path.GetFullPath(Percorso.Replace("\"c, IO.Path.DirectorySeparatorChar))
        If Pieno <> IO.Path.GetPathRoot(Pieno) Then Pieno = Pieno.TrimEnd(IO.Path.DirectorySeparatorChar)
        Return New CShItem(New DirectoryInfo(Pieno))
    End Function

    ''' <summary>
    ''' The subfolders; a folder that can't be read gives an empty list.
    ''' </summary>
    Public Function GetDirectories(ByVal Aggiorna As Boolean) As ArrayList
        Dim Lista As New ArrayList
        Try
            For Each Cartella As DirectoryInfo In CType(Info, DirectoryInfo).GetDirectories()
                Lista.Add(New CShItem(Cartella))
            Next
        Catch ex As UnauthorizedAccessException
        End Try
        Return Lista
    End Function

    Public Function GetFiles() As ArrayList
        Dim Lista As New ArrayList
        Try
            For Each Documento As FileInfo In CType(Info, DirectoryInfo).GetFiles()
                Lista.Add(New CShItem(Documento))
            Next
        Catch ex As UnauthorizedAccessException
        End Try
        Return Lista
    End Function

    Public ReadOnly Property Path() As String
        Get
            Return Info.FullName
        End Get
    End Property

    ''' <summary>
    ''' The name of the folder or file; a drive root shows its path.
    ''' </summary>
    Public ReadOnly Property DisplayName() As String
        Get
            If Info.Name = "" OrElse Info.FullName = IO.Path.GetPathRoot(Info.FullName) Then Return Info.FullName
            Return Info.Name
        End Get
    End Property

    Public ReadOnly Property TypeName() As String
        Get
            IconSystem.GetIcon.IconHI(Path)
            Return IconSystem.GetIcon.TypeIcon
        End Get
    End Property

    Public ReadOnly Property IsSystem() As Boolean
        Get
            Return (Info.Attributes And FileAttributes.System) = FileAttributes.System
        End Get
    End Property

    Public ReadOnly Property CreationTime() As Date
        Get
            Return Info.CreationTime
        End Get
    End Property

    Public ReadOnly Property LastWriteTime() As Date
        Get
            Return Info.LastWriteTime
        End Get
    End Property

    Public ReadOnly Property IconIndexNormal() As Integer
        Get
            Return IconSystem.GetIcon.IndexLV(Path, False, False)
        End Get
    End Property

    Public ReadOnly Property IconIndexOpen() As Integer
        Get
            Return IconSystem.GetIcon.IndexLV(Path, True, False)
        End Get
    End Property

    ''' <summary>
    ''' Orders by display name without regard to case, as a file manager lists them.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Return String.Compare(DisplayName, CType(obj, CShItem).DisplayName, StringComparison.CurrentCultureIgnoreCase)
    End Function
End Class
