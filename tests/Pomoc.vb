<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the form on one UI thread and answers its modal windows the way a user would: a message is
''' noted and closed with OK, the file dialog picks Plik (Nothing cancels it).
''' </summary>
Public Module Pomoc

    ''' <summary>
    ''' Holds the texts of each message window seen during the current Na_Formie call, each prefixed
    ''' with the window's back colour name; the list is cleared when each call starts.
    ''' </summary>
    Public ReadOnly Komunikaty As New List(Of String)
    Public Plik As String
    Private ReadOnly Zadania As New Concurrent.BlockingCollection(Of Action)
    ''' <summary>
    ''' Initialising Watek starts the single STA thread that runs every queued Zadania action in
    ''' turn.
    ''' </summary>
    Private ReadOnly Watek As Threading.Thread = Uruchom()

    Private Function Uruchom() As Threading.Thread
        Dim W As New Threading.Thread(Sub()
                                          ' A forms Timer fires only while this thread pumps
                                          ' messages, which happens inside a modal window's loop.
                                          ' That lets Odpowiedz answer the dialogs that the code
                                          ' under test is waiting on.
                                          Dim Zegar As New Timer With {.Interval = 50}
                                          AddHandler Zegar.Tick, AddressOf Odpowiedz
                                          Zegar.Start()
                                          For Each Zadanie In Zadania.GetConsumingEnumerable()
                                              Zadanie()
                                          Next
                                      End Sub) With {.IsBackground = True}
        W.SetApartmentState(Threading.ApartmentState.STA)
        W.Start()
        Return W
    End Function

    Private Sub Odpowiedz(sender As Object, e As EventArgs)
        ' ToList copies the modal forms first, because closing one changes Application.OpenForms
        ' during the loop.
        For Each Okno In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList
            If Okno.Name = "JK_Komunikat" Then
                Komunikaty.Add(Okno.BackColor.Name & ": " & String.Join(" ", Okno.Controls(0).Controls.Cast(Of Control).Select(Function(c) c.Text)))
                Okno.Close()
            ElseIf Plik Is Nothing Then
                Okno.CancelButton.PerformClick()
            Else
                ' Any other modal form is taken to be the file dialog: its first editable
                ' drop-down combo receives the path and its accept button confirms it.
                Wszystkie(Okno).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Plik
                Okno.AcceptButton.PerformClick()
            End If
        Next
    End Sub

    Private Function Wszystkie(Rodzic As Control) As IEnumerable(Of Control)
        Return Rodzic.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Wszystkie(c)))
    End Function

    ''' <summary>Runs Akcja on the UI thread with a new Form1 shown.</summary>
    Public Sub Na_Formie(Akcja As Action(Of JK_Import_EDK_XLS.Form1))
        Dim Blad As Exception = Nothing
        Using Gotowe As New Threading.ManualResetEventSlim
            Zadania.Add(Sub()
                            Try
                                Komunikaty.Clear()
                                Using Forma As New JK_Import_EDK_XLS.Form1
                                    Forma.Show()
                                    Akcja(Forma)
                                End Using
                            Catch ex As Exception
                                Blad = ex
                            End Try
                            ' Set runs after the catch, so the caller is released even when Akcja
                            ' fails; Blad then carries the failure back.
                            Gotowe.Set()
                        End Sub)
            Gotowe.Wait()
        End Using
        ' Rethrowing through ExceptionDispatchInfo keeps the UI-thread stack trace of the failing
        ' assertion.
        If Blad IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Blad).Throw()
    End Sub

    ''' <summary>The form's control of that name.</summary>
    Public Function K(Forma As Form, Nazwa As String) As Object
        ' Returns the first match anywhere in the control tree; indexing throws if no control has
        ' that name.
        Return Forma.Controls.Find(Nazwa, True)(0)
    End Function

    ''' <summary>Picks the workbook, the sheet and the mode, then loads the sheet.</summary>
    Public Sub Wczytaj(Forma As Form, Arkusz As String, Optional Osobno As Boolean = True, Optional Jako As String = "kosztowe")
        ' Always loads the xlsx workbook. The sheet is chosen only after Button_Plik has filled
        ' the sheet list.
        Plik = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dokumenty.xlsx")
        K(Forma, "Button_Plik").PerformClick()
        K(Forma, "ComboBox_Arkusz").Text = Arkusz
        K(Forma, "ComboBox_Przychody_Koszty").Text = Jako
        K(Forma, If(Osobno, "RadioButton_Osobno", "RadioButton_Sumaryczny")).Checked = True
        K(Forma, "Button_WczytajArkusz").PerformClick()
    End Sub

    Public Function Dokumenty() As JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class()
        Return _Dokumenty.Dokumenty_EDK
    End Function

End Module

''' <summary>Runs a class's tests in the order of their names.</summary>
Public Class Po_Nazwie
    Implements ITestCaseOrderer

    Public Function OrderTestCases(Of T As ITestCase)(Testy As IEnumerable(Of T)) As IEnumerable(Of T) Implements ITestCaseOrderer.OrderTestCases
        ' Sorting by method name is what runs Import_1, Import_2 and Import_3 in that order.
        Return Testy.OrderBy(Function(Test) Test.TestMethod.Method.Name)
    End Function

End Class
