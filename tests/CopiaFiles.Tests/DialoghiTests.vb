''' <summary>
''' Tests the registration dialog, the demo limits, the About box and the rename dialog. The
''' constructor and Dispose delete the SetMioCD key, so each test starts and ends with no stored
''' registration. Passing False avoids an error when the key is absent.
''' </summary>
Public Class DialoghiTests
    Implements IDisposable

    Public Sub New()
        Registry.CurrentUser.DeleteSubKeyTree("SetMioCD", False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree("SetMioCD", False)
    End Sub

    <Fact>
    Public Sub LaRegistrazioneSiSalvaMaAlProssimoAvvioRestaLaDemo()
        Dim f = Avvia()
        Using r As New Risposte()
            ' Dialogo fills the Access form when it opens modally and presses OK, which stores
            ' both values and closes the form.
            r.Dialogo = Sub(d)
                            Dim a = DirectCast(d, CopiaFiles.Access)
                            a.CodiceCD.Text = "CD-123"
                            a.Chiave.Text = "CHIAVE"
                            a.OK.PerformClick()
                        End Sub
            f.Registrazione.PerformClick()
        End Using
        f.Dispose()
        Assert.Equal("CD-123", Registry.GetValue("HKEY_CURRENT_USER\SetMioCD", "ValCD", Nothing))
        Assert.Equal("CHIAVE", Registry.GetValue("HKEY_CURRENT_USER\SetMioCD", "ValRIF", Nothing))
        f = Avvia()
        Try
            ' Access.Rife, the key check, returns a new GUID on each call, so the stored key can't
            ' match and the title still shows DEMO after a restart.
            Assert.Equal("Copia File          [DEMO] ", f.Text)
            Assert.False(f.Registrazione.IsDisposed)
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UnCampoVuotoERifiutato()
        Dim a = CopiaFiles.My.MyProject.Forms.Access
        Using r As New Risposte()
            a.Show()
            a.CodiceCD.Text = "CD-123"
            a.Chiave.Text = ""
            a.OK.PerformClick()
            Assert.Equal("Registrazione: Inserire il codice del CD e la chiave di registrazione.", r.Messaggi.Single())
            ' The refusal exits before writing and before Close, so the form stays open and ValCD
            ' is absent.
            Assert.True(a.Visible)
            Assert.Null(Registry.GetValue("HKEY_CURRENT_USER\SetMioCD", "ValCD", Nothing))
            a.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub LaDemoFermaLaListaOltre100MBAncheConUnaChiaveVuota()
        Registry.SetValue("HKEY_CURRENT_USER\SetMioCD", "ValCD", "CD-123")
        ' An empty key is stored to show that it, too, leaves the program in demo mode.
        Registry.SetValue("HKEY_CURRENT_USER\SetMioCD", "ValRIF", "")
        Dim Sorgente = NuovaCartella() & "/grande"
        Directory.CreateDirectory(Sorgente & "/sub")
        Using Grande As New FileStream(Sorgente & "/grande.bin", FileMode.Create)
            ' SetLength gives a 101 MB file without writing data, just over the 100 MB demo limit.
            Grande.SetLength(101L * 1024 * 1024)
        End Using
        Dim f = Avvia()
        Using r As New Risposte()
            Try
                Scegli(f.TreeView2.Nodes(Disco))
                Spunta(Nodo(f.TreeView1, "/", Sorgente))
                Assert.StartsWith("ATTENZIONE: Superato il limite massimo di 100MB, per questa dimostrazione.", r.Messaggi(0))
                Assert.StartsWith("Riavvio processo: Processo creazione della lista directory arrestato.", r.Messaggi(1))
                ' The limit stops the listing, so no folder is listed.
                Assert.Empty(f.ListBox1.Items)
            Finally
                f.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AboutBox1MostraTitoloEVersione()
        Dim f = Avvia()
        Dim Testi As New List(Of String)
        Using r As New Risposte()
            r.Dialogo = Sub(d)
                            Dim a = DirectCast(d, CopiaFiles.AboutBox1)
                            Testi.AddRange({a.Text, a.LabelVersion.Text})
                            a.OKButton.PerformClick()
                        End Sub
            f.InformazioniSuCopiaFiles.PerformClick()
        End Using
        f.Dispose()
        ' The version text uses all four parts of the assembly version.
        Assert.Equal({"Informazioni su Copia File", "Versione 1.0.0.0"}, Testi)
    End Sub

    <Fact>
    Public Sub RenameDirectoryChiedeUnNomeELoCancellaAlFocus()
        Dim d = CopiaFiles.My.MyProject.Forms.RenameDirectory
        d.Show()
        Assert.NotNull(d.Icon)
        Assert.NotNull(d.PictureBox1.Image)
        ' The name box starts with a prompt that is cleared when it receives focus.
        Assert.Equal("Inserire un nome", d.InputRename.Text)
        d.InputRename.Focus()
        Assert.Equal("", d.InputRename.Text)
        d.OKrename.PerformClick()
        ' OKrename closes and disposes the dialog.
        Assert.True(d.IsDisposed)
    End Sub
End Class
