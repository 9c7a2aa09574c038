Public Class Attendi_Rimozione

    ''' <summary>
    ''' The Backup_N folder left by an interrupted backup, set by CreateDir before ShowDialog.
    ''' </summary>
    Public PassaPath As String = ""

    ''' <summary>
    ''' Each time the dialog shows, the folder is removed with its content once the label is
    ''' drawn, and the dialog closes.
    ''' </summary>
    Private Sub Attendi_Rimozione_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then Me.BeginInvoke(New MethodInvoker(AddressOf Rimuovi))
    End Sub

    Private Sub Rimuovi()
        Me.Refresh()
        Try
            IO.Directory.Delete(PassaPath, True)
        Finally
            Me.Close()
        End Try
    End Sub
End Class
