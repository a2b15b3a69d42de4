''' <summary>Runs in the order of the names: the demo package that the first two use up is what the last one ends.</summary>
<TestCaseOrderer("Testy.Po_Nazwie", "Testy")>
Public Class Import

    ''' <summary>
    ''' Counts the entries in CDNBase.Dane.Ewidencje before clicking Button_Zapisz and skips that
    ''' many afterwards, so only the entries appended by this import are returned.
    ''' </summary>
    Private Shared Function Importuj(Forma As JK_Import_EDK_XLS.Form1) As List(Of CDNRVAT.EwidencjaDodatkowa)
        Dim Przed = CDNBase.Dane.Ewidencje.Count
        Forma.Button_Zapisz.PerformClick()
        Return CDNBase.Dane.Ewidencje.Skip(Przed).ToList
    End Function

    <Fact>
    Public Sub Import_1_kosztowe_zaklada_kontrahentow_i_pomija_duplikaty()
        Na_Formie(Sub(Forma)
                      Wczytaj(Forma, "Dokumenty$")
                      Dim Nowe = Importuj(Forma)
                      Assert.Equal({"FV/1/2026", "FV/2/2026", "FV/3/2026"}, Nowe.Select(Function(e) e.NumerObcy))
                      Assert.Equal({"ALFA", "BETA", "ALFA"}, Nowe.Select(Function(e) e.Podmiot.Akronim))
                      Assert.All(Nowe, Sub(e) Assert.Equal({"102", "koszty", "MAT. PODSTAWOWE", "1"}, {e.Typ.ToString, e.Rejestr, e.Kategoria, e.PodmiotTyp.ToString}))
                      Assert.Equal(250.5D, Nowe(1).KwotaRazem)
                      Assert.False(Forma.Button_Zapisz.Enabled)
                      With Form_Status_Formatka.Opis
                          ' Selects the first six characters of the line announcing BETA as a new
                          ' contractor and checks that they are drawn in green in the status
                          ' window.
                          .Select(.Text.IndexOf("Dodano kontrahenta:  , Kod: BETA"), 6)
                          Assert.Equal(Drawing.Color.Green, .SelectionColor)
                      End With

                      ' Importing the same three numbers a second time adds no entry; each one is
                      ' reported as a duplicate instead.
                      Wczytaj(Forma, "Dokumenty$")
                      Assert.Empty(Importuj(Forma))
                      Assert.Contains("duplikacja z dokumentem(ami): ", Form_Status_Formatka.Opis.Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Import_2_przychodowe_z_NIEOKRESLONYM_dla_brakujacych()
        Na_Formie(Sub(Forma)
                      Wczytaj(Forma, "Nowi$", Jako:="przychodowe")
                      ' With RadioButton_Nieokreslony checked, counterparties missing from
                      ' Kontrahenci are tied to the contractor with ID 1, so no NOWY contractor is
                      ' created.
                      K(Forma, "RadioButton_Nieokreslony").Checked = True
                      Dim Nowe = Importuj(Forma)
                      Assert.Equal(2, Nowe.Count)
                      Assert.All(Nowe, Sub(e) Assert.Equal({"101", "przychody", "SPRZED.TOWARÓW", "1"}, {e.Typ.ToString, e.Rejestr, e.Kategoria, e.Podmiot.ID.ToString}))
                      Assert.DoesNotContain(CDNBase.Dane.Kontrahenci, Function(k) k.Akronim.StartsWith("NOWY"))
                  End Sub)
        ' The option is saved before the next form is made, so that form reads it. Finally writes
        ' BRAK back for the tests that follow.
        Rejestr_Zapisz("Nazwa kolumny - podmiot NIP", "NIP", True)
        Try
            Na_Formie(Sub(Forma)
                          ' The second row's NIP, DE1, fails the check and the row has no code.
                          Wczytaj(Forma, "Nowi$")
                          ' Renaming contractor 1 shows that the import reuses it without writing
                          ' the sheet's name over it.
                          CDNBase.Dane.Kontrahenci.Single(Function(k) k.ID = 1).Nazwa1 = "Nieokreślony"
                          Assert.Equal({1, 1}, Importuj(Forma).Select(Function(e) e.Podmiot.ID))
                          Assert.Equal("Nieokreślony", CDNBase.Dane.Kontrahenci.Single(Function(k) k.ID = 1).Nazwa1)
                      End Sub)
        Finally
            Rejestr_Zapisz("Nazwa kolumny - podmiot NIP", "BRAK", True)
        End Try
    End Sub

    <Fact>
    Public Sub Import_3_staje_po_wyczerpaniu_pakietu_demo()
        Na_Formie(Sub(Forma)
                      Wczytaj(Forma, "Limit$")
                      ' Pozostalo is what the demo package has left after Import_1 and Import_2.
                      ' Limit$ must hold more rows than that, so the import stops short; for
                      ' example, with 3 left only 3 entries are added.
                      Dim Pozostalo = _Licencja_Ile_Pozycji_DEMO_MAX - _Licencja_Ile_Pozycji_DEMO
                      Assert.InRange(Pozostalo, 1, Dokumenty.Length - 1)
                      Assert.Equal(Pozostalo, Importuj(Forma).Count)
                      Assert.Contains("Wykorzystano pakiet 10 dokumentów wersji demonstracyjnej.", Form_Status_Formatka.Opis.Text)
                      Assert.EndsWith("Z pakietu 10 dokumentów pozostało 0" & vbNewLine, Form_Status_Formatka.Opis.Text)
                  End Sub)
    End Sub

End Class
