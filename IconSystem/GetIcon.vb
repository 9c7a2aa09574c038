' Wraps the shell's SHGetFileInfo call to look up a path's system icon, display name and type
' name, and to attach the system image list to tree and list view controls. Every lookup writes
' into one shared SHFILEINFO buffer, so the read-only properties report whatever the last lookup
' returned. IndexTV or IndexLV must run before SetTreeView or SetListView, since those send the
' image list handle saved by the most recent index call.
Imports System.Runtime.InteropServices
Imports System.Drawing

Public Class GetIcon

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure SHFILEINFO
        Dim hIcon As IntPtr
        Dim iIcon As Int32
        Dim dwAttributes As Int32
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=MAX_PATH)> Dim szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=80)> Dim szTypeName As String
    End Structure

    Private Declare Auto Function Get_File_Info Lib "shell32.dll" Alias "SHGetFileInfo" _
    (ByVal pszPath As String, ByVal dwFileAttributes As Int32, _
    ByRef sfi As SHFILEINFO, ByVal cbsfi As Int32, ByVal uFlags As Int32) As IntPtr

    Private Declare Auto Function SendMessage Lib "user32" Alias "SendMessage" (ByVal hwnd As IntPtr, _
    ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer

    Private Shared shfi As New SHFILEINFO
    Const MAX_PATH As Int32 = 260
    Const FILE_ATTRIBUTE_NORMAL As Int32 = &H80
    Const FILE_ATTRIBUTE_DIRECTORY As Int32 = &H10

    Private Shared ReturnValTV As IntPtr = IntPtr.Zero
    Private Shared ReturnValLV As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Byte size of the structure, passed as cbsfi so the shell knows how much it may write into
    ''' the buffer.
    ''' </summary>
    Private Shared cbFileInfo As Integer = Marshal.SizeOf(shfi.GetType)

    Private Const LVM_FIRST As Integer = &H1000
    Private Const LVM_SETIMAGELIST As Integer = (LVM_FIRST + 3)
    Private Const LVSIL_NORMAL As Integer = 0
    Private Const LVSIL_SMALL As Integer = 1
    Private Const LVSIL_STATE As Integer = 2
    ''' <summary>
    ''' Set by the last IndexLV call, with large icons choosing the normal list and small icons the
    ''' small list; SetListView sends whichever was set last.
    ''' </summary>
    Private Shared LVSIL As Integer = LVSIL_SMALL

    Private Const TV_FIRST As Integer = &H1100   ' TreeView messages
    Private Const TVM_SETIMAGELIST As Integer = (TV_FIRST + 9)
    Private Const TVSIL_NORMAL As Integer = 0
    Private Const TVSIL_STATE As Integer = 2

    <Flags()> _
    Private Enum SHGFI As Integer
        ICON = &H100
        DISPLAYNAME = &H200
        TYPENAME = &H400
        ATTRIBUTES = &H800
        ICONLOCATION = &H1000
        EXETYPE = &H2000
        SYSICONINDEX = &H4000
        LINKOVERLAY = &H8000
        SELECTED = &H10000
        ATTR_SPECIFIED = &H20000
        ''' <summary>
        ''' LARGEICON is zero and sets no bit, so large size simply means SMALLICON is absent.
        ''' </summary>
        LARGEICON = 0
        SMALLICON = &H1
        OPENICON = &H2
        SHELLICONSIZE = &H4
        PIDL = &H8
        USEFILEATTRIBUTES = &H10
        ADDOVERLAYS = &H20
        OVERLAYINDEX = &H40
    End Enum


    Public Shared Sub SetTreeView(ByVal treeView As Object)
        ' Handle is late-bound on Object and resolved at run time; the tree view always gets the
        ' normal slot and the image list saved by the last IndexTV.
        SendMessage(treeView.Handle, TVM_SETIMAGELIST, _
        TVSIL_NORMAL, ReturnValTV)
    End Sub

    Public Shared Sub SetListView(ByVal listView As Object)
        SendMessage(listView.Handle, LVM_SETIMAGELIST, _
        LVSIL, ReturnValLV)
    End Sub

    Public Shared Function IndexTV(ByVal PathName As String, Optional _
    ByVal IconOpen As Boolean = False, Optional _
    ByVal LargeIcon As Boolean = False) As Integer
        Dim Size, Flg As Int32
        If LargeIcon Then
            ' &H700 combines ICON, DISPLAYNAME and TYPENAME, and &H701 adds SMALLICON; for a small
            ' open icon the flags become &H4000 Or &H701 Or &H2 = &H4703.
            Size = &H700
        Else
            Size = &H701
        End If
        Flg = CInt(IIf(IconOpen, SHGFI.SYSICONINDEX Or size Or SHGFI.OPENICON, SHGFI.SYSICONINDEX Or size))
        ' With SYSICONINDEX the return value is the system image list handle, saved here for
        ' SetTreeView.
        ReturnValTV = Get_File_Info(PathName, 0, shfi, cbFileInfo, Flg)
        ' The ICON flag makes the shell create an icon handle; only the index is wanted, so that
        ' handle is released at once.
        DestroyIcon(shfi.hIcon)
        Return shfi.iIcon
    End Function

    Public Shared Function IndexLV(ByVal PathName As String, Optional _
    ByVal IconOpen As Boolean = False, Optional _
    ByVal LargeIcon As Boolean = False) As Integer
        Dim Size, Flg As Int32
        If LargeIcon Then
            Size = &H700
            LVSIL = LVSIL_NORMAL
        Else
            Size = &H701
            LVSIL = LVSIL_SMALL
        End If
        Flg = CInt(IIf(IconOpen, SHGFI.SYSICONINDEX Or size Or SHGFI.OPENICON, SHGFI.SYSICONINDEX Or size))
        ' Saved for SetListView, which pairs it with the LVSIL slot chosen just above.
        ReturnValLV = Get_File_Info(PathName, 0, shfi, cbFileInfo, Flg)
        DestroyIcon(shfi.hIcon)
        Return shfi.iIcon
    End Function

    Public Overloads Shared Sub IconHI(ByVal PathName As String, Optional _
    ByVal IconOpen As Boolean = False, Optional _
    ByVal LargeIcon As Boolean = False)
        Dim Size, Flg As Int32
        If LargeIcon Then
            Size = &H700
        Else
            Size = &H701
        End If
        Flg = CInt(IIf(IconOpen, SHGFI.SYSICONINDEX Or size Or SHGFI.OPENICON, SHGFI.SYSICONINDEX Or size))
        ' The icon handle is not destroyed here, so HandleIcon can still read it afterward.
        Get_File_Info(PathName, 0, shfi, cbFileInfo, Flg)
    End Sub

    Public Shared Function Image(ByVal PathName As String, Optional _
    ByVal IconOpen As Boolean = False, Optional _
    ByVal LargeIcon As Boolean = False) As Icon

        Dim Size, Flg As Int32
        If LargeIcon Then
            Size = &H700
        Else
            Size = &H701
        End If
        Flg = CInt(IIf(IconOpen, SHGFI.SYSICONINDEX Or size Or SHGFI.OPENICON, SHGFI.SYSICONINDEX Or size))
        Get_File_Info(PathName, 0, shfi, cbFileInfo, Flg)
        ' The handle is left alive because the returned Icon wraps it.
        Return Icon.FromHandle(shfi.hIcon)
    End Function

    Public Shared ReadOnly Property FileName() As String
        Get
            Return shfi.szDisplayName
        End Get
    End Property

    Public Shared ReadOnly Property TypeIcon() As String
        Get
            Return shfi.szTypeName
        End Get
    End Property

    Public Shared ReadOnly Property HandleIcon() As Integer
        Get
            ' Only meaningful after IconHI or Image, since IndexTV and IndexLV destroy the handle
            ' before returning.
            Return CInt(shfi.hIcon)
        End Get
    End Property

    Public Shared ReadOnly Property IndexIcon() As Integer
        Get
            Return shfi.iIcon
        End Get
    End Property

    ''' <summary>
    ''' Public so callers can release the handle kept by IconHI or Image once they are done with it.
    ''' </summary>
    Public Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Integer

End Class
