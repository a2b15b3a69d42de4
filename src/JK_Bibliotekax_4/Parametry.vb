''' <summary>The program's additional parameters, as registered by the program.</summary>
Public Class Par_Dodatkowe_Class

    Public Class Parametr
        Public Nazwa As String
        Public Domyslna As String
        Public Grupa As String
        ''' <summary>
        ''' Nothing means any text is allowed, and the options panel gives a text box. Otherwise it
        ''' gives a list limited to these values.
        ''' </summary>
        Public Dozwolone As String()
    End Class

    ''' <summary>
    ''' Keyed by Nazwa, so registering the same name again through AddNew replaces the earlier entry
    ''' instead of throwing.
    ''' </summary>
    Public ReadOnly Parametry As New Dictionary(Of String, Parametr)

    Public Sub AddNew(Nazwa As String, Domyslna As String, Optional Grupa As String = "", Optional Dozwolone As String() = Nothing)
        Parametry(Nazwa) = New Parametr With {.Nazwa = Nazwa, .Domyslna = Domyslna, .Grupa = Grupa, .Dozwolone = Dozwolone}
    End Sub

End Class

Public Module Ustawienia

    Public MyApp_Par_Dodatkowe As New Par_Dodatkowe_Class

    Private ReadOnly Property Klucz As String
        Get
            Return "Software\" & Application.ProductName
        End Get
    End Property

    ''' <summary>The stored value, else the registered default, else "".</summary>
    Public Function Rejestr_Odczytaj(Nazwa As String) As String
        ' CreateSubKey opens the key or creates it, so even a read leaves the program's key under
        ' HKCU\Software in place.
        Using Klucz_Programu = Registry.CurrentUser.CreateSubKey(Klucz)
            Dim Wartosc = Klucz_Programu.GetValue(Nazwa)
            If Wartosc IsNot Nothing Then Return Wartosc.ToString
        End Using
        ' A stored value wins even when it is empty: if "" was saved, "" is returned, not
        ' Domyslna.
        If MyApp_Par_Dodatkowe.Parametry.ContainsKey(Nazwa) Then Return MyApp_Par_Dodatkowe.Parametry(Nazwa).Domyslna
        Return ""
    End Function

    ''' <summary>Stores the value in the user's registry; Pokaz_Blad shows a failure as a message.</summary>
    Public Sub Rejestr_Zapisz(Nazwa As String, Wartosc As String, Pokaz_Blad As Boolean)
        Try
            Using Klucz_Programu = Registry.CurrentUser.CreateSubKey(Klucz)
                Klucz_Programu.SetValue(Nazwa, Wartosc)
            End Using
        Catch ex As Exception
            ' JK_Komunikat turns "|" into a line break, which puts the error text on its own line.
            If Pokaz_Blad Then JK_Komunikat(_Tlo.Czerwone, _Ikona.Blad, "Błąd", "Nie udało się zapisać ustawienia " & Nazwa & ":|" & ex.Message, "", _Button_Ikona.OK)
        End Try
    End Sub

    ''' <summary>Encodes a string.</summary>
    Public Function JK_Kr(Tekst As String) As String
        ' Base64 of the UTF-8 bytes; for example, "ab" gives "YWI=".
        Return Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(Tekst))
    End Function

End Module
