''' <summary>
''' Keeps the documents read from the sheet in the shared _Dokumenty until they are imported.
''' Dokumenty_EDK_Class appends each document to its array through AddNew and, as an IListSource,
''' hands that array to a grid, which makes a column of each Dokument_EDK_Class property. Podmiot
''' splits a NIP from the sheet into country and number, then puts them back together for display,
''' falling back to the code when the full NIP is empty.
''' </summary>
Public Module Globalne

    ''' <summary>The documents loaded from the sheet, waiting for the import.</summary>
    Public _Dokumenty As New JK_Struktury.Dokumenty_EDK_Class

End Module

Public Class JK_Struktury

    ''' <summary>A counterparty as the sheet gives it.</summary>
    Public Class Podmiot
        Public Kod As String = ""
        Public Nip As String = ""
        Public Nip_Kraj As String = "PL"
        Public Nazwa1 As String = ""
        Public Nazwa2 As String = ""
        Public Nazwa3 As String = ""
        Public Adres As New Adres_Class

        Public Class Adres_Class
            Public Ulica As String = ""
            Public KodPocztowy As String = ""
            Public Miasto As String = ""
            Public Kraj As String = ""
        End Class

        ''' <summary>The NIP with its country before it, unless the country is PL.</summary>
        Public ReadOnly Property Nip_Pelny As String
            Get
                ' For example, Nip_Kraj "DE" with Nip "123456789" gives "DE123456789". For PL the
                ' number stands alone.
                Return If(Nip_Kraj <> "PL", Nip_Kraj, "") & Nip
            End Get
        End Property

        ''' <summary>Splits "DE123456789", "PL 123-456-32-18" or "1234563218" into country (PL where none is given) and NIP.</summary>
        Public Sub NIP_rozbij_na_NIP_i_kraj(Wartosc As Object)
            ' Appending "" turns Nothing into "". Spaces and dashes are removed and letters become
            ' upper case.
            Dim Tekst As String = (Wartosc & "").ToString.ToUpper.Replace(" ", "").Replace("-", "")
            ' Only two leading letters count as a country. "PL 123-456-32-18" becomes PL with
            ' "1234563218", while "X123" keeps PL with Nip "X123".
            If Tekst.Length >= 2 AndAlso Char.IsLetter(Tekst(0)) AndAlso Char.IsLetter(Tekst(1)) Then
                Nip_Kraj = Tekst.Substring(0, 2)
                Nip = Tekst.Substring(2)
            Else
                Nip_Kraj = "PL"
                Nip = Tekst
            End If
        End Sub

        Public Overrides Function ToString() As String
            ' Nip_Pelny is empty only when Nip is empty and the country is PL; in that case the
            ' Kod is shown.
            Return If(Nip_Pelny <> "", Nip_Pelny, Kod)
        End Function
    End Class

    ''' <summary>The documents to import; the grid binds their list.</summary>
    Public Class Dokumenty_EDK_Class
        Implements ComponentModel.IListSource

        Public Dokumenty_EDK As Dokument_EDK_Class()

        Public Sub AddNew(Dokument As Dokument_EDK_Class)
            ' The array grows by one per call and is copied each time. With 3 documents, Nr is 3,
            ' ReDim (3) gives 4 slots, and the new document goes to index 3.
            Dim Nr = If(Dokumenty_EDK Is Nothing, 0, Dokumenty_EDK.Length)
            ReDim Preserve Dokumenty_EDK(Nr)
            Dokumenty_EDK(Nr) = Dokument
        End Sub

        Public ReadOnly Property ContainsListCollection As Boolean Implements ComponentModel.IListSource.ContainsListCollection
            Get
                ' False tells data binding that GetList returns the rows themselves, not a list of
                ' lists.
                Return False
            End Get
        End Property

        Public Function GetList() As IList Implements ComponentModel.IListSource.GetList
            ' Before any AddNew, the grid gets an empty array, so it binds with no rows instead of
            ' Nothing.
            Return If(Dokumenty_EDK, New Dokument_EDK_Class() {})
        End Function

        ''' <summary>One additional register entry; the grid makes a column of each property.</summary>
        Public Class Dokument_EDK_Class

            Public Enum _TypRejestru
                Kosztowy
                Przychodowy
            End Enum

            Public Property NrDokumentu As String = ""
            Public Property Podmiot As New Podmiot
            Public Property DataZapisu As Date
            Public Property DataWystawienia As Date
            Public Property DataOperacji As Date
            Public Property Termin As Date
            Public Property Kwota As Double
            Public Property Kwota_Wal As Double
            Public Property Waluta As String = ""
            Public Property DataKursu As Date
            Private Typ_Rejestru As _TypRejestru
            Public Property TypRejestru As _TypRejestru
                Get
                    Return Typ_Rejestru
                End Get
                Set(value As _TypRejestru)
                    Typ_Rejestru = value
                End Set
            End Property
            Public Property Rejestr As String = ""
            Public Property Kategoria As String = ""
            Public Property Kategoria_Opis As String = ""
            Public Property FormaPlatnosci As String = ""
        End Class
    End Class

End Class
