' Shows a busy dialog while the owner form runs its work on a background thread started at Load.
' The worker thread calls the owner's ProcessWithWaitingForm, turns its result into the
' DialogResult, then calls CancelAction to stop the timer and end the thread. Worker code reports
' progress only through SetMessage and SetCancelButtonEnabled, which set fields. Timer1 copies
' those fields to the controls on each tick while animating the dots.
Imports System.Threading

Public Class WaitingForm

    Private m_OwnerForm As BaseControl
    Private m_Thread As Thread

    Private count As Integer
    Private m_Msg As String = String.Empty

    Private m_CancelBtnEnabled As Boolean = True
    ''' <summary>
    ''' Empty selects the one-argument ProcessWithWaitingForm call; any other value is passed to the
    ''' owner, and the constructor that sets it also hides the cancel button.
    ''' </summary>
    Private switch As String = String.Empty

    Public Sub New(ByVal argOwnerForm As BaseControl)
        'コンスト
        InitializeComponent()

        m_OwnerForm = argOwnerForm

    End Sub

    Public Sub New(ByVal argOwnerForm As BaseControl, ByVal opt As String)
        'コンスト
        InitializeComponent()

        m_OwnerForm = argOwnerForm
        switch = opt
        HideFunctionButton()

    End Sub

    Private Sub StartProcess()
        If switch = String.Empty Then
            ' The owner's result maps True to OK and False to Cancel.
            If m_OwnerForm.ProcessWithWaitingForm(Me) = True Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            CancelAction()
        Else
            If m_OwnerForm.ProcessWithWaitingForm(Me, switch) = True Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            ' Only the switch path waits one second before stopping.
            Thread.Sleep(1000)
            CancelAction()
        End If
    End Sub

    Public Sub CancelAction()

        ' When called from the worker thread, Invoke re-runs this on the UI thread, so the timer
        ' and thread are always touched there.
        If Me.InvokeRequired Then
            Me.Invoke(New Windows.Forms.MethodInvoker(AddressOf CancelAction))
            Return
        End If

        Timer1.Enabled = False

        ' Relies on Load having already created m_Thread.
        m_Thread.Abort()
        m_Thread = Nothing

    End Sub

    Public Sub SetMessage(ByVal argMsg As String)

        ' Only stores the text; lblMsg shows it at the next Timer1 tick.
        m_Msg = argMsg

    End Sub

    Public Sub HideFunctionButton()

        btnCancel.Visible = False

    End Sub

    Public Sub SetCancelButtonEnabled(ByVal argEnabled As Boolean)

        m_CancelBtnEnabled = argEnabled

    End Sub

    Private Sub WaitingForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Label1.Text = "処理中・・・"
        Me.lblMsg.Text = String.Empty

        Me.Timer1.Start()
        m_Thread = New Thread(AddressOf Me.StartProcess)
        m_Thread.Start()

        count = 0

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        count += 1

        ' The label cycles through four frames: for example, count 5 gives 5 Mod 4 = 1, so one dot
        ' is shown.
        Select Case count Mod 4
            Case 0
                Me.Label1.Text = "処理中"

            Case 1
                Me.Label1.Text = "処理中・"

            Case 2
                Me.Label1.Text = "処理中・・"

            Case 3
                Me.Label1.Text = "処理中・・・"

        End Select

        Me.lblMsg.Text = m_Msg
        Me.btnCancel.Enabled = m_CancelBtnEnabled

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' The owner decides how to cancel; this form only forwards the click.
        m_OwnerForm.CancelWaitingForm(Me)

    End Sub
End Class
