Imports Xunit

''' <summary>The articles dialog.</summary>
Public Class ArtikelFormTests
    Inherits TestBasis

    ''' <summary>
    ''' Saves a valid price first, then tries a text that is not a number and checks that the saved
    ''' value survives both the failed save and a reload.
    ''' </summary>
    <Fact>
    Public Sub Preis_DerKeineZahlIst_WirdNichtGespeichert()
        ImFenster(Sub()
                      Dim f As New FRM_Artikel
                      f.Show()
                      ' The dialog opens on article 1 of group 1.
                      f.TextBox_Artikelbezeichnung.Text = "Cola"
                      ' The price uses a decimal comma, so "3,50" is expected to come back as 3.5,
                      ' and the space after the comma in the follow-up articles is expected to be
                      ' dropped when stored.
                      f.TextBox_Preis.Text = "3,50"
                      f.TextBox_Folgeartikel.Text = "234, 236"
                      f.Button_Speichern.PerformClick()
                      Assert.Equal(3.5, Artikel(1).Preis)
                      Assert.Equal("234,236", Artikel(1).Folgeartikel)

                      f.TextBox_Preis.Text = "drei Euro"
                      ' The program may refuse with its own message box or with an error; either way
                      ' the price must stay as it was.
                      Using BeiDialog(Of FRM_MessageBoxOwn)(Sub(m) m.ButtonJa.PerformClick())
                          ' Record.Exception catches anything the save throws, so the price check
                          ' below still runs whether the program refuses by message box or by
                          ' error.
                          Record.Exception(Sub() f.Button_Speichern.PerformClick())
                      End Using
                      Assert.Equal(3.5, Artikel(1).Preis)
                      f.Close()
                  End Sub)

        ' Reloading after the window is closed shows whether 3.5 and "Cola" were actually stored,
        ' not just kept in memory.
        NeuLaden()

        Assert.Equal(3.5, Artikel(1).Preis)
        Assert.Equal("Cola", Artikel(1).Artikelbezeichnung)
    End Sub

    <Fact>
    Public Sub Gruppenwechsel_OhneArtikelwahl_LoeschenTrifftDenErstenArtikelDerGruppe()
        Artikel(1).Artikelbezeichnung = "Cola" : Artikel(1).Preis = 3.5 : Artikel(1).Steuer = SteuerA
        Artikelgruppen(2).Steuer = SteuerB : Artikelgruppen(2).Drucker = "Bar"
        ImFenster(Sub()
                      Dim f As New FRM_Artikel
                      f.Show()
                      f.ComboBox_AG.SelectedIndex = 1
                      ' Setting SelectedIndex in code does not raise SelectionChangeCommitted in
                      ' WinForms, so the event is raised by hand as if the user had picked group
                      ' 2.
                      Loese(f.ComboBox_AG, "OnSelectionChangeCommitted", EventArgs.Empty)
                      ' The fields show article 101, the one the list shows.
                      Assert.Equal("", f.TextBox_Artikelbezeichnung.Text)
                      f.Button_Loeschen.PerformClick()
                      f.Close()
                  End Sub)

        ' Delete is pressed without choosing an article, so article 1 must keep all its values,
        ' while article 101 in group 2 ends up with that group's tax and printer.
        Assert.Equal("Cola", Artikel(1).Artikelbezeichnung)
        Assert.Equal(3.5, Artikel(1).Preis)
        Assert.Equal(SteuerA, Artikel(1).Steuer)
        Assert.Equal(SteuerB, Artikel(101).Steuer)
        Assert.Equal("Bar", Artikel(101).Drucker)
    End Sub
End Class
