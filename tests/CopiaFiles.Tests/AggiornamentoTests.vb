''' <summary>
''' Drives update work through Form1. One test runs a first backup, then selects that backup to
''' reload its saved folder list. It then imports the list to find changed files and copies them
''' into the same Backup_N. Other tests rebuild a saved folder list from the disk. They also check
''' what is handed to the file opener, whose output goes to the log named by XDG_OPEN_LOG and is
''' read back through Attendi.
''' </summary>
Public Class AggiornamentoTests

    <Fact>
    Public Sub ImportaListaCopiaNelBackupSoloLeCartelleCambiate()
        SvuotaDisco()
        Dim Sorgente = NuovaCartella() & "/src"
        Scrivi(Sorgente & "/a.txt", "aaa")
        Scrivi(Sorgente & "/sub/b.txt", "bb")
        Dim Bk = Disco & "Backup_1/"
        Dim f = Avvia()
        ' The answers go to the message boxes in the order they open; any box after the fifth gets
        ' OK.
        Using r As New Risposte(DialogResult.OK, DialogResult.No, DialogResult.OK, DialogResult.OK, DialogResult.No)
            Try
                Scegli(f.TreeView2.Nodes(Disco))
                Spunta(Nodo(f.TreeView1, "/", Sorgente))
                f.Backup.PerformClick()

                ' Selecting Backup_1 loads its saved list: the source folders, a header naming the
                ' backup, and a locked source tree.
                Scegli(Nodo(f.TreeView2, Disco, Bk))
                Assert.Equal({Sorgente & "\", Sorgente & "/sub\"}, f.ListBox1.Items.Cast(Of String))
                Assert.StartsWith("Lista directory sorgente del  ", f.Label3.Text)
                Assert.Contains("Backup_1  -------- il ", f.Label3.Text)
                Assert.False(f.TreeView1.Enabled)
                f.Importa_Lista.PerformClick()
                Assert.Equal("Il controllo è stato eseguito nessun file nuovo o modificato da copiare.", f.ListBox1.Items(0))

                Scrivi(Sorgente & "/a.txt", "nuovo")
                ' FileCompare compares to the minute, so a rewrite within the same minute could
                ' count as unchanged; moving the time two minutes ahead makes a.txt count as
                ' modified.
                File.SetLastWriteTime(Sorgente & "/a.txt", Date.Now.AddMinutes(2))
                Scrivi(Sorgente & "/nuova/c.txt", "c")
                Scegli(Nodo(f.TreeView2, Disco, Bk))
                f.Importa_Lista.PerformClick()
                ' Only folders holding new or changed files are listed, and sub is unchanged. The
                ' size is "nuovo" (5 bytes) plus "c" (1 byte): 6 bytes in 2 files.
                Assert.Equal({Sorgente & "\", Sorgente & "/nuova\"}, f.ListBox1.Items.Cast(Of String))
                Assert.Contains(f.ListBox2.Items.Cast(Of String), Function(l) l.StartsWith("File da copiare:") AndAlso l.EndsWith("  2"))
                Assert.Contains(f.ListBox2.Items.Cast(Of String), Function(l) l.StartsWith("Dimensioni da copiare:") AndAlso l.EndsWith("(6 byte)"))

                f.Backup.PerformClick()
                Assert.Equal("nuovo", File.ReadAllText(Bk & Sorgente.Substring(1) & "/a.txt"))
                Assert.Equal("c", File.ReadAllText(Bk & Sorgente.Substring(1) & "/nuova/c.txt"))
                ' The second backup fills Backup_1 again instead of creating a new numbered
                ' folder.
                Assert.False(Directory.Exists(Disco & "Backup_2"))
                Assert.Equal(2, File.ReadAllLines(Bk & "$ListBackup$/Lista_Files.txt").Count(Function(l) l.EndsWith(">>OK Copiato in destinazione.")))
            Finally
                f.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NewDirectoryRileggeLeCartelleDellaLista()
        SvuotaDisco()
        Dim Sorgente = NuovaCartella() & "/src"
        Directory.CreateDirectory(Sorgente & "/sub/dentro")
        Directory.CreateDirectory(Sorgente & "/nuova")
        Dim Lista = Disco & "Backup_1/$ListBackup$/$$LisDir$$.list"
        ' Lists the backup root, the source, sub, sub/dentro and a folder via that does not exist
        ' on disk; nuova exists on disk but is not listed.
        Scrivi(Lista, String.Join(vbCrLf, "-------- il 01/02/2024 10:00:00", Disco & "Backup_1\", Sorgente & "\", Sorgente & "/sub\", Sorgente & "/sub/dentro\", Sorgente & "/via\", ""))
        Dim f = Avvia()
        Try
            Scegli(Nodo(f.TreeView2, Disco, Disco & "Backup_1"))
            Invoca(f, "NewDirectory", Lista)
            Dim Righe = File.ReadAllLines(Lista)
            Assert.Equal({"-------- il 01/02/2024 10:00:00", Disco & "Backup_1\"}, Righe.Take(2))
            ' NewDirectory keeps the header and root lines, drops via and adds nuova. Ordinal
            ' order puts '/' (0x2F) before '\' (0x5C), so the src/... lines sort before src\.
            Assert.Equal({Sorgente & "/nuova\", Sorgente & "/sub/dentro\", Sorgente & "/sub\", Sorgente & "\"}, Righe.Skip(2).OrderBy(Function(l) l, StringComparer.Ordinal))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub VisualizzaListaApreIlRegistroDelleCopie()
        SvuotaDisco()
        Dim Bk = Disco & "Backup_1/$ListBackup$/"
        Scrivi(Bk & "$$LisDir$$.list", "-------- il 01/02/2024 10:00:00" & vbCrLf & Disco & "Backup_1\" & vbCrLf)
        ' The trailing line feed lets Attendi see that the whole file has been written to the log.
        Scrivi(Bk & "Lista_Files.txt", "riga copiata" & vbLf)
        Dim Registro = NuovaCartella() & "/aperti.txt"
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", Registro)
        Dim f = Avvia()
        Try
            Scegli(Nodo(f.TreeView2, Disco, Disco & "Backup_1"))
            f.Visua_Lista.PerformClick()
            Assert.Equal({"xdg-open: " & Bk & "Lista_Files.txt", "riga copiata"}, Attendi(Registro))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub GuidaApreIlFileDellaCartellaCorrenteSeCE()
        Dim Registro = NuovaCartella() & "/aperti.txt"
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", Registro)
        Dim Corrente = Environment.CurrentDirectory
        Environment.CurrentDirectory = NuovaCartella()
        Dim f = Avvia()
        Try
            f.Guida.PerformClick()
            ' The first click comes before the help file exists, so the log's first line must come
            ' from the second click.
            Scrivi(Environment.CurrentDirectory & "/Guida Copia file.chm", "guida" & vbLf)
            f.Guida.PerformClick()
            Assert.Equal("xdg-open: " & Environment.CurrentDirectory & "/Guida Copia file.chm", Attendi(Registro).First())
        Finally
            Environment.CurrentDirectory = Corrente
            f.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The lines that the opener stand-in wrote, once it has run.
    ''' </summary>
    Private Function Attendi(ByVal Registro As String) As String()
        ' Polls up to 100 times every 50 ms, about five seconds, until the log ends with a line
        ' feed.
        For i = 1 To 100
            If File.Exists(Registro) AndAlso File.ReadAllText(Registro).EndsWith(vbLf) Then Exit For
            Threading.Thread.Sleep(50)
        Next
        ' A short extra wait lets any last lines reach the file; if the log never appeared,
        ' ReadAllLines throws and the test fails.
        Threading.Thread.Sleep(200)
        Return File.ReadAllLines(Registro)
    End Function
End Class
