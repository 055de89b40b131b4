' Hands out consecutive invoice tracking numbers from number ranges stored per member in
' emkbangokanri, all inside one database transaction. GetOkurijyoNo finds the print pattern valid
' today in emktyohyo. It uses that pattern's four key columns and the member id to load unexpired
' ranges, oldest first, and checks that enough numbers remain. It then builds each number by
' incrementing the range's last issued value and appending a check digit chosen by the pattern's
' COMINVOICE_MODCHK. Every visited range row is written back with its new last number, and a
' used-up range is also given yesterday's expiry. Any failure rolls back and yields -1;
' CheckOkurijyoNo reuses the same check-digit routine to validate a finished number.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext
Imports ByCommon = Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.Text

Namespace Biz

    ''' <summary>
    ''' 連続番号の管理を行うためのクラス
    ''' 2008.9.19 作成
    ''' </summary>
    ''' <remarks>当面は差立帳の発行は必ず新規発行
    ''' 連番で発行された場合は面付けの口数に関係なく
    ''' 1701から6000まで保持した順で当面割り当てる
    ''' </remarks>
    Public Class TsuisekiNoProvider

        ''' <summary>
        ''' Uses the current date, formatted yyyyMMdd, as the issue date and otherwise behaves like
        ''' the overload below; okurijyoNoAray receives the issued numbers in the order they were
        ''' generated.
        ''' </summary>
        Public Shared Function GetOkurijyoNo( _
                                ByVal reqNumOfSheets As Integer _
                                , ByVal memberId As String _
                                , ByVal printNo As String _
                                , ByVal constr As String _
                                , ByVal dbKind As Configuration.SystemContext.SqlType _
                                , ByRef okurijyoNoAray As List(Of String) _
                                , Optional ByVal isSerial As Boolean = False _
                                ) As Integer
            Try
                Return GetOkurijyoNo( _
                    reqNumOfSheets _
                    , memberId _
                    , printNo _
                    , System.DateTime.Now.ToString("yyyyMMdd") _
                    , constr _
                    , dbKind _
                    , okurijyoNoAray _
                    , isSerial _
                    )

            Catch ex As Exception
                Throw ex
            End Try
        End Function


        ''' <summary>
        ''' 送り状番号を取得する
        ''' </summary>
        ''' <param name="reqNumOfSheets">必要枚数</param>
        ''' <param name="memberId">会員ID</param>
        ''' <param name="printNo">印字NO（パターンNO）</param>
        ''' <param name="constr">接続文字列</param>
        ''' <param name="dbKind">DB種類</param>
        ''' <returns>成功-1以外　失敗-1</returns>
        Public Shared Function GetOkurijyoNo( _
                                ByVal reqNumOfSheets As Integer _
                                , ByVal memberId As String _
                                , ByVal printNo As String _
                                , ByVal hakkouDate As String _
                                , ByVal constr As String _
                                , ByVal dbKind As Configuration.SystemContext.SqlType _
                                , ByRef okurijyoNoAray As List(Of String) _
                                , Optional ByVal isSerial As Boolean = False _
                                ) As Integer

            ' Declared outside the Try so the Catch and Finally blocks can roll back and close
            ' whatever connection was actually obtained.
            Dim da As ByCommon.DataAccess = Nothing

            ' A fresh list is assigned before anything can fail. Numbers are added before the
            ' commit, so after a -1 result the list may still hold numbers whose database updates
            ' were rolled back; callers must go by the return value, not the list.
            okurijyoNoAray = New List(Of String)

            Try
                ' The provider must be chosen before GetInstance. Any database kind other than
                ' SqlServer or Mdb returns -1 before a connection is opened.
                If dbKind = Configuration.SystemContext.SqlType.SqlServer Then
                    ByCommon.DataAccess.SetProperty("provider", _
                                                    "Framework.Connection.SqlServerDbProvider")
                ElseIf dbKind = Configuration.SystemContext.SqlType.Mdb Then
                    ByCommon.DataAccess.SetProperty("provider", _
                                                    "Framework.Connection.OleDbProvider")
                Else
                    Return -1
                End If

                ' These properties are set on the DataAccess class itself just before GetInstance,
                ' so the SetProperty calls and GetInstance must stay together in this order.
                ByCommon.DataAccess.SetProperty("InstanceStatus", "new")
                ByCommon.DataAccess.SetProperty("ConnectionString", constr)
                da = ByCommon.DataAccess.GetInstance()

                da.Connect()

                ' Everything from the range lookup through the last update runs in this one
                ' transaction, so issued numbers and the stored last-number values commit or roll
                ' back together.
                da.BeginTransaction()

                '２．印字パターンテーブルより送り状番号取得区分
                Dim emktyohyoDr As DataRow = SelectEmktyohyo(printNo, da)
                ' No print pattern is valid today: this returns -1 without committing, and the
                ' Finally block still closes the connection.
                If emktyohyoDr Is Nothing Then
                    Return -1
                End If

                '印字パターンの送り状番号取得keyと送り状番号テーブルの送り状番号のkeyは同じ
                '４．見つけた印字番号キーにより送り状番号を取得
                Dim okuribangoKanriDt As DataTable = _
                    SelectOkuribangoKanri(emktyohyoDr, _
                                          memberId, _
                                          hakkouDate.Replace("/", ""), _
                                          da, _
                                          dbKind)

                '該当データがあるか？
                If okuribangoKanriDt.Rows.Count = 0 Then
                    ' No unexpired range exists for this member and key; as with the other early
                    ' returns, nothing is committed.
                    Return -1
                End If

                'データのチェックデジットを除いた残数合計が必要数と等しいか？
                Dim recNum As Integer = 0
                'データのチェックデジットを除いた残数合計が必要数より玉い場合割り当てできるorNOT
                If Not CanCheckOut(reqNumOfSheets, okuribangoKanriDt, recNum, isSerial) Then
                    ' In serial mode CanCheckOut also sets recNum to the first row able to cover
                    ' the whole request. Otherwise recNum stays 0, so the loop below starts at the
                    ' oldest row.
                    Return -1
                End If

                '必要数を送り状番号テーブルに割り付け
                'まず、送り状番号テーブルの必要数に達しているindexを求める
                Dim totalRecordNum As Integer = 0
                Dim startRec As Integer = 0
                ' Serial mode confines the loop to the single row recNum. Otherwise every loaded
                ' row is visited, including rows after the one that completes the request.
                If isSerial Then
                    totalRecordNum = recNum
                Else
                    totalRecordNum = okuribangoKanriDt.Rows.Count - 1
                End If

                '印刷した暗号NO
                Dim axisOkurijyoNo As Decimal = 0
                Dim okuriNo As Decimal = 0
                Dim totalIndex As Integer = 0
                Dim recIndex As Integer = 0
                For recIndex = recNum To totalRecordNum
                    Dim i As Integer = 0
                    ' SelectOkuribangoKanri normalized cominvoice_no to the last number already
                    ' used (start minus one for an untouched range), so the first increment below
                    ' yields the next free number.
                    axisOkurijyoNo = N_TO_S(okuribangoKanriDt.Rows(recIndex)("cominvoice_no"))
                    Dim registerLastNoLen As Integer = 0
                    ' The trimmed length of the range's start number sets the zero-padding width,
                    ' keeping issued numbers as wide as the stored range.
                    registerLastNoLen = N_TO_S(okuribangoKanriDt.Rows(recIndex)("cominvoice_sta_no")).TrimEnd().Length
                    '最後行まで処理
                    If isSerial Then
                        '連番指定の場合は常に必要数に達しているため続きから必要分だけ
                        startRec = reqNumOfSheets - 1
                    Else
                        '残数が必要数に満たないためそのまま格納し続き行に格納
                        If (reqNumOfSheets - totalIndex) <= CType(N_TO_S(okuribangoKanriDt.Rows(recIndex)("zansu")), Long) Then
                            ' Non-serial example: request 7 with rows of zansu 5 and 10. Row 0:
                            ' 7-0 > 5, so startRec = 4 and five numbers are taken. Row 1: 7-5 = 2
                            ' <= 10, so startRec = 1 and two more are taken. Any later row gets
                            ' startRec = -1, issues nothing and is written back with its unchanged
                            ' last number.
                            startRec = reqNumOfSheets - 1 - totalIndex
                        Else
                            startRec = CType(N_TO_S(okuribangoKanriDt.Rows(recIndex)("zansu")), Integer) - 1
                        End If
                    End If

                    ' On exit from a VB For loop, i is one past startRec, so afterwards i equals
                    ' the count taken from this row (0 when startRec is -1).
                    For i = 0 To startRec
                        axisOkurijyoNo = axisOkurijyoNo + 1

                        ' The check digit is computed from the raw sequence value, and only that
                        ' unsuffixed value is stored back in the range row.
                        okuriNo = AddDegit(axisOkurijyoNo, N_TO_S(emktyohyoDr.Item("COMINVOICE_MODCHK")))

                        ' Kind 0 appends no digit, so the width matches the start number. Every
                        ' other kind appends one digit, so the pad width grows by one.
                        If CType(N_TO_S(emktyohyoDr.Item("COMINVOICE_MODCHK")), String) = "0" Then
                            okurijyoNoAray.Add(okuriNo.ToString().PadLeft(registerLastNoLen, "0"c))
                        Else
                            okurijyoNoAray.Add(okuriNo.ToString().PadLeft(registerLastNoLen + 1, "0"c))

                        End If
                        ' Counts numbers issued across all rows; the next row's remaining-need
                        ' calculation depends on it.
                        totalIndex = totalIndex + 1
                    Next

                    ' When every free number in the row was taken, the row is closed: its last
                    ' number is stored and its expiry is moved back so the range query stops
                    ' returning it. Example: last 499, end 505, zansu 6, request 6 gives sequence
                    ' values 500 to 505 and i = 6, so the row is closed with 505.
                    If i = CType(N_TO_S(okuribangoKanriDt.Rows(recIndex)("zansu")), Long) Then
                        '更新してデータのクローズをする
                        UpdateBangoKanri(axisOkurijyoNo.ToString().PadLeft(registerLastNoLen, "0"c), okuribangoKanriDt.Rows(recIndex), memberId, da, True)

                    Else
                        '更新前NO ORスタートNO
                        UpdateBangoKanri(axisOkurijyoNo.ToString().PadLeft(registerLastNoLen, "0"c), okuribangoKanriDt.Rows(recIndex), memberId, da, False)

                    End If
                Next

                ' The commit comes only after every visited range row has been updated.
                da.Commit()

            Catch ex As Exception
                ' da is Nothing if the failure came before GetInstance returned, in which case
                ' there is nothing to roll back or close.
                If da IsNot Nothing Then
                    da.Rollback()
                End If
                ' Every exception becomes -1 instead of propagating, including a lock timeout from
                ' the range query on SQL Server.
                Return -1

            Finally
                If da IsNot Nothing Then
                    da.Close()
                End If

            End Try
            ' Success is reported as 0.
            Return 0

        End Function


        ''' <summary>
        ''' チェックデジットを除いて玉があるか？
        ''' </summary>
        ''' <param name="bangoKanriDt">追跡番号管理テーブルデータ</param>
        ''' <param name="reqNumOfSheets">必要枚数（口数）</param>
        ''' <returns>あればtrue無ければfalse</returns>
        ''' <remarks>かけ面分を除いて有る無しをチェック</remarks>
        Private Shared Function CanCheckOut(ByVal reqNumOfSheets As Integer, ByVal bangoKanriDt As DataTable, ByRef recNum As Integer, ByVal isSerial As Boolean) As Boolean

            Try
                ' Serial mode needs one row that alone covers the request and returns the first
                ' such row in oldest-first order. Non-serial mode needs only the combined
                ' remaining counts to reach it. Example: zansu 2 and 5 with request 4: serial
                ' picks index 1, and non-serial passes because 2+5 = 7 >= 4. An empty table fails
                ' in both modes.
                Dim iRec As Integer = 0

                Dim reqKutishisu As Decimal = 0
                If isSerial Then
                    '連番の場合一番先に割り当てられる一行があればＯＫ
                    For iRec = 0 To bangoKanriDt.Rows.Count - 1
                        ' zansu is held as text in the table built by SelectOkuribangoKanri, hence
                        ' the conversion to Long.
                        If reqNumOfSheets <= CType(bangoKanriDt.Rows(iRec)("zansu"), Long) Then
                            '一番最初に割り付け出来る行を返す
                            recNum = iRec
                            Return True
                        End If
                    Next

                Else
                    For iRec = 0 To bangoKanriDt.Rows.Count - 1
                        reqKutishisu = reqKutishisu + CType(bangoKanriDt.Rows(iRec)("zansu"), Long)

                    Next

                    If reqNumOfSheets <= reqKutishisu Then
                        Return True
                    End If
                End If
                Return False

            Catch ex As Exception
                Throw ex

            End Try

        End Function


        ''' <summary>
        ''' モジュラスチェックで加算するロジック
        ''' 追跡NO+１、次に計算
        ''' </summary>
        ''' <param name="okuriNo">7桁追跡番号</param>
        ''' <param name="kind">モジュラスチェックの種類０７９１０３１０３１</param>
        ''' <returns>チェックデジットを加算した新しいNO</returns>
        Private Shared Function AddDegit(ByVal okuriNo As Decimal, ByVal kind As String) As Decimal

            Try
                Dim diget As Integer
                Dim tmp As Long
                Dim sum As Integer
                Dim recNo As Integer
                Dim diff As Integer
                Dim carryFlg As Boolean
                Dim sta As Integer
                Dim edi As Integer

                ' Each branch appends one check digit as a new last decimal place, except kind 0,
                ' and kind is compared after trimming. For 7 and 9 the expression equals
                ' okuriNo*10 plus okuriNo mod 7 or mod 9. Example: 1234567 mod 7 is 5, giving
                ' 12345675, and 100 mod 9 is 1, giving 1001.
                If kind.Trim.Equals("7") Then

                    '----------------------------------
                    'チェックデジットが7の場合
                    'すでに加算済みとして+1する
                    '2008.10.31
                    '----------------------------------
                    Return (okuriNo * 10 + okuriNo) - (Int(okuriNo / 7) * 7)

                ElseIf kind.Trim.Equals("9") Then

                    '----------------------------------
                    'チェックデジットが9の場合
                    'すでに加算済みとして+1する
                    '2008.10.31
                    '----------------------------------
                    Return (okuriNo * 10 + okuriNo) - (Int(okuriNo / 9) * 9)

                ElseIf kind.Trim.Equals("103") Then
                    '----------------------------------
                    'チェックデジットが103の場合
                    '2008.10.31
                    '----------------------------------
                    sta = 0
                    ' Every digit gets weight 3, so the reading order does not change the sum. The
                    ' appended digit raises the weighted sum to a multiple of 10. Example 123:
                    ' 3*(1+2+3) = 18, 18 mod 10 = 8, so the digit is 2 and the result is 1232.
                    edi = okuriNo.ToString.Length - 1
                    sum = 0

                    For recNo = 0 To okuriNo.ToString.Length - 1
                        sum = sum + (CType(okuriNo.ToString.Substring(edi, 1), Integer) * 3)
                        edi = edi - 1
                    Next

                    '重み付けをした後の数値の一の位を求める
                    diget = sum Mod 10
                    '差を求める
                    If diget <> 0 Then
                        '一番近い繰り上がる１０の位を求める
                        diff = 10 - diget
                    Else
                        ' A sum already ending in 0 gets digit 0 rather than 10, so the check
                        ' digit stays a single place.
                        diff = 0
                    End If

                    '10の位から一の位を差し引く
                    Return (okuriNo * 10 + diff)

                ElseIf kind.Trim.Equals("1031") Then
                    '----------------------------------
                    'チェックデジットが1031の場合
                    '2008.10.31
                    '----------------------------------
                    sta = 0
                    edi = okuriNo.ToString.Length - 1
                    tmp = 0
                    ' carryFlg alternates the weight, starting with 3 on the rightmost digit, then
                    ' 1, then 3 and so on. Example 123: 3*3 + 2*1 + 1*3 = 14, 14 mod 10 = 4, so
                    ' the digit is 6 and the result is 1236.
                    carryFlg = True
                    For recNo = 0 To okuriNo.ToString.Length - 1

                        If carryFlg = True Then
                            tmp = tmp + (CType(okuriNo.ToString.Substring(edi, 1), Integer) * 3)
                            carryFlg = False
                        Else
                            tmp = tmp + (CType(okuriNo.ToString.Substring(edi, 1), Integer))
                            carryFlg = True
                        End If
                        edi = edi - 1
                    Next

                    '端数を求める
                    diget = CInt(tmp Mod 10)

                    If diget <> 0 Then
                        '一番近い繰り上がる１０の位を求める
                        diff = 10 - diget
                    Else
                        diff = 0
                    End If

                    Return (okuriNo * 10 + diff)
                    '----------------------------------
                    'チェックデジットを付与しない
                    '2008.10.31
                    '----------------------------------
                ElseIf kind.Trim.Equals("0") Then
                    ' Kind 0 appends nothing, which is why GetOkurijyoNo pads such numbers one
                    ' place narrower.
                    Return okuriNo

                Else
                    ' Any other kind throws. GetOkurijyoNo catches the exception and returns -1,
                    ' while CheckOkurijyoNo passes it on to its caller.
                    Throw New ApplicationException("存在しないモジュラスチェック方法")

                End If

            Catch ex As Exception
                Throw ex

            End Try

        End Function


        ''' <summary>
        ''' 追跡管理番号テーブルの取得
        ''' </summary>
        ''' <param name="argDr">印刷パターンより取得するキー情報</param>
        ''' <param name="memberId">会員ID</param>
        ''' <param name="hakouDate">発行日</param>
        ''' <param name="da">データアクセスオブジェクト</param>
        ''' <returns>追跡管理のキーと送り状番号を返す</returns>
        ''' <remarks>送り状バラ番更新中のデータがあった場合
        ''' データ更新無しを返す。
        ''' 上位にて処理を終わらせて再度取得し直す準備する</remarks>
        Private Shared Function SelectOkuribangoKanri( _
                    ByVal argDr As DataRow, _
                    ByVal memberId As String, _
                    ByVal hakouDate As String, _
                    ByVal da As Byd.Connection.DataAccess, _
                    ByVal dbKind As Configuration.SystemContext.SqlType) As DataTable

            Dim stb As New StringBuilder()
            Dim relDt As New DataTable
            Dim ppq As ByCommon.PreparedQuery = Nothing 'PreparedQueryオブジェクト
            Dim okuriNo As Decimal = 0
            Dim endOkuriNo As Decimal = 0

            ' On SQL Server, LOCK_TIMEOUT 0 makes the statement fail at once, instead of waiting,
            ' when it meets a lock held by another transaction; the error reaches GetOkurijyoNo,
            ' which rolls back.
            If dbKind = Configuration.SystemContext.SqlType.SqlServer Then
                stb.Append(" SET LOCK_TIMEOUT 0  ")
            End If

            stb.Append(" SELECT ")
            stb.Append(" *   ")
            stb.Append(" FROM ")
            stb.Append(" emkbangokanri ")
            stb.Append(SqlHelper.LockTable())
            stb.Append(" WHERE ")
            stb.Append(" commember_id =:MEMBER_ID")

            stb.Append(" AND comgyoshu_kbn =:GYOSYUKBN")
            stb.Append(" AND kamotsushohin_cod =:KAMOTSUSHOCD")
            stb.Append(" AND tokushuyuso_kbn =:TOKUYUSOKBN")
            stb.Append(" AND okurijo_kbn =:OKURIKBN")
            ' Ranges whose expiry is before the issue date are excluded. Ranges closed by
            ' UpdateBangoKanri carry yesterday's date and so drop out here.
            stb.Append(" AND comyukokigen_ymd >=:YMD")


            ' Oldest registration first, so allocation consumes ranges in registration order and
            ' serial mode picks the oldest row with enough room.
            stb.Append(" ORDER BY cominvoice_first_ymd , cominvoice_first_hms ")


            Try
                ppq = da.CreatePreparedQuery(stb.ToString)


                ppq.SetString("MEMBER_ID", memberId)
                ppq.SetString("GYOSYUKBN", N_TO_S(argDr.Item("comgyoshu_kbn")))
                ppq.SetString("KAMOTSUSHOCD", N_TO_S(argDr.Item("kamotsushohin_cod")))
                ppq.SetString("TOKUYUSOKBN", N_TO_S(argDr.Item("tokushuyuso_kbn")))
                ppq.SetString("OKURIKBN", N_TO_S(argDr.Item("okurijo_kbn")))
                ppq.SetString("YMD", hakouDate)

                ppq.Fill(relDt)

                Dim newDt As New DataTable
                Dim newDr As DataRow

                ' Rebuilds the result with columns given only a name, so they are of type String.
                ' The key columns kept are the ones UpdateBangoKanri's WHERE clause needs, plus
                ' the normalized last number and the derived zansu.
                newDt.Columns.Add("commember_id")
                newDt.Columns.Add("comgyoshu_kbn")
                newDt.Columns.Add("kamotsushohin_cod")
                newDt.Columns.Add("tokushuyuso_kbn")
                newDt.Columns.Add("okurijo_kbn")
                newDt.Columns.Add("cominvoice_first_ymd")
                newDt.Columns.Add("cominvoice_first_hms")
                newDt.Columns.Add("cominvoice_no")
                newDt.Columns.Add("zansu")
                newDt.Columns.Add("cominvoice_sta_no")

                For iCount As Integer = 0 To relDt.Rows.Count - 1
                    newDr = newDt.NewRow
                    '追跡番号管理のテーブル
                    newDr("commember_id") = relDt.Rows(iCount)("commember_id")
                    newDr("comgyoshu_kbn") = relDt.Rows(iCount)("comgyoshu_kbn")
                    newDr("kamotsushohin_cod") = relDt.Rows(iCount)("kamotsushohin_cod")
                    newDr("tokushuyuso_kbn") = relDt.Rows(iCount)("tokushuyuso_kbn")
                    newDr("okurijo_kbn") = relDt.Rows(iCount)("okurijo_kbn")
                    newDr("cominvoice_first_ymd") = relDt.Rows(iCount)("cominvoice_first_ymd")
                    newDr("cominvoice_first_hms") = relDt.Rows(iCount)("cominvoice_first_hms")
                    '送り状スタートNO
                    newDr("cominvoice_sta_no") = relDt.Rows(iCount)("cominvoice_sta_no")

                    '送り状番号がなければ０をセット
                    If N_TO_S(relDt.Rows(iCount)("cominvoice_no")) = String.Empty Then
                        okuriNo = 0

                    Else
                        okuriNo = N_TO_S(relDt.Rows(iCount)("cominvoice_no"))
                    End If

                    '追跡送り状番号が０だったらスタートでセットする
                    If okuriNo = 0 Then
                        ' An unused range has no last number stored; start minus one makes the
                        ' first increment in GetOkurijyoNo equal the start. Example: start 500,
                        ' end 599 gives cominvoice_no 499 and zansu 100.
                        okuriNo = CDec(N_TO_S(relDt.Rows(iCount)("cominvoice_sta_no"))) - 1
                    End If

                    newDr("cominvoice_no") = okuriNo

                    '送り状エンドNO
                    endOkuriNo = N_TO_S(relDt.Rows(iCount)("cominvoice_end_no"))

                    ' zansu is the end number minus the last issued number: how many sequence
                    ' values are still free, with the end number counted.
                    newDr("zansu") = endOkuriNo - okuriNo

                    newDt.Rows.Add(newDr)
                Next

                '上位へ戻す
                Return newDt

            Catch ex As Exception
                Throw ex

            End Try

        End Function


        ''' <summary>
        ''' 追跡管理テーブル・番号記録テーブルを更新する
        ''' </summary>
        ''' <param name="okuriNo">更新後の送り状番号</param>
        ''' <param name="argDr">パターン番号より取得した送り状番号取得キー情報</param>
        ''' <param name="memberId">会員ID</param>
        ''' <param name="da">データアクセスオブジェクト</param>
        Private Shared Sub UpdateBangoKanri(ByVal okuriNo As String, _
                                      ByVal argDr As DataRow, _
                                        ByVal memberId As String, _
                             ByVal da As Byd.Connection.DataAccess, _
                             ByVal isEndRecord As Boolean)
            Dim userId As String = String.Empty
            Dim rel As DataRow = Nothing
            Dim stb As New StringBuilder()
            Dim ppq As ByCommon.PreparedQuery = Nothing

            ' The WHERE clause matches the member, the four key columns and the first-registered
            ' date and time that SelectOkuribangoKanri copied into argDr, which ties the update to
            ' the range that was read.
            stb.Append(" UPDATE ")
            stb.Append(" EMKBANGOKANRI SET    ")
            stb.Append(" cominvoice_no = :NEWNO ")

            ' The expiry is rewritten only for a range that has been used up.
            If isEndRecord = True Then
                'エンドデータを書き込む際は有効期限を書き換える
                stb.Append(", comyukokigen_ymd = :YUKO_YMD ")
            End If

            stb.Append(" WHERE ")
            stb.Append(" commember_id =:MEMBER_ID")
            stb.Append(" AND ")
            stb.Append(" comgyoshu_kbn =:GYOSYUKBN")
            stb.Append(" AND ")
            stb.Append(" kamotsushohin_cod =:KAMOTSUSHOCD")
            stb.Append(" AND ")
            stb.Append(" tokushuyuso_kbn =:TOKUYUSOKBN")
            stb.Append(" AND ")
            stb.Append(" okurijo_kbn =:OKURIKBN")
            stb.Append(" AND ")
            stb.Append(" cominvoice_first_ymd =:FIRSTYMD")
            stb.Append(" AND ")
            stb.Append(" cominvoice_first_hms =:FIRSTHMS")

            Try
                ppq = da.CreatePreparedQuery(stb.ToString)
                ppq.SetString("NEWNO", okuriNo)

                'エンドデータを書き込む際は有効期限を書き換える
                If isEndRecord = True Then
                    ' New TimeSpan(1) is one tick, so subtracting it from today's midnight lands
                    ' on the previous day. The formatted value is therefore yesterday's date,
                    ' which the range query's expiry filter rejects for today's issue date.
                    ppq.SetString("YUKO_YMD", (System.DateTime.Today - New TimeSpan(1)).ToString("yyyyMMdd"))
                End If

                ' memberId comes from the caller rather than from argDr's commember_id; the two
                ' agree because the range query filtered on this value.
                ppq.SetString("MEMBER_ID", memberId)

                ppq.SetString("GYOSYUKBN", N_TO_S(argDr.Item("comgyoshu_kbn")))
                ppq.SetString("KAMOTSUSHOCD", N_TO_S(argDr.Item("kamotsushohin_cod")))
                ppq.SetString("TOKUYUSOKBN", N_TO_S(argDr.Item("tokushuyuso_kbn")))
                ppq.SetString("OKURIKBN", N_TO_S(argDr.Item("okurijo_kbn")))

                ppq.SetString("FIRSTYMD", N_TO_S(argDr.Item("cominvoice_first_ymd")))
                ppq.SetString("FIRSTHMS", N_TO_S(argDr.Item("cominvoice_first_hms")))

                ppq.ExecuteNoQuery()

            Catch ex As Exception
                Throw ex

            End Try


        End Sub


        ''' <summary>
        ''' 印刷パターンより送り状番号キーを取得
        ''' </summary>
        ''' <param name="okuriNo">パターン番号（５００００などの５桁）</param>
        ''' <param name="da">データアクセスオブジェクト</param>
        ''' <returns>送り状番号取得用のキー：料金種別名、宛先地区キード、適用開始日時</returns>
        Private Shared Function SelectEmktyohyo(ByVal okuriNo As String, ByVal da As Byd.Connection.DataAccess) As DataRow
            Dim rel As DataRow = Nothing
            Dim userId As String = String.Empty
            Dim stb As New StringBuilder()
            Dim ppq As ByCommon.PreparedQuery = Nothing

            ' Finds the pattern row for the given print number whose validity window contains
            ' today's date, even when GetOkurijyoNo was given another issue date. It returns the
            ' first match, or Nothing when none matches.
            stb.Append(" SELECT ")
            stb.Append(" *   ")
            stb.Append(" FROM ")
            stb.Append(" emktyohyo ")
            stb.Append(" WHERE ")
            stb.Append(" comprint_no =:PRINT_NO")
            stb.Append(" AND ")
            stb.Append(" comtekiyostr_ymd <=:YMD")
            stb.Append(" AND ")
            stb.Append(" comtekiyoend_ymd >=:YMD")

            Try
                ppq = da.CreatePreparedQuery(stb.ToString)

                ppq.SetString("PRINT_NO", okuriNo)
                ' One YMD value binds both bounds of the validity window.
                ppq.SetString("YMD", System.DateTime.Now().ToString("yyyyMMdd"))

                'データの取得
                rel = ppq.GetFirstRow

                If rel Is Nothing Then
                    Return Nothing

                End If

                Return rel

            Catch ex As Exception
                Throw ex

            End Try
        End Function


        ''' <summary>
        ''' 種類とモジュラスデジットがあっているか
        ''' </summary>
        ''' <param name="okurijyoNo">送り状番号</param>
        ''' <param name="kind">コード種類</param>
        Public Shared Function CheckOkurijyoNo(ByVal okurijyoNo As String, ByVal kind As String) As Boolean
            Try
                ' Kind 0 carries no check digit, so any number passes; unlike AddDegit, this
                ' comparison does not trim kind.
                If kind.Equals("0") Then
                    Return True
                End If

                Dim checkNo As Decimal = 0
                ' Treats the last character as the check digit, recomputes it from the rest with
                ' AddDegit and compares the two as Decimals, so leading zeros do not matter.
                ' Example with kind 103: 01232 gives 123, then 1232, which matches, so the check
                ' passes. An unknown kind throws from AddDegit.
                checkNo = CType(okurijyoNo.Substring(0, okurijyoNo.Length - 1), Decimal)

                checkNo = AddDegit(checkNo, kind)

                If checkNo = CType(okurijyoNo, Decimal) Then
                    Return True

                End If

                Return False

            Catch ex As Exception
                Throw ex

            End Try

        End Function

        ''' <summary>
        ''' All DataRow cells in this class are read through this helper, with an empty string as
        ''' its second argument.
        ''' </summary>
        Private Shared Function N_TO_S(ByVal argStr As Object) As String
            Return jp.pelrora.LabelPrintClient.Z01I01V01.Utility.Core.ReplaceNullValueAsString(argStr, "")

        End Function
    End Class


End Namespace
