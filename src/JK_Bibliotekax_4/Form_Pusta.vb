''' <summary>
''' The base form: the top strip with the company list and the options button, the bottom strip
''' with the status, and the options panel that the button brings to the front.
''' </summary>
Public Class Form_Pusta
    Inherits Form

    Public SS_Gorny As New StatusStrip With {.Dock = DockStyle.Top, .Visible = False}
    Public TSCB_Wielofirmowosc As New ToolStripComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .AutoSize = False, .Width = 200}
    Public WithEvents TSB_Opcje As New ToolStripButton("Opcje")
    Public SS_Dolny As New StatusStrip With {.Visible = False}
    Public TSL_Status As New ToolStripStatusLabel
    ''' <summary>
    ''' The panel is not docked, so it keeps this fixed size at the form's top-left corner. It stays
    ''' hidden until the options button fills it and shows it.
    ''' </summary>
    Public _Form_Opcje As New Panel With {.Size = New Size(760, 240), .BorderStyle = BorderStyle.FixedSingle, .Visible = False}

    Public Sub New()
        SS_Gorny.Items.AddRange(New ToolStripItem() {TSCB_Wielofirmowosc, TSB_Opcje})
        SS_Dolny.Items.Add(TSL_Status)
        Controls.AddRange(New Control() {_Form_Opcje, SS_Gorny, SS_Dolny})
    End Sub

    ''' <summary>Lists the additional parameters with their groups and current values.</summary>
    Private Sub TSB_Opcje_Click(sender As Object, e As EventArgs) Handles TSB_Opcje.Click
        ' Each click rebuilds the panel, so the editors show the registry's current values rather
        ' than earlier unsaved edits.
        _Form_Opcje.Controls.Clear()
        Dim Tabela As New TableLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .ColumnCount = 3}
        ' With three columns, each parameter fills one row: the group label, the name label, then
        ' the editor.
        For Each Parametr In MyApp_Par_Dodatkowe.Parametry.Values
            Dim Wartosc = Rejestr_Odczytaj(Parametr.Nazwa)
            Dim Edytor As Control
            If Parametr.Dozwolone Is Nothing Then
                Edytor = New TextBox With {.Text = Wartosc}
            Else
                Edytor = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                CType(Edytor, ComboBox).Items.AddRange(Parametr.Dozwolone)
                ' If the stored value is not among Dozwolone, nothing is selected and the box
                ' shows empty.
                CType(Edytor, ComboBox).SelectedItem = Wartosc
            End If
            ' The editor is named after the parameter so that Zapisz can find it again with
            ' Tabela.Controls(Parametr.Nazwa). The names are unique because they are the
            ' dictionary's keys.
            Edytor.Name = Parametr.Nazwa
            Edytor.Width = 250
            Tabela.Controls.Add(New Label With {.Text = Parametr.Grupa, .AutoSize = True, .Anchor = AnchorStyles.Left})
            Tabela.Controls.Add(New Label With {.Text = Parametr.Nazwa, .AutoSize = True, .Anchor = AnchorStyles.Left})
            Tabela.Controls.Add(Edytor)
        Next
        Dim Przyciski As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        Dim Zapisz As New Button With {.Text = "Zapisz", .Name = "Zapisz"}
        Dim Zamknij As New Button With {.Text = "Zamknij", .Name = "Zamknij"}
        AddHandler Zapisz.Click, Sub()
                                     For Each Parametr In MyApp_Par_Dodatkowe.Parametry.Values
                                         ' Every parameter is written back, changed or not, using
                                         ' the TextBox text or the selected list item. True shows
                                         ' any registry failure as a message.
                                         Rejestr_Zapisz(Parametr.Nazwa, Tabela.Controls(Parametr.Nazwa).Text, True)
                                     Next
                                     _Form_Opcje.Visible = False
                                 End Sub
        ' Closing only hides the panel. Unsaved edits are dropped when the next click rebuilds it.
        AddHandler Zamknij.Click, Sub() _Form_Opcje.Visible = False
        Przyciski.Controls.AddRange(New Control() {Zapisz, Zamknij})
        _Form_Opcje.Controls.AddRange(New Control() {Tabela, Przyciski})
        _Form_Opcje.Visible = True
        _Form_Opcje.BringToFront()
    End Sub

End Class
