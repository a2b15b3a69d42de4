' Imports rows from an Excel sheet as additional-register (EDK) entries in the accounting system
' reached through the CDN COM libraries. Button_Plik_Click opens the workbook and lists its
' sheets. Wczytaj_Dane reads the chosen sheet into dt, turns the rows into entries in the shared
' _Dokumenty (one per row, or one per month) and shows them in the grid. Button_Zapisz_Click logs
' in and calls Dodaj_EDK, which resolves a counterparty for each entry, using Dodaj_KNT_New or
' Uzyj_KNT_Nieokreslony_New when needed, and saves the entry after a duplicate check. Column
' names, registers, categories and grouping come from parameters registered in the constructor and
' read back with Rejestr_Odczytaj, so the constructor must run before any load.
Imports CDNBase
Imports CDNHeal
Imports CDNRVAT
Imports JK_Bibliotekax_4
Imports JK_ImportVAT_Edinet

Public Class Form1

    Sub New()

        InitializeComponent()

        ' Each call registers a parameter by name with its default, and optionally with a settings
        ' group and a fixed list of allowed values. Form1_Load and Wczytaj_Dane read these back
        ' through Rejestr_Odczytaj by exactly these strings, so a name changed here must be
        ' changed there too.
        MyApp_Par_Dodatkowe.AddNew("Domyślna forma płatności", "przelew")
        MyApp_Par_Dodatkowe.AddNew("Czy przepisywać formę płatnoći z Kontrahenta", "Nie", "", New String() {"Tak", "Nie"})
        ' This module list is only the stored default for the setting; the connection call below
        ' and the login in Button_Zapisz_Click both pass "KB;KP" directly.
        MyApp_Par_Dodatkowe.AddNew("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>", "KB;KP")
        MyApp_Par_Dodatkowe.AddNew("Domyślny rejestr przychodowy", "przychody")
        MyApp_Par_Dodatkowe.AddNew("Domyślna kategoria przychodowa", "SPRZED.TOWARÓW")
        MyApp_Par_Dodatkowe.AddNew("Domyślny rejestr kosztowy", "koszty")
        MyApp_Par_Dodatkowe.AddNew("Domyślna kategoria kosztowa", "MAT. PODSTAWOWE")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny - nr dokumentu", "dokument", "Ustawienia XLS")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny - nr dokumentu2", "korekta do", "Ustawienia XLS")
        ' The default "BRAK" means no NIP column. Form1_Load then disables NIP lookup, and
        ' Wczytaj_Dane falls back to the acronym column for each row.
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny - podmiot NIP", "BRAK", "Ustawienia XLS")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny - podmiot akronim", "akronim", "Ustawienia XLS")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny - data zapisu", "data wystawienia", "Ustawienia XLS")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny - data wystawienia", "data wystawienia", "Ustawienia XLS")
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny - data operacji", "data operacji", "Ustawienia XLS")
        ' Wczytaj_Dane recognises only these three values, and it may switch to another of them
        ' when the sheet lacks the chosen date column.
        MyApp_Par_Dodatkowe.AddNew("Grupuj dokumenty wg", "data zapisu", "Ustawienia XLS", New String() {"data zapisu", "data wystawienia", "data operacji"})
        MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny - kwota", "kwota", "Ustawienia XLS")

        ' Tag is checked right after this call; when it is False, End stops the whole process
        ' before the form is shown.
        Ustal_Connection(Me, "KB;KP", True)

        If Tag = False Then End

    End Sub

    ''' <summary>
    ''' connectionString and excelConnection are used only by Button_Plik_Click to list sheets;
    ''' Wczytaj_Dane builds its own local connection string from the same file name.
    ''' </summary>
    Public connectionString As String
    Public excelConnection As OleDb.OleDbConnection
    ''' <summary>
    ''' Holds the raw rows of the last sheet read by Wczytaj_Dane; each read replaces it with a new
    ''' table.
    ''' </summary>
    Public dt As New DataTable

    ''' <summary>
    ''' Stays True until Form1_Load has finished its setup.
    ''' </summary>
    Public _load As Boolean = True
    ''' <summary>
    ''' Session for counterparty work; Dodaj_KNT_New and Uzyj_KNT_Nieokreslony_New each replace it
    ''' with a fresh session from JK_OPT_Login.
    ''' </summary>
    Private sesja_KNT As CDNBase.AdoSession
    Private Podmioty As Object
    ''' <summary>
    ''' Defaults to True and is overwritten in Form1_Load from the company settings row when that
    ''' row exists.
    ''' </summary>
    Private sprawdzanie_NIP As Boolean = True
    ''' <summary>
    ''' Set in Form1_Load. Wczytaj_Dane reads the same setting into a local variable of the same
    ''' name, and its row processing uses that local.
    ''' </summary>
    Private Czy_przepisywac_forme_platnoci_z_Kontrahenta As Boolean = True

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load

        SS_Gorny.Visible = True
        SS_Dolny.Visible = True

        _Czy_Wersja_Demo = _Czy_Wersja_Demo

        Rejestr_Zapisz("Parametry2", JK_Kr(JK_Kr(Now.ToString() & 12345)), False)

        JK_OPT_Wielofirmowosc(Me)

        My.Application.DoEvents()

        ' The grid wrapper is bound to _Dokumenty here once; later loads refresh it with
        ' Odswiez_DGV instead of rebuilding it.
        JKDGV = New JKDGV_Class(DGV, New JKDGV_Class.Kolumny_Class, _
                       New System.Windows.Forms.CheckBox With {.Name = "CheckBox_EditOnGrid", .Checked = False}, _
                       Nothing, Nothing, Nothing, _
                       New System.Windows.Forms.CheckBox With {.Name = "CheckBox_AutoSzukanie", .Checked = True}, _
                       New System.Windows.Forms.Button With {.Name = "Button_Odswiez"}, _
                       True, Nothing, Nothing, Nothing, Nothing, Nothing, , Nothing, Nothing, "", "", False, -1, Nothing, _
                       _Dokumenty)
        ' These fields are never filled from the sheet by Wczytaj_Dane, so their columns are kept
        ' out of view.
        JKDGV.Ukryj_Kolumne("DataKursu")
        JKDGV.Ukryj_Kolumne("Waluta")
        JKDGV.Ukryj_Kolumne("Termin")
        JKDGV.Ukryj_Kolumne("Kategoria_Opis")

        Czy_przepisywac_forme_platnoci_z_Kontrahenta = Rejestr_Odczytaj("Czy przepisywać formę płatnoći z Kontrahenta").ToString.ToUpper.Trim = "TAK"
        ' NIP lookup can be switched on only when a NIP column is configured. With the default
        ' "BRAK", the checkbox is disabled and unchecked, so Dodaj_EDK looks counterparties up by
        ' code.
        CheckBox_Odszukuj_po_NIPie.Enabled = Rejestr_Odczytaj("Nazwa kolumny - podmiot NIP").ToString.Trim.ToUpper <> "BRAK"
        CheckBox_Odszukuj_po_NIPie.Checked = CheckBox_Odszukuj_po_NIPie.Enabled
        ' Wczytaj_Dane and Dodaj_EDK compare this combo's text with "przychodowe" and "kosztowe",
        ' so it must hold a selection before any load.
        ComboBox_Przychody_Koszty.SelectedIndex = 0

        ' Reads one row of the company settings table. When the row exists, NIP checking in
        ' Dodaj_KNT_New stays on only if the stored value is "1"; when it is absent, the default
        ' True is kept.
        With Tabela_Select("Fir_Wartosc", "cdn.Firma", "fir_numer=1494")

            If .Rows.Count > 0 Then
                sprawdzanie_NIP = .Rows(0).Item("Fir_Wartosc") = "1"
            End If

        End With

        _load = False

        TSL_Status.Visible = True
        TSL_Status.Text = ""

    End Sub

    ''' <summary>
    ''' Returns a counterparty for Podmiot: the !NIEOKREŚLONY! record when that option is chosen or
    ''' when any step throws, otherwise a newly created record keyed by NIP or by code. It does not
    ''' search for an existing match; Dodaj_EDK calls it only after its own lookup has thrown.
    ''' </summary>
    Public Function Dodaj_KNT_New(ByVal Podmiot As JK_Struktury.Podmiot) As CDNHeal.Kontrahent

        ' This placeholder instance is replaced on every path before the return.
        Dim rKontrahent As CDNHeal.Kontrahent = New CDNHeal.Kontrahent

        If RadioButton_Nieokreslony.Checked Then

            Form_Status_Dodaj_Opis("#PUżyję kontrahenta: !NIEOKREŚLONY!")
            rKontrahent = Uzyj_KNT_Nieokreslony_New(rKontrahent, Podmiot)

        Else

            Try

                sesja_KNT = JK_OPT_Login.CreateSession
                Podmioty = sesja_KNT.CreateObject("CDN.Kontrahenci")
                ' Starts from the record with ID 1, which stays in rKontrahent, unchanged and unsaved,
                ' when neither branch below creates a new one.
                rKontrahent = Podmioty.Item(" Knt_KntID = 1 ")

                Dim Czy_NIP_poprawny As Boolean = True

                ' The checksum test runs for every country prefix other than "PL", including an
                ' empty one. A zero from SprawdzNIP counts as an invalid NIP and sends the record
                ' down the code-based branch below.
                If sprawdzanie_NIP Then
                    If Podmiot.Nip_Kraj.Trim.ToUpper <> "PL" Then
                        If rKontrahent.NumerNIP.SprawdzNIP(Podmiot.Nip_Kraj, Podmiot.Nip) = 0 Then
                            Form_Status_Dodaj_Opis("#PBłędny NIP: " & Podmiot.Nip_Pelny & " !|Akronimem kontrahenta będzie: " & _
                                                   IIf(Podmiot.Nip_Pelny.Trim <> "", Podmiot.Nip_Pelny, IIf(Podmiot.Kod.Trim <> "", Podmiot.Kod.Trim, "!NIEOKREŚLONY!")))
                            Czy_NIP_poprawny = False
                        End If
                    End If
                End If

                If Czy_NIP_poprawny And Podmiot.Nip.Trim <> "" Then

                    rKontrahent = Podmioty.addNew
                    ' Example: Nip_Kraj "DE" with Nip "123456789" gives the acronym "DE123456789"
                    ' and NIPKraj "DE". With "PL", the acronym is just "123456789" and NIPKraj is
                    ' empty. Finalny is 0 here and 1 in the code-based branch.
                    rKontrahent.Akronim = IIf(Podmiot.Nip_Kraj <> "PL", Podmiot.Nip_Kraj, "") & Podmiot.Nip
                    rKontrahent.NumerNIP.NIPKraj = IIf(Podmiot.Nip_Kraj <> "PL", Podmiot.Nip_Kraj, "")
                    rKontrahent.NumerNIP.NipE = Podmiot.Nip
                    rKontrahent.KrajISO = JK_Oddaj_Kraj_UE_ISO(Podmiot.Adres.Kraj)
                    rKontrahent.Finalny = 0

                Else

                    ' Without a usable NIP, the trimmed code becomes the acronym. When the code is
                    ' blank too, nothing is created, the condition below is false, and the ID 1
                    ' record is returned as it is.
                    If Podmiot.Kod.Trim <> "" Then
                        rKontrahent = Podmioty.addNew
                        rKontrahent.Akronim = Podmiot.Kod.Trim
                        rKontrahent.NumerNIP.NIPKraj = IIf(Podmiot.Nip_Kraj <> "PL", Podmiot.Nip_Kraj, "")
                        rKontrahent.NumerNIP.NipE = Podmiot.Nip
                        rKontrahent.KrajISO = JK_Oddaj_Kraj_UE_ISO(Podmiot.Adres.Kraj)
                        rKontrahent.Finalny = 1
                    End If

                End If

                ' This condition is exactly the union of the two creation branches above, so
                ' inside it rKontrahent is always a newly added record.
                If (Czy_NIP_poprawny And Podmiot.Nip.Trim <> "") Or Podmiot.Kod.Trim <> "" Then

                    ' Kraj_UE is the name found for the NIP country prefix, and is empty when the
                    ' lookup finds none. Together with KrajISO and the NIP, it selects Export
                    ' below.
                    Dim Kraj_UE As String = JK_Oddaj_Kraj_UE_Nazwa((rKontrahent.NumerNIP.NIPKraj & "").Trim)

                    ' A foreign country with a NIP gets 3 when the prefix has a name and 1 when it
                    ' has none. A foreign country without a NIP but with a named prefix gets 10. A
                    ' Polish or empty country gets 0. A foreign country with neither a NIP nor a
                    ' named prefix leaves Export untouched. These tests read rKontrahent.Nip.
                    If rKontrahent.KrajISO.Trim.ToUpper <> "POLSKA" And rKontrahent.KrajISO.Trim.ToUpper <> "PL" And rKontrahent.Nip.Trim <> "" And Kraj_UE <> "" Then
                        rKontrahent.Export = 3
                    ElseIf rKontrahent.KrajISO.Trim.ToUpper <> "POLSKA" And rKontrahent.KrajISO.Trim.ToUpper <> "PL" And rKontrahent.Nip.Trim <> "" And Kraj_UE = "" Then
                        rKontrahent.Export = 1
                    ElseIf rKontrahent.KrajISO.Trim.ToUpper <> "POLSKA" And rKontrahent.KrajISO.Trim.ToUpper <> "PL" And rKontrahent.Nip.Trim = "" And Kraj_UE <> "" Then
                        rKontrahent.Export = 10
                    ElseIf rKontrahent.KrajISO.Trim.ToUpper = "POLSKA" Or rKontrahent.KrajISO.Trim.ToUpper = "PL" Or rKontrahent.KrajISO.Trim = "" Then
                        rKontrahent.Export = 0
                    End If

                    ' Appending "" turns a Nothing field into an empty string before Trim, so
                    ' missing source fields do not throw here.
                    rKontrahent.Nazwa1 = (Podmiot.Nazwa1 & "").Trim
                    rKontrahent.Nazwa2 = (Podmiot.Nazwa2 & "").Trim
                    rKontrahent.Nazwa3 = (Podmiot.Nazwa3 & "").Trim
                    rKontrahent.Adres.Ulica = (Podmiot.Adres.Ulica & "").Trim
                    rKontrahent.Adres.KodPocztowyZKreska = (Podmiot.Adres.KodPocztowy & "").Trim
                    rKontrahent.Adres.Miasto = (Podmiot.Adres.Miasto & "").Trim
                    rKontrahent.Adres.Kraj = (Podmiot.Adres.Kraj & "").Trim

                    ' A record with an invalid NIP but a non-empty full NIP and a code takes this
                    ' first branch, with the NIP message. After saving, the record is read back
                    ' through JK_OPT_Sesja by acronym, so the returned object belongs to the
                    ' session Dodaj_EDK builds its entry in. Apostrophes are doubled for the
                    ' filter literal, e.g. O'X becomes O''X.
                    If Podmiot.Nip_Pelny <> "" Then

                        sesja_KNT.Save()
                        JK_Redukuj_Pamiec()
                        Form_Status_Dodaj_Opis("#ZDodano kontrahenta: " & Podmiot.Kod & " , NIP: " & IIf(Podmiot.Nip_Kraj <> "PL", Podmiot.Nip_Kraj, "") & Podmiot.Nip)
                        rKontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='" & rKontrahent.Akronim.Replace("'", "''") & "'")

                    ElseIf Podmiot.Kod.Trim <> "" Then

                        sesja_KNT.Save()
                        JK_Redukuj_Pamiec()
                        Form_Status_Dodaj_Opis("#ZDodano kontrahenta: " & Podmiot.Nazwa1 & " , Kod: " & rKontrahent.Akronim)
                        rKontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='" & rKontrahent.Akronim.Replace("'", "''") & "'")

                    End If

                End If

            Catch ex As Exception

                ' Any failure, from creating the session to saving, falls back to the placeholder
                ' record. The debug line keeps the exception text.
                Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta: " & Podmiot.Nazwa1 & " , NIP: " & Podmiot.Nip_Pelny & "|Użyję kontrahenta: !NIEOKREŚLONY!")
                Form_Status_Dodaj_Opis_Debug("#S      Błąd: " & ex.Message)
                rKontrahent = Uzyj_KNT_Nieokreslony_New(rKontrahent, Podmiot)

            End Try

        End If

        Return rKontrahent

    End Function

    ''' <summary>
    ''' Fetches the !NIEOKREŚLONY! record in a fresh session and copies the document's full NIP,
    ''' names and address onto it without saving, so this data exists only on the returned object.
    ''' The incoming rKontrahent_KNT value is discarded, and the address country is not copied.
    ''' </summary>
    Private Function Uzyj_KNT_Nieokreslony_New(ByVal rKontrahent_KNT As CDNHeal.Kontrahent, ByVal Podmiot As JK_Struktury.Podmiot) As CDNHeal.Kontrahent

        sesja_KNT = JK_OPT_Login.CreateSession
        rKontrahent_KNT = sesja_KNT.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='!NIEOKREŚLONY!'")

        rKontrahent_KNT.NipE = (Podmiot.Nip_Pelny & "").Trim
        rKontrahent_KNT.Nazwa1 = (Podmiot.Nazwa1 & "").Trim
        rKontrahent_KNT.Nazwa2 = (Podmiot.Nazwa2 & "").Trim
        rKontrahent_KNT.Nazwa3 = (Podmiot.Nazwa3 & "").Trim
        rKontrahent_KNT.Adres.Ulica = (Podmiot.Adres.Ulica & "").Trim
        rKontrahent_KNT.Adres.KodPocztowyZKreska = (Podmiot.Adres.KodPocztowy & "").Trim
        rKontrahent_KNT.Adres.Miasto = (Podmiot.Adres.Miasto & "").Trim

        Return rKontrahent_KNT

    End Function

    Private Sub Button_Zapisz_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Zapisz.Click


        ' Brings the status window forward, if it is open, so the messages written during the save
        ' are visible.
        If Not IsNothing(Form_Status_Formatka) AndAlso Form_Status_Formatka.Visible Then
            Form_Status_Formatka.Select()
        End If

        ' Logs in with the KB;KP modules for the company chosen in the toolbar combo. Entries are
        ' written only when the login succeeds. The button is then disabled so the same batch is
        ' not written twice; Wczytaj_Dane is what enables it again.
        If JK_CDN_Logowanie_OPT("KB;KP", TSCB_Wielofirmowosc.ComboBox, New CDNBase.Application, JK_OPT_Login) Then
            Dodaj_EDK()
            Button_Zapisz.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Each entry gets a fresh session, and that session is saved only when the entry passes the
    ''' duplicate check, so a failed or duplicate entry's record is never saved. After the loop, the
    ''' method logs out and reports how much of the package is left.
    ''' </summary>
    Public Sub Dodaj_EDK()

        Dim ilosc As Integer = 0

        'Uzupełnianie wartości EwiedncjieDantne

        If _Dokumenty.Dokumenty_EDK.Count > 0 Then

            Form_Status_Dodaj_Opis("Liczba dokumentów do przeniesienia: " & _Dokumenty.Dokumenty_EDK.Count)

            Dim ilosc_all_dok = _Dokumenty.Dokumenty_EDK.Count

            For Each Dokument_EDK In _Dokumenty.Dokumenty_EDK

                ' Checked before each entry; once the limited version's allowance is used up, the
                ' loop stops and the remaining entries are not written.
                If _Czy_Wersja_Ograniczona_Przekroczona(True) Then Exit For

                Try

                    ilosc += 1

                    Form_Status_Dodaj_Opis("Generuję zapisy EDK (" & ilosc & " z " & ilosc_all_dok & ") dokument: " & Dokument_EDK.NrDokumentu)
                    TSL_Status.Text = "(" & ilosc & " z " & ilosc_all_dok & ") " & Dokument_EDK.NrDokumentu
                    ' DoEvents lets the status label and the status window repaint during the long
                    ' loop.
                    My.Application.DoEvents()

                    Try

                        ' This session replaces the previous entry's session. The counterparty
                        ' lookups below, and the read-back inside Dodaj_KNT_New, both go through
                        ' it.
                        JK_OPT_Sesja = JK_OPT_Login.CreateSession

                        Dim _EwidencjaDodatkowa As CDNRVAT.EwidencjaDodatkowa = JK_OPT_Sesja.CreateObject("CDN.EwidencjeDodatkowe").AddNew

                        Dim Kontrahent As CDNHeal.Kontrahent

                        ' Counterparty lookup is by full NIP when the checkbox is on, otherwise by
                        ' code. If the lookup fails, the record with ID 1 is used when
                        ' !NIEOKREŚLONY! is chosen; otherwise Dodaj_KNT_New creates one. An
                        ' empty NIP or a Nothing code goes straight to ID 1.
                        If CheckBox_Odszukuj_po_NIPie.Checked Then
                            If Dokument_EDK.Podmiot.Nip_Pelny.Trim <> "" Then
                                Try
                                    Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item(" Knt_NipPelny = '" & Dokument_EDK.Podmiot.Nip_Pelny.Replace("'", "''") & "' ")
                                Catch ex As Exception

                                    If RadioButton_Nieokreslony.Checked Then
                                        Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                                    Else

                                        If Dokument_EDK.Podmiot.Nip_Pelny.Trim <> "" Then

                                            Try
                                                ' If Dodaj_KNT_New itself throws, the empty catch
                                                ' leaves Kontrahent as Nothing, and its use below
                                                ' raises an error that the catch for this entry
                                                ' reports.
                                                Kontrahent = Dodaj_KNT_New(Dokument_EDK.Podmiot)
                                            Catch ex1 As Exception
                                            End Try

                                        Else
                                            Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                                        End If


                                    End If

                                End Try
                            Else
                                Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                            End If
                        Else
                            ' A Nothing code goes straight to ID 1, but an empty string still
                            ' reaches the lookup; if that lookup throws, a blank code ends on ID 1
                            ' whichever option is chosen.
                            If Not IsNothing(Dokument_EDK.Podmiot.Kod) Then
                                Try
                                    Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item(" Knt_Kod = '" & Dokument_EDK.Podmiot.Kod.Replace("'", "''") & "' ")
                                Catch ex As Exception
                                    If RadioButton_Nieokreslony.Checked Then
                                        Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                                    Else
                                        If Dokument_EDK.Podmiot.Kod.Trim <> "" Then
                                            Try
                                                Kontrahent = Dodaj_KNT_New(Dokument_EDK.Podmiot)
                                            Catch ex1 As Exception
                                            End Try
                                        Else
                                            Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                                        End If
                                    End If
                                End Try
                            Else
                                Kontrahent = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                            End If
                        End If

                        ' The entry takes the subject type, ID, object and NIP from the resolved
                        ' counterparty, so the NIP set on the placeholder by
                        ' Uzyj_KNT_Nieokreslony_New reaches the entry here.
                        _EwidencjaDodatkowa.PodmiotTyp = Kontrahent.PodmiotTyp
                        _EwidencjaDodatkowa.PodmiotID = Kontrahent.ID
                        _EwidencjaDodatkowa.Podmiot = Kontrahent
                        _EwidencjaDodatkowa.NipE = Kontrahent.NipE
                        _EwidencjaDodatkowa.NumerObcy = Dokument_EDK.NrDokumentu

                        ' Only the exact text "kosztowe" gives type 102; any other combo text, not
                        ' only "przychodowe", gives 101.
                        If ComboBox_Przychody_Koszty.Text = "kosztowe" Then

                            _EwidencjaDodatkowa.Typ = 102 'zakup

                        Else

                            _EwidencjaDodatkowa.Typ = 101 'sprzedaż

                        End If

                        ' The register and category are the ones each entry got from the settings
                        ' while loading the sheet.
                        _EwidencjaDodatkowa.Rejestr = Dokument_EDK.Rejestr
                        _EwidencjaDodatkowa.Kategoria = Dokument_EDK.Kategoria

                        ' The dates are taken straight from the entry; Wczytaj_Dane has already
                        ' filled any missing ones from the other date columns.
                        _EwidencjaDodatkowa.DataDok = Dokument_EDK.DataZapisu 'odbiorca
                        _EwidencjaDodatkowa.DataOpe = Dokument_EDK.DataOperacji  'odbiorca
                        _EwidencjaDodatkowa.DataWys = Dokument_EDK.DataWystawienia  'sprzedawca
                        _EwidencjaDodatkowa.Platnosci = 0
                        ' In summary mode, Kwota_Wal is the sum of all the rows grouped into this
                        ' month's entry.
                        _EwidencjaDodatkowa.KwotaRazem = Dokument_EDK.Kwota_Wal

                        ' An empty result means no duplicate was found; otherwise the result lists
                        ' the conflicting documents. Only an empty result leads to saving and
                        ' counts one item against the licence.
                        Dim Rezultat As String = _EwidencjaDodatkowa.SprawdzDuplikatEwidencji(0)

                        If Rezultat = "" Then

                            JK_OPT_Sesja.Save()
                            JK_Redukuj_Pamiec()
                            JK_Komunikacja_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO(1, _Licencja_NIP)

                        Else
                            ' A duplicate is only reported. Its session is never saved and is
                            ' replaced in the next iteration.
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! - duplikacja z dokumentem(ami): " & Rezultat)
                        End If

                    Catch ex As Exception

                        ' The report adds the inner exception's message when one exists, followed
                        ' by the document number, so the failing entry can be found.
                        If Not IsNothing(ex.InnerException) Then
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbNewLine & _
                                               ex.Message & vbNewLine & _
                                               ex.InnerException.Message & vbNewLine & _
                                               Dokument_EDK.NrDokumentu)
                        Else
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbNewLine & ex.Message & vbNewLine & Dokument_EDK.NrDokumentu)
                        End If

                    End Try


                Catch ex As Exception
                    ' Reached only by errors outside the inner Try, such as in the progress
                    ' updates; only the document number is reported.
                    Form_Status_Dodaj_Opis("#CBłąd! => " & Dokument_EDK.NrDokumentu)
                End Try

            Next


            ' Logs out once after the loop, and only when there was at least one entry to write.
            Wylogowanie()
            My.Application.DoEvents()

        End If

        'zamykanie

        TSL_Status.Visible = True
        TSL_Status.Text = ""

        ' Shown only for a limited package. For example, a maximum of 100 with 37 used reports 63
        ' remaining.
        If _Licencja_Ile_Pozycji_DEMO_MAX > 0 Then
            Form_Status_Dodaj_Opis("#NZ pakietu " & _Licencja_Ile_Pozycji_DEMO_MAX & " dokumentów pozostało " & _Licencja_Ile_Pozycji_DEMO_MAX - _Licencja_Ile_Pozycji_DEMO)
        End If

    End Sub

    Private Sub Button_Plik_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Plik.Click

        ' Disabled first, so entries from an earlier load cannot be saved while a different file
        ' is being chosen.
        Button_Zapisz.Enabled = False

        Try

            If OpenFileDialog1.ShowDialog = DialogResult.OK Then

                ' HDR=YES makes the first sheet row the source of the column names that
                ' Wczytaj_Dane matches against the settings. IMEX=1 makes the ACE provider read
                ' mixed-type columns as text.
                connectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & OpenFileDialog1.FileName & ";Extended Properties='Excel 12.0;IMEX=1;HDR=YES';"

                excelConnection = New OleDb.OleDbConnection(connectionString)
                excelConnection.Open()

                Button_WczytajArkusz.Enabled = True
                TextBox1.Text = OpenFileDialog1.FileName

            Else
                Button_WczytajArkusz.Enabled = False
                TextBox1.Text = ""
            End If

            If Button_WczytajArkusz.Enabled Then

                Dim schemaTable As DataTable

                ' Restricting the schema to "TABLE" returns one row per sheet, with its name in
                ' TABLE_NAME. The connection is disposed right after this, because Wczytaj_Dane
                ' opens its own.
                schemaTable = excelConnection.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                excelConnection.Dispose()

                ' Binding and selecting the first row raise ComboBox_Arkusz_SelectedIndexChanged,
                ' which clears any loaded entries. A workbook with no tables makes SelectedIndex =
                ' 0 throw, which the catch reports.
                ComboBox_Arkusz.DataSource = schemaTable

                ComboBox_Arkusz.DisplayMember = "TABLE_NAME"
                ComboBox_Arkusz.SelectedIndex = 0
                ComboBox_Arkusz.Enabled = True

            Else

                ' On cancel, the sheet list is cleared and disabled, and Button_WczytajArkusz
                ' stays off.
                ComboBox_Arkusz.Enabled = False
                ComboBox_Arkusz.DataSource = Nothing

            End If

        Catch ex As Exception
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd! :", ex)
        End Try

    End Sub

    Private Sub Button_WczytajArkusz_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_WczytajArkusz.Click
        Wczytaj_Dane()
    End Sub

    Private Sub Wczytaj_Dane()

        ' Skips loading when the dialog holds no name or only a bare filter pattern; in that case
        ' only the status text changes.
        If Not OpenFileDialog1.FileName = "" And Not OpenFileDialog1.FileName = "*.xls" And Not OpenFileDialog1.FileName = "*.xlsx" Then

            Dim connectionString As String

            JK_Progres_Pokaz_Center_Form(Me, JK_Progres)

            Try

                connectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & OpenFileDialog1.FileName & ";Extended Properties='Excel 12.0;IMEX=1;HDR=YES';"

                ' The sheet name from the combo is wrapped in brackets because ACE sheet names
                ' such as Arkusz1$ contain characters that a plain identifier cannot.
                Dim sql As String = "SELECT  * FROM  [" & ComboBox_Arkusz.Text.Trim & "]  "
                Dim adapter As New OleDb.OleDbDataAdapter(sql, connectionString)

                dt = New DataTable
                adapter.Fill(dt)

                adapter.Dispose()

                ' Saving is enabled as soon as the sheet has been read, before its rows are
                ' converted.
                Button_Zapisz.Enabled = True

                '*************************************************************************************************************************

                Dim Forma_platnosci As String = Rejestr_Odczytaj("Domyślna forma płatności").ToString.Trim
                Dim Czy_przepisywac_forme_platnoci_z_Kontrahenta As Boolean = Rejestr_Odczytaj("Czy przepisywać formę płatnoći z Kontrahenta").ToString.Trim.ToUpper = "TAK"
                Dim Domyslny_rejestr_przychodowy As String = Rejestr_Odczytaj("Domyślny rejestr przychodowy").ToString.Trim
                Dim Domyslna_kategoria_przychodowa As String = Rejestr_Odczytaj("Domyślna kategoria przychodowa").ToString.Trim
                Dim Domyslny_rejestr_kosztowy As String = Rejestr_Odczytaj("Domyślny rejestr kosztowy").ToString.Trim
                Dim Domyslna_kategoria_kosztowa As String = Rejestr_Odczytaj("Domyślna kategoria kosztowa").ToString.Trim


                ' Only the exact text "przychodowe" selects the income register and category; any
                ' other text selects the cost ones.
                Dim Rejestr As String = IIf(ComboBox_Przychody_Koszty.Text = "przychodowe", Domyslny_rejestr_przychodowy, Domyslny_rejestr_kosztowy)
                Dim Kategoria As String = IIf(ComboBox_Przychody_Koszty.Text = "przychodowe", Domyslna_kategoria_przychodowa, Domyslna_kategoria_kosztowa)


                Dim Nazwa_kolumny_nr_dokumentu As String = Rejestr_Odczytaj("Nazwa kolumny - nr dokumentu").ToString.Trim
                Dim Nazwa_kolumny_nr_dokumentu2 As String = Rejestr_Odczytaj("Nazwa kolumny - nr dokumentu2").ToString.Trim
                Dim Nazwa_kolumny_podmiot_NIP As String = Rejestr_Odczytaj("Nazwa kolumny - podmiot NIP").ToString.Trim
                Dim Nazwa_kolumny_podmiot_akronim As String = Rejestr_Odczytaj("Nazwa kolumny - podmiot akronim").ToString.Trim

                Dim Nazwa_kolumny_data_zapisu As String = Rejestr_Odczytaj("Nazwa kolumny - data zapisu").ToString.Trim
                Dim Nazwa_kolumny_data_wystawienia As String = Rejestr_Odczytaj("Nazwa kolumny - data wystawienia").ToString.Trim
                Dim Nazwa_kolumny_data_operacji As String = Rejestr_Odczytaj("Nazwa kolumny - data operacji").ToString.Trim

                Dim Grupuj_wg = Rejestr_Odczytaj("Grupuj dokumenty wg").ToString.Trim

                Dim Nazwa_kolumny_kwota As String = Rejestr_Odczytaj("Nazwa kolumny - kwota").ToString.Trim

                '*************************************************************************************************************************

                _Dokumenty = New JK_Struktury.Dokumenty_EDK_Class

                Dim Pozycja As New JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class

                Dim Nr As Integer = 0
                Dim DodajDoIstniejacego_FLAG As Boolean = False

                'lista nazw pól w XLS , w celu sprwdzania czy np pole data wystawienia istnieje

                Dim list_kol_dt As New List(Of String)

                ' Column names are uppercased here, and every configured name is uppercased before
                ' Contains, so the existence checks below ignore case.
                For Each kol As DataColumn In dt.Columns
                    list_kol_dt.Add(kol.ColumnName.ToUpper)
                Next

                ' With the defaults, the entry-date column name is "data wystawienia", so a sheet
                ' with that column keeps grouping by "data zapisu" and reads the same column for
                ' both dates. A sheet without the chosen column falls back to the issue date, then
                ' to the operation date. A value outside the three listed passes through
                ' unchanged, no Case below matches it, and every row becomes its own entry.
                Select Case Grupuj_wg

                    Case "data zapisu"
                        If list_kol_dt.Contains(Nazwa_kolumny_data_zapisu.ToUpper) Then

                            Grupuj_wg = "data zapisu"

                        Else

                            If list_kol_dt.Contains(Nazwa_kolumny_data_wystawienia.ToUpper) Then
                                Grupuj_wg = "data wystawienia"
                            Else
                                Grupuj_wg = "data operacji"
                            End If

                        End If

                    Case "data wystawienia"

                        If list_kol_dt.Contains(Nazwa_kolumny_data_wystawienia.ToUpper) Then
                            Grupuj_wg = "data wystawienia"
                        Else
                            Grupuj_wg = "data operacji"
                        End If

                    Case "data operacji"

                        Grupuj_wg = "data operacji"

                End Select

                For Each r As DataRow In dt.Rows

                    ' DodajDoIstniejacego_FLAG is True only when this row matched an existing monthly
                    ' entry in summary mode; the amount is then added to that entry instead of
                    ' creating a new one. In "osobno" mode it stays False, so every row becomes
                    ' its own entry.
                    DodajDoIstniejacego_FLAG = False

                    ' Existing entries are scanned in order, and the first one whose grouping date
                    ' falls in the same year and month as this row is taken. For example, rows
                    ' dated the 5th and the 28th of one month share an entry, while the 1st of the
                    ' next month starts another. Nr keeps the matched index after the GoTo.
                    If RadioButton_Sumaryczny.Checked Then

                        If Not IsNothing(_Dokumenty.Dokumenty_EDK) Then

                            Select Case Grupuj_wg

                                Case "data zapisu"
                                    For Nr = 0 To _Dokumenty.Dokumenty_EDK.Length - 1
                                        If Format(_Dokumenty.Dokumenty_EDK(Nr).DataZapisu, "yyyy-MM") = Format(r.Item(Nazwa_kolumny_data_zapisu), "yyyy-MM") Then
                                            Pozycja = _Dokumenty.Dokumenty_EDK(Nr)
                                            DodajDoIstniejacego_FLAG = True
                                            GoTo Wyjscie
                                        End If
                                    Next

                                Case "data wystawienia"
                                    For Nr = 0 To _Dokumenty.Dokumenty_EDK.Length - 1
                                        If Format(_Dokumenty.Dokumenty_EDK(Nr).DataWystawienia, "yyyy-MM") = Format(r.Item(Nazwa_kolumny_data_wystawienia), "yyyy-MM") Then
                                            Pozycja = _Dokumenty.Dokumenty_EDK(Nr)
                                            DodajDoIstniejacego_FLAG = True
                                            GoTo Wyjscie
                                        End If
                                    Next

                                Case "data operacji"

                                    For Nr = 0 To _Dokumenty.Dokumenty_EDK.Length - 1
                                        If Format(_Dokumenty.Dokumenty_EDK(Nr).DataOperacji, "yyyy-MM") = Format(r.Item(Nazwa_kolumny_data_operacji), "yyyy-MM") Then
                                            DodajDoIstniejacego_FLAG = True
                                            Pozycja = _Dokumenty.Dokumenty_EDK(Nr)
                                            GoTo Wyjscie
                                        End If
                                    Next
                            End Select

                        End If

                    End If

Wyjscie:
                    If DodajDoIstniejacego_FLAG Then
                        ' The amount text has "." replaced by "," before CDbl, which parses with
                        ' the current culture; under a comma-decimal culture, "1234.50" becomes
                        ' 1234.5. Kwota and Kwota_Wal always receive the same value.
                        Pozycja.Kwota += CDbl(r.Item(Nazwa_kolumny_kwota).ToString.Replace(".", ","))
                        Pozycja.Kwota_Wal += CDbl(r.Item(Nazwa_kolumny_kwota).ToString.Replace(".", ","))
                        ' The updated entry is written back at the index found by the search.
                        _Dokumenty.Dokumenty_EDK(Nr) = Pozycja

                    Else

                        ' Creates a new entry for a row with no monthly match, and for every row
                        ' in per-row mode.
                        Pozycja = New JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class

                        If RadioButton_Sumaryczny.Checked Then

                            ' Summary entries always use the placeholder code and the default
                            ' payment form, whatever the sheet holds for each row.
                            Pozycja.Podmiot.Kod = "!NIEOKREŚLONY!"
                            Pozycja.FormaPlatnosci = Forma_platnosci

                        Else

                            ' The counterparty key for each row comes from the NIP column when one
                            ' is configured, which is passed to NIP_rozbij_na_NIP_i_kraj;
                            ' otherwise from the acronym column; and when neither is configured,
                            ' the placeholder code is used.
                            If Nazwa_kolumny_podmiot_NIP.ToUpper <> "BRAK" Then
                                Pozycja.Podmiot.NIP_rozbij_na_NIP_i_kraj(r.Item(Nazwa_kolumny_podmiot_NIP))
                            ElseIf Nazwa_kolumny_podmiot_akronim.ToUpper <> "BRAK" Then
                                Pozycja.Podmiot.Kod = r.Item(Nazwa_kolumny_podmiot_akronim)
                            Else
                                Pozycja.Podmiot.Kod = "!NIEOKREŚLONY!"
                            End If

                            Pozycja.FormaPlatnosci = IIf(Czy_przepisywac_forme_platnoci_z_Kontrahenta = False, Forma_platnosci, "z kontrahenta")
                        End If

                        Pozycja.Kategoria = Kategoria
                        Pozycja.Rejestr = Rejestr
                        ' Only "kosztowe" marks the cost register type, matching the type choice
                        ' in Dodaj_EDK.
                        Pozycja.TypRejestru = IIf(ComboBox_Przychody_Koszty.Text = "kosztowe", JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Kosztowy, JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Przychodowy)

                        ' A missing issue-date column copies the operation date. A missing
                        ' entry-date column copies the issue date when that column exists, and the
                        ' operation date otherwise. Without an operation-date column, DataOperacji
                        ' keeps the new entry's initial value.
                        If list_kol_dt.Contains(Nazwa_kolumny_data_operacji.ToUpper) Then
                            Pozycja.DataOperacji = r.Item(Nazwa_kolumny_data_operacji)
                        End If

                        If list_kol_dt.Contains(Nazwa_kolumny_data_wystawienia.ToUpper) Then
                            Pozycja.DataWystawienia = r.Item(Nazwa_kolumny_data_wystawienia)
                        Else
                            Pozycja.DataWystawienia = Pozycja.DataOperacji
                        End If

                        If list_kol_dt.Contains(Nazwa_kolumny_data_zapisu.ToUpper) Then
                            Pozycja.DataZapisu = r.Item(Nazwa_kolumny_data_zapisu)
                        Else

                            If list_kol_dt.Contains(Nazwa_kolumny_data_wystawienia.ToUpper) Then
                                Pozycja.DataZapisu = Pozycja.DataWystawienia
                            Else
                                Pozycja.DataZapisu = Pozycja.DataOperacji
                            End If

                        End If

                        ' Uses the same "." to "," conversion as the summing branch above.
                        Pozycja.Kwota = CDbl(r.Item(Nazwa_kolumny_kwota).ToString.Replace(".", ","))
                        Pozycja.Kwota_Wal = CDbl(r.Item(Nazwa_kolumny_kwota).ToString.Replace(".", ","))

                        If RadioButton_Sumaryczny.Checked Then

                            ' The summary number is built from the operation-date month even when
                            ' the grouping uses another date; it is "Dokument sumaryczny "
                            ' followed by the yyyy-MM month.
                            Pozycja.NrDokumentu = "Dokument sumaryczny " & Format(Pozycja.DataOperacji, "yyyy-MM")

                        Else

                            Pozycja.NrDokumentu = r.Item(Nazwa_kolumny_nr_dokumentu).ToString.Trim

                            ' A second number column, when present, is appended on a new line, and
                            ' Dodaj_EDK stores both lines in NumerObcy.
                            If list_kol_dt.Contains(Nazwa_kolumny_nr_dokumentu2.ToUpper) Then
                                Pozycja.NrDokumentu = Pozycja.NrDokumentu & vbNewLine & r.Item(Nazwa_kolumny_nr_dokumentu2).ToString
                            End If

                        End If

                        ' The new entry is appended, and later rows in summary mode search it.
                        _Dokumenty.AddNew(Pozycja)

                    End If

                Next

                ' The message compares sheet rows with entries: one entry per row in per-row mode,
                ' one per month in summary mode.
                JKDGV.Odswiez_DGV(_Dokumenty.Dokumenty_EDK)

                JK_Progres_Ukryj(JK_Progres)
                JK_Komunikat(_Tlo.Niebieskie, _Ikona.Informacja, "Informacja", _
                             "||Wczytano rekordów z arkusza: " & dt.Rows.Count & _
                             "||Ilość dokumentów do importu: " & _Dokumenty.Dokumenty_EDK.Length, "", _Button_Ikona.OK)
                TSL_Status.Text = "dane gotowe do importu"

            Catch ex As Exception
                ' Any error, including a configured column missing from the sheet, stops the
                ' conversion and shows the message. Entries converted before the error stay in
                ' _Dokumenty, but the grid is not refreshed.
                JK_Progres_Ukryj(JK_Progres)
                JK_Komunikat(_Tlo.Czerwone, _Ikona.Blad, "Błąd", ex.Message, "", _Button_Ikona.OK)
                TSL_Status.Text = "nie udało się wczytać danych!"
            End Try

            TableLayoutPanel1.Enabled = True

        Else
            TSL_Status.Text = "nie wybrałeś pliku do zaimportowania!"
        End If

        ' Hides the progress window on every path, including the no-file path, where it was never
        ' shown.
        JK_Progres_Ukryj(JK_Progres)

    End Sub

    Private Sub ComboBox_Arkusz_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Arkusz.SelectedIndexChanged

        ' Switching sheets discards the loaded entries, empties the grid and disables saving until
        ' the new sheet has been loaded.
        Button_Zapisz.Enabled = False

        _Dokumenty = New JK_Struktury.Dokumenty_EDK_Class

        JKDGV.Odswiez_DGV(_Dokumenty.Dokumenty_EDK, True)

    End Sub

    Private Sub ComboBox_Listy_SelectedIndexChanged(sender As Object, e As EventArgs)
        Button_Zapisz.Enabled = False
    End Sub


End Class
