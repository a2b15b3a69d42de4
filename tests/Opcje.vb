''' <summary>
''' Checks the options window opened from TSB_Opcje. Each parameter has an editor found by its name,
''' Zamknij discards edits and Zapisz applies them, so the amount can be read from another column. A
''' NIP column saved there takes effect in the next form, which enables NIP lookup and splits the
''' country prefix from the number. Finally restores the default columns for later tests.
''' </summary>
Public Class Opcje

    Private Shared Function Edytor(Forma As JK_Import_EDK_XLS.Form1, Nazwa As String) As Control
        ' Searches the options form's whole control tree; Single throws unless exactly one control
        ' has that name.
        Return Forma._Form_Opcje.Controls.Find(Nazwa, True).Single
    End Function

    <Fact>
    Public Sub Opcje_zmieniaja_kolumny_kwoty_i_NIP()
        Try
            Na_Formie(Sub(Forma)
                          Forma.TSB_Opcje.PerformClick()
                          Assert.True(Forma._Form_Opcje.Visible)
                          ' Edytor is called for each of the 16 keys, so a missing editor throws
                          ' rather than lowering the count.
                          Assert.Equal(16, MyApp_Par_Dodatkowe.Parametry.Keys.Select(Function(Nazwa) Edytor(Forma, Nazwa)).Count)
                          Assert.Equal({"data zapisu", "data wystawienia", "data operacji"}, CType(Edytor(Forma, "Grupuj dokumenty wg"), ComboBox).Items.Cast(Of String))
                          Edytor(Forma, "Nazwa kolumny - kwota").Text = "wartosc"
                          CType(Edytor(Forma, "Zamknij"), Button).PerformClick()
                          Forma.TSB_Opcje.PerformClick()
                          Assert.Equal("kwota", Edytor(Forma, "Nazwa kolumny - kwota").Text)

                          Edytor(Forma, "Nazwa kolumny - kwota").Text = "wartosc"
                          CType(Edytor(Forma, "Zapisz"), Button).PerformClick()
                          Assert.False(Forma._Form_Opcje.Visible)
                          Wczytaj(Forma, "Inna kwota$")
                          Assert.Equal({100.0, 250.5, 40.0}, Dokumenty.Select(Function(d) d.Kwota))

                          Forma.TSB_Opcje.PerformClick()
                          Edytor(Forma, "Nazwa kolumny - kwota").Text = "kwota"
                          Edytor(Forma, "Nazwa kolumny - podmiot NIP").Text = "NIP"
                          CType(Edytor(Forma, "Zapisz"), Button).PerformClick()
                      End Sub)
            ' A fresh form is opened so the saved NIP column can be seen in effect.
            Na_Formie(Sub(Forma)
                          Assert.True(K(Forma, "CheckBox_Odszukuj_po_NIPie").Enabled)
                          Assert.True(K(Forma, "CheckBox_Odszukuj_po_NIPie").Checked)
                          Wczytaj(Forma, "Dokumenty$")
                          Assert.Equal({"DE123456789", "1234563218", "DE123456789"}, Dokumenty.Select(Function(d) d.Podmiot.Nip_Pelny))
                          Assert.Equal({"DE", "123456789"}, {Dokumenty(0).Podmiot.Nip_Kraj, Dokumenty(0).Podmiot.Nip})
                      End Sub)
        Finally
            Rejestr_Zapisz("Nazwa kolumny - kwota", "kwota", True)
            Rejestr_Zapisz("Nazwa kolumny - podmiot NIP", "BRAK", True)
        End Try
    End Sub

End Class
