Imports Xunit

''' <summary>The main window: device slots (job 2) and the PIN protection of its dialogs (job 4).</summary>
Public Class HauptformTests
    Inherits TestBasis

    <Fact>
    Public Sub Slot_InDerDemo_LaeuftFuenfMinuten_UndUeberstehtNeuladen()
        ImFenster(Sub()
                      Dim Haupt As FRM_Hauptform = ZeigeHauptform()
                      Dim Vorher As DateTime = Now
                      Dim Titel As String = Nothing
                      Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m)
                                                                Titel = m.Label_Title.Text
                                                                m.ButtonJa.PerformClick()
                                                            End Sub)
                          Haupt.Button_Benutzer3.PerformClick()
                      End Using
                      Dim Nachher As DateTime = Now

                      Assert.Equal("Demoversion", Titel)
                      Assert.True(Benutzer(3).Aktiv)
                      Assert.InRange(Benutzer(3).LizenzlaufzeitBis, Vorher.AddMinutes(5), Nachher.AddMinutes(5))
                      Assert.Equal(0, Programmseriennummer.VerfuegbareMonatsLizenzen)
                  End Sub)
        Dim Bis As DateTime = Benutzer(3).LizenzlaufzeitBis

        NeuLaden()

        Assert.True(Benutzer(3).Aktiv)
        Assert.Equal(Bis, Benutzer(3).LizenzlaufzeitBis)
    End Sub

    <Fact>
    Public Sub Slot_MitLizenzAusDemPoolAberOhneDongle_WirdNichtAktiviert()
        IsDemo = False
        Programmseriennummer.VerfuegbareMonatsLizenzen = 3
        ImFenster(Sub()
                      Dim Haupt As FRM_Hauptform = ZeigeHauptform()
                      Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m) m.ButtonJa.PerformClick())
                          Haupt.Button_Benutzer4.PerformClick()
                      End Using
                  End Sub)

        Assert.False(Benutzer(4).Aktiv)
        Assert.True(IsDemo)
        Assert.Equal(0, Programmseriennummer.VerfuegbareMonatsLizenzen)
    End Sub

    <Fact>
    Public Sub PinPflicht_FalscherPinOeffnetNichts_DerPinDesAdministratorsDieArtikel()
        Benutzer(1).Name = "Anna" : Benutzer(1).LoginPasswort = "1234" : Benutzer(1).Rechte = 3
        My.Settings.PasswortErforderlich = True
        ImFenster(Sub()
                      Dim Haupt As FRM_Hauptform = ZeigeHauptform()
                      Dim Geoeffnet As Integer = 0
                      Using BeiDialog(Of FRM_Artikel)(Sub(f)
                                                          Geoeffnet += 1
                                                          f.Close()
                                                      End Sub)
                          Using BeiDialog(Of FRM_Codebox)(Sub(c) TippePin(c, "9999"))
                              Haupt.Button_Artikel.PerformClick()
                          End Using
                          Assert.Equal(0, Geoeffnet)

                          Using BeiDialog(Of FRM_Codebox)(Sub(c) TippePin(c, "1234"))
                              Haupt.Button_Artikel.PerformClick()
                          End Using
                          Assert.Equal(1, Geoeffnet)
                      End Using
                  End Sub)
    End Sub
End Class
