''' <summary>
''' Checks IconSystem.GetIcon. It keeps the name and type name of the last path asked and gives
''' different indices for closed and open folders, files and the root. It also makes 16- or 32-pixel
''' images.
''' </summary>
Public Class IconSystemTests

    <Fact>
    Public Sub GetIconDaIndiceNomeETipoDiUnPercorso()
        Dim Base = NuovaCartella()
        Scrivi(Base & "/nota.txt", "x")
        Dim Cartella = IconSystem.GetIcon.IndexTV(Base)
        Assert.Equal(IO.Path.GetFileName(Base), IconSystem.GetIcon.FileName)
        Assert.Equal("Cartella di file", IconSystem.GetIcon.TypeIcon)
        ' True asks for the open-folder icon, which gets its own index.
        Assert.NotEqual(Cartella, IconSystem.GetIcon.IndexTV(Base, True))
        Dim Documento = IconSystem.GetIcon.IndexLV(Base & "/nota.txt")
        Assert.Equal("nota.txt", IconSystem.GetIcon.FileName)
        Assert.Equal("File TXT", IconSystem.GetIcon.TypeIcon)
        Assert.NotEqual(Cartella, Documento)
        Assert.NotEqual(Documento, IconSystem.GetIcon.IndexTV("/"))
    End Sub

    <Fact>
    Public Sub ImageDaUnIconaPiccolaOGrande()
        Dim Base = NuovaCartella()
        Scrivi(Base & "/nota.txt", "x")
        ' LargeIcon:=True asks for the 32-pixel icon.
        Using Piccola = IconSystem.GetIcon.Image(Base & "/nota.txt"), Grande = IconSystem.GetIcon.Image(Base, LargeIcon:=True)
            Assert.Equal({16, 16}, {Piccola.Width, Piccola.Height})
            Assert.Equal({32, 32}, {Grande.Width, Grande.Height})
        End Using
    End Sub
End Class
