Namespace Configuration

    ''' <summary>
    ''' システム設定情報クラス（Configuration\Settings.XML をシリアライズしたもの）
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SysSettings

        ''' <summary>
        ''' DB種別
        ''' </summary>
        Public Property SQLType As SystemContext.SqlType = SystemContext.SqlType.SqlServer

        ''' <summary>
        ''' DBの所在（SqlServer：サーバ名、Mdb：ファイルパス）
        ''' </summary>
        Public Property DataSource As String = String.Empty

        ''' <summary>
        ''' SqlServerのデータベース名
        ''' </summary>
        Public Property SqlServerCatalog As String = String.Empty

        ''' <summary>
        ''' アプリケーションの動作環境が作成されるドライブ
        ''' </summary>
        Public Property ApplicationDrive As String = String.Empty

        ''' <summary>
        ''' データレスフラグ（"1"：データレス）
        ''' </summary>
        Public Property DataLessFlg As String = String.Empty

        ''' <summary>
        ''' CPUモード（SystemContext.CPUMode）
        ''' </summary>
        Public Property CPUMode As String = String.Empty

        ''' <summary>
        ''' フォーカス時の背景色（色名）
        ''' </summary>
        Public Property FocusColor As String = String.Empty

        ''' <summary>
        ''' 必須項目の背景色（色名）
        ''' </summary>
        Public Property RequireColor As String = String.Empty

        ''' <summary>
        ''' 使用可能時の文字色（色名）
        ''' </summary>
        Public Property TextEnableColor As String = String.Empty

        ''' <summary>
        ''' 使用不可時の文字色（色名）
        ''' </summary>
        Public Property TextDisableColor As String = String.Empty

    End Class

End Namespace
