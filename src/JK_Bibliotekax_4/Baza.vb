''' <summary>The host's database, reached through ODBC with the connection string "Baza" of the program's config file.</summary>
Public Module Baza

    Public JK_Polaczenie As OdbcConnection

    ''' <summary>
    ''' Opens the connection and sets the form's Tag to True; on failure sets it False, after the red
    ''' message when Pokaz_Blad. Moduly names the host's modules that the program works with.
    ''' </summary>
    Public Sub Ustal_Connection(Formatka As Form, Moduly As String, Pokaz_Blad As Boolean)
        Try
            JK_Polaczenie = New OdbcConnection(ConfigurationManager.ConnectionStrings("Baza").ConnectionString)
            JK_Polaczenie.Open()
            Formatka.Tag = True
        Catch ex As Exception
            If Pokaz_Blad Then JK_Komunikat(_Tlo.Czerwone, _Ikona.Blad, "Błąd", "Nie udało się połączyć z bazą danych.", ex.Message, _Button_Ikona.OK)
            Formatka.Tag = False
        End Try
    End Sub

    Public Function Tabela_Select(Kolumny As String, Tabela As String, Warunek As String) As DataTable
        Dim Wynik As New DataTable
        Using Adapter As New OdbcDataAdapter("SELECT " & Kolumny & " FROM " & Tabela & If(Warunek <> "", " WHERE " & Warunek, ""), JK_Polaczenie)
            Adapter.Fill(Wynik)
        End Using
        Return Wynik
    End Function

    ''' <summary>Fills the form's company list from cdn.Bazy and selects the first.</summary>
    Public Sub JK_OPT_Wielofirmowosc(Formatka As Form_Pusta)
        With Formatka.TSCB_Wielofirmowosc
            .Items.Clear()
            For Each Wiersz As DataRow In Tabela_Select("Baz_Nazwa", "cdn.Bazy", "").Rows
                .Items.Add(Wiersz(0).ToString)
            Next
            If .Items.Count > 0 Then .SelectedIndex = 0
        End With
    End Sub

End Module
