Public Module Siatka

    Public JKDGV As JKDGV_Class

End Module

''' <summary>Binds data to a grid; a hidden column stays hidden after every refresh.</summary>
Public Class JKDGV_Class

    ''' <summary>The column settings; the grid takes its columns from the data.</summary>
    Public Class Kolumny_Class
    End Class

    Private ReadOnly DGV As DataGridView
    Private ReadOnly Ukryte As New List(Of String)

    ''' <summary>
    ''' DGV and Dane are what this program hands in; the other options of the grid (edit and search
    ''' switches, refresh button, filters) are taken as they come and not used.
    ''' </summary>
    Public Sub New(DGV As DataGridView, Kolumny As Kolumny_Class, CheckBox_EditOnGrid As CheckBox, Opcja4 As Object, Opcja5 As Object, Opcja6 As Object,
                   CheckBox_AutoSzukanie As CheckBox, Button_Odswiez As Button, Opcja9 As Boolean, Opcja10 As Object, Opcja11 As Object, Opcja12 As Object,
                   Opcja13 As Object, Opcja14 As Object, Optional Opcja15 As Object = Nothing, Optional Opcja16 As Object = Nothing, Optional Opcja17 As Object = Nothing,
                   Optional Opcja18 As String = "", Optional Opcja19 As String = "", Optional Opcja20 As Boolean = False, Optional Opcja21 As Integer = -1,
                   Optional Opcja22 As Object = Nothing, Optional Dane As Object = Nothing)
        Me.DGV = DGV
        ' Rows at least as high as their text needs; lower ones show no text under Mono.
        DGV.RowTemplate.Height = Math.Max(DGV.RowTemplate.Height, DGV.Font.Height + 5)
        Odswiez_DGV(Dane)
    End Sub

    Public Sub Ukryj_Kolumne(Nazwa As String)
        Ukryte.Add(Nazwa)
        If DGV.Columns.Contains(Nazwa) Then DGV.Columns(Nazwa).Visible = False
    End Sub

    ''' <summary>Binds Dane to the grid; Od_Nowa drops the old binding first.</summary>
    Public Sub Odswiez_DGV(Dane As Object, Optional Od_Nowa As Boolean = False)
        If Od_Nowa Then DGV.DataSource = Nothing
        DGV.DataSource = Dane
        For Each Nazwa In Ukryte
            If DGV.Columns.Contains(Nazwa) Then DGV.Columns(Nazwa).Visible = False
        Next
    End Sub

End Class
