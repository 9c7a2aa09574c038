Imports System.IO

Public Class Attendi_Rimozione

    ''' <summary>
    ''' The Backup_N folder left by an interrupted backup, set by CreateDir before ShowDialog.
    ''' </summary>
    Public PassaPath As String = ""

    ''' <summary>
    ''' Once the label is shown, the folder is removed with its content and the dialog closes.
    ''' </summary>
    Private Sub Attendi_Rimozione_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()
        Try
            Directory.Delete(PassaPath, True)
        Finally
            Me.Close()
        End Try
    End Sub
End Class
