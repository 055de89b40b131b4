Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Utility
''' <summary>
''' SQLに関するユーティリティクラスです。
''' </summary>
''' <remarks></remarks>
Public Class SqlHelper

    ''' <summary>
    ''' 引き渡された値が有効か否かを判定します。
    ''' </summary>
    ''' <param name="objData">判定する値。</param>
    ''' <returns>
    ''' 有効な場合、Trueを返却します。それ以外の場合、Falseを返却します。
    ''' </returns>
    ''' <remarks>
    ''' このメソッドは、Stringか否かの検証を行いません。
    ''' </remarks>
    Private Shared Function IsValue(objData As Object) As Boolean

        ' STS_OBJECT needs only a value other than null, DBNull or empty text.
        Return IsValue(objData, VALUE_STATE.STS_OBJECT)

    End Function


    ''' <summary>
    ''' 引き渡された値が有効か否かを判定します。
    ''' </summary>
    ''' <param name="objData">判定する値。</param>
    ''' <param name="enmState">型を指定する列挙値
    ''' </param>
    ''' <returns>
    ''' 有効な場合、Trueを返却します。
    ''' 無効な場合、Falseを返却します。
    ''' </returns>
    ''' <remarks>
    ''' このメソッドは、Stringか否かの検証を行いません。
    ''' </remarks>
    ''' <exception cref='System.Exception'>
    ''' 値が日付型ではない場合に発生します。
    ''' </exception>
    Private Shared Function IsValue(objData As Object, _
                                    ByVal enmState As VALUE_STATE) As Boolean

        Dim blnValue As Boolean = False

        Try
            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            '　検証
            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            If Not IsNothing(objData) AndAlso _
               Not DBNull.Value.Equals(objData) AndAlso _
               Not objData.ToString().Equals(String.Empty) Then

                Select Case enmState

                    Case VALUE_STATE.STS_OBJECT
                        Return True

                    Case VALUE_STATE.STS_STRING
                        ' Text that is empty after trimming trailing spaces counts as no value.
                        If Not CStr(objData).TrimEnd.Equals(String.Empty) Then
                            Return True
                        Else
                            Return False
                        End If

                    Case VALUE_STATE.STS_DATE
                        If IsDate(objData) Then
                            ' Ticks must be above zero, so Date.MinValue, the default of an unset
                            ' Date, throws here instead of becoming NULL.
                            If CDate(objData).Ticks > 0 Then
                                Return True
                            End If
                        End If
                        ' An invalid date throws. Only null, DBNull or empty text return False,
                        ' and callers then write NULL.
                        Throw New Exception("値が日付型ではありません。")

                    Case VALUE_STATE.STS_NUMBER

                        If IsNumeric(objData) Then
                            Return True
                        End If
                        ' A non-numeric value throws. Only null, DBNull or empty text return
                        ' False, and callers then write NULL.
                        Throw New Exception("値が数値型ではありません。")

                End Select

                Return True

            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return blnValue
    End Function

    ''' <summary>
    ''' SQL文編集
    ''' (文字列型編集)
    ''' </summary>
    ''' <param name="objData">検証する値。</param>
    ''' <param name="withoutQuot">シングルクォートで括るか</param>
    ''' <returns>検証した値が有効な値だった場合、その値をシングル
    ''' クォートで囲んで返却します。有効でない場合、"NULL"を返却し
    ''' ます。</returns>
    ''' <remarks>
    ''' This Method does not convert from unicode to double barthed
    ''' list.
    ''' </remarks>
    ''' <exception cref='System.Exception'>
    ''' System.Exceptionを投げます。
    '''</exception>
    Public Shared Function GetSqlCharForString(ByVal objData As Object, _
                                               ByVal withoutQuot As Boolean, _
                                               ByVal isNullSet As Boolean _
                                               ) As String
        Dim strVal As String = String.Empty

        Try

            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            ' 検証
            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            If Not IsValue(objData, VALUE_STATE.STS_STRING) Then
                ' For a missing value isNullSet wins over withoutQuot: "NULL" first, else ""
                ' unquoted, else the value in plain quotes. Space-only text such as three spaces
                ' comes back as '   ' with no N prefix.
                If isNullSet Then
                    '検証値が無効な場合は"NULL"を返却
                    strVal = "NULL"
                Else
                    '検証値が無効な場合は"''"を返却
                    If withoutQuot Then
                        strVal = ""
                    Else
                        If objData Is Nothing Then
                            strVal = "''"
                        Else
                            ' Reached only for DBNull, an empty ToString or space-only text, so no
                            ' quote needs doubling here.
                            strVal = "'" + objData.ToString() + "'"
                        End If

                    End If
                End If
                Return strVal
            End If

            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            '　編集
            '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            If withoutQuot Then
                '検証値が有効な場合は値をシングルクォートで
                '囲まずに返却
                strVal = ConvertSingleQuot( _
                             Core.ReplaceNullValueAsString(objData, String.Empty))
            Else
                '検証値が有効な場合は値をシングルクォートで
                '囲んで返却

                If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                    ' The Mdb setting uses plain quotes, so it's becomes 'it''s'.
                    strVal = "'" & _
                                 ConvertSingleQuot( _
                                    Core.ReplaceNullValueAsString(objData, _
                                                Space(0))) & _
                                            "'"
                Else
                    ' The N prefix makes a Unicode literal, and every SQLType other than Mdb
                    ' takes this branch. Example: it's becomes N'it''s'.
                    strVal = "N'" & _
                             ConvertSingleQuot( _
                                Core.ReplaceNullValueAsString(objData, String.Empty)) & _
                                            "'"
                End If
            End If

        Catch ex As Exception

            Throw ex

        End Try

        Return strVal

    End Function

    ''' <summary>
    ''' SQL文編集
    ''' (文字列型編集)
    ''' </summary>
    ''' <param name="objData">検証する値。</param>
    ''' <returns>検証した値が有効な値だった場合、その値をシングル
    ''' クォートで囲んで返却します。有効でない場合、"NULL"を返却し
    ''' ます。</returns>
    ''' <remarks>
    ''' 文字型はシングル クォートで括られて返されます。
    ''' </remarks>
    ''' <exception cref='System.Exception'>
    ''' System.Exceptionを投げます。
    '''</exception>
    Public Shared Function GetSqlCharForString(ByVal objData As Object) As String

        ' With both flags False, a null, DBNull or blank value becomes '' rather than NULL.
        Return GetSqlCharForString(objData, False, False)

    End Function

    ''' <summary>
    ''' 引き渡された値をSQL文で利用できる日付型の値に変換します。
    ''' </summary>
    ''' <param name="objData">検証する値。</param>
    ''' <returns>
    ''' 値が検証を通過した場合、
    ''' 'yyyy/MM/dd'で括った日付文字列が返却されます。
    ''' 検証の通過失敗した場合、"NULL"を返却します。
    ''' </returns>
    ''' <remarks>SQL文の日付型の表現が日付形式によって異な
    ''' る場合、overload先で修正を行ってください。
    ''' </remarks>
    Public Shared Function GetSqlCharForDate( _
                            ByVal objData As Object _
                                        ) As String
        ' Date only. The time of day is dropped.
        Return GetSqlCharForDate(objData, False)

    End Function

    ''' <summary>
    ''' SQL文を編集(日付)
    ''' </summary>
    ''' <param name="objData">日付値</param>
    ''' <param name="withTime">時刻を含めるか否か</param>
    ''' <returns>'yyyy/MM/dd'で括った日付文字列を返却します。</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSqlCharForDate(ByVal objData As Object, ByVal withTime As Boolean) As String

        Dim strVal As String = String.Empty

        Try

            If Not IsValue(objData, VALUE_STATE.STS_DATE) Then
                '検証値が無効な場合"NULL"を返却
                strVal = "NULL"
                Return strVal
            End If

            Dim sqlDate As String = String.Empty
            If withTime = True Then
                sqlDate = CDate(objData).ToString("yyyy/MM/dd HH:mm:ss")
            Else
                sqlDate = CDate(objData).ToString("yyyy/MM/dd")
            End If
            ' The formatted text goes through GetSqlCharForString, so on SqlServer it carries the
            ' N prefix. Any other SQLType leaves strVal empty.
            Select Case SystemContext.SysInfo.SQLType
                Case SystemContext.SqlType.Mdb
                    strVal = String.Format("cdate({0})", GetSqlCharForString(sqlDate))
                Case SystemContext.SqlType.SqlServer
                    strVal = String.Format("convert(datetime2, {0}, 120)", GetSqlCharForString(sqlDate))
            End Select

        Catch ex As Exception
            Throw ex
        End Try

        Return strVal

    End Function

    ''' <summary>
    ''' SQL文を編集(数字)
    ''' </summary>
    ''' <param name="objData">数字値</param>
    ''' <returns>検証した値が有効な値だった場合、その値を返します。有効でない場合、"NULL"を返却します。</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSqlCharForNumber(ByVal objData As Object) As String

        Dim strVal As String = String.Empty

        Try

            If Not IsValue(objData, VALUE_STATE.STS_NUMBER) Then
                strVal = "NULL"
                Return strVal
            End If

            strVal = Core.ReplaceNullValueAsString(objData, String.Empty)

        Catch ex As Exception

            Throw ex

        End Try

        Return strVal

    End Function

    ''' <summary>
    ''' SQL文を編集(共通項目)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSqlComHeaderCharForInsertInto() As String
        Dim sb As New StringBuilder()

        Try
            sb.Length = 0
            ' Column order must match GetSqlComHeaderCharForInsertValues line by line. The first
            ' line starts with a space, not a comma, so callers joining other columns must add the
            ' separator themselves.
            sb.AppendLine(" CRT_PG")
            sb.AppendLine(",CRT_DT")
            sb.AppendLine(",CRT_TANTO_CD")
            sb.AppendLine(",UPD_PG")
            sb.AppendLine(",UPD_DT")
            sb.AppendLine(",UPD_TANTO_CD")
        Catch ex As Exception
            Throw ex
        End Try

        Return sb.ToString
    End Function

    ''' <summary>
    ''' SQL文を編集(共通項目)
    ''' </summary>
    ''' <param name="className"></param>
    ''' <param name="updDt"></param>
    ''' <param name="userId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSqlComHeaderCharForInsertValues(className As String, updDt As DateTime, userId As String) As String
        Dim sb As New StringBuilder()

        Try
            sb.Length = 0
            ' Creator and updater columns get the same program, time and user. A default DateTime
            ' in updDt throws in the date check. The time is kept to the second.
            sb.AppendLine(" " & GetSqlCharForString(className))
            sb.AppendLine("," & GetSqlCharForDate(updDt, True))
            sb.AppendLine("," & GetSqlCharForString(userId))
            sb.AppendLine("," & GetSqlCharForString(className))
            sb.AppendLine("," & GetSqlCharForDate(updDt, True))
            sb.AppendLine("," & GetSqlCharForString(userId))
        Catch ex As Exception
            Throw ex
        End Try

        Return sb.ToString
    End Function

    ''' <summary>
    ''' SQL文を編集(共通項目の更新)
    ''' </summary>
    ''' <param name="className">処理名</param>
    ''' <param name="updDt">更新日時</param>
    ''' <param name="userId">ユーザーID</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSqlComHeaderCharForUpdate(className As String, updDt As DateTime, userId As String) As String
        Dim sb As New StringBuilder()

        Try
            sb.Length = 0
            ' The first line starts with a space, so the caller adds the comma when other
            ' assignments come before this block.
            sb.AppendLine(" UPD_PG = " & GetSqlCharForString(className))
            sb.AppendLine(",UPD_DT = " & GetSqlCharForDate(updDt, True))
            sb.AppendLine(",UPD_TANTO_CD = " & GetSqlCharForString(userId))
        Catch ex As Exception
            Throw ex
        End Try

        Return sb.ToString
    End Function

    ''' <summary>
    ''' SQL文編集（日付）
    ''' </summary>
    ''' <param name="dtYYYYMMDD">日付文字列</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSqlCharToDateYYYYMMDD(ByVal dtYYYYMMDD As String) As String
        Dim strVal As String = String.Empty

        Try
            ' Nothing skips ConvertSingleQuot, which cannot take Nothing, and String.Format then
            ' writes TO_DATE('','YYYYMMDD'). This form is produced whatever SQLType is set.
            strVal = String.Format("TO_DATE('{0}','YYYYMMDD')", _
                                   If(dtYYYYMMDD Is Nothing, dtYYYYMMDD, ConvertSingleQuot(dtYYYYMMDD)))

        Catch ex As Exception

            Throw ex

        End Try

        Return strVal
    End Function

    ''' <summary>
    ''' シングルクォートを２重化する
    ''' </summary>
    ''' <param name="value">入力文字列</param>
    ''' <returns>２重化した文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertSingleQuot(value As String) As String
        Dim strVal As String = ""   '戻り値
        Dim strRep As String        '作業用

        '置換
        strRep = value.Replace("'", "''")

        Return strRep
    End Function

    ''' <summary>
    ''' SQLServer   : GETDATEを返します
    ''' ACCESS      : now()を返します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertSqlDate() As String
        Dim result As String = String.Empty
        ' Any SQLType other than these two yields an empty string.
        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
            result = "now()"
        ElseIf SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
            result = "getdate()"
        End If
        Return result
    End Function

    ''' <summary>
    ''' SQL文へ値へ数値型(Ｒ)に変換する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertSqlDataToLng() As String

        Dim result As String = String.Empty
        Dim sbSql As String = String.Empty

        Dim ds As DataTable
        Dim sqlQuery As PreparedQuery

        ds = New DataTable()

        ' The date comes from the server, not the client clock, and is returned as eight-digit
        ' yyyymmdd text. With no row the result is empty.
        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
            '現在日付型をlng型にcastする
            sbSql = "select CLng(format(date(),'yyyymmdd'))"
        ElseIf SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
            '現在日付型をint型にcastする
            sbSql = "SELECT CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))"
        End If

        sqlQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
        Try
            sqlQuery.Fill(ds)
        Finally
            If sqlQuery IsNot Nothing Then
                sqlQuery.Dispose()
            End If
        End Try

        '実行結果
        If ds.Rows.Count > 0 Then
            result = ds.Rows(0).Item(0).ToString()
        End If

        Return result
    End Function

    ''' <summary>
    ''' 現在の日付形式を返却する
    ''' </summary>
    ''' <returns>現在の日付</returns>
    ''' <remarks></remarks>
    Public Shared Function GetNowDate() As Date
        ' New Date() is Date.MinValue, which is returned when the query gives no row.
        Dim result As New Date()

        Dim ds As DataTable
        Dim sqlQuery As PreparedQuery
        Dim sbSql As String = String.Empty
        ds = New DataTable()

        ' On SqlServer, CONVERT(date, ...) drops the time, so the result is midnight of the
        ' server's current day.
        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
            '現在日付を取得する
            sbSql = "select date()"
        ElseIf SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
            '現在日付を取得する
            sbSql = "SELECT CONVERT(date,GETDATE())"
        End If

        sqlQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
        Try
            sqlQuery.Fill(ds)
        Finally
            If sqlQuery IsNot Nothing Then
                sqlQuery.Dispose()
            End If
        End Try

        '実行結果
        If ds.Rows.Count > 0 Then
            result = DBHelper.GetDateTime(ds.Rows(0).Item(0))
        End If

        Return result
    End Function

    ''' <summary>
    ''' 現在の時刻を返却する
    ''' </summary>
    ''' <returns>現在の時刻</returns>
    ''' <remarks></remarks>
    Public Shared Function GetNowDateTime() As Date
        Dim result As New Date()

        Dim ds As DataTable
        Dim sqlQuery As PreparedQuery
        Dim sbSql As String = String.Empty
        ds = New DataTable()

        ' Unlike GetNowDate, this keeps the server's time of day.
        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
            '現在日時を取得する
            sbSql = "select now()"
        ElseIf SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
            '現在日時を取得する
            sbSql = "SELECT GETDATE()"
        End If

        sqlQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
        Try
            sqlQuery.Fill(ds)
        Finally
            If sqlQuery IsNot Nothing Then
                sqlQuery.Dispose()
            End If
        End Try

        '実行結果
        If ds.Rows.Count > 0 Then
            result = DBHelper.GetDateTime(ds.Rows(0).Item(0))
        End If

        Return result
    End Function

    ''' <summary>
    ''' SQL文へ値へ数値型(Ｒ)に前日付変換する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertSqlPreDataToLng() As String

        Dim result As String = String.Empty
        Dim sbSql As String = String.Empty

        Dim ds As DataTable
        Dim sqlQuery As PreparedQuery

        ds = New DataTable()

        ' One day is subtracted before formatting, so date arithmetic handles month and year
        ' boundaries.
        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
            '前日日付をlng型にcastする
            sbSql = "select CLng(format(date()-1,'yyyymmdd'))"
        ElseIf SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
            '前日日付をint型にcastする
            sbSql = "SELECT CONVERT(int, CONVERT(varchar(20), GETDATE() - 1, 112))"
        End If

        sqlQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
        Try
            sqlQuery.Fill(ds)
        Finally
            If sqlQuery IsNot Nothing Then
                sqlQuery.Dispose()
            End If
        End Try

        '実行結果
        If ds.Rows.Count > 0 Then
            result = ds.Rows(0).Item(0).ToString()
        End If

        Return result
    End Function

    ''' <summary>
    ''' 条件によって出力する値を指定する
    ''' </summary>
    ''' <param name="attributeNM">条件によって値が変わる属性</param>
    ''' <param name="strCondition">必要な枝分するための条件文</param>
    ''' <param name="trueResult">条件を満たした時の戻り値</param>
    ''' <param name="falseResult">条件を満ためてない時の戻り値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SqlSelect(ByVal attributeNM As String, _
                                      ByVal strCondition As String, _
                                      ByVal trueResult As String, _
                                      ByVal falseResult As String) As String

        Dim result As String = String.Empty

        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
            result = "" & attributeNM & " = (IIf(" & strCondition & "," & trueResult & "," & falseResult & "))"
        ElseIf SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
            ' On SqlServer this is a simple CASE, so strCondition is compared for equality with
            ' the current value of attributeNM. On Mdb it is the test of IIf. All four
            ' arguments are inserted verbatim and must already be SQL text, such as quoted
            ' literals.
            result = "" & attributeNM & " = (CASE " & attributeNM & " WHEN " & strCondition & " THEN " & trueResult & " ELSE " & falseResult & " END)"
        End If

        Return result
    End Function

    ''' <summary>
    ''' テーブルをロックする
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function LockTable() As String
        Dim result As String = String.Empty

        ' The hint goes right after the table name. Mdb gets an empty string so the same SQL
        ' text works there, and the surrounding spaces allow direct concatenation.
        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
            result = ""
        ElseIf SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
            ' XLOCK with HOLDLOCK takes an exclusive lock and keeps it until the transaction ends.
            result = " WITH(XLOCK,HOLDLOCK) "
        End If

        Return result
    End Function

    ''' <summary>
    ''' テーブルの行をロックする
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function LockTableRow() As String
        Dim result As String = String.Empty

        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
            result = ""
        ElseIf SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
            ' UPDLOCK takes update locks held until the transaction ends, and ROWLOCK asks for row
            ' granularity.
            result = " WITH(ROWLOCK,UPDLOCK) "
        End If

        Return result
    End Function

    ''' <summary>
    ''' BETWEEN文を使う時のSQL文を作る
    ''' </summary>
    ''' <param name="argFrom">最小値</param>
    ''' <param name="argTo">最大値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertSqlBetween(ByVal argFrom As String, ByVal argTo As String) As String
        Dim result As String = String.Empty

        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
            ' On Mdb a null bound becomes 0. On SqlServer a null bound stays null, and the
            ' BETWEEN then matches nothing. Both arguments are inserted verbatim.
            result = "between val(iif(isnull(" & argFrom & "),0," & argFrom & ")) and val(iif(isnull(" & argTo & "),0," & argTo & "))"
        ElseIf SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
            ' Decimal(10) has scale 0 and holds at most 10 digits, so fractional parts are not
            ' kept and 11 or more integer digits raise an overflow error.
            result = "between Convert(Decimal(10)," & argFrom & ") and Convert(Decimal(10)," & argTo & ")"
        End If

        Return result
    End Function

    ''' <summary>
    ''' NVL関数
    ''' 指定した値がNullだった場合に置き換えます
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="replaceValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function NvlFunction(ByVal value As String, ByVal replaceValue As String) As String
        Dim result As String = String.Empty

        Select Case jp.pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.SysInfo.SQLType
            Case SystemContext.SqlType.Mdb
                ' The Mdb form also replaces empty or space-only text, while the SqlServer form
                ' replaces only null. Both arguments are inserted verbatim, and value appears
                ' three times.
                result = String.Format("iif(isnull({0}) or trim({0}) = '', {1}, {0})", value, replaceValue)

            Case SystemContext.SqlType.SqlServer
                result = String.Format("isnull({0}, {1})", value, replaceValue)

            Case Else
                ' Any other SQLType returns value unchanged, or the text null when value is
                ' Nothing.
                If value Is Nothing Then
                    result = "null"
                Else
                    result = value.ToString()
                End If
        End Select

        Return result

    End Function

    '値の状態
    Private Enum VALUE_STATE As Integer
        STS_OBJECT = 0
        STS_STRING = 1
        STS_DATE = 2
        STS_NUMBER = 3
    End Enum

End Class
End Namespace
