Public Class Access

    ''' <summary>
    ''' Stores the CD code and the key as ValCD and ValRIF under HKEY_CURRENT_USER\SetMioCD, where
    ''' Form1 reads them at the start and while listing. An empty field is refused.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If CodiceCD.Text = "" OrElse Chiave.Text = "" Then
            MsgBox("Inserire il codice del CD e la chiave di registrazione.", MsgBoxStyle.Exclamation, "Registrazione")
            Exit Sub
        End If
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\SetMioCD", "ValCD", CodiceCD.Text)
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\SetMioCD", "ValRIF", Chiave.Text)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stand-in for the key check, which can't be had here: it refuses every key. Each call gives
    ''' a new random value, so no value stored as ValRIF, the empty string included, can equal it,
    ''' and the program stays in demo mode.
    ''' </summary>
    Public Shared Function Rife(ByVal CodiceCD As Object) As String
        Return Guid.NewGuid().ToString()
    End Function
End Class
