''' <summary>
''' Browses folders in Form1. A node in the source tree is expanded, then selected to fill
''' ListView1, and the list is sorted by clicking column headers.
''' </summary>
Public Class SfogliaTests

    <Fact>
    Public Sub UnaCartellaSiApreUnaVoltaEMostraPrimaLeCartellePoiIFile()
        Dim Base = NuovaCartella()
        Directory.CreateDirectory(Base & "/b")
        Directory.CreateDirectory(Base & "/A/a1")
        ' $ListBackup$ must not appear in the tree.
        Directory.CreateDirectory(Base & "/$ListBackup$")
        Scrivi(Base & "/nota.txt", "x")
        Scrivi(Base & "/dati", "x")
        Dim f = Avvia()
        Try
            Dim n = Nodo(f.TreeView1, "/", Base)
            n.Expand()
            Assert.Equal({"A", "b"}, n.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text))
            ' A folder with subfolders gets one child named Temp before it is opened; b, with
            ' none, gets no child.
            Assert.Equal("Temp", n.Nodes(0).Nodes.Cast(Of TreeNode).Single().Text)
            Assert.Empty(n.Nodes(1).Nodes)
            Dim Primo = n.Nodes(0)
            n.Collapse()
            n.Expand()
            ' Reopening keeps the same node objects instead of adding them again.
            Assert.Same(Primo, n.Nodes(0))
            Assert.Equal(2, n.Nodes.Count)

            Scegli(n)
            Dim Righe = f.ListView1.Items.Cast(Of ListViewItem).ToList()
            Assert.Equal({"A", "b", "dati", "nota.txt"}, Righe.Select(Function(r) r.Text))
            Assert.Equal("Cartella di file", Righe(0).SubItems(1).Text)
            Assert.Equal("File TXT", Righe(3).SubItems(1).Text)
            Dim Data = File.GetLastWriteTime(Base & "/nota.txt")
            ' Column 4 holds the date as dd/MM/yyyy and column 5 the time, the format the date
            ' sort relies on.
            Assert.Equal(Data.ToString("dd/MM/yyyy"), Righe(3).SubItems(4).Text)
            Assert.Equal(Data.ToString("HH:mm:ss"), Righe(3).SubItems(5).Text)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub LaListaSiOrdinaPerDataUltimaModificaEPerNome()
        Dim Base = NuovaCartella()
        For Each Voce In {"a.txt|2021-01-02", "b.txt|2019-12-31", "c.txt|2020-03-05"}
            Dim Parti = Voce.Split("|"c)
            Scrivi(Base & "/" & Parti(0), "x")
            File.SetLastWriteTime(Base & "/" & Parti(0), Date.Parse(Parti(1)))
        Next
        Dim f = Avvia()
        Try
            Scegli(Nodo(f.TreeView1, "/", Base))
            Invoca(f.ListView1, "OnColumnClick", New ColumnClickEventArgs(4))
            ' Column 4 sorts by the date rebuilt as yyyyMMdd: 20191231, 20200305, 20210102.
            Assert.Equal({"b.txt", "c.txt", "a.txt"}, f.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.Text))
            Invoca(f.ListView1, "OnColumnClick", New ColumnClickEventArgs(0))
            ' Column 0 sorts by name.
            Assert.Equal({"a.txt", "b.txt", "c.txt"}, f.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.Text))
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
