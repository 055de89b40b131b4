' Works out, for one shipping record's header, which class value ('0', '1' or '2') to hand back
' together with the master rows that belong to it, checks an amount against configured limits, and
' writes database backups. Every getter runs the same chain. First it reads a member row keyed by
' company, PC and login IDs. Next it reads a settings row, which also fills the shared
' daibiki_sokin_kbn and matome_use fields. Then a sixteen-part key lookup whose
' label_print_shohin_cd selects member rows, and last the customer tables B and K that confirm the
' class. A missing row anywhere ends the call with False. The backup routine either zips the local
' database files or has SQL Server write a .bak file that is then zipped.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070DpcPlnTrxHer
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.IO
Imports C1.C1Zip
Namespace Biz
    ''' <summary>
    ''' Every member is Shared, so the class has no instance state; the only state kept between
    ''' calls is the two shared string fields, which each getter overwrites.
    ''' </summary>
    Public Class BizCommon
        Public Const INPUT_PATTERN_CODE_YOYAKU_UNYO As String = "1"
        ''' <summary>
        ''' Reset to '0' at the start of each getter and then copied from the first settings row
        ''' once that row is found, so it keeps the copied value even if the getter later returns
        ''' False. Read it right after the call that set it, because the next call overwrites it.
        ''' </summary>
        Public Shared daibiki_sokin_kbn As String = "0"
        ''' <summary>
        ''' Copied from the settings row only when the member row's FarClcPbyFlg is '1'; on the
        ''' other branch it keeps the '0' the getter reset it to.
        ''' </summary>
        Public Shared matome_use As String = "0"
        ''' <summary>
        ''' BIZ32 (value 1 by implicit numbering) makes every getter force the class to '0' when the
        ''' header's daibiki_sbt is '0', and turns one failing case into success; NOMAL keeps the
        ''' standard rules.
        ''' </summary>
        Public Enum GETKIND As Integer
            NOMAL = 0
            BIZ32
        End Enum
#Region "送り状有効確認必須区分の取得（引数：有効確認者システム名称）"
        ''' <summary>
        ''' Runs the shared routine with an empty FarMotCd and Mst False, so matome_use '0' can
        ''' lower class '2' to '1'.
        ''' </summary>
        Public Shared Function GetDaibikiKbnStandard(ByVal DpcPlnTrxHerData As T070DpcPlnTrxData, ByRef ConvrnPslClaCgoPdt As DataRow _
                                                     , ByRef MemberFar As DataTable, ByRef DaibikiMatomeKb As String _
                                                     , Optional ByVal type As GETKIND = GETKIND.NOMAL) As Boolean
            Return _GetDaibikiKbnStandard(DpcPlnTrxHerData, String.Empty, ConvrnPslClaCgoPdt, MemberFar, DaibikiMatomeKb, type, False)
        End Function
        ''' <summary>
        ''' Filters the member rows by FarMotCd and passes Mst True, so class '2' is kept even when
        ''' the settings row's matome_use is '0'.
        ''' </summary>
        Public Shared Function GetDaibikiKbnStandardUser(ByVal DpcPlnTrxHerData As T070DpcPlnTrxData, ByVal FarMotCd As String, ByRef ConvrnPslClaCgoPdt As DataRow _
                                                     , ByRef MemberFar As DataTable, ByRef DaibikiMatomeKb As String _
                                                     , Optional ByVal type As GETKIND = GETKIND.NOMAL) As Boolean
            Return _GetDaibikiKbnStandard(DpcPlnTrxHerData, FarMotCd, ConvrnPslClaCgoPdt, MemberFar, DaibikiMatomeKb, type, True)
        End Function
        ''' <summary>
        ''' Keeps class '2' like the other User overload, but passes an empty FarMotCd to the
        ''' member-row lookup.
        ''' </summary>
        Public Shared Function GetDaibikiKbnStandardUser(ByVal DpcPlnTrxHerData As T070DpcPlnTrxData, ByRef ConvrnPslClaCgoPdt As DataRow _
                                                     , ByRef MemberFar As DataTable, ByRef DaibikiMatomeKb As String _
                                                     , Optional ByVal type As GETKIND = GETKIND.NOMAL) As Boolean
            Return _GetDaibikiKbnStandard(DpcPlnTrxHerData, String.Empty, ConvrnPslClaCgoPdt, MemberFar, DaibikiMatomeKb, type, True)
        End Function
        ''' <summary>
        ''' Returns True with DaibikiMatomeKb set to the final class, or False as soon as a lookup
        ''' finds nothing. A False result leaves DaibikiMatomeKb as the caller passed it. So does
        ''' the BIZ32 success taken when PodCrcUtlFlg is not '1'. ConvrnPslClaCgoPdt and MemberFar
        ''' are reset first, so after a failure they hold Nothing, an empty table, or the result of
        ''' the last lookup reached. Mst only decides whether matome_use '0' lowers class '2' to
        ''' '1'.
        ''' </summary>
        Private Shared Function _GetDaibikiKbnStandard(ByVal DpcPlnTrxHerData As T070DpcPlnTrxData, ByVal FarMotCd As String, ByRef ConvrnPslClaCgoPdt As DataRow _
                                                     , ByRef MemberFar As DataTable, ByRef DaibikiMatomeKb As String _
                                                     , Optional ByVal type As GETKIND = GETKIND.NOMAL, Optional ByVal Mst As Boolean = False) As Boolean
            ' Cleared before any lookup, so a failure on the very first lookup never leaves the
            ' previous record's values in the shared fields.
            daibiki_sokin_kbn = "0"
            matome_use = "0"
            ConvrnPslClaCgoPdt = Nothing
            MemberFar = New DataTable
            Dim entcod As String                    '組織ID
            Dim shpcod As String                    '所属ID
            Dim rele_cod As String                  '連携コード
            Dim LblPrtMemberPytMtdCod As String     '組織ID 
            Dim bes_pytadr_cod As String
            Dim dep001_pytadr_cod As String
            Dim dep002_pytadr_cod As String
            Dim pytadr_cod As String
            Dim prtyp As String                     '請求書発行区分
            Dim _daibiki_sokin_kbn As String                     '代払集通区分 0:個別,  1:集通収集,  2:集通発行
            Dim shoruicod As String = String.Empty
            Dim tblShoruiCod As DataTable
            'フラグ
            Dim fukurosyuka_ymd_flg As String = "0"
            Dim hasHikikaekin As Boolean = False
            Dim syuyaku_kbn As String

            Dim sigaltu As DataRow                  '署名登録
            ' The member row is found by the three header IDs, each turned into an empty string
            ' when null; without that row the record cannot be classified and the call fails.
            sigaltu = T070MemberFarDic.GetRowData(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), _
                                                Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), _
                                                   Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
            If sigaltu Is Nothing Then
                Return False
            End If
            ' FarClcPbyFlg '1' (after trimming) starts the class at '2'; any other value,
            ' including null, starts it at '1'. Both branches need at least one settings row for
            ' the same three IDs, and only the first row is read.
            If (Core.ReplaceNullValueAsString(sigaltu("FarClcPbyFlg"), "").Trim() = "1") Then
                _daibiki_sokin_kbn = "2"
                Dim tblDicEntCod_Rcm As DataTable = T070PodStg.GetPodStgList(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
                If tblDicEntCod_Rcm.Rows.Count = 0 Then
                    Return False
                End If
                ' With Mst False, matome_use '0' lowers the class to '1'. Example: FarClcPbyFlg
                ' '1' with matome_use '0' gives '1' for GetDaibikiKbnStandard but stays '2' for
                ' both GetDaibikiKbnStandardUser overloads.
                If DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("matome_use")).Equals("0") AndAlso Not Mst Then
                    _daibiki_sokin_kbn = "1"
                End If
                ' The shared fields receive the settings values as stored, not the class derived
                ' locally, so daibiki_sokin_kbn can differ from DaibikiMatomeKb.
                daibiki_sokin_kbn = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("daibiki_sokin_kbn"))
                matome_use = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("matome_use"))
            Else
                _daibiki_sokin_kbn = "1"
                Dim tblDicEntCod_Rcm As DataTable = T070PodStg.GetPodStgList(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
                If tblDicEntCod_Rcm.Rows.Count = 0 Then
                    Return False
                End If
                ' Only daibiki_sokin_kbn is copied on this branch, so matome_use keeps its reset
                ' value '0'.
                daibiki_sokin_kbn = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("daibiki_sokin_kbn"))
            End If
            ' Any yubin_sbt other than '0' forces class '1', overriding '2'. The raw header value
            ' is compared here, so under VB string rules a null or blank yubin_sbt also counts as
            ' different from '0', while the lookup key below turns the same value into '0'.
            If DpcPlnTrxHerData.Head.yubin_sbt <> "0" Then
                _daibiki_sokin_kbn = "1"
            End If
            ' Runs after the yubin_sbt rule, so for BIZ32 with daibiki_sbt '0' the class ends as
            ' '0' whatever was set above; this value also goes into the lookup key.
            If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                _daibiki_sokin_kbn = "0"
            End If

            '「伏区集荷日」項目が入っている場合、"1"
            If Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.fukurosyuka_ymd, "").Replace("/", "").Trim() <> "" Then
                ' Slashes and spaces are removed before the test, so an unfilled date mask such as
                ' '  /  /  ' leaves the flag at '0', and any other remaining character sets it to
                ' '1'.
                fukurosyuka_ymd_flg = "1"
            End If

            '署名登録（送り状発行システムコードマスタ）を取得
            hasHikikaekin = False
            ' Code list '68' is matched against the part of print_no before the first '#'.
            ' Example: print_no 'AB12#3' is compared as 'AB12'; with no '#' the whole trimmed
            ' value is used. Single quotes are doubled so the value stays one literal inside the
            ' DataTable.Select filter. An empty code list leaves the match flag False.
            tblShoruiCod = T070SigStgMst.GetCodeList("68")
            If tblShoruiCod.Rows.Count > 0 Then
                'ExecSystemCode=本件種類 AND CONSTANT01=資料コードの先頭～#まで
                If tblShoruiCod.Select("CONSTANT01 = '" + Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.print_no, String.Empty).Trim().Split("#"c)(0).Replace("'", "''") + "'").Length > 0 Then
                    hasHikikaekin = True
                End If
            End If

            '代払区分マスタを取得
            ConvrnPslClaCgoPdt = T070ConvrnPslClaCgoPdt.FindByPrimaryKey( _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim()), _
                fukurosyuka_ymd_flg, _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim() = "", " ", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim()), _
                _daibiki_sokin_kbn, _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim()), _
                hasHikikaekin _
            )

            ' The key has sixteen parts: each header field trimmed and replaced by '0' when null
            ' or blank, except haitatsushitei_yobi_sbt, which falls back to a single space, plus
            ' the date flag, the derived class and the print_no match flag. Changing the class or
            ' either flag changes which row is found. No row stops the call. A found row supplies
            ' label_print_shohin_cd, which keys the member rows.
            If Not ConvrnPslClaCgoPdt Is Nothing Then
                shoruicod = DBHelper.GetString(ConvrnPslClaCgoPdt("label_print_shohin_cd"))
            Else
                Return False
            End If

            'サイバー代払マスタより取得
            Dim dicMemberFarPdt00 As New T070MemberFarPdtDic
            ' Member rows are matched on the three IDs, FarMotCd and the label product code; only
            ' the first row is read, and a null or empty result fails the call.
            MemberFar = dicMemberFarPdt00.GetMemberFarPdtDicDataFar(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""), _
                                                      FarMotCd, _
                                                      shoruicod)
            If MemberFar Is Nothing OrElse MemberFar.Rows.Count = 0 Then
                Return False
            End If
            ' The payment-method code and the two codes read next come from the first row; the two
            ' codes key both customer tables below.
            LblPrtMemberPytMtdCod = MemberFar.Rows(0)("fpd_LblPrtMemberPytMtdCod").ToString()
            shpcod = MemberFar.Rows(0)("fpd_ent_cod").ToString
            rele_cod = MemberFar.Rows(0)("fpd_bes_cod").ToString
            bes_pytadr_cod = MemberFar.Rows(0)("fpd_dep001_cod").ToString
            dep001_pytadr_cod = MemberFar.Rows(0)("fpd_dep002_cod").ToString

            ' Payment-method code '1' tries table B first. A found row settles the result at once,
            ' unless the class is '2' and that row's PodCrcUtlFlg is not '1'. In that case, and
            ' when table B has no row, control falls through to table K.
            If (LblPrtMemberPytMtdCod = "1") Then
                Dim tblCmnSpayCstmer As DataTable = T030CmnSpayCstmerMst.FindByPrimaryKeyB(shpcod, rele_cod)
                If (tblCmnSpayCstmer.Rows.Count > 0) Then
                    'ADD 20140328 STRAT
                    If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                        DaibikiMatomeKb = "0"
                        Return True
                    End If
                    'ADD 20140328 END
                    If (_daibiki_sokin_kbn = "2") Then
                        If (tblCmnSpayCstmer.Rows(0)("PodCrcUtlFlg") = "1") Then
                            DaibikiMatomeKb = _daibiki_sokin_kbn
                            Return True
                        End If
                    Else
                        DaibikiMatomeKb = _daibiki_sokin_kbn
                        Return True
                    End If
                End If
            End If

            '請求書発行区分を取得
            Dim tblT030CmnSpayCstmerMst As DataTable = T030CmnSpayCstmerMst.FindByPrimaryKeyK(shpcod, rele_cod)
            ' Table K must have a row for any further decision, also for records that already fell
            ' through table B.
            If tblT030CmnSpayCstmerMst.Rows.Count = 0 Then
                Return False
            End If

            'ADD 20140328 STRAT
            If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                ' Same BIZ32 exit for records that skipped table B or fell through it.
                DaibikiMatomeKb = "0"
                Return True
            End If
            'ADD 20140328 END

            If (_daibiki_sokin_kbn = "2") Then
                ' Class '2' is kept only when table K's PodCrcUtlFlg is '1'; otherwise NOMAL
                ' fails, and BIZ32 succeeds without writing DaibikiMatomeKb. Example: FarClcPbyFlg
                ' '1', matome_use '1' and yubin_sbt '0' give '2'; a K row with PodCrcUtlFlg '0'
                ' then returns False for NOMAL.
                If (tblT030CmnSpayCstmerMst.Rows(0)("PodCrcUtlFlg") = "1") Then
                    DaibikiMatomeKb = _daibiki_sokin_kbn
                Else
                    'ADD 20140328 START
                    If (type = GETKIND.BIZ32) Then
                        Return True
                    End If
                    'ADD 20140328 END
                    Return False
                End If
            Else
                ' Classes '0' and '1' are accepted without looking at PodCrcUtlFlg.
                DaibikiMatomeKb = _daibiki_sokin_kbn
            End If

            Return True
        End Function
        ''' <summary>
        ''' Follows the same chain as the standard routine with three differences. The member row
        ''' and the member rows come from the header's saki_ IDs, while the settings row still comes
        ''' from the com_ IDs. matome_use '0' always lowers class '2' to '1'. The member rows are
        ''' not filtered by FarMotCd.
        ''' </summary>
        Public Shared Function GetDaibikiKbnSyukka(ByVal DpcPlnTrxHerData As T070DpcPlnTrxData, ByRef ConvrnPslClaCgoPdt As DataRow _
                                                     , ByRef MemberFar As DataTable, ByRef DaibikiMatomeKb As String _
                                                     , Optional ByVal type As GETKIND = GETKIND.NOMAL) As Boolean
            daibiki_sokin_kbn = "0"
            matome_use = "0"
            ConvrnPslClaCgoPdt = Nothing
            MemberFar = New DataTable
            Dim entcod As String                    '組織ID
            Dim shpcod As String                    '所属ID
            Dim rele_cod As String                  '連携コード
            Dim LblPrtMemberPytMtdCod As String     '組織ID 
            Dim bes_pytadr_cod As String
            Dim dep001_pytadr_cod As String
            Dim dep002_pytadr_cod As String
            Dim pytadr_cod As String
            Dim prtyp As String                     '請求書発行区分
            Dim _daibiki_sokin_kbn As String                     '代払集通区分 0:個別,  1:集通収集,  2:集通発行
            Dim shoruicod As String = String.Empty
            Dim tblShoruiCod As DataTable
            'フラグ
            Dim fukurosyuka_ymd_flg As String = "0"
            Dim hasHikikaekin As Boolean = False
            Dim syuyaku_kbn As String

            '署名登録
            Dim sigaltu As DataRow
            ' Looked up with the saki_ IDs, while the settings list below uses the com_ IDs, so
            ' both sets of IDs must return rows for the call to get past this point.
            sigaltu = T070MemberFarDic.GetRowData(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.saki_com_member_id, ""), _
                                                Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.saki_com_pc_id, ""), _
                                                   Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.saki_login_user_id, ""))
            If sigaltu Is Nothing Then
                Return False
            End If
            If (Core.ReplaceNullValueAsString(sigaltu("FarClcPbyFlg"), "").Trim() = "1") Then
                '代払集通区分取得
                'フランチャイズSY収集の場合
                _daibiki_sokin_kbn = "2"
                Dim tblDicEntCod_Rcm As DataTable = T070PodStg.GetPodStgList(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
                If tblDicEntCod_Rcm.Rows.Count = 0 Then
                    Return False
                End If
                ' There is no Mst parameter here, so matome_use '0' always turns class '2' into
                ' '1'.
                If DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("matome_use")).Equals("0") Then
                    _daibiki_sokin_kbn = "1"
                End If
                daibiki_sokin_kbn = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("daibiki_sokin_kbn"))
                matome_use = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("matome_use"))
            Else
                'フランチャイズ以外の場合
                _daibiki_sokin_kbn = "1"
                Dim tblDicEntCod_Rcm As DataTable = T070PodStg.GetPodStgList(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
                If tblDicEntCod_Rcm.Rows.Count = 0 Then
                    Return False
                End If
                daibiki_sokin_kbn = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("daibiki_sokin_kbn"))
            End If
            ' Same overrides as the standard routine: a raw yubin_sbt other than '0', null
            ' included, forces '1', and the BIZ32 rule after it wins.
            If DpcPlnTrxHerData.Head.yubin_sbt <> "0" Then
                _daibiki_sokin_kbn = "1"
            End If
            'ADD 20140328 STRAT
            If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                _daibiki_sokin_kbn = "0"
            End If
            'ADD 20140328 END
            '「伏区集荷日」項目が入っている場合、"1"
            If Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.fukurosyuka_ymd, "").Replace("/", "").Trim() <> "" Then
                fukurosyuka_ymd_flg = "1"
            End If

            '署名登録（送り状発行システムコードマスタ）を取得
            hasHikikaekin = False
            ' Same print_no prefix match against code list '68' as in the standard routine; it
            ' feeds the last part of the key.
            tblShoruiCod = T070SigStgMst.GetCodeList("68")
            If tblShoruiCod.Rows.Count > 0 Then
                'ExecSystemCode=本件種類 AND CONSTANT01=資料コードの先頭～#まで
                If tblShoruiCod.Select("CONSTANT01 = '" + Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.print_no, String.Empty).Trim().Split("#"c)(0).Replace("'", "''") + "'").Length > 0 Then
                    hasHikikaekin = True
                End If
            End If

            '代払区分マスタを取得

            ConvrnPslClaCgoPdt = T070ConvrnPslClaCgoPdt.FindByPrimaryKey( _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim()), _
                fukurosyuka_ymd_flg, _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim() = "", " ", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim()), _
                _daibiki_sokin_kbn, _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim()), _
                hasHikikaekin _
            )

            ' Same sixteen-part key as the standard routine; the class in it was derived from the
            ' saki_ member row's flag and the com_ settings row.
            If Not ConvrnPslClaCgoPdt Is Nothing Then
                shoruicod = DBHelper.GetString(ConvrnPslClaCgoPdt("label_print_shohin_cd"))
            Else
                Return False
            End If

            'サイバー代払マスタより取得
            Dim dicMemberFarPdt00 As New T070MemberFarPdtDic
            ' GetMemberFarPdtDicData takes no FarMotCd; the saki_ IDs and the label product code
            ' pick the member rows.
            MemberFar = dicMemberFarPdt00.GetMemberFarPdtDicData(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.saki_com_member_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.saki_com_pc_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.saki_login_user_id, ""), _
                                                      shoruicod)

            If MemberFar Is Nothing OrElse MemberFar.Rows.Count = 0 Then
                Return False
            End If
            LblPrtMemberPytMtdCod = MemberFar.Rows(0)("fpd_LblPrtMemberPytMtdCod").ToString()
            shpcod = MemberFar.Rows(0)("fpd_ent_cod").ToString
            rele_cod = MemberFar.Rows(0)("fpd_bes_cod").ToString
            bes_pytadr_cod = MemberFar.Rows(0)("fpd_dep001_cod").ToString
            dep001_pytadr_cod = MemberFar.Rows(0)("fpd_dep002_cod").ToString

            ' From here the decision is the same as in the standard routine: table B can settle
            ' it, otherwise table K decides, and BIZ32 exits early with '0'.
            If (LblPrtMemberPytMtdCod = "1") Then
                Dim tblCmnSpayCstmer As DataTable = T030CmnSpayCstmerMst.FindByPrimaryKeyB(shpcod, rele_cod)
                If (tblCmnSpayCstmer.Rows.Count > 0) Then
                    'ADD 20140328 STRAT
                    If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                        DaibikiMatomeKb = "0"
                        Return True
                    End If
                    'ADD 20140328 END
                    If (_daibiki_sokin_kbn = "2") Then
                        If (tblCmnSpayCstmer.Rows(0)("PodCrcUtlFlg") = "1") Then
                            DaibikiMatomeKb = _daibiki_sokin_kbn
                            Return True
                        End If
                    Else
                        DaibikiMatomeKb = _daibiki_sokin_kbn
                        Return True
                    End If
                End If
            End If

            '請求書発行区分を取得
            Dim tblT030CmnSpayCstmerMst As DataTable = T030CmnSpayCstmerMst.FindByPrimaryKeyK(shpcod, rele_cod)
            ' Without a table K row the call fails, even when table B was tried first.
            If tblT030CmnSpayCstmerMst.Rows.Count = 0 Then
                Return False
            End If

            'ADD 20140328 STRAT
            If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                DaibikiMatomeKb = "0"
                Return True
            End If
            'ADD 20140328 END

            If (_daibiki_sokin_kbn = "2") Then
                ' A K row whose PodCrcUtlFlg is not '1' fails for NOMAL and succeeds for BIZ32
                ' without setting DaibikiMatomeKb.
                If (tblT030CmnSpayCstmerMst.Rows(0)("PodCrcUtlFlg") = "1") Then
                    DaibikiMatomeKb = _daibiki_sokin_kbn
                Else
                    'ADD 20140328 START
                    If (type = GETKIND.BIZ32) Then
                        Return True
                    End If
                    'ADD 20140328 END
                    Return False
                End If
            Else
                DaibikiMatomeKb = _daibiki_sokin_kbn
            End If
            Return True
        End Function
#End Region

#Region "送り状有効確認必須区分の取得（引数：有効確認者支店直接）"
        ''' <summary>
        ''' Follows the standard chain with the com_ IDs, but only the payment-method code comes
        ''' from the member rows. The customer-table keys come from MemberBch, found by the label
        ''' product code and the header's lin_shop_nm. MemberBch must have a row even when the
        ''' payment-method code is not '1'.
        ''' </summary>
        Public Shared Function GetDaibikiKbnShitenCyokusetsu(ByVal DpcPlnTrxHerData As T070DpcPlnTrxData, ByRef ConvrnPslClaCgoPdt As DataRow _
                                                     , ByRef MemberFar As DataTable _
                                                     , ByRef MemberBch As DataTable _
                                                     , ByRef DaibikiMatomeKb As String _
                                                     , Optional ByVal type As GETKIND = GETKIND.NOMAL) As Boolean
            daibiki_sokin_kbn = "0"
            matome_use = "0"
            ConvrnPslClaCgoPdt = Nothing
            MemberFar = New DataTable
            ' Reset so that a call failing before the MemberBch lookup returns an empty table
            ' rather than the previous record's rows.
            MemberBch = New DataTable
            Dim entcod As String                    '組織ID
            Dim shpcod As String                    '所属ID
            Dim rele_cod As String                  '連携コード
            Dim LblPrtMemberPytMtdCod As String     '組織ID 
            Dim bes_pytadr_cod As String
            Dim dep001_pytadr_cod As String
            Dim dep002_pytadr_cod As String
            Dim pytadr_cod As String
            Dim prtyp As String                     '請求書発行区分
            Dim _daibiki_sokin_kbn As String                     '代払集通区分 0:個別,  1:集通収集,  2:集通発行
            Dim shoruicod As String = String.Empty
            Dim tblShoruiCod As DataTable
            'フラグ
            Dim fukurosyuka_ymd_flg As String = "0"
            Dim hasHikikaekin As Boolean = False
            Dim syuyaku_kbn As String

            '署名登録
            Dim sigaltu As DataRow
            sigaltu = T070MemberFarDic.GetRowData(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), _
                                                Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), _
                                                   Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
            If sigaltu Is Nothing Then
                Return False
            End If
            If (Core.ReplaceNullValueAsString(sigaltu("FarClcPbyFlg"), "").Trim() = "1") Then
                '代払集通区分取得
                'フランチャイズSY収集の場合
                _daibiki_sokin_kbn = "2"
                Dim tblDicEntCod_Rcm As DataTable = T070PodStg.GetPodStgList(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
                If tblDicEntCod_Rcm.Rows.Count = 0 Then
                    Return False
                End If
                ' matome_use '0' always lowers class '2' to '1' here, as in the shipment routine.
                If DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("matome_use")).Equals("0") Then
                    _daibiki_sokin_kbn = "1"
                End If
                daibiki_sokin_kbn = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("daibiki_sokin_kbn"))
                matome_use = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("matome_use"))
            Else
                'フランチャイズ以外の場合
                _daibiki_sokin_kbn = "1"
                Dim tblDicEntCod_Rcm As DataTable = T070PodStg.GetPodStgList(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
                If tblDicEntCod_Rcm.Rows.Count = 0 Then
                    Return False
                End If
                daibiki_sokin_kbn = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("daibiki_sokin_kbn"))
            End If
            ' A raw yubin_sbt other than '0' forces '1'; the BIZ32 rule below still overrides it.
            If DpcPlnTrxHerData.Head.yubin_sbt <> "0" Then
                _daibiki_sokin_kbn = "1"
            End If

            'ADD 20140328 STRAT
            If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                _daibiki_sokin_kbn = "0"
            End If
            'ADD 20140328 END

            '「伏区集荷日」項目が入っている場合、"1"
            If Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.fukurosyuka_ymd, "").Replace("/", "").Trim() <> "" Then
                fukurosyuka_ymd_flg = "1"
            End If

            '署名登録（送り状発行システムコードマスタ）を取得
            hasHikikaekin = False
            tblShoruiCod = T070SigStgMst.GetCodeList("68")
            If tblShoruiCod.Rows.Count > 0 Then
                'ExecSystemCode=本件種類 AND CONSTANT01=資料コードの先頭～#まで
                If tblShoruiCod.Select("CONSTANT01 = '" + Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.print_no, String.Empty).Trim().Split("#"c)(0).Replace("'", "''") + "'").Length > 0 Then
                    hasHikikaekin = True
                End If
            End If

            '代払区分マスタを取得
            ConvrnPslClaCgoPdt = T070ConvrnPslClaCgoPdt.FindByPrimaryKey( _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim()), _
                fukurosyuka_ymd_flg, _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim() = "", " ", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim()), _
                _daibiki_sokin_kbn, _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim()), _
                hasHikikaekin _
            )

            ' Key and failure rule as in the standard routine; the label product code keys both
            ' the member rows and MemberBch.
            If Not ConvrnPslClaCgoPdt Is Nothing Then
                shoruicod = DBHelper.GetString(ConvrnPslClaCgoPdt("label_print_shohin_cd"))
            Else
                Return False
            End If

            'サイバー代払マスタより取得
            Dim dicMemberFarPdt00 As New T070MemberFarPdtDic
            ' Only fpd_LblPrtMemberPytMtdCod is read from this result; the codes used for tables B
            ' and K come from MemberBch instead.
            MemberFar = dicMemberFarPdt00.GetMemberFarPdtDicData(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""), _
                                                      shoruicod)
            If MemberFar Is Nothing OrElse MemberFar.Rows.Count = 0 Then
                Return False
            End If
            LblPrtMemberPytMtdCod = MemberFar.Rows(0)("fpd_LblPrtMemberPytMtdCod").ToString()


            'ビジネスコードマスタより取得
            Dim DicMemberBchShpLnk00 As New T070MemberBchShpLnkageDic
            ' lin_shop_nm, turned to an empty string when null, narrows the rows together with the
            ' three IDs and the label product code.
            MemberBch = DicMemberBchShpLnk00.GetBizCodeChoku(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""), _
                                                      shoruicod, _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.lin_shop_nm, ""))
            If MemberBch Is Nothing OrElse MemberBch.Rows.Count = 0 Then
                Return False
            End If
            ' These columns have no fpd_ prefix because they come from MemberBch; they key tables
            ' B and K below.
            shpcod = MemberBch.Rows(0)("ent_cod").ToString
            rele_cod = MemberBch.Rows(0)("bes_cod").ToString
            bes_pytadr_cod = MemberBch.Rows(0)("dep001_cod").ToString
            dep001_pytadr_cod = MemberBch.Rows(0)("dep002_cod").ToString

            ' From here the decision matches the standard routine, using the MemberBch codes.
            If (LblPrtMemberPytMtdCod = "1") Then
                Dim tblCmnSpayCstmer As DataTable = T030CmnSpayCstmerMst.FindByPrimaryKeyB(shpcod, rele_cod)
                If (tblCmnSpayCstmer.Rows.Count > 0) Then
                    'ADD 20140328 STRAT
                    If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                        DaibikiMatomeKb = "0"
                        Return True
                    End If
                    'ADD 20140328 END
                    If (_daibiki_sokin_kbn = "2") Then
                        If (tblCmnSpayCstmer.Rows(0)("PodCrcUtlFlg") = "1") Then
                            DaibikiMatomeKb = _daibiki_sokin_kbn
                            Return True
                        End If
                    Else
                        DaibikiMatomeKb = _daibiki_sokin_kbn
                        Return True
                    End If
                End If
            End If

            '請求書発行区分を取得
            Dim tblT030CmnSpayCstmerMst As DataTable = T030CmnSpayCstmerMst.FindByPrimaryKeyK(shpcod, rele_cod)
            If tblT030CmnSpayCstmerMst.Rows.Count = 0 Then
                Return False
            End If

            'ADD 20140328 STRAT
            If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                DaibikiMatomeKb = "0"
                Return True
            End If
            'ADD 20140328 END

            If (_daibiki_sokin_kbn = "2") Then
                ' Class '2' needs PodCrcUtlFlg '1' in table K; otherwise BIZ32 succeeds without a
                ' value and NOMAL fails.
                If (tblT030CmnSpayCstmerMst.Rows(0)("PodCrcUtlFlg") = "1") Then
                    DaibikiMatomeKb = _daibiki_sokin_kbn
                Else
                    'ADD 20140328 START
                    If (type = GETKIND.BIZ32) Then
                        Return True
                    End If
                    'ADD 20140328 END
                    Return False
                End If
            Else
                DaibikiMatomeKb = _daibiki_sokin_kbn
            End If
            Return True
        End Function
#End Region

#Region "送り状有効確認必須区分の取得（引数：有効確認者全国）"
        ''' <summary>
        ''' Follows the standard chain with the com_ IDs and takes the customer-table keys from
        ''' MemberFar. It also requires a MemberBch row from GetBizCodeZen and fills ChrCod from the
        ''' pickup postal code. MemberBch and ChrCod are handed back to the caller but do not change
        ''' the class decision.
        ''' </summary>
        Public Shared Function GetDaibikiKbnZenkoku(ByVal DpcPlnTrxHerData As T070DpcPlnTrxData, ByRef ConvrnPslClaCgoPdt As DataRow _
                                                     , ByRef MemberFar As DataTable _
                                                     , ByRef MemberBch As DataTable _
                                                     , ByRef ChrCod As DataTable _
                                                     , ByRef DaibikiMatomeKb As String _
                                                     , Optional ByVal type As GETKIND = GETKIND.NOMAL) As Boolean
            daibiki_sokin_kbn = "0"
            matome_use = "0"
            ConvrnPslClaCgoPdt = Nothing
            MemberFar = New DataTable
            MemberBch = New DataTable
            ' Reset with the other outputs; unlike MemberBch, an empty ChrCod result does not fail
            ' the call.
            ChrCod = New DataTable
            Dim entcod As String                    '組織ID
            Dim shpcod As String                    '所属ID
            Dim rele_cod As String                  '連携コード
            Dim LblPrtMemberPytMtdCod As String     '組織ID 
            Dim bes_pytadr_cod As String
            Dim dep001_pytadr_cod As String
            Dim dep002_pytadr_cod As String
            Dim pytadr_cod As String
            Dim prtyp As String                     '請求書発行区分
            Dim _daibiki_sokin_kbn As String                     '代払集通区分 0:個別,  1:集通収集,  2:集通発行
            Dim shoruicod As String = String.Empty
            Dim tblShoruiCod As DataTable
            'フラグ
            Dim fukurosyuka_ymd_flg As String = "0"
            Dim hasHikikaekin As Boolean = False
            Dim syuyaku_kbn As String

            '署名登録
            Dim sigaltu As DataRow
            sigaltu = T070MemberFarDic.GetRowData(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), _
                                                Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), _
                                                   Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
            If sigaltu Is Nothing Then
                Return False
            End If
            If (Core.ReplaceNullValueAsString(sigaltu("FarClcPbyFlg"), "").Trim() = "1") Then
                '代払集通区分取得
                'フランチャイズSY収集の場合
                _daibiki_sokin_kbn = "2"
                Dim tblDicEntCod_Rcm As DataTable = T070PodStg.GetPodStgList(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
                If tblDicEntCod_Rcm.Rows.Count = 0 Then
                    Return False
                End If
                ' matome_use '0' always lowers class '2' to '1' here.
                If DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("matome_use")).Equals("0") Then
                    _daibiki_sokin_kbn = "1"
                End If
                daibiki_sokin_kbn = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("daibiki_sokin_kbn"))
                matome_use = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("matome_use"))
            Else
                'フランチャイズ以外の場合
                _daibiki_sokin_kbn = "1"
                Dim tblDicEntCod_Rcm As DataTable = T070PodStg.GetPodStgList(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
                If tblDicEntCod_Rcm.Rows.Count = 0 Then
                    Return False
                End If
                daibiki_sokin_kbn = DBHelper.GetString(tblDicEntCod_Rcm.Rows(0)("daibiki_sokin_kbn"))
            End If
            If DpcPlnTrxHerData.Head.yubin_sbt <> "0" Then
                _daibiki_sokin_kbn = "1"
            End If

            'ADD 20140328 STRAT
            If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                _daibiki_sokin_kbn = "0"
            End If
            'ADD 20140328 END

            '「伏区集荷日」項目が入っている場合、"1"
            If Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.fukurosyuka_ymd, "").Replace("/", "").Trim() <> "" Then
                fukurosyuka_ymd_flg = "1"
            End If

            '署名登録（送り状発行システムコードマスタ）を取得
            hasHikikaekin = False
            tblShoruiCod = T070SigStgMst.GetCodeList("68")
            If tblShoruiCod.Rows.Count > 0 Then
                'ExecSystemCode=本件種類 AND CONSTANT01=資料コードの先頭～#まで
                If tblShoruiCod.Select("CONSTANT01 = '" + Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.print_no, String.Empty).Trim().Split("#"c)(0).Replace("'", "''") + "'").Length > 0 Then
                    hasHikikaekin = True
                End If
            End If

            '代払区分マスタを取得
            ConvrnPslClaCgoPdt = T070ConvrnPslClaCgoPdt.FindByPrimaryKey( _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim()), _
                fukurosyuka_ymd_flg, _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim() = "", " ", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim()), _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim()), _
                _daibiki_sokin_kbn, _
                If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim()), _
                hasHikikaekin _
            )

            ' Same sixteen-part key and failure rule as the standard routine.
            If Not ConvrnPslClaCgoPdt Is Nothing Then
                shoruicod = DBHelper.GetString(ConvrnPslClaCgoPdt("label_print_shohin_cd"))
            Else
                Return False
            End If

            'サイバー代払マスタより取得
            Dim dicMemberFarPdt00 As New T070MemberFarPdtDic
            MemberFar = dicMemberFarPdt00.GetMemberFarPdtDicData(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""), _
                                                      shoruicod)
            If MemberFar Is Nothing OrElse MemberFar.Rows.Count = 0 Then
                Return False
            End If
            LblPrtMemberPytMtdCod = MemberFar.Rows(0)("fpd_LblPrtMemberPytMtdCod").ToString()
            ' Unlike the branch-direct routine, the customer-table keys here come from MemberFar.
            shpcod = MemberFar.Rows(0)("fpd_ent_cod").ToString
            rele_cod = MemberFar.Rows(0)("fpd_bes_cod").ToString
            bes_pytadr_cod = MemberFar.Rows(0)("fpd_dep001_cod").ToString
            dep001_pytadr_cod = MemberFar.Rows(0)("fpd_dep002_cod").ToString


            'ビジネスコードマスタより取得
            Dim DicMemberBchShpLnk00 As New T070MemberBchShpLnkageDic
            ' Called with the three IDs only; an empty result fails the call, even though no
            ' column of it is read in this method.
            MemberBch = DicMemberBchShpLnk00.GetBizCodeZen(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, ""), _
                                                      Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, ""))
            If MemberBch Is Nothing OrElse MemberBch.Rows.Count = 0 Then
                Return False
            End If
            ' Hyphens and underscores are removed from syuka_kokyaku_zip before the lookup, so
            ' '123-4567' and '123_4567' both become '1234567'; the result is not checked for rows.
            ChrCod = T021PostalZone.GetChrgCod(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.syuka_kokyaku_zip, "").Replace("-", "").Replace("_", ""))

            ' The decision from here matches the standard routine.
            If (LblPrtMemberPytMtdCod = "1") Then
                Dim tblCmnSpayCstmer As DataTable = T030CmnSpayCstmerMst.FindByPrimaryKeyB(shpcod, rele_cod)
                If (tblCmnSpayCstmer.Rows.Count > 0) Then
                    'ADD 20140328 STRAT
                    If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                        DaibikiMatomeKb = "0"
                        Return True
                    End If
                    'ADD 20140328 END
                    If (_daibiki_sokin_kbn = "2") Then
                        If (tblCmnSpayCstmer.Rows(0)("PodCrcUtlFlg") = "1") Then
                            DaibikiMatomeKb = _daibiki_sokin_kbn
                            Return True
                        End If
                    Else
                        DaibikiMatomeKb = _daibiki_sokin_kbn
                        Return True
                    End If
                End If
            End If

            '請求書発行区分を取得
            Dim tblT030CmnSpayCstmerMst As DataTable = T030CmnSpayCstmerMst.FindByPrimaryKeyK(shpcod, rele_cod)
            If tblT030CmnSpayCstmerMst.Rows.Count = 0 Then
                Return False
            End If

            'ADD 20140328 STRAT
            If (type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0") Then
                DaibikiMatomeKb = "0"
                Return True
            End If
            'ADD 20140328 END

            If (_daibiki_sokin_kbn = "2") Then
                ' Class '2' is kept only with PodCrcUtlFlg '1' in table K; otherwise BIZ32
                ' succeeds without a value and NOMAL fails.
                If (tblT030CmnSpayCstmerMst.Rows(0)("PodCrcUtlFlg") = "1") Then
                    DaibikiMatomeKb = _daibiki_sokin_kbn
                Else
                    'ADD 20140328 START
                    If (type = GETKIND.BIZ32) Then
                        Return True
                    End If
                    'ADD 20140328 END
                    Return False
                End If
            Else
                DaibikiMatomeKb = _daibiki_sokin_kbn
            End If
            Return True
        End Function
#End Region

#Region "バックアップ"
        ''' <summary>
        ''' Backs up with no mode, so the file name has no mode part and an earlier file from the
        ''' same day is neither reused nor deleted.
        ''' </summary>
        Public Shared Function BackUpDatabase(ByVal hs As Hashtable) As Boolean

            Return BackUpDatabase(hs, String.Empty)
        End Function
        ''' <summary>
        ''' hs must hold backup_path and is passed whole to the backup-time record. sMode 'START'
        ''' makes at most one backup per day per machine, and 'END' replaces that day's END backup.
        ''' Any other mode just adds a new file. Returns True on success, and also when an exception
        ''' has an empty message.
        ''' </summary>
        Public Shared Function BackUpDatabase(ByVal hs As Hashtable, ByVal sMode As String) As Boolean
            Try

                Dim dateBackup As Date
                Dim backuppath As String
                Dim backupdatetime As String
                Dim row As DataRow
                ' Without a target folder nothing is written and no backup time is recorded.
                If (Not hs.ContainsKey("backup_path")) Then
                    Return False
                End If
                dateBackup = DateTime.Now
                backupdatetime = dateBackup.ToString("yyyyMMddHHmmss")
                backuppath = hs("backup_path").ToString
                ' The name is the timestamp, then '_' plus the mode when one is given, then '_'
                ' plus the machine ID. Example: mode 'END' on machine M gives
                ' '<yyyyMMddHHmmss>_END_M.zip'; no mode gives '<yyyyMMddHHmmss>_M.zip'.
                Dim strZipFileName As String = backupdatetime & IIf(sMode = String.Empty, String.Empty, "_").ToString() & sMode & "_" & SystemContext.MachineId & ".zip"
                '--------------------------------------
                ' フォルダがないならバックアップフォルダを作成
                '--------------------------------------
                If Not Directory.Exists(backuppath) Then
                    ' Directory.CreateDirectory also creates any missing parent folders.
                    Directory.CreateDirectory(backuppath)
                End If

                '--------------------------------------
                ' バックアップ作成済かのチェック
                '--------------------------------------
                Dim filesExists() As String = Directory.GetFiles(backuppath, strZipFileName.Substring(0, 8) & "*" & IIf(sMode = String.Empty, String.Empty, "_").ToString() & sMode & "_" & SystemContext.MachineId & ".zip")
                ' The pattern keeps the first eight characters, the yyyyMMdd part, and wildcards
                ' the time, so it finds any backup of the same day, mode and machine.
                If Not filesExists Is Nothing Then
                    For Each sFiles As String In filesExists
                        ' START returns success on the first match, before any backup is written
                        ' or any backup time is recorded.
                        If sMode = "START" Then
                            Return True
                        ElseIf sMode = "END" Then
                            ' END deletes each earlier END backup of the day before the new one is
                            ' written; other modes leave matches alone.
                            Core.DeleteFile(sFiles)
                        End If
                    Next
                End If

                '--------------------------------------
                ' アプリケーションパス取得
                '--------------------------------------
                Dim applicationPath As String
                ' Both the local database files and the temporary .bak file live in the
                ' application's startup folder.
                applicationPath = System.Windows.Forms.Application.StartupPath

                '--------------------------------------
                ' アプリケーションフォルダにある"labelprint.accdb"と"labelprint.accdb"
                ' をZipに圧縮・保存
                '--------------------------------------
                If SystemContext.SysInfo.SQLType = 0 Then

                    ' SQLType 0 zips local database files; any other value has the database server
                    ' write a backup file.
                    Dim lstFilesToBackup As String() = Nothing
                    Dim nFilesCountToBackup As Integer = 0
                    Dim dir As New DirectoryInfo(applicationPath)
                    ' The wildcard only narrows the listing; the exact-name test keeps just the
                    ' seven listed .accdb and .mdb files.
                    For Each fi As FileInfo In dir.GetFiles("labelprint*.*")
                        If fi.Name <> "labelprint.accdb" AndAlso fi.Name <> "labelprint01.accdb" AndAlso fi.Name <> "labelprint02.accdb" AndAlso fi.Name <> "labelprint03.accdb" AndAlso fi.Name <> "labelprint01.mdb" AndAlso fi.Name <> "labelprint02.mdb" AndAlso fi.Name <> "labelprint03.mdb" Then
                            Continue For
                        End If
                        ' The array grows by one slot per kept file; it stays Nothing when no file
                        ' matches, and then no zip is created.
                        ReDim Preserve lstFilesToBackup(nFilesCountToBackup)
                        lstFilesToBackup(nFilesCountToBackup) = fi.FullName
                        nFilesCountToBackup += 1
                    Next
                    If Not lstFilesToBackup Is Nothing Then
                        Dim ZipEx As New C1ZipFile
                        ' Close sits in Finally so the zip is closed even when adding the entries
                        ' throws.
                        ZipEx.Create(IO.Path.Combine(backuppath, strZipFileName))
                        Try
                            ZipEx.Entries.Add(lstFilesToBackup)
                        Finally
                            ZipEx.Close()
                        End Try
                    End If
                Else
                    ' The .bak name mirrors the zip name but sits in the application folder, and
                    ' any old copy is deleted first so the existence check after the backup only
                    ' sees the new file.
                    Dim BakFilePath As String = Path.Combine(applicationPath, backupdatetime & IIf(sMode = String.Empty, String.Empty, "_").ToString() & sMode & "_" & SystemContext.MachineId & ".bak")

                    If File.Exists(BakFilePath) Then
                        Core.DeleteFile(BakFilePath)
                    End If

                    If (BakFilePath IsNot Nothing) Then
                        ' When the server cannot write the backup, the access-rights message is
                        ' shown only if the server's machine name equals this machine's ID; with a
                        ' different server the call fails without a message.
                        If (Not BackUpDB(BakFilePath)) Then
                            Dim dbServerName As String = getDBServer()
                            If dbServerName <> SystemContext.MachineId Then
                                Return False
                            End If
                            MessageBox.Show(MessageManger.GetMessage("E0742019013") + "指定したフォルダにアクセス権限が無い可能性があります。バックアップ用のフォルダを作成して出力先フォルダを変更してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False
                        End If
                        ' The .bak file is zipped only when it exists at that path as seen from
                        ' this machine, and Finally deletes it even if zipping fails.
                        If File.Exists(BakFilePath) Then
                            Dim ZipEx As New C1ZipFile
                            ZipEx.Create(IO.Path.Combine(backuppath, strZipFileName))
                            Try
                                ZipEx.Entries.Add(BakFilePath)

                            Finally
                                ZipEx.Close()
                                Core.DeleteFile(BakFilePath)
                            End Try

                        End If
                    End If

                End If

                '--------------------------------------
                ' バックアップ日時を保存
                '--------------------------------------
                row = T070MstBkupRestore.FindByPrimaryKey()
                ' Records the backup time from the hs values, updating the existing row or
                ' inserting one when none exists.
                If (row IsNot Nothing) Then
                    T070MstBkupRestore.UpdateData(hs, True)
                Else
                    T070MstBkupRestore.InsertData(hs, True)
                End If
                Return True
            Catch ex As Exception
                ' An exception with an empty message is still reported as success; any other
                ' exception returns False without showing anything.
                If (ex.Message = String.Empty) Then
                    Return True
                End If

                Return False
            End Try
        End Function
        ''' <summary>
        ''' Asks SQL Server for its own machine name and returns it, or an empty string when no row
        ''' comes back; errors go back to the caller.
        ''' </summary>
        Private Shared Function getDBServer() As String
            Dim row As DataRow = Nothing
            Dim strBuilder As New System.Text.StringBuilder
            strBuilder.Append(" SELECT CONVERT(sysname, SERVERPROPERTY('MachineName')) as srvname ")
            Try
                Using query As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(strBuilder.ToString())
                    row = query.GetFirstRow()
                    If (row IsNot Nothing) Then

                        Return Core.ReplaceNullValueAsString(row("srvname"), "")
                    Else
                        Return ""
                    End If
                End Using
            Catch ex As System.Exception
                Throw ex
            Finally
                row = Nothing
            End Try
        End Function
        ''' <summary>
        ''' Runs argCommand through cmd.exe /C in a hidden window and returns what it wrote to
        ''' standard output. An empty command returns an empty string without starting a process.
        ''' Any exception while starting or reading is swallowed, which also yields an empty string.
        ''' </summary>
        Private Shared Function Execute(ByVal argCommand As String, ByVal argSeconds As Integer) As String
            Dim result As String = String.Empty

            If argCommand <> String.Empty Then
                'prosessオブジェクトを作成
                Dim p As New Process()

                'ProcessStartInfoオブジェクトを作成する
                Dim psi As New ProcessStartInfo()

                'ファイル名を指定する
                psi.FileName = "cmd.exe"

                'コマンドラインを指定（"/C"は実行後閉じるために必要）
                psi.Arguments = "/C " + argCommand

                'ウィンドウを表示しないようにする
                'UseShellExecuteをfalseにしないとエラーになる
                psi.UseShellExecute = False
                psi.RedirectStandardInput = True
                psi.RedirectStandardOutput = True
                psi.CreateNoWindow = True

                '起動
                p.StartInfo = psi
                Try
                    If p.Start() Then
                        ' Zero waits with no limit; any other value is passed unchanged as the
                        ' WaitForExit limit.
                        If argSeconds = 0 Then
                            p.WaitForExit()
                        Else
                            p.WaitForExit(argSeconds)
                        End If
                        result = p.StandardOutput.ReadToEnd
                    End If
                Catch ex As Exception
                End Try
            End If

            Execute = result
        End Function
        ''' <summary>
        ''' Has SQL Server write the configured catalog to argBackUpPath, with the extension forced
        ''' to .bak. WITH INIT overwrites the backup sets already in that file. Returns False only
        ''' for an exception with a non-empty message.
        ''' </summary>
        Private Shared Function BackUpDB(ByVal argBackUpPath As String) As Boolean
            Dim result As Boolean = True
            Dim sql As New System.Text.StringBuilder
            Dim pq As PreparedQuery = Nothing
            sql.Append(" BACKUP DATABASE ")
            ' The catalog name is wrapped in square brackets so a name with spaces or other
            ' special characters still parses as one identifier.
            sql.Append(" [" + SystemContext.SysInfo.SqlServerCatalog + "] ")
            sql.Append(" TO DISK = " + SqlHelper.GetSqlCharForString(Path.ChangeExtension(argBackUpPath, "bak")))
            sql.Append(" WITH INIT ")
            Try
                pq = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)
                pq.ExecuteNoQuery()
            Catch ex As System.Exception

                '「操作　システムエラー発生」（添付１９参照）を表示する。
                If (ex.Message <> String.Empty) Then
                    result = False
                End If
            Finally
                ' Disposed in Finally, whether or not the statement ran.
                If pq IsNot Nothing Then
                    pq.Dispose()
                End If
            End Try
            Return result
        End Function

#End Region
        ''' <summary>
        ''' Checks an amount against limits held in code list '56'. The limit is chosen by matome,
        ''' yuso_kosu, yuso_kosu_eda_no and rdoKakitome_security_sbt2. Returns False with errMessage
        ''' set when the amount is over the chosen limit, or when a zero amount meets the
        ''' branch-number case below. Otherwise returns True and leaves errMessage alone. Each
        ''' CODE_NO row used must exist in the list.
        ''' </summary>
        Public Shared Function CheckShinadai(ByVal matome As String _
                               , ByVal chkHikikaekin_syuyaku_kbn As Boolean _
                               , ByVal yuso_kosu As String _
                               , ByVal yuso_kosu_eda_no As String _
                               , ByVal rdoKakitome_security_sbt2 As Boolean _
                               , ByVal Daibiki_shinadai_kingaku As Integer _
                               , ByRef errMessage As String) As Boolean
            Dim dt As DataTable = T070SigStgMst.GetCodeList("56")
            ' matome '2' takes its limits from CODE_NO '3' and '4'; any other value uses '6' and
            ' '7'.
            If matome = "2" Then
                ' Only a non-empty count of at least 1 reaches the branch-number test; an empty or
                ' lower count goes straight to the limit check.
                If yuso_kosu <> String.Empty AndAlso DBHelper.GetDecimal(yuso_kosu) >= 1 Then
                    ' Branch number 0 or 1 is checked against the limit; whichever way
                    ' chkHikikaekin_syuyaku_kbn is set, rdoKakitome_security_sbt2 alone picks
                    ' CODE_NO '3' or '4'.
                    If DBHelper.GetDecimal(yuso_kosu_eda_no) = 1 OrElse DBHelper.GetDecimal(yuso_kosu_eda_no) = 0 Then
                        If chkHikikaekin_syuyaku_kbn = True Then
                            If rdoKakitome_security_sbt2 = False Then
                                ' The amount must not exceed CONSTANT01, and an equal amount
                                ' passes. Example: with CONSTANT01 300000, an amount of 300000
                                ' passes and 300001 fails.
                                If Daibiki_shinadai_kingaku > DBHelper.GetDecimal(dt.Select("CODE_NO = '3'")(0)("CONSTANT01")) Then
                                    errMessage = MessageManger.GetMessage("E0742019054", "代金引換金額")
                                    Return False
                                End If
                            Else
                                If Daibiki_shinadai_kingaku > DBHelper.GetDecimal(dt.Select("CODE_NO = '4'")(0)("CONSTANT01")) Then
                                    errMessage = MessageManger.GetMessage("E0742019054", "代金引換金額")
                                    Return False
                                End If
                            End If
                        Else
                            If rdoKakitome_security_sbt2 = False Then
                                If Daibiki_shinadai_kingaku > DBHelper.GetDecimal(dt.Select("CODE_NO = '3'")(0)("CONSTANT01")) Then
                                    errMessage = MessageManger.GetMessage("E0742019054", "代金引換金額")
                                    Return False
                                End If
                            Else
                                If Daibiki_shinadai_kingaku > DBHelper.GetDecimal(dt.Select("CODE_NO = '4'")(0)("CONSTANT01")) Then
                                    errMessage = MessageManger.GetMessage("E0742019054", "代金引換金額")
                                    Return False
                                End If
                            End If
                        End If
                    ElseIf Daibiki_shinadai_kingaku = 0 Then
                        ' Any other branch number, such as 2, is never checked against a limit,
                        ' but a zero amount fails. Example: count '3', branch '2' and amount 0
                        ' fail; amount 5000 passes.
                        errMessage = MessageManger.GetMessage("E0742019030", "代金引換金額")
                        Return False
                    End If
                Else
                    ' With matome '2' and a count that is empty or below 1, the limit still comes
                    ' from CODE_NO '3', or '4' when rdoKakitome_security_sbt2 is True.
                    If rdoKakitome_security_sbt2 = False Then
                        If Daibiki_shinadai_kingaku > DBHelper.GetDecimal(dt.Select("CODE_NO = '3'")(0)("CONSTANT01")) Then
                            errMessage = MessageManger.GetMessage("E0742019054", "代金引換金額")
                            Return False
                        End If
                    Else
                        If Daibiki_shinadai_kingaku > DBHelper.GetDecimal(dt.Select("CODE_NO = '4'")(0)("CONSTANT01")) Then
                            errMessage = MessageManger.GetMessage("E0742019054", "代金引換金額")
                            Return False
                        End If
                    End If
                End If
            Else
                ' Other matome values use CODE_NO '6', or '7' when rdoKakitome_security_sbt2 is
                ' True.
                If rdoKakitome_security_sbt2 = False Then
                    If Daibiki_shinadai_kingaku > DBHelper.GetDecimal(dt.Select("CODE_NO = '6'")(0)("CONSTANT01")) Then
                        errMessage = MessageManger.GetMessage("E0742019054", "代金引換金額")
                        Return False
                    End If
                Else
                    If Daibiki_shinadai_kingaku > DBHelper.GetDecimal(dt.Select("CODE_NO = '7'")(0)("CONSTANT01")) Then
                        errMessage = MessageManger.GetMessage("E0742019054", "代金引換金額")
                        Return False
                    End If
                End If
            End If
            ' Reached when no limit was exceeded and no zero-amount case applied.
            Return True
        End Function
    End Class
End Namespace
