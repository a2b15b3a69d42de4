''' <summary>
''' Drives the import form through its workbook and sheet controls. Each test runs in Na_Formie on a
''' fresh form, where the helper's timer answers the file dialog and the message windows. Picking a
''' file fills the sheet combo. Loading a sheet builds documents either one per row or summed per
''' month. A sheet that lacks the amount column ends in an error message, and changing the sheet
''' drops whatever was loaded. Plik must be set before Button_Plik is clicked, because the dialog
''' answer reads it.
''' </summary>
Public Class Arkusze

    <Fact>
    Public Sub Wskaz_plik_listuje_arkusze_xlsx_i_xls_a_Anuluj_wylacza_wczytywanie()
        Na_Formie(Sub(Forma)
                      ' Both workbook formats must yield the same four sheets, in this order,
                      ' taken from the TABLE_NAME column of the DataTable bound to the sheet
                      ' combo.
                      For Each Nazwa In {"dokumenty.xlsx", "dokumenty.xls"}
                          Plik = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Nazwa)
                          K(Forma, "Button_Plik").PerformClick()
                          Assert.Equal(Plik, K(Forma, "TextBox1").Text)
                          Assert.Equal({"Dokumenty$", "Inna kwota$", "Nowi$", "Limit$"}, CType(K(Forma, "ComboBox_Arkusz").DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("TABLE_NAME")).ToArray)
                          Assert.True(K(Forma, "Button_WczytajArkusz").Enabled)
                      Next
                      ' With Plik set to Nothing the helper cancels the dialog. A cancel disables
                      ' both the sheet combo and the load button, even though a file was picked
                      ' earlier.
                      Plik = Nothing
                      K(Forma, "Button_Plik").PerformClick()
                      Assert.False(K(Forma, "Button_WczytajArkusz").Enabled)
                      Assert.False(K(Forma, "ComboBox_Arkusz").Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Wczytuje_dokument_na_wiersz_albo_na_miesiac()
        Na_Formie(Sub(Forma)
                      Wczytaj(Forma, "Dokumenty$")
                      Assert.Equal({"FV/1/2026", "FV/2/2026", "FV/3/2026"}, Dokumenty.Select(Function(d) d.NrDokumentu).ToArray)
                      Assert.Equal("ALFA", Dokumenty(0).Podmiot.Kod)
                      Assert.Equal(250.5, Dokumenty(1).Kwota)
                      Assert.Equal(New Date(2026, 1, 20), Dokumenty(1).DataZapisu)
                      Assert.Equal(New Date(2026, 1, 19), Dokumenty(1).DataOperacji)
                      Assert.Equal({"koszty", "MAT. PODSTAWOWE", "przelew"}, {Dokumenty(0).Rejestr, Dokumenty(0).Kategoria, Dokumenty(0).FormaPlatnosci})
                      Assert.Equal(3, CType(K(Forma, "DGV"), DataGridView).Rows.Count)

                      ' Summed mode folds three rows into two monthly documents. The first month's
                      ' two rows, the 250.5 row among them, add up to 350.5, and the other month's
                      ' single row gives 40.
                      Wczytaj(Forma, "Dokumenty$", Osobno:=False, Jako:="przychodowe")
                      Assert.Equal({"Dokument sumaryczny 2026-01", "Dokument sumaryczny 2026-02"}, Dokumenty.Select(Function(d) d.NrDokumentu).ToArray)
                      Assert.Equal({350.5, 40.0}, Dokumenty.Select(Function(d) d.Kwota_Wal).ToArray)
                      Assert.Equal({"!NIEOKREŚLONY!", "przychody", "SPRZED.TOWARÓW"}, {Dokumenty(0).Podmiot.Kod, Dokumenty(0).Rejestr, Dokumenty(0).Kategoria})
                      Assert.StartsWith("LightSkyBlue: ", Komunikaty.Last)
                      Assert.Contains("Wczytano rekordów z arkusza: 3" & vbNewLine & vbNewLine & "Ilość dokumentów do importu: 2", Komunikaty.Last)
                      Assert.True(K(Forma, "Button_Zapisz").Enabled)
                      Assert.Equal("dane gotowe do importu", Forma.TSL_Status.Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Arkusz_bez_kolumny_kwota_daje_czerwony_blad()
        Na_Formie(Sub(Forma)
                      ' Inna kwota$ lacks the column named by the default amount option, so
                      ' loading fails. Opcje shows the same sheet loading once that option is
                      ' changed.
                      Wczytaj(Forma, "Inna kwota$")
                      Assert.StartsWith("LightPink: ", Komunikaty.Last)
                      Assert.Contains("kwota", Komunikaty.Last)
                      Assert.Equal("nie udało się wczytać danych!", Forma.TSL_Status.Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Zmiana_arkusza_czysci_dokumenty_i_wylacza_import()
        Na_Formie(Sub(Forma)
                      Wczytaj(Forma, "Dokumenty$")
                      ' Setting the combo's text is enough to reset the data: Dokumenty becomes
                      ' Nothing rather than an empty array.
                      K(Forma, "ComboBox_Arkusz").Text = "Limit$"
                      Assert.Null(Dokumenty)
                      Assert.Equal(0, CType(K(Forma, "DGV"), DataGridView).Rows.Count)
                      Assert.False(K(Forma, "Button_Zapisz").Enabled)
                  End Sub)
    End Sub

End Class
