' Shows an ActiveReports document in a modal preview dialog through the shared ShowViewer calls,
' since the constructor is private and instances are created only inside this class.
Namespace Forms
''' <summary>
''' 印刷プレビュー
''' </summary>
''' <remarks></remarks>
Public Class PrintPreviewForm

#Region "コンストラクタ"

    Private Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

    End Sub
#End Region

#Region "公開メンバー"

    ''' <summary>
    ''' プレビューを表示する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShowViewer(ByVal report As DataDynamics.ActiveReports.ActiveReport) As System.Windows.Forms.DialogResult

        ' The one-argument overload supplies the default preview title.
        Return ShowViewer(report, "印刷プレビュー")

    End Function

    ''' <summary>
    ''' プレビューを表示する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShowViewer(ByVal report As DataDynamics.ActiveReports.ActiveReport, ByVal title As String) As System.Windows.Forms.DialogResult

        ' Using disposes the form once ShowDialog returns, so the dialog result is the only thing
        ' handed back.
        Using obj As New PrintPreviewForm

            ' 帳票をセット
            obj.ReportView.Document = report.Document

            ' プレビューフォームのタイトル設定
            obj.Text = title

            Return obj.ShowDialog
        End Using

    End Function

#End Region

End Class
End Namespace
