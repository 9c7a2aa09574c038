''' <summary>
''' Checks Form1 at start, after Aggiorna, and on closing. Closing is refused while Stop_Lista is
''' enabled and otherwise asks for confirmation.
''' </summary>
Public Class AvvioTests

    <Fact>
    Public Sub LaFinestraSiApreConLeDueListeDiDrive()
        Dim f = Avvia()
        Try
            Assert.Equal("Copia File          [DEMO] ", f.Text)
            Assert.Equal("/", f.TreeView1.SelectedNode.Name)
            ' The source tree includes the backup drive; the destination tree leaves out the
            ' system root "/" and starts on the backup drive.
            Assert.True(f.TreeView1.Nodes.ContainsKey(Disco.TrimEnd("/"c)))
            Assert.False(f.TreeView2.Nodes.ContainsKey("/"))
            Assert.Equal(Disco, f.TreeView2.SelectedNode.Name)
            Assert.Equal(6, f.ListView1.Columns.Count)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AggiornaAzzeraLaFinestra()
        Dim f = Avvia()
        Try
            Scegli(f.TreeView2.Nodes(Disco))
            Assert.NotEqual(0, f.ListBox2.Items.Count)
            f.Aggiorna.PerformClick()
            Assert.Equal(0, f.ListBox2.Items.Count)
            Assert.Equal("Sorgente:  ", f.Label4.Text)
            Assert.Equal(Disco, f.TreeView2.Nodes(0).Name)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub LaChiusuraChiedeConfermaEdERifiutataDuranteLaLista()
        Dim f = Avvia()
        ' No goes to the first message box and Yes to the next; any later box gets OK.
        Using r As New Risposte(DialogResult.No, DialogResult.Yes)
            f.Stop_Lista.Enabled = True
            f.Close()
            Assert.Empty(r.Messaggi)
            Assert.False(f.IsDisposed)

            f.Stop_Lista.Enabled = False
            f.Close()
            Assert.Equal("Attenzione uscita: Vuoi chiudere il programma?", r.Messaggi.Single())
            Assert.False(f.IsDisposed)
            ' An entry in ListBox1 counts as a backup in progress and brings a warning before the
            ' form closes.
            f.ListBox1.Items.Add("/dati\")
            f.Chiudi.PerformClick()
            Assert.StartsWith("Attenzione uscita: Il programma contiene un Backup in corso.", r.Messaggi.Last())
            Assert.True(f.IsDisposed)
        End Using
    End Sub
End Class
