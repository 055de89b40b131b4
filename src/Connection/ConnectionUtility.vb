Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Connection

    ''' <summary>
    ''' DB接続設定（システム設定情報から Byd.Connection.DataAccess を設定する）
    ''' </summary>
    ''' <remarks>～Alone は共有インスタンスとは別の DataAccess（GetDataAccessAlone）用の設定</remarks>
    Public Class ConnectionUtility

        Private Const SQLSERVER_PROVIDER As String = "Framework.Connection.SqlServerDbProvider"
        Private Const OLEDB_PROVIDER As String = "Framework.Connection.OleDbProvider"

        ''' <summary>
        ''' Only the two ...Alone subs write these fields, and only GetDataAccessAlone reads them.
        ''' One of those subs must therefore run before GetDataAccessAlone, or it passes Nothing to
        ''' SetProperty.
        ''' </summary>
        Private Shared _aloneProvider As String
        Private Shared _aloneConnectionString As String

        ''' <summary>
        ''' The string is rebuilt from SystemContext.SysInfo on each call, so it follows the current
        ''' settings. For example, DataSource "SRV" and catalog "DB" give "Data Source=SRV;Initial
        ''' Catalog=DB".
        ''' </summary>
        Private Shared Function SqlServerConnectionString() As String
            Return "Data Source=" & SystemContext.SysInfo.DataSource & ";Initial Catalog=" & SystemContext.SysInfo.SqlServerCatalog
        End Function

        Private Shared Function AccessConnectionString() As String
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SystemContext.SysInfo.DataSource
        End Function

        ''' <summary>
        ''' Mdb用の接続設定
        ''' </summary>
        Public Shared Sub SetAccessProperty()
            DataAccess.SetProperty("provider", OLEDB_PROVIDER)
            DataAccess.SetProperty("ConnectionString", AccessConnectionString())
        End Sub

        ''' <summary>
        ''' Mdb用の接続設定（単独インスタンス）
        ''' </summary>
        Public Shared Sub SetAccessPropertyAlone()
            ' This only stores the values. The shared DataAccess keeps whatever SetAccessProperty
            ' or SetSqlServerProperty last set, until GetDataAccessAlone runs.
            _aloneProvider = OLEDB_PROVIDER
            _aloneConnectionString = AccessConnectionString()
        End Sub

        ''' <summary>
        ''' SqlServer用の接続設定
        ''' </summary>
        Public Shared Sub SetSqlServerProperty()
            DataAccess.SetProperty("provider", SQLSERVER_PROVIDER)
            DataAccess.SetProperty("ConnectionString", SqlServerConnectionString())
        End Sub

        ''' <summary>
        ''' SqlServer用の接続設定（単独インスタンス）
        ''' </summary>
        Public Shared Sub SetSqlServerPropertyAlone()
            _aloneProvider = SQLSERVER_PROVIDER
            _aloneConnectionString = SqlServerConnectionString()
        End Sub

        ''' <summary>
        ''' 共有インスタンスとは別の DataAccess を取得する
        ''' </summary>
        Public Shared Function GetDataAccessAlone() As DataAccess
            ' The stored Alone values go through the same shared SetProperty that the non-Alone
            ' subs use. All three properties are set before GetInstance runs, with
            ' "InstanceStatus" set to "new".
            DataAccess.SetProperty("provider", _aloneProvider)
            DataAccess.SetProperty("InstanceStatus", "new")
            DataAccess.SetProperty("ConnectionString", _aloneConnectionString)
            Return DataAccess.GetInstance()
        End Function

    End Class

End Namespace
