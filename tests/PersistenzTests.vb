Imports Xunit

''' <summary>Users, articles and article groups are written to the data folder and read at the next start.</summary>
Public Class PersistenzTests
    Inherits TestBasis

    ''' <summary>
    ''' Each data set is written with its own Schreibe call before NeuLaden, which replaces every
    ''' array with a fresh one and runs LadeDaten, so each value checked afterwards must have come
    ''' back from the files.
    ''' </summary>
    <Fact>
    Public Sub BenutzerArtikelUndGruppen_UeberstehenNeuladen()
        Benutzer(1).Name = "Anna" : Benutzer(1).LoginPasswort = "1234" : Benutzer(1).Rechte = 3
        SchreibeBenutzer()
        Artikel(101).Artikelbezeichnung = "Cola" : Artikel(101).Preis = 3.5 : Artikel(101).Steuer = SteuerA
        SchreibeArtikel()
        Artikelgruppen(2).Name = "Getränke" : Artikelgruppen(2).Steuer = SteuerB : Artikelgruppen(2).Farbe = "BLUE"
        SchreibeArtikelgruppen()

        NeuLaden()

        Assert.Equal("Anna", Benutzer(1).Name)
        Assert.Equal("1234", Benutzer(1).LoginPasswort)
        Assert.Equal(3, Benutzer(1).Rechte)
        Assert.Equal("Cola", Artikel(101).Artikelbezeichnung)
        Assert.Equal(3.5, Artikel(101).Preis)
        Assert.Equal(SteuerA, Artikel(101).Steuer)
        Assert.Equal("Getränke", Artikelgruppen(2).Name)
        Assert.Equal(SteuerB, Artikelgruppen(2).Steuer)
        Assert.Equal("BLUE", Artikelgruppen(2).Farbe)
        ' Group 3 was never written here, yet after the reload it carries a default name rather
        ' than an empty one, so the load fills groups that were left untouched.
        Assert.Equal("Gruppe 3", Artikelgruppen(3).Name)
    End Sub
End Class
