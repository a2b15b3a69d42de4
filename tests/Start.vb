''' <summary>
''' Opens a fresh form and checks its starting state: the title, the company list with FIRMA_DEMO
''' selected, kosztowe mode, NIP lookup off, and which grid columns start out visible.
''' </summary>
Public Class Start

    <Fact>
    Public Sub Otwiera_okno_z_firmami_i_siatka()
        Na_Formie(Sub(Forma)
                      Assert.Equal("Import EDK z XLS", Forma.Text)
                      Assert.Equal({"FIRMA_DEMO", "FIRMA_TESTOWA"}, Forma.TSCB_Wielofirmowosc.Items.Cast(Of String).ToArray)
                      Assert.Equal("FIRMA_DEMO", Forma.TSCB_Wielofirmowosc.Text)
                      Assert.Equal("kosztowe", K(Forma, "ComboBox_Przychody_Koszty").Text)
                      ' Stays disabled and unchecked while no NIP column is set in the options, as
                      ' Opcje shows.
                      Assert.False(K(Forma, "CheckBox_Odszukuj_po_NIPie").Enabled)
                      Assert.False(K(Forma, "CheckBox_Odszukuj_po_NIPie").Checked)
                      Dim Widoczne = CType(K(Forma, "DGV"), DataGridView).Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.Name).ToList
                      Assert.Contains("NrDokumentu", Widoczne)
                      Assert.Empty(Widoczne.Intersect({"DataKursu", "Waluta", "Termin", "Kategoria_Opis"}))
                  End Sub)
    End Sub

End Class
