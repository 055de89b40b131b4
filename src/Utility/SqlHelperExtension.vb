' Extension helpers for reading values from a DataRow, binding values to PreparedQuery parameters,
' and turning values into SQL literal text. Bind and the GetSqlString overloads pick their path
' from the value's runtime type. The GetSqlString overloads all pass through _GetSqlString, which
' hands each value to the matching SqlHelper formatter. SystemContext.SysInfo.SQLType decides how
' dates are bound and which literal forms are produced.
Imports System.Collections.Generic
Imports System.Data
Imports System.Runtime.CompilerServices
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Utility
''' <summary>
''' SQL処理支援の拡張メソッドを含むモジュール
''' </summary>
Public Module SqlHelperExtension

    ''' <summary>
    ''' DataRowから値を取り出します。
    ''' </summary>
    ''' <typeparam name="T">列の型</typeparam>
    ''' <param name="row">DataRow</param>
    ''' <param name="columnName">列名</param>
    ''' <returns>列の値</returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function GetValue(Of T)(ByVal row As DataRow, ByVal columnName As String) As T

        ' The result is Nothing, the default of T (for example 0 for Integer), when the row has no
        ' table, the column is absent, or the value is DBNull; otherwise CType converts, and it
        ' throws if the stored value cannot become T.
        If row.Table IsNot Nothing AndAlso
           row.Table.Columns.Contains(columnName) AndAlso
           Not TypeOf row.Item(columnName) Is DBNull Then
            Return CType(row.Item(columnName), T)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' 適切なSetXXXメソッドを呼び出します。
    ''' </summary>
    ''' <param name="query">PreparedQuery</param>
    ''' <param name="bindname">名前パラメータ名</param>
    ''' <param name="value">値</param>
    ''' <remarks></remarks>
    <Extension()> _
    Public Sub Bind(ByVal query As PreparedQuery, ByVal bindname As String, ByVal value As Object)

        ' Checks run in order, so the first match wins; unsigned values are narrowed by Convert,
        ' which throws OverflowException for a UInt32 above 2147483647 or a UInt64 above
        ' Int64.MaxValue.
        If TypeOf value Is Int16 OrElse
           TypeOf value Is Int32 OrElse
           TypeOf value Is UInt16 OrElse
           TypeOf value Is UInt32 Then
            query.SetInt(bindname, Convert.ToInt32(value))
        ElseIf TypeOf value Is Int64 OrElse
               TypeOf value Is UInt64 Then
            query.SetLong(bindname, Convert.ToInt64(value))
        ElseIf TypeOf value Is Single OrElse
               TypeOf value Is Double Then
            query.SetDouble(bindname, Convert.ToDouble(value))
        ElseIf TypeOf value Is Decimal Then
            query.SetDecimal(bindname, Convert.ToDecimal(value))
        ElseIf TypeOf value Is DateTime Then
            ' On Mdb a DateTime is bound as yyyy/MM/dd HH:mm:ss text, and elsewhere as a date.
            If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                Dim datestr As String = Convert.ToDateTime(value).ToString("yyyy/MM/dd HH:mm:ss")
                query.SetString(bindname, datestr)
            Else
                query.SetDate(bindname, Convert.ToDateTime(value))
            End If
        ElseIf TypeOf value Is String Then
            query.SetString(bindname, Convert.ToString(value))
        ElseIf value Is Nothing Then
            ' Nothing is bound as an empty string, not as a database null.
            query.SetString(bindname, String.Empty)
        Else
            ' Any other type, such as Boolean or Char, is bound as its ToString text, so True
            ' becomes "True".
            query.SetString(bindname, value.ToString())
        End If

    End Sub

    ''' <summary>
    ''' 文字列をSQL文に適した形式に変換します。
    ''' </summary>
    ''' <param name="obj">文字列</param>
    ''' <returns>SQL文への書式に適応した文字列</returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function GetSqlString(ByVal obj As String) As String
        ' For a String, the text is quoted with its quotes doubled: it's becomes N'it''s', or
        ' 'it''s' on Mdb.
        Return _GetSqlString(obj)
    End Function

    ''' <summary>
    ''' 値をSQL文に適した形式に変換します。
    ''' </summary>
    ''' <param name="obj">値</param>
    ''' <returns>SQL文への書式に適応した値</returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function GetSqlString(ByVal obj As ValueType) As String
        Return _GetSqlString(obj)
    End Function

    ''' <summary>
    ''' Dictionaryから値を取り出してSQL文に適した書式にして返します。
    ''' </summary>
    ''' <typeparam name="K">キーの型</typeparam>
    ''' <typeparam name="V">値の型</typeparam>
    ''' <param name="dic">Dictionary</param>
    ''' <param name="key">キー</param>
    ''' <returns>SQL文への書式に適応した値</returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function GetSqlString(Of K, V)(ByVal dic As Dictionary(Of K, V), ByVal key As K) As String
        ' A missing key is formatted like Nothing, which yields '' rather than NULL, because the
        ' one-argument GetSqlCharForString never sets NULL.
        If dic.ContainsKey(key) Then
            Return _GetSqlString(dic(key))
        Else
            Return _GetSqlString(Nothing)
        End If
    End Function


    ''' <summary>
    ''' Chooses the SqlHelper formatter from the runtime type, testing numbers, then DateTime, then
    ''' String.
    ''' </summary>
    Private Function _GetSqlString(ByVal obj As Object) As String

        Dim result As String = String.Empty

        If obj Is Nothing Then
            result = SqlHelper.GetSqlCharForString(Nothing)
        ElseIf TypeOf obj Is Int16 OrElse
               TypeOf obj Is Int32 OrElse
               TypeOf obj Is Int64 OrElse
               TypeOf obj Is UInt16 OrElse
               TypeOf obj Is UInt32 OrElse
               TypeOf obj Is UInt64 OrElse
               TypeOf obj Is Decimal OrElse
               TypeOf obj Is Single OrElse
               TypeOf obj Is Double Then
            ' Numbers come back unquoted as their text, so 42 gives 42; only values failing the
            ' numeric check give NULL.
            result = SqlHelper.GetSqlCharForNumber(obj)
        ElseIf TypeOf obj Is DateTime Then
            ' The time is included, giving convert(datetime2, N'yyyy/MM/dd HH:mm:ss', 120) on
            ' SqlServer or cdate(...) on Mdb; a default DateTime has zero Ticks and makes the date
            ' check throw.
            result = SqlHelper.GetSqlCharForDate(obj, True)
        ElseIf TypeOf obj Is String Then
            result = SqlHelper.GetSqlCharForString(obj)
        Else
            ' Other values, such as Boolean or Char, are quoted as strings, so True gives N'True'
            ' on SqlServer.
            result = SqlHelper.GetSqlCharForString(obj.ToString())

        End If

        Return result
    End Function

End Module
End Namespace
