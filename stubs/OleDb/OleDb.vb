' Stand-in for the Excel OLE DB provider (Microsoft.ACE.OLEDB.12.0), which is Windows code: only
' what Form1 calls, reading the workbook named by Data Source through ExcelDataReader. A sheet is
' named as the provider names it, "sheet$"; the first row holds the column names (HDR=YES).

Imports ExcelDataReader

Namespace OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b522e7-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Inherits ComponentModel.Component

        Friend ReadOnly Plik As String
        Private ReadOnly Arkusze As New List(Of String)

        Public Sub New(ConnectionString As String)
            Plik = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
        End Sub

        Public Sub Open()
            Arkusze.Clear()
            Czytaj(Plik, Function(Czytnik)
                             Arkusze.Add(Czytnik.Name & "$")
                             Return False
                         End Function)
        End Sub

        ''' <summary>A TABLE_NAME row for each sheet.</summary>
        Public Function GetOleDbSchemaTable(Schemat As Guid, Ograniczenia As Object()) As DataTable
            ' Schemat and Ograniczenia are ignored and only TABLE_NAME is filled.
            ' System.Data.OleDb returns the named schema rowset with its other columns and applies
            ' the restrictions.
            Dim Tabela As New DataTable
            Tabela.Columns.Add("TABLE_NAME")
            For Each Arkusz In Arkusze
                Tabela.Rows.Add(Arkusz)
            Next
            Return Tabela
        End Function

        ''' <summary>Hands each sheet's reader to Arkusz until it returns True.</summary>
        Friend Shared Sub Czytaj(Plik As String, Arkusz As Func(Of IExcelDataReader, Boolean))
            Using Strumien = IO.File.OpenRead(Plik), Czytnik = ExcelReaderFactory.CreateReader(Strumien)
                Do
                    If Arkusz(Czytnik) Then Exit Do
                Loop While Czytnik.NextResult()
            End Using
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Inherits ComponentModel.Component

        Private ReadOnly Sql As String
        Private ReadOnly Plik As String

        Public Sub New(Sql As String, ConnectionString As String)
            Me.Sql = Sql
            Plik = New OleDbConnection(ConnectionString).Plik
        End Sub

        ''' <summary>Fills Tabela with the sheet named in FROM [sheet$].</summary>
        Public Function Fill(Tabela As DataTable) As Integer
            ' Only the sheet after FROM is read, and the select list and any WHERE are ignored.
            ' System.Data.OleDb runs the whole command.
            Dim Nazwa = Regex.Match(Sql, "FROM\s*\[([^\]]*)\]", RegexOptions.IgnoreCase).Groups(1).Value.TrimEnd("$"c)
            Dim Znaleziony = False
            OleDbConnection.Czytaj(Plik, Function(Czytnik)
                                             If Czytnik.Name <> Nazwa Then Return False
                                             Znaleziony = True
                                             If Not Czytnik.Read() Then Return True
                                             For i = 0 To Czytnik.FieldCount - 1
                                                 Tabela.Columns.Add((Czytnik.GetValue(i) & "").ToString.Trim, GetType(Object))
                                             Next
                                             Do While Czytnik.Read()
                                                 Dim Wiersz = Tabela.NewRow()
                                                 For i = 0 To Czytnik.FieldCount - 1
                                                     Wiersz(i) = If(Czytnik.GetValue(i), DBNull.Value)
                                                 Next
                                                 Tabela.Rows.Add(Wiersz)
                                             Loop
                                             Return True
                                         End Function)
            If Not Znaleziony Then Throw New ArgumentException("Nie znaleziono arkusza: " & Nazwa)
            Return Tabela.Rows.Count
        End Function
    End Class

End Namespace
