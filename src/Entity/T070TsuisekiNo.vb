' Builds and runs a single UPDATE against T070TsuisekiNo. The target row is found by the member ID
' and PC ID in SystemContext plus three key values passed in. The short UpdatePrimaryKey overload
' supplies DataAccess.GetInstance() and hands off to the overload that takes an accessor. That
' overload asks UpdatePrimaryKeySql for the statement text and executes it. Column values are
' written into the SQL as literals, with the literal form chosen by each value's runtime type.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

''' <summary>
''' テーブル定義
''' </summary>
''' <remarks></remarks>
Public Class T070TsuisekiNo

    ''' <summary>
    ''' 主キーによる更新
    ''' </summary>
    ''' <param name="TsuisekiNoShikibetsuCD"></param>
    ''' <param name="KamotsuShohinCD"></param>
    ''' <param name="getYmd"></param>
    ''' <param name="data">データ</param>
    ''' <returns>更新成功したらtrue、それ以外はfalse</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UpdatePrimaryKey( _
                                ByVal TsuisekiNoShikibetsuCD As String, _
                                ByVal KamotsuShohinCD As String, _
                                ByVal getYmd As String, _
                                ByVal data As Dictionary(Of String, Object)) _
                        As Boolean
        ' Hands off to the accessor overload with the default instance, so both overloads share
        ' the same SQL and the same success rule.
        Return UpdatePrimaryKey(DataAccess.GetInstance(), TsuisekiNoShikibetsuCD, KamotsuShohinCD, getYmd, data)
    End Function

    ''' <summary>
    ''' 主キーによる更新
    ''' </summary>
    ''' <param name="accessor">データアクセサ</param>
    ''' <param name="TsuisekiNoShikibetsuCD"></param>
    ''' <param name="KamotsuShohinCD"></param>
    ''' <param name="getYmd"></param>
    ''' <param name="data">データ</param>
    ''' <returns>更新成功したらtrue、それ以外はfalse</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UpdatePrimaryKey( _
                                ByVal accessor As Byd.Connection.DataAccess, _
                                ByVal TsuisekiNoShikibetsuCD As String, _
                                ByVal KamotsuShohinCD As String, _
                                ByVal getYmd As String, _
                                ByVal data As Dictionary(Of String, Object)) _
                            As Boolean

        Dim count As Integer = 0
        Dim sql As String = UpdatePrimaryKeySql(TsuisekiNoShikibetsuCD, KamotsuShohinCD, getYmd, data)
        ' The query is closed in Finally and disposed again when the Using block ends, whether or
        ' not execution throws; errors from execution reach the caller.
        Using query As PreparedQuery = accessor.CreatePreparedQuery(sql)
            Try
                count = query.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                query.Close()
            End Try
        End Using

        ' Success means exactly one row changed: zero rows (no match) and more than one row both
        ' give False.
        Return count = 1
    End Function

    ''' <summary>
    ''' SQL作成
    ''' </summary>
    ''' <param name="data">データ</param>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Shared Function UpdatePrimaryKeySql( _
                        ByVal TsuisekiNoShikibetsuCD As String, _
                        ByVal KamotsuShohinCD As String, _
                        ByVal getYmd As String, _
                        ByVal data As Dictionary(Of String, Object)) _
                    As String

        Dim sql As New StringBuilder
        sql.Append("update T070TsuisekiNo set ")

        Dim columns As New List(Of String)
        ' Each dictionary entry becomes one "column = literal" pair, with keys used verbatim as
        ' column names; data must hold at least one entry or the set list comes out empty.
        For Each key As String In data.Keys
            Dim tmp As String = String.Empty
            If TypeOf data(key) Is Short _
                OrElse TypeOf data(key) Is Integer _
                OrElse TypeOf data(key) Is Long _
                OrElse TypeOf data(key) Is UShort _
                OrElse TypeOf data(key) Is UInteger _
                OrElse TypeOf data(key) Is ULong _
                OrElse TypeOf data(key) Is Single _
                OrElse TypeOf data(key) Is Double _
                OrElse TypeOf data(key) Is Decimal Then
                ' Every numeric CLR type goes through GetSqlCharForNumber; for example, an Integer
                ' 5 under key "A" yields the pair A = followed by that helper's literal for 5.
                tmp = SqlHelper.GetSqlCharForNumber(data(key))
            ElseIf TypeOf data(key) Is DateTime Then
                tmp = SqlHelper.GetSqlCharForDate(data(key))
            Else
                ' Everything else, including Nothing (for which every TypeOf test is false) and
                ' Boolean, is rendered through the string helper.
                tmp = SqlHelper.GetSqlCharForString(data(key))
            End If
            columns.Add(String.Format("{0} = {1}", key.ToString, tmp))
        Next
        ' Pairs are comma-joined, so two entries A and B give "update T070TsuisekiNo set A = ...,
        ' B = ..." followed by the where clause.
        sql.Append(String.Join(", ", columns.ToArray))

        sql.Append(" where ")
        ' The key conditions come from SystemContext and the arguments, not from data, so the
        ' entries in data only pick the columns to change, not the row.
        sql.Append("com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.Append(" and com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sql.Append(" and TsuisekiNoShikibetsuCD = " + SqlHelper.GetSqlCharForString(TsuisekiNoShikibetsuCD))
        sql.Append(" and KamotsuShohinCD = " + SqlHelper.GetSqlCharForString(KamotsuShohinCD))
        sql.Append(" and get_ymd = " + SqlHelper.GetSqlCharForString(getYmd))
        Return sql.ToString
    End Function

End Class

End Namespace
