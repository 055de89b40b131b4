''' <summary>
''' A calendar dialog: picking a date stores the start of the selected range, returns OK and closes,
''' so a caller shows it modally and reads SelectDate after OK; closed any other way, SelectDate
''' keeps its previous value.
''' </summary>
Public Class SubDateForm

    ''' <summary>選択された日付</summary>
    Private m_date As DateTime

    ''' <summary>選択された日付プロパティ</summary>
    Public Property SelectDate As DateTime
        Get
            Return m_date
        End Get
        Set(value As DateTime)
            m_date = value
        End Set
    End Property

    ''' <summary>
    ''' 日付け選択イベント。
    ''' </summary>
    ''' <param name="sender">イベントの発生元</param>
    ''' <param name="e">イベントデータを格納しているオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub claCalendar_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles claCalendar.DateSelected
        m_date = e.Start
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' ロードイベント。
    ''' </summary>
    ''' <param name="sender">イベントの発生元</param>
    ''' <param name="e">イベントデータを格納しているオブジェクト</param>
    ''' <remarks></remarks>
    Private Sub SubDateForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The form is 5 pixels wider and 30 taller than the calendar, so a 200 by 150 calendar
        ' gives a 205 by 180 form.
        Me.Size = New Size(claCalendar.Size.Width + 5, claCalendar.Height + 30)
    End Sub
End Class
