Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Driving forms and controls from the tests: controls placed on a form, protected handlers raised as the
''' user's input raises them, modal dialogs and message boxes worked from a timer inside their modal loop.
''' </summary>
Friend Module FormDriver

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>A form holding the controls, as a calling program places them.</summary>
    Friend Function Place(ByVal ParamArray ctls As Control()) As Form
        Return PlaceOn(New Form, ctls)
    End Function

    ''' <summary>Places the controls on the form f.</summary>
    Friend Function PlaceOn(ByVal f As Form, ByVal ParamArray ctls As Control()) As Form
        f.Controls.AddRange(ctls)
        f.CreateControl()
        For Each c As Control In ctls
            c.CreateControl()
        Next
        Return f
    End Function

    ''' <summary>Calls the protected method name that takes one argument of arg's type.</summary>
    Friend Sub CallProtected(ByVal target As Object, ByVal name As String, ByVal arg As Object)
        Dim t As Type = target.GetType()
        Dim m As MethodInfo = Nothing
        While m Is Nothing
            m = t.GetMethod(name, Flags Or BindingFlags.DeclaredOnly, Nothing, New Type() {arg.GetType()}, Nothing)
            t = t.BaseType
        End While
        m.Invoke(target, New Object() {arg})
    End Sub

    ''' <summary>Runs act on the open form of type T once show() has it on screen; returns the result show() gives.</summary>
    Friend Function Drive(Of T As Form)(ByVal show As Func(Of DialogResult), ByVal act As Action(Of T)) As DialogResult
        Dim r As DialogResult
        WhileShown(Of T)(Sub() r = show(), act)
        Return r
    End Function

    ''' <summary>Runs act on the open form of type T once show has it on screen; a form act leaves open is closed.</summary>
    Friend Sub WhileShown(Of T As Form)(ByVal show As Action, ByVal act As Action(Of T))
        Dim err As Exception = Nothing
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub(s, e)
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                If f Is Nothing OrElse Not f.Visible Then Return
                                tm.Stop()
                                Try
                                    act(f)
                                Catch ex As Exception
                                    err = ex
                                End Try
                                If f.DialogResult = DialogResult.None Then f.Close()
                            End Sub
        tm.Start()
        show()
        tm.Dispose()
        If err IsNot Nothing Then Throw New Xunit.Sdk.XunitException(err.ToString())
    End Sub

    ''' <summary>A control of the form (the designer's Friend fields are not visible from here).</summary>
    Friend Function Ctl(Of T)(ByVal frm As Object, ByVal name As String) As T
        Return DirectCast(frm.GetType().GetProperty(name, Flags).GetValue(frm, Nothing), T)
    End Function

    ''' <summary>Raises a control's Click as a click of the user does (ButtonBase has no PerformClick).</summary>
    Friend Sub Click(ByVal ctl As Control)
        GetType(Control).GetMethod("OnClick", Flags).Invoke(ctl, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Clicks the form's control name.</summary>
    Friend Sub Click(ByVal frm As Object, ByVal name As String)
        Click(Ctl(Of Control)(frm, name))
    End Sub

    ''' <summary>Puts the grid's cursor on a data row.</summary>
    Friend Sub SelectRow(ByVal frm As Object, ByVal row As Integer)
        Ctl(Of C1.Win.C1FlexGrid.C1FlexGridBase)(frm, "frgGrid").Select(row, 1, row, 1)
    End Sub

    ''' <summary>Double-clicks a data row of the grid.</summary>
    Friend Sub DoubleClickRow(ByVal frm As Object, ByVal row As Integer)
        Dim g = Ctl(Of C1.Win.C1FlexGrid.C1FlexGridBase)(frm, "frgGrid")
        g.Select(row, 1, row, 1)
        Dim rc As Drawing.Rectangle = g.GetCellRect(row, 1, True)
        GetType(Control).GetMethod("OnMouseDoubleClick", Flags).Invoke(g, New Object() {New MouseEventArgs(MouseButtons.Left, 2, rc.X + 2, rc.Y + 2, 0)})
    End Sub

    ''' <summary>Grid cell text of a data row and column name.</summary>
    Friend Function Cell(ByVal frm As Object, ByVal row As Integer, ByVal col As String) As String
        Return CStr(Ctl(Of C1.Win.C1FlexGrid.C1FlexGridBase)(frm, "frgGrid")(row, col))
    End Function

    Friend Function RowCount(ByVal frm As Object) As Integer
        Return Ctl(Of C1.Win.C1FlexGrid.C1FlexGridBase)(frm, "frgGrid").Rows.Count
    End Function

    ''' <summary>The grid's data rows, each as its two columns' text joined by a space.</summary>
    Friend Function ListRows(ByVal frm As Object, ByVal col1 As String, ByVal col2 As String) As List(Of String)
        Dim listed As New List(Of String)
        For i As Integer = 1 To RowCount(frm) - 1
            listed.Add(Cell(frm, i, col1) & " " & Cell(frm, i, col2))
        Next
        Return listed
    End Function

    ''' <summary>Searches with what is typed in, selects the second row found and clicks Select; returns the rows found (ListRows).</summary>
    Friend Function SearchAndSelectSecond(ByVal frm As Object, ByVal col1 As String, ByVal col2 As String) As List(Of String)
        Click(frm, "btnSearch")
        Dim listed As List(Of String) = ListRows(frm, col1, col2)
        SelectRow(frm, 2)
        Click(frm, "btnSelect")
        Return listed
    End Function

    ''' <summary>
    ''' A search dialog searched for text typed in its box that matches nothing: the grid keeps only its caption
    ''' row, Select shows the message expected, and Cancel closes the dialog with Cancel.
    ''' </summary>
    Friend Sub AssertSearchFindsNothing(Of T As Form)(ByVal show As Func(Of DialogResult), ByVal box As String, ByVal text As String, ByVal expected As String)
        Dim rows As Integer, msg As String = Nothing
        Dim r = Drive(Of T)(show,
                            Sub(f)
                                Ctl(Of TextBox)(f, box).Text = text
                                Click(f, "btnSearch")
                                rows = RowCount(f)
                                msg = MessageOf(Sub() Click(f, "btnSelect"))
                                Click(f, "btnCancel")
                            End Sub)
        Assert.Equal(DialogResult.Cancel, r)
        Assert.Equal(1, rows)
        Assert.Equal(expected, msg)
    End Sub

    ''' <summary>
    ''' Runs act; a message box it shows (Mono's MessageBoxForm, its text in msgbox_text) is read by read and
    ''' closed by a timer that ticks in the box's own message loop on this thread. Nothing when no box was shown.
    ''' </summary>
    Private Function ReadMessageBox(ByVal act As Action, ByVal read As Func(Of Form, String)) As String
        Dim text As String = Nothing
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub(s, e)
                                Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = "MessageBoxForm")
                                If f Is Nothing Then Return
                                tm.Stop()
                                text = read(f)
                                f.Close()
                            End Sub
        tm.Start()
        Try
            act()
        Finally
            tm.Dispose()
        End Try
        Return text
    End Function

    Private Function BoxText(ByVal f As Form) As String
        Return CStr(f.GetType().GetField("msgbox_text", Flags).GetValue(f))
    End Function

    ''' <summary>The text of the message box act shows.</summary>
    Friend Function ShownMessage(ByVal act As Action) As String
        Return ReadMessageBox(act, AddressOf BoxText)
    End Function

    ''' <summary>The caption and text ("caption:text") of the message box act shows.</summary>
    Friend Function MessageOf(ByVal act As Action) As String
        Return ReadMessageBox(act, Function(f) f.Text & ":" & BoxText(f))
    End Function

End Module
