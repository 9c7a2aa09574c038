''' <summary>
''' Exercises listing and copying in Form1. Ticking a source folder fills ListBox1 and the size
''' summary. Backup then copies into a new Backup_N with a log and a folder list. A missing or
''' same-drive destination is refused. CreateDir is also called directly, and FileCompare is reached
''' by reflection.
''' </summary>
Public Class BackupTests

    <Fact>
    Public Sub IlBackupCopiaLeCartelleSpuntateInUnNuovoBackup_N()
        SvuotaDisco()
        Dim Sorgente = NuovaCartella() & "/src"
        Scrivi(Sorgente & "/a.txt", "aaa")
        Scrivi(Sorgente & "/sub/b.txt", "bb")
        Dim f = Avvia()
        Using r As New Risposte(DialogResult.OK, DialogResult.No)
            Try
                Scegli(f.TreeView2.Nodes(Disco))
                Spunta(Nodo(f.TreeView1, "/", Sorgente))
                Assert.Equal({Sorgente & "\", Sorgente & "/sub\"}, f.ListBox1.Items.Cast(Of String))
                ' "aaa" and "bb" add up to 5 bytes.
                Assert.Contains(f.ListBox2.Items.Cast(Of String), Function(l) l.StartsWith("Dimensioni da copiare:") AndAlso l.EndsWith("(5 byte)"))

                f.Backup.PerformClick()
                Dim Bk = Disco & "Backup_1/"
                ' Substring(1) drops the leading slash, so the source's full path is rebuilt under
                ' the backup folder.
                Assert.Equal("aaa", File.ReadAllText(Bk & Sorgente.Substring(1) & "/a.txt"))
                Assert.Equal("bb", File.ReadAllText(Bk & Sorgente.Substring(1) & "/sub/b.txt"))
                Assert.Equal(2, File.ReadAllLines(Bk & "$ListBackup$/Lista_Files.txt").Count(Function(l) l.EndsWith(">>OK Copiato in destinazione.")))
                Dim Lista = File.ReadAllLines(Bk & "$ListBackup$/$$LisDir$$.list")
                Assert.StartsWith("-------- il ", Lista(0))
                ' The list holds a dated header, then the backup root and each listed source
                ' folder, all ending in a backslash.
                Assert.Equal({"/media/usb/Backup_1\", Sorgente & "\", Sorgente & "/sub\"}, Lista.Skip(1))
                Assert.StartsWith("Operazione copia completata: Il programma ha completato l'operazione di copia in /media/usb/Backup_1\.", r.Messaggi.Last())
            Finally
                f.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LaListaERifiutataSenzaDestinazioneOSulloStessoDrive()
        SvuotaDisco()
        Directory.CreateDirectory(Disco & "dati/interna")
        Dim f = Avvia()
        ' No answers are queued, so every message box gets OK.
        Using r As New Risposte()
            Try
                ' In the source tree the backup drive's root node has no trailing slash.
                Dim n = Nodo(f.TreeView1, Disco.TrimEnd("/"c), Disco & "dati")
                Spunta(n)
                Assert.Equal("Attenzione: Non esiste o selezionato un percorso di destinazione valido.", r.Messaggi.Single())
                ' A refused tick is cleared again.
                Assert.False(n.Checked)

                Scegli(f.TreeView2.Nodes(Disco))
                Spunta(n)
                Assert.StartsWith("Attenzione per la Copia: La destinazione [/media/usb], coincide con quello della sorgente: [/media/usb].", r.Messaggi.Last())
                Assert.False(n.Checked)
                Assert.Empty(f.ListBox1.Items)
            Finally
                f.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LaListaSiSvuotaTogliendoLeSpunteESiFermaSeUnaCartellaSparisce()
        SvuotaDisco()
        Dim Sorgente = NuovaCartella() & "/src"
        Scrivi(Sorgente & "/a.txt", "aaa")
        Scrivi(Sorgente & "/a/x.txt", "x")
        Scrivi(Sorgente & "/b/y.txt", "yy")
        Dim f = Avvia()
        Using r As New Risposte()
            Try
                Scegli(f.TreeView2.Nodes(Disco))
                Dim n = Nodo(f.TreeView1, "/", Sorgente)
                Spunta(n)
                ' Toggles the subfolder a under the ticked source, then the source itself; this
                ' must leave the list empty and the size at 0 bytes.
                Spunta(n.Nodes(Sorgente & "/a\"))
                Spunta(n)
                Assert.Empty(f.ListBox1.Items)
                Assert.Contains(f.ListBox2.Items.Cast(Of String), Function(l) l.StartsWith("Dimensioni da copiare:") AndAlso l.EndsWith("(0 byte)"))

                Directory.Delete(Sorgente & "/a", True)
                ' With the folder a deleted, ticking the source again shows the change warning and
                ' leaves the list empty.
                Spunta(n)
                Assert.StartsWith("Attenzione: Ci sono stati dei cambiamenti nel driver", r.Messaggi(0))
                Assert.Empty(f.ListBox1.Items)
            Finally
                f.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CreateDirNumeraDopoIBackupCompletiERimuoveQuelloInterrotto()
        SvuotaDisco()
        For Each n In {1, 3}
            ' Backup_1 and Backup_3 hold a folder list, so they count as complete and 2 is the
            ' first free number.
            Scrivi(Disco & "Backup_" & n & "/$ListBackup$/$$LisDir$$.list", "")
        Next
        Dim f = Avvia()
        Try
            Assert.Equal(Disco & "Backup_2\", f.CreateDir(Disco))
            Assert.True(Directory.Exists(Disco & "Backup_2/$ListBackup$"))

            Scrivi(Disco & "Backup_2/$ListBackup$/$$LisDir$$.list", "")
            ' Backup_4 has content but no list, so it counts as interrupted: CreateDir empties it
            ' and returns it instead of Backup_5.
            Scrivi(Disco & "Backup_4/copiato.txt", "x")
            Assert.Equal(Disco & "Backup_4\", f.CreateDir(Disco))
            Assert.False(File.Exists(Disco & "Backup_4/copiato.txt"))
            Assert.True(Directory.Exists(Disco & "Backup_4/$ListBackup$"))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FileCompareConfrontaLaDataAlMinuto()
        Dim Base = NuovaCartella()
        Scrivi(Base & "/s.txt", "x")
        Scrivi(Base & "/d.txt", "y")
        ' The times differ by 45 seconds within 10:20, so the files compare equal.
        File.SetLastWriteTime(Base & "/s.txt", New Date(2024, 5, 6, 10, 20, 5))
        File.SetLastWriteTime(Base & "/d.txt", New Date(2024, 5, 6, 10, 20, 50))
        Dim f = Avvia()
        Try
            Assert.True(Invoca(f, "FileCompare", Base & "/s.txt", Base & "/d.txt"))
            ' A missing destination file gives False.
            Assert.False(Invoca(f, "FileCompare", Base & "/s.txt", Base & "/manca.txt"))
            File.SetLastWriteTime(Base & "/d.txt", New Date(2024, 5, 6, 10, 21, 0))
            ' 10:21:00 is only 55 seconds after 10:20:05 yet differs, so the check is on the
            ' minute, not on a 60-second window.
            Assert.False(Invoca(f, "FileCompare", Base & "/s.txt", Base & "/d.txt"))
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
