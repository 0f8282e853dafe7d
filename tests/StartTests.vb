Imports System.IO
Imports Xunit

''' <summary>The start of the program (ProgrammStart, as MyApplication_Startup calls it).</summary>
Public Class StartTests
    Inherits TestBasis

    <Fact>
    Public Sub ErsterStart_LegtDatenverzeichnisUndDatenbankAn_UndLaeuftOhneDongleAlsDemo()
        StarteProgramm()

        Assert.True(Directory.Exists("c:/TalveLia/tische"))
        Assert.True(Directory.Exists("c:/TalveLia/Berichte"))
        Assert.True(File.Exists("c:/TalveLia/Umsaetze.mdb"))
        Assert.Contains("START", File.ReadAllText("c:/TalveLia/TalveLia.log"))
        ' First start: empty users, default groups, a working copy of a table for every user.
        Assert.Equal("", Benutzer(10).Name)
        Assert.Equal("Gruppe 6", Artikelgruppen(6).Name)
        Assert.Equal(202, Tisch(10).Markierung.Length)
        ' No dongle here: demo with no licences.
        Assert.True(IsDemo)
        Assert.Equal(0, Programmseriennummer.VerfuegbareMonatsLizenzen)
    End Sub

    <Fact>
    Public Sub OhneDongle_WerdenVorhandeneLizenzenVerworfen()
        ' Whatever the program believed before, the check without a dongle ends in demo mode.
        IsDemo = False
        Programmseriennummer.VerfuegbareMonatsLizenzen = 12

        Assert.True(PruefeDongle())

        Assert.True(IsDemo)
        Assert.Equal(0, Programmseriennummer.VerfuegbareMonatsLizenzen)
    End Sub

    <Fact>
    Public Sub Start_BautTischlisteAusDenTischdateienAuf_MitAllenFeldern()
        Directory.CreateDirectory(TischVerzeichnis)
        TischInhaltRedimen(2)
        Tisch(2).Artikelnummer(1) = 101 : Tisch(2).Artikelbezeichnung(1) = "Cola"
        Tisch(2).Menge(1) = 2 : Tisch(2).Preis(1) = 3.5
        Tisch(2).SplitMenge(1) = 1 : Tisch(2).Markierung(1) = True : Tisch(2).HauptID(1) = "A1"
        SchreibeTisch(2, 7)

        NeuLaden()

        Assert.Equal(1, Tischliste(7).Status)
        Assert.Equal(7.0, Tischliste(7).Summe, 6)
        Assert.Equal(0, Tischliste(8).Status)
        ' Marks and split quantities must survive from one request to the next.
        LadeTisch(5, 7)
        Assert.Equal("Cola", Tisch(5).Artikelbezeichnung(1))
        Assert.Equal(1.0, Tisch(5).SplitMenge(1))
        Assert.True(Tisch(5).Markierung(1))
        Assert.Equal("A1", Tisch(5).HauptID(1))
    End Sub
End Class
