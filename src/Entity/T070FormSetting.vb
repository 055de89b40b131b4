' Holds one T070FormSetting record in string properties and offers two shared lookups that build
' SELECT text against that table. Each lookup appends its filters after a constant WHERE clause
' and passes every value through SqlHelper.GetSqlCharForString. It then runs the text with a
' PreparedQuery from DataAccess.GetInstance() and disposes that query in Finally. FindByPrimaryKey
' returns one DataRow matched on four columns, while GetMenuButtonData returns all rows of one
' form as an ordered DataTable. Neither lookup reads or fills the instance properties; they only
' carry values that callers set.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    Public Class T070FormSetting

#Region " Field "
        ''' <summary>
        ''' Every backing field starts as String.Empty rather than Nothing, so a new instance reads
        ''' back empty strings until a setter runs.
        ''' </summary>
        Private mFormID As String = String.Empty
        Private mFormNm As String = String.Empty
        Private mObjectKbn As String = String.Empty
        Private mMenuKbn As String = String.Empty
        Private mButtonPanelNm As String = String.Empty
        Private mButtonAlliment As String = String.Empty
        Private mMethodNm As String = String.Empty
        Private mSort As String = String.Empty
        Private mButtonNm As String = String.Empty
        Private mButtonNm2 As String = String.Empty
        Private mMethodNm2 As String = String.Empty
#End Region

#Region "Properties"

        '***********************************************************************
        '* Description: FormID
        '***********************************************************************
        Public Property FORM_ID() As String
            Get
                Return mFormID
            End Get
            Set(ByVal Value As String)
                mFormID = Value
            End Set
        End Property

        '***********************************************************************
        '* Description: 画面名
        '***********************************************************************
        Public Property FORM_NM() As String
            Get
                Return mFormNm
            End Get
            Set(ByVal Value As String)
                mFormNm = Value
            End Set
        End Property

        '***********************************************************************
        '* Description: オブジェクト区分
        '***********************************************************************
        Public Property OBJECT_KBN() As String
            Get
                Return mObjectKbn
            End Get
            Set(ByVal Value As String)
                mObjectKbn = Value
            End Set
        End Property

        '***********************************************************************
        '* Description: メニュー区分
        '***********************************************************************
        Public Property MENU_KBN() As String
            Get
                Return mMenuKbn
            End Get
            Set(ByVal Value As String)
                mMenuKbn = Value
            End Set
        End Property

        '***********************************************************************
        '* Description: ボタンパネル名
        '***********************************************************************
        Public Property BUTTON_PANEL_NM() As String
            Get
                Return mButtonPanelNm
            End Get
            Set(ByVal Value As String)
                mButtonPanelNm = Value
            End Set
        End Property

        '***********************************************************************
        '* Description: ボタン配置
        '***********************************************************************
        Public Property BUTTON_ALLIMENT() As String
            Get
                Return mButtonAlliment
            End Get
            Set(ByVal Value As String)
                mButtonAlliment = Value
            End Set
        End Property

        '***********************************************************************
        '* Description: メソッド名
        '***********************************************************************
        Public Property METHOD_NM() As String
            Get
                Return mMethodNm
            End Get
            Set(ByVal Value As String)
                mMethodNm = Value
            End Set
        End Property

        '***********************************************************************
        '* Description: 並び順
        '***********************************************************************
        Public Property SORT() As String
            Get
                Return mSort
            End Get
            Set(ByVal Value As String)
                mSort = Value
            End Set
        End Property

        '***********************************************************************
        '* Description: ボタン名
        '***********************************************************************
        Public Property BUTTON_NM() As String
            Get
                Return mButtonNm
            End Get
            Set(ByVal Value As String)
                mButtonNm = Value
            End Set
        End Property

        '***********************************************************************
        '* Description: ボタン名
        '***********************************************************************
        Public Property BUTTON_NM2() As String
            Get
                Return mButtonNm2
            End Get
            Set(ByVal Value As String)
                mButtonNm2 = Value
            End Set
        End Property

        '***********************************************************************
        '* Description: メソッド名2
        '***********************************************************************
        Public Property METHOD_NM2() As String
            Get
                Return mMethodNm2
            End Get
            Set(ByVal Value As String)
                mMethodNm2 = Value
            End Set
        End Property

#End Region

#Region "Public Function"

        '***********************************************************************
        '* Method Name: FindByPrimaryKey
        '* Description: 画面設定テーブルを検索する 
        '* Create: 2012/05/11
        '* Update:
        '***********************************************************************
        Public Shared Function FindByPrimaryKey(ByVal formID As String, ByVal object_kbn As String,
                                                ByVal menu_kbn As String, ByVal button_nm As String) As DataRow

            Dim row As DataRow = Nothing
            ' The SQL is plain concatenated text; Append adds no newline, so the padding inside
            ' each fragment is what keeps keywords and values apart.
            Dim sql As New StringBuilder
            Dim pq As PreparedQuery = Nothing

            sql.Append(" SELECT              ")
            sql.Append(" *                   ")
            sql.Append(" FROM                ")
            sql.Append(" T070FormSetting     ")
            ' "1 = 1" is always true, so each real filter can begin with AND without tracking
            ' which condition comes first.
            sql.Append(" WHERE 1 = 1         ")
            ' All four key columns are always filtered, and none is skipped when its value is
            ' empty; for example, formID F01, object_kbn 1, menu_kbn 0 and button_nm Print give
            ' four AND equality tests.
            sql.Append(" AND form_id = " & SqlHelper.GetSqlCharForString(formID))

            sql.Append(" AND object_kbn = " & SqlHelper.GetSqlCharForString(object_kbn))

            sql.Append(" AND menu_kbn = " & SqlHelper.GetSqlCharForString(menu_kbn))

            sql.Append(" AND button_nm = " & SqlHelper.GetSqlCharForString(button_nm))

            Try
                ' Runs on the shared DataAccess instance rather than on a connection the caller
                ' supplies, so it cannot join a caller's own DataAccess.
                pq = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)

                ' Only the first matching row is taken, and it is handed back as is; this method
                ' does not check it for Nothing.
                row = pq.GetFirstRow()

                Return row

            Catch ex As Exception
                ' Any failure goes back to the caller, and the Finally block still disposes the
                ' query first.
                Throw ex
            Finally
                ' The Nothing check covers CreatePreparedQuery throwing before pq is assigned.
                ' Otherwise the query is disposed after the row has been read, including on the
                ' Return path inside Try.
                If Not pq Is Nothing Then
                    pq.Dispose()
                End If
            End Try
        End Function

        '***********************************************************************
        '* Method Name: GetMenuButtonData
        '* Description: メニューボタンデータを取得する
        '* Create: 2012/04/28
        '* Update: 
        '***********************************************************************
        Public Shared Function GetMenuButtonData(ByVal formID As String) As DataTable

            ' The table is created up front, so the returned value is never Nothing.
            Dim dt As New DataTable
            Dim sql As New StringBuilder
            Dim pq As PreparedQuery = Nothing

            sql.Append(" SELECT              ")
            sql.Append(" *                   ")
            sql.Append(" FROM                ")
            sql.Append(" T070FormSetting     ")
            sql.Append(" WHERE 1 = 1         ")
            ' Only form_id is filtered, so every object_kbn, menu_kbn and button row of that form
            ' comes back.
            sql.Append(" AND form_id = " & SqlHelper.GetSqlCharForString(formID))

            sql.Append(" ORDER BY            ")
            ' Rows are ordered by OBJECT_KBN, then BUTTON_PANEL_ID, then SORT, so rows sharing the
            ' first two columns sit together in SORT order.
            sql.Append(" OBJECT_KBN,BUTTON_PANEL_ID,SORT            ")

            Try
                pq = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)
                ' Fill loads all result rows into dt. The query is disposed in Finally before dt
                ' is returned, and any exception is passed on instead.
                pq.Fill(dt)

            Catch ex As Exception
                Throw ex
            Finally
                If Not pq Is Nothing Then
                    pq.Dispose()
                End If
            End Try

            Return dt

        End Function
#End Region

    End Class
End Namespace
