''' <summary>Logging in to the accounting host, its countries, and memory.</summary>
Public Module Host

    Public JK_OPT_Login As CDNBase.AdoLogin
    Public JK_OPT_Sesja As CDNBase.AdoSession

    ''' <summary>Logs in to the company chosen in Firmy, with the operator and password of the program's config file.</summary>
    Public Function JK_CDN_Logowanie_OPT(Moduly As String, Firmy As ComboBox, Aplikacja As CDNBase.Application, ByRef Login As CDNBase.AdoLogin) As Boolean
        Try
            Login = Aplikacja.Login(ConfigurationManager.AppSettings("Operator"), ConfigurationManager.AppSettings("Haslo"), Firmy.Text, Moduly)
            Form_Status_Dodaj_Opis("#ZZalogowano do firmy: " & Firmy.Text)
            Return True
        Catch ex As Exception
            JK_Komunikat(_Tlo.Czerwone, _Ikona.Blad, "Błąd", "Nie udało się zalogować do firmy " & Firmy.Text & ".", ex.Message, _Button_Ikona.OK)
            Return False
        End Try
    End Function

    Public Sub Wylogowanie()
        JK_OPT_Sesja = Nothing
        JK_OPT_Login = Nothing
        JK_Redukuj_Pamiec()
        Form_Status_Dodaj_Opis("#SWylogowano.")
    End Sub

    Public Sub JK_Redukuj_Pamiec()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    Private ReadOnly Kraje_UE As New Dictionary(Of String, String) From {
        {"AT", "Austria"}, {"BE", "Belgia"}, {"BG", "Bułgaria"}, {"HR", "Chorwacja"}, {"CY", "Cypr"}, {"CZ", "Czechy"}, {"DK", "Dania"},
        {"EE", "Estonia"}, {"FI", "Finlandia"}, {"FR", "Francja"}, {"GR", "Grecja"}, {"EL", "Grecja"}, {"ES", "Hiszpania"}, {"NL", "Holandia"},
        {"IE", "Irlandia"}, {"LT", "Litwa"}, {"LU", "Luksemburg"}, {"LV", "Łotwa"}, {"MT", "Malta"}, {"DE", "Niemcy"}, {"PL", "Polska"},
        {"PT", "Portugalia"}, {"RO", "Rumunia"}, {"SK", "Słowacja"}, {"SI", "Słowenia"}, {"SE", "Szwecja"}, {"HU", "Węgry"}, {"IT", "Włochy"}}

    ''' <summary>The ISO code of an EU country from its Polish name or code, else "".</summary>
    Public Function JK_Oddaj_Kraj_UE_ISO(Kraj As String) As String
        Kraj = (Kraj & "").Trim.ToUpper
        If Kraje_UE.ContainsKey(Kraj) Then Return Kraj
        Return Kraje_UE.FirstOrDefault(Function(k) k.Value.ToUpper = Kraj).Key & ""
    End Function

    ''' <summary>The Polish name of an EU country from its code, else "".</summary>
    Public Function JK_Oddaj_Kraj_UE_Nazwa(Kod As String) As String
        Dim Nazwa As String = ""
        Return If(Kraje_UE.TryGetValue((Kod & "").Trim.ToUpper, Nazwa), Nazwa, "")
    End Function

End Module
