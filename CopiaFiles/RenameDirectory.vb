''' <summary>
''' Form that shows a prompt in InputRename on load, empties the box when it gains focus, and closes
''' when OK is clicked.
''' </summary>
Public Class RenameDirectory

    Private Sub OKrename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKrename.Click
        ' Only closes the form; this handler does nothing with the entered name.
        Me.Close()
    End Sub

    Private Sub RenameDirectory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InputRename.Text = "Inserire un nome"
    End Sub

    Private Sub InputRename_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputRename.GotFocus
        ' Runs on every focus, not just the first, so text typed earlier is erased too.
        InputRename.Text = ""
    End Sub
End Class
