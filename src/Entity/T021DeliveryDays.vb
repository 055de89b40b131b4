Option Strict On

Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' DAOクラス（T021DeliveryDays）
    ''' </summary>
    ''' <remarks></remarks>
    Public Class T021DeliveryDays

        ''' <summary>
        ''' Keys into the OutErr Hashtable filled by _GetDeliveryDays: key "0" holds the result of
        ''' the delivery-date check and key "1" holds the result of the time-designation date check.
        ''' True means the requested date can be met and False means it cannot.
        ''' </summary>
        Public Const ERR_HAITATSUSHITEI_YMD As String = "0"
        Public Const ERR_PLAY_YMD As String = "1"

        ''' <summary>
        ''' 配送予定日数の取得
        ''' </summary>
        ''' <param name="FromZipCd">差し出し郵便番号</param>
        ''' <param name="ToZipCd">届け先郵便番号</param>
        ''' <param name="haisoyoteidd_ymd">作業日</param>
        ''' <param name="AmPmKbn">午前午後区分</param>
        ''' <param name="haitatsushitei_ymd">配達指定日</param>
        ''' <param name="haitatsushitei_zon_kbn">配達指定帯区分</param>
        ''' <param name="play_ymd">時間指定日</param>
        ''' <param name="play_hh">時間指定区分</param>
        ''' <param name="horei_sbt">法令区分</param>
        ''' <param name="leisure_kbn">離島区分</param>
        ''' <param name="kukoriyo_kbn">空港利用区分</param>
        ''' <param name="haitatsushitei_sbt">配達指定区分</param>
        ''' <param name="yubin_sbt">郵便区分</param>
        ''' <param name="kakitome_security_sbt">書留セキュリティ区分</param>
        ''' <param name="OutNichisu">配送予定日数</param>
        ''' <param name="OutJikantai">時間指定数区分コード内容</param>
        ''' <param name="OutBiko">配達日数備考</param>
        ''' <param name="OutErr">取得日数がエラーの場合TRUE</param>
        ''' <returns>取得結果 TRUE:成功 FALSE:取得なし</returns>
        ''' <remarks></remarks>
        Public Shared Function GetDeliveryDays( _
            ByVal FromZipCd As String, _
            ByVal ToZipCd As String, _
            ByVal haisoyoteidd_ymd As String, _
            ByVal AmPmKbn As String, _
            ByVal haitatsushitei_ymd As String, _
            ByVal haitatsushitei_zon_kbn As String, _
            ByVal play_ymd As String, _
            ByVal play_hh As String, _
            ByVal horei_sbt As String, _
            ByVal leisure_kbn As String, _
            ByVal kukoriyo_kbn As String, _
            ByVal haitatsushitei_sbt As String, _
            ByVal yubin_sbt As String, _
            ByVal kakitome_security_sbt As String, _
            ByRef OutNichisu As Integer, _
            ByRef OutJikantai As String, _
            ByRef OutBiko As String, _
            ByRef OutErr As Hashtable _
        ) As Boolean

            ' Holds the result of the most recent attempt and is returned unchanged after the
            ' loop.
            Dim fResult As Boolean

            ' Both postal codes must still have at least 7 characters after hyphens, underscores
            ' and surrounding spaces are removed, otherwise False is returned before any database
            ' access and the ByRef outputs are left as the caller passed them; e.g. "123-456"
            ' becomes "123456" (6 characters) and is rejected.
            If FromZipCd.Replace("-", String.Empty).Replace("_", String.Empty).Trim.Length < 7 _
                Or ToZipCd.Replace("-", String.Empty).Replace("_", String.Empty).Trim.Length < 7 Then
                Return False
            End If

            ' Starts as the caller's sender code; it may be swapped once for a substitute sender
            ' code before the second attempt.
            Dim nowFromZipCd As String = FromZipCd
            ' At most two attempts: first with the given sender code, then, if that finds nothing,
            ' with the code stored in InChrgOBsPslNum of the T021PostalCodeList row for the sender
            ' code.
            For i As Integer = 0 To 1

                fResult = _GetDeliveryDays(nowFromZipCd, _
                                      ToZipCd, _
                                      haisoyoteidd_ymd, _
                                      AmPmKbn, _
                                      haitatsushitei_ymd, _
                                      haitatsushitei_zon_kbn, _
                                      play_ymd, _
                                      play_hh, _
                                      horei_sbt, _
                                      leisure_kbn, _
                                      kukoriyo_kbn, _
                                      haitatsushitei_sbt, _
                                      yubin_sbt, _
                                      kakitome_security_sbt, _
                                      OutNichisu, _
                                      OutJikantai, _
                                      OutBiko, _
                                      OutErr)

                ' The first success ends the loop, so the ByRef outputs hold the values from that
                ' attempt.
                If fResult Then
                    Exit For
                End If

                ' The substitution happens only after the first failure; a failure on the second
                ' pass ends the loop and returns False.
                If i = 0 Then
                    Dim dt As DataTable = T021PostalCodeList.SelectDataFromPostalCode(nowFromZipCd)
                    ' With no postal-code row there is no substitute, so the function returns the
                    ' False from the first attempt.
                    If dt.Rows.Count = 0 Then
                        Exit For
                    End If
                    ' Only the first row is used; the substitute is not length-checked here, but
                    ' _GetDeliveryDays rejects it if fewer than 5 characters remain after hyphens
                    ' are removed.
                    nowFromZipCd = DBHelper.GetString(dt(0)("InChrgOBsPslNum"))
                End If

            Next

            Return fResult

        End Function

        ''' <summary>
        ''' Runs up to four table lookups in order: the area and day-count join yields a day-class
        ''' code, the class table yields the day count, note IDs are looked up in the comment table,
        ''' and exception-area text is built when the exception flag is "1". It then adjusts the day
        ''' count, fills the ByRef outputs and checks the requested dates. Any empty lookup returns
        ''' False before the outputs are set.
        ''' </summary>
        Private Shared Function _GetDeliveryDays( _
            ByVal FromZipCd As String, _
            ByVal ToZipCd As String, _
            ByVal haisoyoteidd_ymd As String, _
            ByVal AmPmKbn As String, _
            ByVal haitatsushitei_ymd As String, _
            ByVal haitatsushitei_zon_kbn As String, _
            ByVal play_ymd As String, _
            ByVal play_hh As String, _
            ByVal horei_sbt As String, _
            ByVal leisure_kbn As String, _
            ByVal kukoriyo_kbn As String, _
            ByVal haitatsushitei_sbt As String, _
            ByVal yubin_sbt As String, _
            ByVal kakitome_security_sbt As String, _
            ByRef OutNichisu As Integer, _
            ByRef OutJikantai As String, _
            ByRef OutBiko As String, _
            ByRef OutErr As Hashtable _
        ) As Boolean

            ' Reused for every query and recreated before each one, so rows never carry over
            ' between stages.
            Dim dt As New DataTable
            Dim noutinosD As Integer
            Dim haiZonKbn As String
            Dim reigai As String
            Dim MapId As String

            Dim sql As New StringBuilder

            Dim preQuery As PreparedQuery = Nothing

            ' Slots 0 to 3 are filled from the first query (two UTK note IDs and two address note
            ' IDs) and read by the note loop.
            Dim utk(4) As String

            Dim zenkakiKbn As String
            Dim depocode As String
            Dim depocodeSiyo As String
            Dim AirportFlg As String

            Dim fZipCd As String
            Dim tZipCd As String

            ' Only hyphens are removed here; the public wrapper also strips underscores and spaces
            ' for its length test.
            fZipCd = FromZipCd.Replace("-", String.Empty)
            tZipCd = ToZipCd.Replace("-", String.Empty)

            ' Guards the Substring(0, 5) calls below.
            If fZipCd.Length < 5 Or tZipCd.Length < 5 Then
                Return False
            End If

            ' Master keys are "Z" plus the first five digits of the code; e.g. "123-4567" becomes
            ' "Z12345".
            Dim GeneralFromZipCd As String = "Z" + fZipCd.Substring(0, 5)
            Dim GeneralToZipCd As String = "Z" + tZipCd.Substring(0, 5)


            '配達地域マスタ、配達日数マスタ取得
            dt = New DataTable
            '-- 条件部 --
            sql.Remove(0, sql.Length)
            ' The first selected column, aliased as code, is chosen from the mail type, storage
            ' type, island, airport, registered-mail and designation inputs together with the
            ' morning/afternoon flag.
            sql.Append(" SELECT ")

            '郵便の区分(一般郵便物で決める）
            Select Case yubin_sbt

                ' Ordinary mail: horei_sbt "1" picks the chilled column and "2" the frozen column.
                ' Any other value falls through to the island, airport and normal columns. In
                ' every branch AmPmKbn "01" selects the Mor column and any other value, including
                ' empty, selects the Afn column.
                Case "0" '普通
                    Select Case horei_sbt
                        Case "1" '冷蔵品

                            If AmPmKbn = "01" Then
                                sql.Append("     d.MorPstDelvryDayNumClaCld       as code ")
                            Else
                                sql.Append("     d.AfnPstDelvryDayNumClaCld       as code ")
                            End If
                            ' haiZonKbn decides the second stage: "0" looks the code up as an
                            ' unquoted value in T021DelvDaysCatNmCode, while any other value looks
                            ' it up as a quoted string in T021DelvDaysCatOtCode and uses its
                            ' second character.
                            haiZonKbn = "1"
                        Case "2" '冷凍品

                            If AmPmKbn = "01" Then
                                sql.Append("     d.MorPstDelvryDayNumClaFrzPck    as code ")
                            Else
                                sql.Append("     d.AfnPstDelvryDayNumClaFrzPck    as code ")
                            End If
                            haiZonKbn = "1"
                        Case Else
                            ' leisure_kbn is tested before kukoriyo_kbn, so a row with both set
                            ' uses the SkiGlf column.
                            If leisure_kbn <> "0" Then '離島

                                If AmPmKbn = "01" Then
                                    sql.Append("     d.MorPstDelvryDayNumClaSkiGlf    as code ")
                                Else
                                    sql.Append("     d.AfnPstDelvryDayNumClaSkiGlf    as code ")
                                End If
                                haiZonKbn = "0"

                            ElseIf kukoriyo_kbn = "1" Then  '空港利用有無＝利用有

                                If AmPmKbn = "01" Then
                                    sql.Append("     d.MorPstDelvryDayNumClaAirPrt    as code ")
                                Else
                                    sql.Append("     d.AfnPstDelvryDayNumClaAirPrt    as code ")
                                End If
                                haiZonKbn = "0"

                            Else    '一般

                                If AmPmKbn = "01" Then
                                    sql.Append("     d.MorPstDelvryDayNumClaNmrPck    as code ")
                                Else
                                    sql.Append("     d.AfnPstDelvryDayNumClaNmrPck    as code ")
                                End If
                                haiZonKbn = "1"

                            End If
                    End Select
                ' For type "2" both registered-security branches choose the same columns: ExpMil
                ' with haiZonKbn "1" when delivery is designated, otherwise SmlSizNrm with
                ' haiZonKbn "0".
                Case "2"

                    If kakitome_security_sbt = "0" Then '書留ｓセキュリティ_コード
                        If haitatsushitei_sbt = "1" Then '配達指定あり

                            If AmPmKbn = "01" Then
                                sql.Append("     d.MorPstDelvryDayNumClaExpMil    as code ")
                            Else
                                sql.Append("     d.AfnPstDelvryDayNumClaExpMil    as code ")
                            End If
                            haiZonKbn = "1"

                        Else

                            If AmPmKbn = "01" Then
                                sql.Append("     d.MorPstDelvryDayNumClaSmlSizNrm    as code ")
                            Else
                                sql.Append("     d.AfnPstDelvryDayNumClaSmlSizNrm    as code ")
                            End If
                            haiZonKbn = "0"

                        End If

                    Else

                        If haitatsushitei_sbt = "1" Then '配達指定あり

                            If AmPmKbn = "01" Then
                                sql.Append("     d.MorPstDelvryDayNumClaExpMil    as code ")
                            Else
                                sql.Append("     d.AfnPstDelvryDayNumClaExpMil    as code ")
                            End If
                            haiZonKbn = "1"

                        Else

                            If AmPmKbn = "01" Then
                                sql.Append("     d.MorPstDelvryDayNumClaSmlSizNrm    as code ")
                            Else
                                sql.Append("     d.AfnPstDelvryDayNumClaSmlSizNrm    as code ")
                            End If
                            haiZonKbn = "0"

                        End If

                    End If

                ' Any other mail type, including empty, differs from type "2" only when
                ' kakitome_security_sbt is "0" and there is no designation, where BigSizNrm is
                ' used instead of SmlSizNrm.
                Case Else


                    If kakitome_security_sbt = "0" Then '書留ｓセキュリティ_コード
                        If haitatsushitei_sbt = "1" Then '配達指定あり

                            If AmPmKbn = "01" Then
                                sql.Append("     d.MorPstDelvryDayNumClaExpMil    as code ")
                            Else
                                sql.Append("     d.AfnPstDelvryDayNumClaExpMil    as code ")
                            End If
                            haiZonKbn = "1"

                        Else

                            If AmPmKbn = "01" Then
                                sql.Append("     d.MorPstDelvryDayNumClaBigSizNrm    as code ")
                            Else
                                sql.Append("     d.AfnPstDelvryDayNumClaBigSizNrm    as code ")
                            End If
                            haiZonKbn = "0"

                        End If

                    Else

                        If haitatsushitei_sbt = "1" Then '配達指定あり

                            If AmPmKbn = "01" Then
                                sql.Append("     d.MorPstDelvryDayNumClaExpMil    as code ")
                            Else
                                sql.Append("     d.AfnPstDelvryDayNumClaExpMil    as code ")
                            End If
                            haiZonKbn = "1"

                        Else

                            If AmPmKbn = "01" Then
                                sql.Append("     d.MorPstDelvryDayNumClaSmlSizNrm    as code ")
                            Else
                                sql.Append("     d.AfnPstDelvryDayNumClaSmlSizNrm    as code ")
                            End If
                            haiZonKbn = "0"

                        End If

                    End If


            End Select


            ' These columns are the same for every case: the map ID, four note IDs, and the
            ' airport and exception flags.
            sql.Append("    ,a.AffDelvryDayNumUtlMapIds as mapid ")
            sql.Append("    ,a.UtkSpcNteIteIds1 as utk1 ")
            sql.Append("    ,a.UtkSpcNteIteIds2 as utk2 ")
            sql.Append("    ,a.ToAddrSpcNteIteIds1 as add1 ")
            sql.Append("    ,a.ToAddrSpcNteIteIds2 as add2 ")
            sql.Append("    ,d.AirPrtPckIdentyFlg as airport ")
            sql.Append("    ,d.InChrgBchShpExcptnFlg as reigai ")


            ' Joins each area row to the day-count rows that share its map ID and match the
            ' receiver's "Z" code. The nested parentheses opened here are closed by the date line
            ' that follows.
            sql.Append(" from (T021DeliveryArea a ")
            sql.Append(" inner join T021DeliveryDays d ")
            sql.Append("   on(d.PstDelvryDayNumUtlMapIds = a.AffDelvryDayNumUtlMapIds ")
            sql.Append("   and d.DlivToDelvryDayNumPslNum = " + SqlHelper.GetSqlCharForString(GeneralToZipCd))

            ' SQLType 0 uses format(now(), 'yyyymmdd') and any other value uses SQL Server CONVERT
            ' style 112. Both produce today's date as an 8-character string, so only rows whose
            ' RcdAplSttYmd..RcdAplTmtYmd range covers today are returned.
            If SystemContext.SysInfo.SQLType = 0 Then
                sql.AppendLine("   and format(now(), 'yyyymmdd') between d.RcdAplSttYmd and d.RcdAplTmtYmd)) ")
            Else
                sql.AppendLine("   and convert(varchar(8), getdate(), 112) between d.RcdAplSttYmd and d.RcdAplTmtYmd)) ")
            End If


            '-- 条件部 --
            sql.Append(" where a.PstDelvryDayNumPslNum = " + SqlHelper.GetSqlCharForString(GeneralFromZipCd))

            If SystemContext.SysInfo.SQLType = 0 Then
                sql.AppendLine(" and format(now(), 'yyyymmdd') between a.RcdAplSttYmd and a.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" and convert(varchar(8), getdate(), 112) between a.RcdAplSttYmd and a.RcdAplTmtYmd ")
            End If


            ' Exceptions are rethrown to the caller; Finally disposes the prepared query whether
            ' the stage returns early, succeeds or throws.
            Try
                preQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                preQuery.Fill(dt)

                ' When several rows match, only the first one is used.
                If dt.Rows.Count > 0 Then

                    depocode = DBHelper.GetString(dt.Rows(0).Item("code"))
                    MapId = DBHelper.GetString(dt.Rows(0).Item("mapid"))
                    utk(0) = DBHelper.GetString(dt.Rows(0).Item("utk1"))
                    utk(1) = DBHelper.GetString(dt.Rows(0).Item("utk2"))
                    utk(2) = DBHelper.GetString(dt.Rows(0).Item("add1"))
                    utk(3) = DBHelper.GetString(dt.Rows(0).Item("add2"))

                    AirportFlg = DBHelper.GetString(dt.Rows(0).Item("airport"))
                    reigai = DBHelper.GetString(dt.Rows(0).Item("reigai"))


                    ' A "0" class code must be non-empty. Any other class code needs at least 2
                    ' characters because its second character is taken later; a shorter code
                    ' returns False.
                    If haiZonKbn = "0" And String.IsNullOrEmpty(depocode) Then
                        Return False
                    ElseIf haiZonKbn <> "0" AndAlso (depocode Is Nothing OrElse depocode.Length < 2) Then
                        Return False
                    End If

                Else
                    ' No matching area and day-count row returns False, leaving OutErr and the
                    ' other outputs untouched.
                    Return False
                End If

            Catch ex As Exception
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If

            End Try


            ''配達日数区分取得

            dt = New DataTable
            '-- 条件部 --
            sql.Remove(0, sql.Length)
            sql.Append(" select ")

            ' Both branches alias their columns to the same names so the reading code below works
            ' for either table.
            If haiZonKbn = "0" Then
                sql.Append("     NrmDelvryDayNum as DelvryDayNum")
                sql.Append("    ,DelvryDayNumClaNrm as DelvryDayNumCot")
                sql.Append("    ,'' as DelvryDayNumBackupTxt1")
                sql.Append("    ,'' as DelvryDayNumBackupTxt2")
                sql.Append(" from T021DelvDaysCatNmCode")

                ' The code is appended without quotes, so the database compares it as a bare
                ' literal.
                sql.Append(" where DelvryDayNumClaNrm = " + depocode)
                ' A "0" class code always maps to "0", which is the key used later in
                ' control-master group "50" and in the same-day rule.
                depocodeSiyo = "0"

            Else

                sql.Append("     DelvryDayNum")
                sql.Append("    ,DelvryDayNumCot")
                sql.Append("    ,DelvryDayNumBackupTxt1")
                sql.Append("    ,DelvryDayNumBackupTxt2")
                sql.Append(" from T021DelvDaysCatOtCode")

                sql.Append(" where DelvryDayNumClaOtr = " + SqlHelper.GetSqlCharForString(depocode))
                ' The second character of the code becomes the control-master key; e.g. a code
                ' "A3" gives "3".
                depocodeSiyo = depocode.Substring(1, 1)

            End If

            ' The WHERE clause already exists in both branches, so the date filter is joined with
            ' AND.
            If SystemContext.SysInfo.SQLType = 0 Then
                sql.AppendLine(" and format(now(), 'yyyymmdd') between RcdAplSttYmd and RcdAplTmtYmd ")
            Else
                sql.AppendLine(" and convert(varchar(8), getdate(), 112) between RcdAplSttYmd and RcdAplTmtYmd ")
            End If


            Try
                preQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                preQuery.Fill(dt)

                If dt.Rows.Count > 0 Then
                    ' The base day count comes from the first matching class row.
                    noutinosD = DBHelper.GetInt(dt.Rows(0).Item("DelvryDayNum"))
                Else
                    ' No class row returns False before any output is written.
                    Return False
                End If
            Catch ex As Exception
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try

            '例外地域取得 初期化
            Dim komma As String = String.Empty
            ' vdtRikai accumulates the remark text that becomes OutBiko; komma stays empty until
            ' the first segment is added.
            Dim vdtRikai As String = String.Empty


            ''例外地域コメント取得
            For i As Integer = 0 To 3

                ' Each of the four note IDs that is not blank is looked up in T021DelvDaysComments
                ' among rows valid today.
                If utk(i).Trim <> String.Empty Then
                    dt = New DataTable
                    '-- 条件部 --
                    sql.Remove(0, sql.Length)
                    sql.Append(" select")
                    sql.Append("     SpcNteIteMsgTxt")
                    sql.Append("    ,SpcNteIteMsgSchDiv")
                    sql.Append(" from T021DelvDaysComments")
                    sql.Append(" where SpcNteIteIds = " + SqlHelper.GetSqlCharForString(utk(i)))

                    If SystemContext.SysInfo.SQLType = 0 Then
                        sql.AppendLine(" and format(now(), 'yyyymmdd') between RcdAplSttYmd and RcdAplTmtYmd ")
                    Else
                        sql.AppendLine(" and convert(varchar(8), getdate(), 112) between RcdAplSttYmd and RcdAplTmtYmd ")
                    End If

                    Try
                        preQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                        preQuery.Fill(dt)

                        If dt.Rows.Count > 0 Then
                            zenkakiKbn = DBHelper.GetString(dt.Rows(0).Item("SpcNteIteMsgTxt"))

                            If zenkakiKbn.Trim <> String.Empty Then
                                'あり
                            End If

                        End If

                    Catch ex As Exception
                        Throw ex
                    Finally
                        If preQuery IsNot Nothing Then
                            preQuery.Dispose()
                        End If
                    End Try

                End If

            Next

            ' The exception flag comes from the first query. When it is "1", rows for the full
            ' receiver code (hyphens removed) are read in ExcptnAreSNo order to build the remark.
            If reigai = "1" Then

                dt = New DataTable
                '-- 条件部 --
                sql.Remove(0, sql.Length)
                sql.Append(" select ")
                sql.Append("     DlvPsbTimSltPeriodFlgPtn")
                sql.Append("    ,DlvPsbPeriodString")
                sql.Append("    ,ExcptnAreAdr")
                sql.Append(" from T021DelvDaysExpArea")
                sql.Append(" where PslNum = " + SqlHelper.GetSqlCharForString(tZipCd))

                If SystemContext.SysInfo.SQLType = 0 Then
                    sql.AppendLine(" and format(now(), 'yyyymmdd') between RcdAplSttYmd and RcdAplTmtYmd ")
                Else
                    sql.AppendLine(" and convert(varchar(8), getdate(), 112) between RcdAplSttYmd and RcdAplTmtYmd ")
                End If

                sql.Append(" order by PslNum, ExcptnAreSNo ")
                Try
                    preQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                    preQuery.Fill(dt)

                    If dt.Rows.Count > 0 Then


                        '制御マスタ取得
                        Dim drSigStgMst As DataRow = T070SigStgMst.FindByPrimaryKey(
                                                                        "52",
                                                                        "0"
                                                                        )

                        '時間指定区分
                        Dim JikanSitei(4) As String

                        ' k = 0..4 reads columns CONSTANT01..CONSTANT05.
                        For k As Integer = 0 To 4
                            JikanSitei(k) = String.Empty
                            If drSigStgMst IsNot Nothing Then
                                JikanSitei(k) = DBHelper.GetString(drSigStgMst("CONSTANT0" + (k + 1).ToString()))
                            End If

                        Next


                        ' After the header is written, every later segment is prefixed with a
                        ' comma.
                        vdtRikai += komma + "【例外地域】"
                        komma = ","
                        Dim tJuusho As String = String.Empty
                        Dim jJikanStr As String
                        Dim jJikanSts As String
                        Dim jrow As DataRow
                        Dim i As Integer

                        For i = 0 To dt.Rows.Count - 1
                            jrow = dt.Rows(i)

                            ' The address is written only when it differs from the previous row's,
                            ' so consecutive rows for one address share a single heading.
                            If tJuusho <> DBHelper.GetString(dt.Rows(i).Item("ExcptnAreAdr")).Trim Then
                                tJuusho = DBHelper.GetString(dt.Rows(i).Item("ExcptnAreAdr")).Trim
                                vdtRikai += komma + tJuusho

                            End If

                            jJikanSts = String.Empty

                            ' Flag pattern: characters 0 to 4 pair with JikanSitei(0..4) and
                            ' character 5 controls the period prefix. A pattern shorter than 6
                            ' characters makes Substring throw, and the exception propagates to
                            ' the caller.
                            jJikanStr = DBHelper.GetString(dt.Rows(i).Item("DlvPsbTimSltPeriodFlgPtn"))

                            ' A "0" in position 5 adds DlvPsbPeriodString followed by "は";
                            ' otherwise only a comma is added.
                            If jJikanStr.Substring(5, 1) = "0" Then
                                vdtRikai += komma + DBHelper.GetString(dt.Rows(i).Item("DlvPsbPeriodString")) + "は"

                            Else
                                vdtRikai += komma + ""
                            End If

                            Dim komma2 As String = String.Empty

                            For j As Integer = 0 To 4

                                ' Every "0" among the first five flags adds that slot's label,
                                ' with "、" between labels.
                                If jJikanStr.Substring(j, 1) = "0" Then
                                    jJikanSts += komma2 + JikanSitei(j)
                                    komma2 = "、"

                                End If
                            Next

                            ' E.g. pattern "010110" gives labels 0 and 2 followed by "は可",
                            ' prefixed by the period string; "111111" gives "不可".
                            If jJikanSts = String.Empty Then
                                jJikanSts = "不可"
                            Else
                                jJikanSts += "は可"
                            End If

                            ' Appended directly with no separator, so the result reads as one
                            ' phrase after the prefix.
                            vdtRikai += jJikanSts

                        Next

                        '例外地域を規定する文字列を取得

                    End If

                Catch ex As Exception
                    Throw ex
                Finally
                    If preQuery IsNot Nothing Then
                        preQuery.Dispose()
                    End If
                End Try

            End If

            ''終了

            If yubin_sbt <> "0" AndAlso kakitome_security_sbt <> "0" AndAlso haitatsushitei_sbt <> "1" Then
                ' When the mail type is not "0", registered security is not "0" and delivery is
                ' not designated, one day is taken off; e.g. a count of 3 is reported as 2.
                noutinosD = noutinosD - 1
            End If

            ' Written only after every lookup has succeeded.
            OutNichisu = noutinosD


            '---時間指定数
            OutJikantai = String.Empty
            ' CONSTANT01 of control-master group "50" keyed by the derived character becomes
            ' OutJikantai; without a row it stays empty.
            Dim drSigStgMst2 As DataRow = T070SigStgMst.FindByPrimaryKey(
                                                       "50",
                                                       depocodeSiyo
                                                       )
            If drSigStgMst2 IsNot Nothing Then
                OutJikantai = DBHelper.GetString(drSigStgMst2("CONSTANT01"))
            End If

            OutBiko = vdtRikai
            ' OutErr must be a non-null Hashtable from the caller. Both keys default to True,
            ' which is what callers see when no date input is given.
            OutErr.Clear()
            OutErr.Add(ERR_HAITATSUSHITEI_YMD, True)
            OutErr.Add(ERR_PLAY_YMD, True)

            '判定事項配達日数の判定を行う
            If haisoyoteidd_ymd <> String.Empty Or haitatsushitei_ymd <> String.Empty Or haitatsushitei_zon_kbn <> String.Empty Or play_ymd <> String.Empty Or play_hh <> String.Empty Then

                ' When any date or time input is present, the work date is required; without it
                ' both keys are set to False and the call returns False even though the day count
                ' and remarks are already set.
                If haisoyoteidd_ymd = String.Empty Then
                    OutErr.Clear()
                    OutErr.Add(ERR_HAITATSUSHITEI_YMD, False)
                    OutErr.Add(ERR_PLAY_YMD, False)
                    Return False
                End If

                ' Each check passes until a rule below clears it.
                Dim flgHaitatsushitei_ymd As Boolean = True
                Dim flgPlay_ymd As Boolean = True

                Try

                    '作業日付計算（配達予定日数追加）

                    Dim wd_ymd As String = haisoyoteidd_ymd.Replace("/", String.Empty)
                    ' After slashes are removed the first eight characters are read as year, month
                    ' and day, so both yyyymmdd and yyyy/mm/dd work; shorter or unparsable input
                    ' throws.
                    Dim sakujitu_ymd As DateTime = DateTime.Parse(wd_ymd.Substring(0, 4) + "/" + wd_ymd.Substring(4, 2) + "/" + wd_ymd.Substring(6, 2))
                    ' Earliest arrival is the work date plus the adjusted day count; e.g. a count
                    ' of 2 gives two days after the work date.
                    sakujitu_ymd = sakujitu_ymd.AddDays(noutinosD)

                    '配達指定日の判定を行う
                    If haitatsushitei_ymd = String.Empty And haitatsushitei_zon_kbn <> String.Empty Then
                        flgHaitatsushitei_ymd = False
                    End If


                    If flgHaitatsushitei_ymd = True And haitatsushitei_ymd <> String.Empty Then


                        Dim az_ymd As String = haitatsushitei_ymd.Replace("/", String.Empty)
                        Dim az As DateTime = DateTime.Parse(az_ymd.Substring(0, 4) + "/" + az_ymd.Substring(4, 2) + "/" + az_ymd.Substring(6, 2))

                        ' Arriving after the requested date fails. On the same day, a zone fails
                        ' outright for class "0" and otherwise, for zones other than "00", it is
                        ' checked against the time windows.
                        If sakujitu_ymd > az Then
                            flgHaitatsushitei_ymd = False


                        ElseIf sakujitu_ymd = az And haitatsushitei_zon_kbn <> String.Empty And depocodeSiyo = "0" Then
                            flgHaitatsushitei_ymd = False

                        ElseIf sakujitu_ymd = az And haitatsushitei_zon_kbn <> String.Empty And haitatsushitei_zon_kbn <> "00" Then


                            Dim drSigStgMst As DataRow
                            Dim drSigStgMst3 As DataRow
                            ' Each time stays at -1 when its control-master row is missing.
                            Dim strttime As Integer = -1
                            Dim endtime As Integer = -1
                            Dim strttime2 As Integer = -1
                            Dim endtime2 As Integer = -1

                            ' Group "50" keyed by class character gives CONSTANT03/CONSTANT04;
                            ' group "51" keyed by zone gives CONSTANT02/CONSTANT03.
                            drSigStgMst = T070SigStgMst.FindByPrimaryKey(
                                                                    "50",
                                                                    depocodeSiyo
                                                                    )
                            If drSigStgMst IsNot Nothing Then
                                strttime = DBHelper.GetInt(drSigStgMst("CONSTANT03"))
                                endtime = DBHelper.GetInt(drSigStgMst("CONSTANT04"))
                            End If

                            drSigStgMst3 = T070SigStgMst.FindByPrimaryKey(
                                                                    "51",
                                                                    haitatsushitei_zon_kbn
                                                                    )
                            If drSigStgMst3 IsNot Nothing Then
                                strttime2 = DBHelper.GetInt(drSigStgMst3("CONSTANT02"))
                                endtime2 = DBHelper.GetInt(drSigStgMst3("CONSTANT03"))
                            End If

                            ' The zone fails when its end is not after the class start; e.g. start
                            ' 12 with end 12 fails, end 14 passes. With both rows missing, -1 <=
                            ' -1 also fails.
                            If endtime2 <= strttime Then
                                flgHaitatsushitei_ymd = False

                            End If


                        End If
                    End If

                    '時間指定の判定を行う
                    If play_ymd = String.Empty And play_hh <> String.Empty Then
                        flgPlay_ymd = False

                    End If

                    ' Only the date is compared with the earliest arrival: an earlier date fails,
                    ' the same or a later date passes, and play_hh itself is not compared.
                    If flgPlay_ymd = True And play_ymd <> String.Empty Then
                        Dim play_str As String = play_ymd.Replace("/", String.Empty)
                        Dim play_ymd2 As DateTime = DateTime.Parse(play_str.Substring(0, 4) + "/" + play_str.Substring(4, 2) + "/" + play_str.Substring(6, 2))
                        If sakujitu_ymd > play_ymd2 Then
                            flgPlay_ymd = False
                        End If

                    End If


                Catch ex As Exception
                    Throw ex
                End Try

                ' The defaults are replaced with the actual results so the caller can see which
                ' check failed.
                OutErr.Clear()
                OutErr.Add(ERR_HAITATSUSHITEI_YMD, flgHaitatsushitei_ymd)
                OutErr.Add(ERR_PLAY_YMD, flgPlay_ymd)

                ' Either failure returns False while leaving all the other outputs filled.
                If flgHaitatsushitei_ymd = True And flgPlay_ymd = True Then
                Else
                    Return False

                End If

            End If

            ' Reached when no date input was given or when both checks passed.
            Return True

        End Function

    End Class

End Namespace
