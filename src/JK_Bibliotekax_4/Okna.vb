Public Enum _Tlo
    Niebieskie
    Czerwone
End Enum

Public Enum _Ikona
    Informacja
    Blad
End Enum

Public Enum _Button_Ikona
    OK
End Enum

''' <summary>The status window: a line a call, in the colour its "#" prefix picks.</summary>
Public Class Form_Status
    Inherits Form

    Public ReadOnly Opis As New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .BackColor = Color.White}

    Public Sub New()
        Text = "Status"
        Size = New Size(640, 400)
        Controls.Add(Opis)
    End Sub

End Class

Public Module Okna

    Public JK_Progres As Form
    Public Form_Status_Formatka As Form_Status

    Private ReadOnly Kolory As New Dictionary(Of Char, Color) From {{"C"c, Color.Red}, {"Z"c, Color.Green}, {"N"c, Color.Blue}, {"P"c, Color.DarkOrange}, {"S"c, Color.Gray}}

    ''' <summary>A modal message in the given colour and icon; "|" breaks the line.</summary>
    Public Function JK_Komunikat(Tlo As _Tlo, Ikona As _Ikona, Tytul As String, Tekst As String, Tekst2 As String, Przyciski As _Button_Ikona) As DialogResult
        Using Okno As New Form With {.Text = Tytul, .Name = "JK_Komunikat", .StartPosition = FormStartPosition.CenterScreen, .FormBorderStyle = FormBorderStyle.FixedDialog,
                                     .MaximizeBox = False, .MinimizeBox = False, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                                     .BackColor = If(Tlo = _Tlo.Czerwone, Color.LightPink, Color.LightSkyBlue)}
            Dim Uklad As New TableLayoutPanel With {.AutoSize = True, .ColumnCount = 2, .Padding = New Padding(10)}
            Dim OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .BackColor = SystemColors.Control}
            Uklad.Controls.Add(New PictureBox With {.Image = If(Ikona = _Ikona.Blad, SystemIcons.Error, SystemIcons.Information).ToBitmap, .SizeMode = PictureBoxSizeMode.AutoSize})
            Uklad.Controls.Add(New Label With {.AutoSize = True, .MaximumSize = New Size(500, 0), .Text = (Tekst & If(Tekst2 <> "", "|" & Tekst2, "")).Replace("|", vbNewLine)})
            Uklad.Controls.Add(OK, 1, 1)
            Okno.Controls.Add(Uklad)
            Okno.AcceptButton = OK
            Return Okno.ShowDialog()
        End Using
    End Function

    ''' <summary>Shows the progress window in the middle of Formatka, making it first where needed.</summary>
    Public Sub JK_Progres_Pokaz_Center_Form(Formatka As Form, ByRef Progres As Form)
        If Progres Is Nothing OrElse Progres.IsDisposed Then
            Progres = New Form With {.FormBorderStyle = FormBorderStyle.None, .Size = New Size(300, 40), .StartPosition = FormStartPosition.Manual, .ShowInTaskbar = False}
            Progres.Controls.Add(New ProgressBar With {.Style = ProgressBarStyle.Marquee, .Dock = DockStyle.Fill})
        End If
        Progres.Location = New Point(Formatka.Left + (Formatka.Width - Progres.Width) \ 2, Formatka.Top + (Formatka.Height - Progres.Height) \ 2)
        Progres.Show()
        Progres.Refresh()
    End Sub

    Public Sub JK_Progres_Ukryj(Progres As Form)
        If Progres IsNot Nothing Then Progres.Hide()
    End Sub

    ''' <summary>Shows the status window and adds the text: "#" and C, Z, N, P or S first pick red, green, blue, orange or grey; "|" breaks the line.</summary>
    Public Sub Form_Status_Dodaj_Opis(Tekst As String)
        If Form_Status_Formatka Is Nothing OrElse Form_Status_Formatka.IsDisposed Then Form_Status_Formatka = New Form_Status
        Dim Kolor = Color.Black
        If Tekst.Length > 1 AndAlso Tekst(0) = "#"c AndAlso Kolory.TryGetValue(Tekst(1), Kolor) Then Tekst = Tekst.Substring(2)
        Form_Status_Formatka.Show()
        With Form_Status_Formatka.Opis
            Dim Poczatek = .TextLength
            .AppendText(Tekst.Replace("|", vbNewLine) & vbNewLine)
            .Select(Poczatek, .TextLength - Poczatek)
            .SelectionColor = Kolor
            .Select(.TextLength, 0)
            .ScrollToCaret()
        End With
    End Sub

    ''' <summary>Form_Status_Dodaj_Opis in a debug build only.</summary>
    <Conditional("DEBUG")>
    Public Sub Form_Status_Dodaj_Opis_Debug(Tekst As String)
        Form_Status_Dodaj_Opis(Tekst)
    End Sub

    ''' <summary>Reports the error in the status window, Tekst before it.</summary>
    Public Sub _Bledy_Obsluga_Komunikatow_Catch(Tekst As String, ex As Exception)
        Form_Status_Dodaj_Opis(Tekst & " " & ex.Message)
    End Sub

End Module
