' Shows a monitoring notice window on its own STA background thread, so it can appear without
' blocking the caller, and keeps the current window in the shared _frm. OpenForm and RefreshForm
' run under _frmLock. Each first closes any open window by invoking Close on that window's thread,
' then starts a new thread in FormShow and waits on _frmCreated until that thread has built the
' form and stored it in _frm. The next window gets its values through shared fields that the
' constructor and Load handler read, so those fields must be set before TheradOpenForm is called.
' A refresh reopens the window with the same count but without sound.
Imports System.Threading

Public Class SubKanshiMsgForm

    ' デリゲート定義
    Private Delegate Sub FormCloseDelegete()
    ''' <summary>
    ''' Holds the current open window. FormShow sets it on the form's own thread, and
    ''' TheradCloseForm or the return of the dialog clears it.
    ''' </summary>
    Shared _frm As SubKanshiMsgForm = Nothing
    Shared _frmLock As New Object()
    ''' <summary>
    ''' This event is auto-reset, so each Set releases one WaitOne in TheradOpenForm and the next
    ''' open has to wait again.
    ''' </summary>
    Shared _frmCreated As New AutoResetEvent(False)
    Shared _KanshiMessage As String = String.Empty
    Shared _iDataCount As Integer = 0
    Shared _NowTime As DateTime
    Shared _Sound As Boolean
    ''' <summary>
    ''' The constructor copies _iDataCount into this field, so RefreshForm can recover the count
    ''' that the open window shows.
    ''' </summary>
    Dim iDataCount As Integer = 0

#Region "カスタム プロパティ"
    Private Shared m_ExecuteExists As Boolean = False


    ''' <summary>
    '''  監視開始時間を保持、取得する
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property LoadTime() As DateTime
        Get
            Return m_LoadTime
        End Get
        Set(ByVal value As DateTime)
            m_LoadTime = value
        End Set
    End Property
    Private Shared m_LoadTime As DateTime


    ''' <summary>
    '''  監視時間を保持、取得する
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property KanshiInterval() As Integer
        Get
            Return m_KanshiInterval
        End Get
        Set(ByVal value As Integer)
            m_KanshiInterval = value
        End Set
    End Property
    Private Shared m_KanshiInterval As Integer

    ''' <summary>
    '''  実行中フラグを保持、取得する
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property ExecuteExists() As Boolean
        Get
            Return m_ExecuteExists
        End Get
        Set(ByVal value As Boolean)
            m_ExecuteExists = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Formを生成し、スレッドに登録する処理を呼びResultと取得する
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub OpenForm(ByVal argNowTime As DateTime, ByVal argDataCount As Integer)

        SyncLock _frmLock
            If _frm Is Nothing = False Then
                TheradCloseForm()
            End If

            ' A fresh open plays the configured sound. RefreshForm turns the sound off before it
            ' reopens the window.
            _Sound = True
            _NowTime = argNowTime
            _iDataCount = argDataCount
            Call TheradOpenForm()
        End SyncLock

    End Sub

    ''' <summary>
    ''' Formが開かれている場合、閉じて、再度開く。
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub RefreshForm()
        SyncLock _frmLock
            If _frm Is Nothing = False Then
                ' The count is read before closing because the reopened form's constructor copies
                ' _iDataCount.
                _iDataCount = _frm.iDataCount
                TheradCloseForm()
                _Sound = False
                Call TheradOpenForm()
            End If
        End SyncLock
    End Sub

    Private Shared Sub TheradOpenForm()
        Dim t As Thread = New Thread(New ThreadStart(AddressOf FormShow))
        t.Name = "KanshiForm"
        t.IsBackground = True
        ' Windows Forms dialogs need a single-threaded apartment. The thread is a background
        ' thread, so an open notice does not keep the process running.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ' Wait until the new thread has set _frm.
        _frmCreated.WaitOne()
    End Sub

    ''' <summary>
    ''' 開いているFormをそのスレッド経由で閉じる
    ''' </summary>
    Private Shared Sub TheradCloseForm()
        ' Invoke is synchronous, so this call blocks until the form's thread has run Close and
        ' ShowDialog has returned there.
        _frm.CallFormClose()
        _frm = Nothing
    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Call Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        iDataCount = _iDataCount
    End Sub

    Private Sub SubKanshiMsgForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim dataRow As DataRow
        Dim strKanshiSound As String = String.Empty
        Dim strKanshiMsgFile As String = String.Empty
        ' The settings row is keyed "70","0". A CONSTANT02 value of "1" enables sound, and
        ' CONSTANT03 names a sound file relative to the application folder. If the row is missing,
        ' both values stay empty and no sound plays.
        dataRow = Entity.T070SigStgMst.FindByPrimaryKey("70", "0")
        If (dataRow Is Nothing = False) Then
            strKanshiSound = Utility.Core.ReplaceNullValueAsString(dataRow("CONSTANT02"), String.Empty).Trim()
            strKanshiMsgFile = Utility.Core.ReplaceNullValueAsString(dataRow("CONSTANT03"), String.Empty).Trim()
        End If

        Dim sCode As String
        Dim sError() As String


        ' 開始を知らせるメッセージ
        sCode = "I0742010040"

        ' ReDim sError(1) gives two slots: the time formatted as yyyy/MM/dd HH:mm, and the count
        ' as text, so a count of 5 becomes "5".
        ReDim sError(1)
        sError(0) = _NowTime.ToString("yyyy/MM/dd HH:mm")
        sError(1) = iDataCount.ToString()

        _KanshiMessage = Utility.MessageManger.GetMessage(sCode, sError)

        lblKanshiMessage.Text = _KanshiMessage

        ' 監視での開始時のみ音声ファイル再生
        If _Sound = True AndAlso _
           strKanshiSound.Equals("1") = True AndAlso _
           strKanshiMsgFile.Equals(String.Empty) = False Then

            Dim sf As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, strKanshiMsgFile)
            If System.IO.File.Exists(sf) Then
                Dim player As New System.Media.SoundPlayer(sf)
                player.Play()
                player.Dispose()
            Else
                ' 音声ファイルが見つからない場合はシステム音を鳴らす
                System.Media.SystemSounds.Asterisk.Play()
            End If
        End If
    End Sub

    Private Sub FunctionButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FunctionButton1.Click
        ' Setting DialogResult closes the modal window, so ShowDialog in FormShow returns and _frm
        ' is released.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub FormClose()
        Me.Close()
    End Sub

    Private Sub CallFormClose()

        ' This is true when OpenForm or RefreshForm calls from another thread, because the form
        ' must be closed on the thread that created it.
        If Me.InvokeRequired = True Then
            Me.Invoke(New FormCloseDelegete(AddressOf FormClose))
        Else
            FormClose()
        End If

    End Sub

    Private Shared Sub FormShow()

        Dim result As DialogResult

        Dim frm As SubKanshiMsgForm = Nothing
        ' The event is set in Finally so that a constructor failure still releases the thread
        ' waiting in TheradOpenForm, which would otherwise stay blocked while holding _frmLock.
        Try
            frm = New SubKanshiMsgForm
            _frm = frm
        Finally
            _frmCreated.Set()
        End Try
        ' ShowDialog runs this thread's message loop until the window is closed, either by the
        ' button or by CallFormClose.
        result = frm.ShowDialog
        ' _frm is cleared on any close, unless a newer instance has already replaced it. No lock is
        ' taken here: OpenForm may hold it while it waits for this thread to close the form.
        Interlocked.CompareExchange(_frm, Nothing, frm)

    End Sub

End Class
