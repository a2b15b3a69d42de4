''' <summary>
''' The licence. There is no licence here, so the program is the demo version: a fixed package of
''' documents, counted in the user's registry under the licence's NIP so that no restart resets it.
''' </summary>
Public Module Licencja

    Public _Czy_Wersja_Demo As Boolean = True
    Public _Licencja_NIP As String = ""
    Public Const _Licencja_Ile_Pozycji_DEMO_MAX As Integer = 10

    ''' <summary>The documents of the demo package used so far.</summary>
    Public ReadOnly Property _Licencja_Ile_Pozycji_DEMO As Integer
        Get
            Return CInt(Val(Rejestr_Odczytaj(Licznik(_Licencja_NIP))))
        End Get
    End Property

    Public Sub JK_Komunikacja_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO(Ile As Integer, NIP As String)
        Rejestr_Zapisz(Licznik(NIP), (Val(Rejestr_Odczytaj(Licznik(NIP))) + Ile).ToString, True)
    End Sub

    ''' <summary>The registry value that counts the documents of that NIP's demo package.</summary>
    Private Function Licznik(NIP As String) As String
        Return "Licencja DEMO " & NIP
    End Function

    ''' <summary>True once the demo package is used up; then, when Komunikat, says so in the status window.</summary>
    Public Function _Czy_Wersja_Ograniczona_Przekroczona(Komunikat As Boolean) As Boolean
        Dim Przekroczona = _Czy_Wersja_Demo AndAlso _Licencja_Ile_Pozycji_DEMO >= _Licencja_Ile_Pozycji_DEMO_MAX
        If Przekroczona AndAlso Komunikat Then Form_Status_Dodaj_Opis("#CWykorzystano pakiet " & _Licencja_Ile_Pozycji_DEMO_MAX & " dokumentów wersji demonstracyjnej.")
        Return Przekroczona
    End Function

End Module
