' Stand-in for the accounting host's COM objects (CDNBase, CDNHeal, CDNRVAT). The host is a whole
' program and is not rebuilt: this plain replacement holds only what the program calls. Its data
' live in memory for the process, shared by all sessions; the counterparty !NIEOKREŚLONY! is ID 1
' from the start, and nothing a session changes is stored before its Save.

Namespace CDNBase

    Public Class Application
        Public Function Login(Operator_ As String, Haslo As String, Firma As String, Moduly As String) As AdoLogin
            If Firma = "" Then Throw New ArgumentException("Nie wybrano firmy.")
            Return New AdoLogin
        End Function
    End Class

    Public Class AdoLogin
        Public Function CreateSession() As AdoSession
            Return New AdoSession
        End Function
    End Class

    Public Class AdoSession
        Friend ReadOnly Obiekty As New List(Of Object)

        Public Function CreateObject(Nazwa As String) As Object
            Select Case Nazwa
                Case "CDN.Kontrahenci" : Return New CDNHeal.Kontrahenci(Me)
                Case "CDN.EwidencjeDodatkowe" : Return New CDNRVAT.EwidencjeDodatkowe(Me)
            End Select
            Throw New ArgumentException("Nieznany obiekt: " & Nazwa)
        End Function

        Public Sub Save()
            SyncLock Dane.Kontrahenci
                For Each Obiekt In Obiekty
                    If TypeOf Obiekt Is CDNHeal.Kontrahent Then
                        Dim Knt As CDNHeal.Kontrahent = Obiekt
                        If Dane.Kontrahenci.Any(Function(k) k.ID <> Knt.ID AndAlso k.Akronim = Knt.Akronim) Then Throw New InvalidOperationException("Akronim już istnieje: " & Knt.Akronim)
                        If Knt.ID = 0 Then Knt.ID = Dane.Kontrahenci.Max(Function(k) k.ID) + 1
                        Dane.Kontrahenci.RemoveAll(Function(k) k.ID = Knt.ID)
                        Dane.Kontrahenci.Add(Knt.Kopia)
                    ElseIf Obiekt.ID = 0 Then
                        Obiekt.ID = Dane.Ewidencje.Count + 1
                        Dane.Ewidencje.Add(Obiekt)
                    End If
                Next
                Obiekty.Clear()
            End SyncLock
        End Sub
    End Class

    ''' <summary>A collection of a session: what AddNew gives is saved with the session.</summary>
    Public MustInherit Class Kolekcja(Of T As New)
        Protected ReadOnly Sesja As AdoSession

        Protected Sub New(Sesja As AdoSession)
            Me.Sesja = Sesja
        End Sub

        Public Function AddNew() As T
            Dim Nowy As New T
            Sesja.Obiekty.Add(Nowy)
            Return Nowy
        End Function
    End Class

    ''' <summary>The host's saved data.</summary>
    Public NotInheritable Class Dane
        Public Shared ReadOnly Kontrahenci As New List(Of CDNHeal.Kontrahent) From {New CDNHeal.Kontrahent With {.ID = 1, .Akronim = "!NIEOKREŚLONY!"}}
        Public Shared ReadOnly Ewidencje As New List(Of CDNRVAT.EwidencjaDodatkowa)
    End Class

End Namespace

Namespace CDNHeal

    Public Class Kontrahenci
        Inherits CDNBase.Kolekcja(Of Kontrahent)

        Friend Sub New(Sesja As CDNBase.AdoSession)
            MyBase.New(Sesja)
        End Sub

        ''' <summary>Filters such as "Knt_KntID = 1", "Knt_Kod = 'A''B'" or "Knt_NipPelny = '…'"; throws when nothing matches.</summary>
        Public Function Item(Filtr As String) As Kontrahent
            Dim Dopasowanie = Regex.Match(Filtr, "^\s*(\w+)\s*=\s*(?:'((?:[^']|'')*)'|(\d+))\s*$")
            If Not Dopasowanie.Success Then Throw New ArgumentException("Nieobsługiwany filtr: " & Filtr)
            Dim Wartosc = If(Dopasowanie.Groups(2).Success, Dopasowanie.Groups(2).Value.Replace("''", "'"), Dopasowanie.Groups(3).Value)
            SyncLock CDNBase.Dane.Kontrahenci
                For Each Knt In CDNBase.Dane.Kontrahenci
                    If String.Equals(Pole(Knt, Dopasowanie.Groups(1).Value), Wartosc, StringComparison.OrdinalIgnoreCase) Then
                        Dim Kopia = Knt.Kopia
                        Sesja.Obiekty.Add(Kopia)
                        Return Kopia
                    End If
                Next
            End SyncLock
            Throw New KeyNotFoundException("Nie znaleziono kontrahenta: " & Filtr)
        End Function

        Private Shared Function Pole(Knt As Kontrahent, Nazwa As String) As String
            Select Case Nazwa.ToUpper
                Case "KNT_KNTID" : Return Knt.ID.ToString
                Case "KNT_KOD" : Return Knt.Akronim
                Case "KNT_NIPPELNY" : Return Knt.NumerNIP.NIPKraj & Knt.NumerNIP.NipE
            End Select
            Throw New ArgumentException("Nieznane pole: " & Nazwa)
        End Function
    End Class

    Public Class Kontrahent
        Public ID As Integer
        Public PodmiotTyp As Integer = 1
        Public Akronim As String = ""
        Public Nazwa1 As String = ""
        Public Nazwa2 As String = ""
        Public Nazwa3 As String = ""
        Public KrajISO As String = ""
        Public Finalny As Integer
        Public Export As Integer
        Public NumerNIP As New NumerNIP
        Public Adres As New Adres

        Public Property NipE As String
            Get
                Return NumerNIP.NipE
            End Get
            Set(value As String)
                NumerNIP.NipE = value
            End Set
        End Property

        Public ReadOnly Property Nip As String
            Get
                Return NumerNIP.NipE
            End Get
        End Property

        Friend Function Kopia() As Kontrahent
            Dim Nowy As Kontrahent = MemberwiseClone()
            Nowy.NumerNIP = New NumerNIP With {.NIPKraj = NumerNIP.NIPKraj, .NipE = NumerNIP.NipE}
            Nowy.Adres = New Adres With {.Ulica = Adres.Ulica, .KodPocztowyZKreska = Adres.KodPocztowyZKreska, .Miasto = Adres.Miasto, .Kraj = Adres.Kraj}
            Return Nowy
        End Function
    End Class

    Public Class NumerNIP
        Public NIPKraj As String = ""
        Public NipE As String = ""

        ''' <summary>1 for a well-formed foreign VAT number, 0 for a malformed one.</summary>
        Public Function SprawdzNIP(Kraj As String, Nip As String) As Integer
            Return If(Regex.IsMatch(Kraj & "", "^[A-Z]{2}$") AndAlso Regex.IsMatch(Nip & "", "^[0-9A-Z]{2,12}$"), 1, 0)
        End Function
    End Class

    Public Class Adres
        Public Ulica As String = ""
        Public KodPocztowyZKreska As String = ""
        Public Miasto As String = ""
        Public Kraj As String = ""
    End Class

End Namespace

Namespace CDNRVAT

    Public Class EwidencjeDodatkowe
        Inherits CDNBase.Kolekcja(Of EwidencjaDodatkowa)

        Friend Sub New(Sesja As CDNBase.AdoSession)
            MyBase.New(Sesja)
        End Sub
    End Class

    Public Class EwidencjaDodatkowa
        Public ID As Integer
        Public Typ As Integer
        Public PodmiotTyp As Integer
        Public PodmiotID As Integer
        Public Podmiot As CDNHeal.Kontrahent
        Public NipE As String = ""
        Public NumerObcy As String = ""
        Public Rejestr As String = ""
        Public Kategoria As String = ""
        Public DataDok As Date
        Public DataOpe As Date
        Public DataWys As Date
        Public Platnosci As Integer
        Public KwotaRazem As Decimal

        ''' <summary>"" or the numbers of the saved entries of the same type, counterparty and NumerObcy.</summary>
        Public Function SprawdzDuplikatEwidencji(Tryb As Integer) As String
            SyncLock CDNBase.Dane.Kontrahenci
                Return String.Join(", ", CDNBase.Dane.Ewidencje.Where(Function(e) e.Typ = Typ AndAlso e.Podmiot.ID = Podmiot.ID AndAlso e.NumerObcy = NumerObcy).Select(Function(e) e.ID))
            End SyncLock
        End Function
    End Class

End Namespace
