' Part of the ExplorDirFiles stand-in (see CShItem.vb): the system image list comes from
' IconSystem.GetIcon.
Public Class SystemImageListManager

    Public Shared Sub SetListViewImageList(ByVal listView As System.Windows.Forms.ListView, ByVal forLargeIcons As Boolean, ByVal forceLoad As Boolean)
        IconSystem.GetIcon.SetListView(listView)
    End Sub
End Class
