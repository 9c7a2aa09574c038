Imports IconSystem

Public Class IconSystemTests

    <Fact>
    Public Sub GetIconDaIndiceNomeETipoDiUnPercorso()
        Dim Base = NuovaCartella()
        Scrivi(Base & "/nota.txt", "x")
        Dim Cartella = GetIcon.IndexTV(Base)
        Assert.Equal(IO.Path.GetFileName(Base), GetIcon.FileName)
        Assert.Equal("Cartella di file", GetIcon.TypeIcon)
        Assert.NotEqual(Cartella, GetIcon.IndexTV(Base, True))
        Dim Documento = GetIcon.IndexLV(Base & "/nota.txt")
        Assert.Equal("nota.txt", GetIcon.FileName)
        Assert.Equal("File TXT", GetIcon.TypeIcon)
        Assert.NotEqual(Cartella, Documento)
        Assert.NotEqual(Documento, GetIcon.IndexTV("/"))
    End Sub
End Class
