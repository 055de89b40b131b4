' Computes postage and shipping charges for two kinds of mail item. It builds a parameter object
' from a stored transaction record and hands it to an external calculation component. Callers
' either pass a ready parameter object to CalculateUnchin, which dispatches on its runtime type,
' or pass a management number to CalculateYubinUnchin or CalculateYuPackUnchin. Those overloads
' load the record through SelectTransactionData and fill the parameters from its first row and
' SystemContext, then call the parameter overload. Each parameter overload runs INIT, then Sum,
' then a closing call on a fresh component, and copies the output amounts only when Sum returned
' 0. All members are Shared, and the private constructor keeps the class from being instantiated.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
#Region "運賃計算"
Namespace Utility
    ''' <summary>
    ''' 運賃計算を行うためのユーティリティークラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class UnchinCalculator
        ''' <summary>
        ''' コンストラクタを隠蔽
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' 運賃計算
        ''' </summary>
        ''' <param name="params"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function CalculateUnchinNG(ByVal params As IUnchinParameter) As IUnchinResult
            ' Builds a result of the type matching the parameter with Result set to False, without
            ' calling either calculator. When params is Nothing or of any other type, neither
            ' TypeOf test matches and Nothing is returned.
            Dim result As IUnchinResult = Nothing
            If TypeOf params Is YuPackUnchinParameter Then
                result = New YuPackUnchinResult()
                result.Result = False
            ElseIf TypeOf params Is YubinUnchinParameter Then
                result = New YubinUnchinResult()
                result.Result = False
            End If
            Return result
        End Function
        ''' <summary>
        ''' Dispatches on the runtime type of params to the matching typed overload. Each CType
        ''' follows its own TypeOf check, so the cast cannot fail. Nothing is returned for Nothing
        ''' or an unhandled parameter type, so callers must check for it.
        ''' </summary>
        Public Shared Function CalculateUnchin(ByVal params As IUnchinParameter) As IUnchinResult
            Dim result As IUnchinResult = Nothing
            If TypeOf params Is YuPackUnchinParameter Then
                result = CalculateYuPackUnchin(CType(params, YuPackUnchinParameter))
            ElseIf TypeOf params Is YubinUnchinParameter Then
                result = CalculateYubinUnchin(CType(params, YubinUnchinParameter))
            End If
            Return result
        End Function


#Region "YubinUnchinCalc"
        ''' <summary>
        ''' 管理NoをもとにTransactionから郵便の運賃計算を行うためのパラメータクラスを作成し運賃図を作成する
        ''' </summary>
        ''' <param name="kanriNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function CalculateYubinUnchin(ByVal kanriNo As String) As YubinUnchinResult
            ' Both branches below assign result, so this overload never returns Nothing. A missing
            ' transaction gives a default result instead.
            Dim result As YubinUnchinResult = Nothing
            ' SelectTransactionData returns Nothing when the header query finds no rows, which is
            ' why the next line tests for Nothing before counting rows.
            Dim tran As DataTable = SelectTransactionData(kanriNo)

            ' Only the first row of the merged table is read. Extra rows for the same management
            ' number are ignored.
            If Not tran Is Nothing AndAlso tran.Rows.Count > 0 Then
                Dim params As New YubinUnchinParameter
                ' The shipping date comes from the column haisoyoteidd_ymd, whereas the YuPack
                ' overload reads the column hassou_ymd.
                params.hassou_ymd = Core.ReplaceNullValueAsString(tran.Rows(0)("haisoyoteidd_ymd"), String.Empty).Trim
                params.com_member_id = SystemContext.ComMemberID
                params.com_pc_id = SystemContext.ComPcID
                ' When the login group is blank after trimming, a 30-character run of "Z" is sent
                ' to the calculator instead of an empty value.
                If String.IsNullOrEmpty(SystemContext.LoginGroupID.Trim) Then
                    params.login_group_id = String.Empty.PadRight(30, "Z"c)
                Else
                    params.login_group_id = SystemContext.LoginGroupID
                End If
                params.login_user_id = SystemContext.LoginUserID
                params.yubin_sbt = Core.ReplaceNullValueAsString(tran.Rows(0)("yubin_sbt"), String.Empty).Trim

                ' yumail_spsiyo_kbn and haiten_area are fixed at "0" rather than read from the
                ' record.
                params.yumail_spsiyo_kbn = "0"
                params.kakitome_security_sbt = Core.ReplaceNullValueAsString(tran.Rows(0)("kakitome_security_sbt"), String.Empty).Trim
                params.haitatsushitei_sbt = Core.ReplaceNullValueAsString(tran.Rows(0)("haitatsushitei_sbt"), String.Empty).Trim
                params.daibiki_sbt = Core.ReplaceNullValueAsString(tran.Rows(0)("daibiki_sbt"), String.Empty).Trim
                params.haiten_area = "0"
                params.haitatsushitei_yobi_sbt = Core.ReplaceNullValueAsString(tran.Rows(0)("haitatsushitei_yobi_sbt"), String.Empty).Trim

                params.jigyoshoshishobako_kbn = Core.ReplaceNullValueAsString(tran.Rows(0)("jigyoshoshishobako_kbn"), String.Empty).Trim

                ' Each numeric field falls back to 0 when its column is null, so a missing weight
                ' or amount reaches the calculator as zero.
                params.songaiyosyo_amn = Core.ReplaceNullValueAsInteger( _
                    tran.Rows(0)("songaiyosyo_amn"), 0)
                params.shohin_jyuryo_amn = Core.ReplaceNullValueAsInteger( _
                    tran.Rows(0)("shohin_jyuryo_amn"), 0)
                params.daibiki_shinadai_kingaku = Core.ReplaceNullValueAsInteger( _
                    tran.Rows(0)("daibiki_shinadai_kingaku"), 0)
                ' atsusa_sbt is filled only when yubin_sbt trims to "9". In that case size_kbn is
                ' looked up in T070SigStgMst under code id "65" and the row's trimmed CONSTANT01
                ' is used. It stays empty when no row is found or for any other yubin_sbt.
                If Core.ReplaceNullValueAsString(tran.Rows(0)("yubin_sbt"), String.Empty).Trim = "9" Then

                    Dim sigsize_kbn As String = _
                        Core.ReplaceNullValueAsString(tran.Rows(0)("size_kbn"), String.Empty).Trim
                    Dim tmp_info As String = ""
                    Dim dr As DataRow = T070SigStgMst.FindByPrimaryKey("65", sigsize_kbn)
                    If Not dr Is Nothing Then
                        tmp_info = Byd.Connection.DBHelper.GetString(dr("CONSTANT01")).Trim
                    End If
                    params.atsusa_sbt = tmp_info
                Else
                    params.atsusa_sbt = ""
                End If

                ' The flag is taken from the generic column field_yobi03, not from a column
                ' carrying its own name.
                params.teikeigaikikakugai_flg = Core.ReplaceNullValueAsString(tran.Rows(0)("field_yobi03"), String.Empty).Trim
                ' Loading and computing stay separate, so the same calculation can be run directly
                ' from a parameter object built elsewhere.
                result = CalculateYubinUnchin(params)
            Else
                result = New YubinUnchinResult
            End If
            Return result
        End Function

        ''' <summary>
        ''' 運賃計算の結果を郵便運賃計算(ゆうメール以外)を行うためのパラメータクラスによって運賃計算が実行される
        ''' </summary>
        ''' <param name="params"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function CalculateYubinUnchin(ByVal params As YubinUnchinParameter) As YubinUnchinResult
            ' A fresh result keeps its default values. It is returned unchanged when INIT or close
            ' reports a nonzero code.
            Dim result As New YubinUnchinResult
            ' A new component instance is created per call, so no calculator state is shared
            ' between calls.
            Dim ns As New ZIPSUMlib.ZIPSUM.cZIPSUM
            Dim Ret As Integer = 0
            ' These eleven locals start at 0 and receive the amounts from Sum. They are copied
            ' into the result only after a successful run.
            Dim unchin_amn As Integer = 0
            Dim kihonryokin_amn As Integer = 0
            Dim warimashi_amn As Integer = 0
            Dim sokutatsushitei_amn As Integer = 0
            Dim waribiki_amn As Integer = 0
            Dim yuubinsyokei_amn As Integer = 0
            Dim kakitome_amn As Integer = 0
            Dim daibiki_hikikae_amn As Integer = 0
            Dim sonota_amn As Integer = 0
            Dim ryosyu_amn As Integer = 0
            ' INIT must succeed before Sum, and close must run after it. Sum takes its 18 inputs
            ' positionally, followed by the 11 output locals in the same order they are copied
            ' below. Every argument is a String or an Integer, so swapping two of them would
            ' compile and silently misassign values.
            Dim sikichi_jyuryo_amn As Integer = 0
            '計算初期処理
            If ns.INIT() <> 0 Then
                ' Reached when INIT returns nonzero. Sum and close are skipped and Result stays at
                ' its default.
                Return result
            End If
            '計算処理
            Ret = ns.Sum( _
                                   params.hassou_ymd _
                                  , params.com_member_id _
                                  , params.com_pc_id _
                                  , params.login_group_id _
                                  , params.login_user_id _
                                  , params.yubin_sbt _
                                  , params.yumail_spsiyo_kbn _
                                  , params.kakitome_security_sbt _
                                  , params.haitatsushitei_sbt _
                                  , params.daibiki_sbt _
                                  , params.atsusa_sbt _
                                  , params.teikeigaikikakugai_flg _
                                  , params.haiten_area _
                                  , params.haitatsushitei_yobi_sbt _
                                  , params.jigyoshoshishobako_kbn _
                                  , params.songaiyosyo_amn _
                                  , params.shohin_jyuryo_amn _
                                  , params.daibiki_shinadai_kingaku _
                                  , unchin_amn _
                                  , kihonryokin_amn _
                                  , warimashi_amn _
                                  , sokutatsushitei_amn _
                                  , waribiki_amn _
                                  , yuubinsyokei_amn _
                                  , kakitome_amn _
                                  , daibiki_hikikae_amn _
                                  , sonota_amn _
                                  , ryosyu_amn _
                                  , sikichi_jyuryo_amn _
                                  )

            '計算終了処理
            If ns.close <> 0 Then
                ' Reached when close fails. The amounts from Sum are discarded even if Sum itself
                ' returned 0.
                Return result
            End If

            ' This parses as assigning the comparison, so Result is True only for Ret = 0. For
            ' example, Ret = 0 copies all eleven amounts, while any other return code leaves
            ' Result False and the amounts at their defaults.
            result.Result = Ret = 0
            If result.Result Then
                result.unchin_amn = unchin_amn
                result.kihonryokin_amn = kihonryokin_amn
                result.warimashi_amn = warimashi_amn
                result.sokutatsushitei_amn = sokutatsushitei_amn
                result.waribiki_amn = waribiki_amn
                result.yuubinsyokei_amn = yuubinsyokei_amn
                result.kakitome_amn = kakitome_amn
                result.daibiki_hikikae_amn = daibiki_hikikae_amn
                result.sonota_amn = sonota_amn
                result.ryosyu_amn = ryosyu_amn
                result.sikichi_jyuryo_amn = sikichi_jyuryo_amn
            End If

            Return result
        End Function

#End Region

#Region "YuPackUnchinCalc"
        ''' <summary>
        ''' 管理NoをもとにTransactionからゆうパックの運賃計算を行うためのパラメータクラスを作成し運賃図を作成する
        ''' </summary>
        ''' <param name="kanriNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function CalculateYuPackUnchin(ByVal kanriNo As String) As YuPackUnchinResult
            ' As in the postal overload, both branches assign result, so Nothing is never
            ' returned.
            Dim result As YuPackUnchinResult = Nothing
            Dim tran As DataTable = SelectTransactionData(kanriNo)

            If Not tran Is Nothing AndAlso tran.Rows.Count > 0 Then
                Dim params As New YuPackUnchinParameter
                ' The date is read from the column hassou_ymd, not from the delivery-date column
                ' used by the postal overload.
                params.hassou_ymd = Core.ReplaceNullValueAsString(tran.Rows(0)("hassou_ymd"), String.Empty).Trim

                ' isShukkaPoint stays False unless one of the GetDaibikiKbn helpers below returns
                ' True. The row and table variables and daibikiKbn are passed to those helpers and
                ' read afterwards as their results.
                Dim isShukkaPoint As Boolean = False
                Dim shohinRow As DataRow = Nothing
                Dim shukaRow As DataTable = Nothing
                ' shitenRow and nyukaRow start as empty tables, so the Rows.Count checks further
                ' down see zero rows when a helper leaves them unchanged. shukaRow starts as
                ' Nothing.
                Dim shitenRow As DataTable = New DataTable
                Dim nyukaRow As DataTable = New DataTable
                Dim daibikiKbn As String = String.Empty
                ' Row 0 of the transaction is wrapped into a structure whose Head supplies
                ' input_kbn, syuka_renkei_kbn, print_no and the delivery address fields used
                ' below.
                Dim h_rdr As jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070DpcPlnTrxHer.T070DpcPlnTrxData = _
                    jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070DpcPlnTrxHer.CreateTransactionStructure(tran, 0)
                '山積み取り込み、JPTL取り込み＝JPS再発行ラベル等の場合
                Select Case h_rdr.Head.input_kbn
                    ' input_kbn "1" and "3" share the standard helper, and "5" uses the shipment
                    ' helper. Any input_kbn not listed calls no helper, which leaves isShukkaPoint
                    ' False so the blank branch near the end applies.
                    Case "1", "3"
                        'DPCプラン指定発行データ、JPTLデータの場合
                        isShukkaPoint = jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommon.GetDaibikiKbnStandard( _
                                                                                        h_rdr, _
                                                                                        shohinRow, _
                                                                            shukaRow, daibikiKbn, _
                                                                            jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommon.GETKIND.NOMAL)
                    Case "5"
                        'DPC出荷発行データの場合
                        isShukkaPoint = jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommon.GetDaibikiKbnSyukka( _
                                                                                        h_rdr, _
                                                                            shohinRow, _
                                                                            shukaRow, _
                                                        daibikiKbn, _
                                                        jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommon.GETKIND.NOMAL)

                    ' For input_kbn "7", syuka_renkei_kbn picks the helper and with it which extra
                    ' tables are filled: shitenRow for "1", and both shitenRow and nyukaRow for
                    ' "2". Any other value calls no helper.
                    Case "7"
                        '支店直接の場合
                        Select Case h_rdr.Head.syuka_renkei_kbn
                            Case "1"
                                '個別出荷連携取込データ、支店直接データの場合
                                isShukkaPoint = jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommon.GetDaibikiKbnShitenCyokusetsu( _
                                                                                        h_rdr, _
                                                                            shohinRow, _
                                                                            shukaRow, shitenRow, daibikiKbn, _
                                                                            jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommon.GETKIND.NOMAL)
                            Case "2"
                                '全国出荷連携取込データ、MMTデータの場合
                                isShukkaPoint = jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommon.GetDaibikiKbnZenkoku( _
                                                                                        h_rdr, _
                                                                            shohinRow, _
                                                                            shukaRow, shitenRow, nyukaRow, daibikiKbn, _
                                                                            jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommon.GETKIND.NOMAL)
                        End Select
                End Select

                ' Only a helper returning True causes the product code, organisation codes, sender
                ' area and cash-on-delivery flags to be taken from the rows and tables it
                ' produced.
                If isShukkaPoint = True Then
                    '出荷連携区分が7（支店直接）の場合、全国・支店直接ともに出荷・支店の情報をセットする
                    If h_rdr.Head.input_kbn <> "7" Then
                        ' For input_kbn other than "7", the organisation codes come from the fpd_
                        ' columns of the first shipment row.
                        params.kamotsushohin_cd = shohinRow("kamotsu_shohin_cd").ToString
                        params.EntCod = shukaRow.Rows(0)("fpd_ent_cod").ToString
                        params.BEsCod = shukaRow.Rows(0)("fpd_bes_cod").ToString
                        params.Dep001Cod = shukaRow.Rows(0)("fpd_dep001_cod").ToString
                        params.Dep002Cod = shukaRow.Rows(0)("fpd_dep002_cod").ToString
                        'GHFシステムDBビューから郵便局コード相互変換テーブルの郵便局コードと一致する住所記載選択コードを取得し
                        'ゆうパック運賃計算呼び出し用の指定地域の県・指定地域の市区に格納
                        Dim office As New Entity.T021Office
                        ' Looks up the office by the shipment row's fd_LbrCorCod and fd_LbrOBsCod.
                        ' AllPfcCod and CtyDivWadTwnVlgCod become the sender prefecture and city
                        ' codes, and both are left empty when no office row matches.
                        Dim officedt As DataTable = office.GetT021OfficeData(shukaRow.Rows(0)("fd_LbrCorCod").ToString, _
                                                                             shukaRow.Rows(0)("fd_LbrOBsCod").ToString)

                        If officedt.Rows.Count > 0 Then
                            params.sashidashi_ken_jis = officedt.Rows(0)("AllPfcCod").ToString
                            params.sashidashi_shiku_jis = officedt.Rows(0)("CtyDivWadTwnVlgCod").ToString
                        Else
                            params.sashidashi_ken_jis = String.Empty
                            params.sashidashi_shiku_jis = String.Empty
                        End If
                    Else
                        ' With input_kbn "7" and syuka_renkei_kbn "1", the organisation codes and
                        ' the sender area (shop_cop_cd, shop_cd) come from the branch table
                        ' instead of the shipment table.
                        If h_rdr.Head.syuka_renkei_kbn = "1" Then
                            params.kamotsushohin_cd = shohinRow("kamotsu_shohin_cd").ToString
                            params.EntCod = shitenRow.Rows(0)("ent_cod").ToString
                            params.BEsCod = shitenRow.Rows(0)("bes_cod").ToString
                            params.Dep001Cod = shitenRow.Rows(0)("dep001_cod").ToString
                            params.Dep002Cod = shitenRow.Rows(0)("dep002_cod").ToString

                            If shitenRow.Rows.Count > 0 Then
                                params.sashidashi_ken_jis = shitenRow.Rows(0)("shop_cop_cd").ToString
                                params.sashidashi_shiku_jis = shitenRow.Rows(0)("shop_cd").ToString
                            Else
                                params.sashidashi_ken_jis = String.Empty
                                params.sashidashi_shiku_jis = String.Empty
                            End If
                        Else
                            ' Only syuka_renkei_kbn "2" reaches this branch with a True helper
                            ' result. It takes the organisation codes from the shipment table and
                            ' the sender area from InChrgCorCod and InChrgOBsCod of nyukaRow, or
                            ' empty strings when that table has no rows.
                            params.kamotsushohin_cd = shohinRow("kamotsu_shohin_cd").ToString
                            params.EntCod = shukaRow.Rows(0)("fpd_ent_cod").ToString
                            params.BEsCod = shukaRow.Rows(0)("fpd_bes_cod").ToString
                            params.Dep001Cod = shukaRow.Rows(0)("fpd_dep001_cod").ToString
                            params.Dep002Cod = shukaRow.Rows(0)("fpd_dep002_cod").ToString

                            If nyukaRow.Rows.Count > 0 Then
                                params.sashidashi_ken_jis = nyukaRow.Rows(0)("InChrgCorCod").ToString
                                params.sashidashi_shiku_jis = nyukaRow.Rows(0)("InChrgOBsCod").ToString
                            Else
                                params.sashidashi_ken_jis = String.Empty
                                params.sashidashi_shiku_jis = String.Empty
                            End If
                        End If
                    End If

                    ' daibikiKbn "2" sets daibiki_sbt "1" and tudodai_sbt "0", and any other value
                    ' sets "0" and "1". The two flags are therefore always opposite on this path.
                    ' For example, "2" with a print number whose label row has yobi9_kbn "1" ends
                    ' as "0" and "1", the same as a non-"2" value.
                    If daibikiKbn = "2" Then
                        params.daibiki_sbt = "1"
                        params.tudodai_sbt = "0"

                        If Not h_rdr.Head.print_no.Equals(String.Empty) Then
                            'T070PrtLblCnfMst　発行インターフェースデータ 発行日（ラベル単位）情報取得処理
                            Dim prtLblCnfdt As DataTable = T070PrtLblCnfMst.GetPrintNoData(h_rdr, h_rdr.Head.print_no)

                            If prtLblCnfdt.Rows.Count > 0 Then
                                '代引き発行済か
                                If Core.ReplaceNullValueAsString(prtLblCnfdt.Rows(0)("yobi9_kbn"), String.Empty).Trim.Equals("1") Then
                                    params.daibiki_sbt = "0"
                                    params.tudodai_sbt = "1"
                                End If
                            End If

                        End If
                    Else
                        params.daibiki_sbt = "0"
                        params.tudodai_sbt = "1"
                    End If
                Else
                    ' No helper succeeded, so every origin field is blank. Both flags are empty
                    ' strings rather than "0", which differs from the values set on the other
                    ' paths.
                    params.kamotsushohin_cd = ""
                    params.EntCod = ""
                    params.BEsCod = ""
                    params.Dep001Cod = ""
                    params.Dep002Cod = ""
                    params.sashidashi_ken_jis = String.Empty
                    params.sashidashi_shiku_jis = String.Empty
                    params.daibiki_sbt = ""
                    params.tudodai_sbt = ""
                End If

                '送り状住所から住所情報より汎用JISコード取得( GHF郵便局 )
                Dim iglukoe_JISCode As String = String.Empty
                ' Derives the destination JIS code from the recipient's telephone number and three
                ' address lines, with null parts passed as empty strings. The code is written into
                ' iglukoe_JISCode.
                SearchJisBridge.ShrJIS_GetJis(Core.ReplaceNullValueAsString(h_rdr.Head.todoke_kokyaku_tel, "") _
                             , Core.ReplaceNullValueAsString(h_rdr.Head.todoke_kokyaku_adr1, "") _
                             , Core.ReplaceNullValueAsString(h_rdr.Head.todoke_kokyaku_adr2, "") _
                             , Core.ReplaceNullValueAsString(h_rdr.Head.todoke_kokyaku_adr3, "") _
                             , iglukoe_JISCode _
                             )
                ' The code is kept only if it is non-empty, exactly 11 characters long and not the
                ' all-zero 11-character value. A 10-character result, for example, is replaced by
                ' an empty string.
                If Not String.IsNullOrEmpty(iglukoe_JISCode) AndAlso _
                   iglukoe_JISCode <> "00000000000" AndAlso _
                   iglukoe_JISCode.Length = 11 Then

                    params.todoke_jis_cd = iglukoe_JISCode
                Else
                    params.todoke_jis_cd = String.Empty
                End If

                params.motochaku_sbt = Core.ReplaceNullValueAsString(tran.Rows(0)("motochaku_sbt"), String.Empty).Trim

                '往復区分ロジック

                params.oufuku_sbt = "0"

                ' oufuku_sbt becomes "1" only when fukurosyuka_ymd parses as yyyyMMdd or
                ' yyyy/MM/dd under the current culture. An empty or differently formatted value
                ' leaves "0".
                Dim fukurosyuka_ymd As String = _
                    Core.ReplaceNullValueAsString(tran.Rows(0)("fukurosyuka_ymd"), String.Empty).Trim
                Dim fukurosyuka_dt As DateTime
                ' TryParseExact always overwrites this value. Only its Boolean result is used, and
                ' the parsed date itself is never read.
                fukurosyuka_dt = DateTime.Now
                If DateTime.TryParseExact(fukurosyuka_ymd, New String() {"yyyyMMdd", "yyyy/MM/dd"}, _
                                          System.Globalization.CultureInfo.CurrentCulture, _
                                          System.Globalization.DateTimeStyles.AssumeLocal, fukurosyuka_dt) Then
                    params.oufuku_sbt = "1"
                End If

                params.horei_sbt = Core.ReplaceNullValueAsString(tran.Rows(0)("horei_sbt"), String.Empty).Trim
                params.kukoriyo_kbn = Core.ReplaceNullValueAsString(tran.Rows(0)("kukoriyo_kbn"), String.Empty).Trim
                params.leisure_kbn = Core.ReplaceNullValueAsString(tran.Rows(0)("leisure_kbn"), String.Empty).Trim

                params.kakitome_security_sbt = Core.ReplaceNullValueAsString(tran.Rows(0)("kakitome_security_sbt"), String.Empty).Trim
                ' honnin_sbt is fixed at "0" rather than read from the record.
                params.honnin_sbt = "0"
                params.over_25kg_kbn = Core.ReplaceNullValueAsString(tran.Rows(0)("over_25kg_kbn"), String.Empty).Trim
                params.size_kbn = Core.ReplaceNullValueAsString(tran.Rows(0)("size_kbn"), String.Empty).Trim
                ' The item count defaults to 1 when null, unlike the money fields below, which
                ' default to 0.
                params.yuso_kosu = Core.ReplaceNullValueAsInteger(tran.Rows(0)("yuso_kosu"), 1)
                params.daibiki_shinadai_kingaku = Core.ReplaceNullValueAsInteger( _
                                tran.Rows(0)("daibiki_shinadai_kingaku"), 0)
                params.daibiki_shinashohizei_kingaku = Core.ReplaceNullValueAsInteger( _
                    tran.Rows(0)("daibiki_shinashohizei_kingaku"), 0)
                params.sashidashi_kbn = Core.ReplaceNullValueAsString(tran.Rows(0)("sashidashi_kbn"), String.Empty).Trim
                params.yupack_oufukuwari_kbn = Core.ReplaceNullValueAsString(tran.Rows(0)("yupack_oufukuwari_kbn"), String.Empty).Trim
                params.yupack_suryowari_kbn = Core.ReplaceNullValueAsString(tran.Rows(0)("yupack_suryowari_kbn"), String.Empty).Trim
                params.yupack_fukusuwari_kbn = Core.ReplaceNullValueAsString(tran.Rows(0)("yupack_fukusuwari_kbn"), String.Empty).Trim
                params.yupack_doitsuwari_kbn = Core.ReplaceNullValueAsString(tran.Rows(0)("yupack_doitsuwari_kbn"), String.Empty).Trim
                params.yupack_seisakuwari_kbn = Core.ReplaceNullValueAsString(tran.Rows(0)("yupack_seisakuwari_kbn"), String.Empty).Trim

                ' Computation is delegated to the parameter overload, so a hand-built
                ' YuPackUnchinParameter follows the same path.
                result = CalculateYuPackUnchin(params)
            Else
                result = New YuPackUnchinResult
            End If
            Return result
        End Function

        ''' <summary>
        ''' 運賃計算の結果をゆうパック運賃計算を行うためのパラメータクラスによって運賃計算が実行される
        ''' </summary>
        ''' <param name="params"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function CalculateYuPackUnchin(ByVal params As YuPackUnchinParameter) As YuPackUnchinResult
            ' A fresh result with default values is returned when INIT or FIN reports a nonzero
            ' code.
            Dim result As New YuPackUnchinResult
            Dim ns As New PAKSUMlib.PAKSUM.cPAKSUM
            ' INIT runs before the output locals are declared. A failure here skips Sum and FIN
            ' entirely.
            If ns.INIT() <> 0 Then
                Return result
            End If
            ' Ret stays 0 only until Sum assigns its return code. The check after FIN reads the
            ' Sum value.
            Dim Ret As Integer = 0

            Dim Unchin_amn As Integer = 0
            Dim fukurounchin_amn As Integer = 0
            Dim Kihonryokin_amn As Integer = 0
            Dim Warimashi_amn As Integer = 0
            Dim horei_amn As Integer = 0
            Dim Waribiki_amn As Integer = 0
            Dim Yuubinsyokei_amn As Integer = 0
            Dim Daibiki_hikikae_amn As Integer = 0
            Dim chosei_amn As Integer = 0
            Dim Sonota_amn As Integer = 0
            Dim unchinshohizei_amn As Integer = 0
            ' Sum takes 29 inputs positionally, followed by these 12 output locals in the order
            ' they are copied below. Because the arguments are all Strings or Integers, a
            ' reordering would compile and misassign values.
            Dim Ryosyu_amn As Integer = 0

            Ret = ns.Sum( _
               params.hassou_ymd _
              , params.EntCod _
              , params.BEsCod _
              , params.Dep001Cod _
              , params.Dep002Cod _
              , params.sashidashi_ken_jis _
              , params.sashidashi_shiku_jis _
              , params.todoke_jis_cd _
              , params.kamotsushohin_cd _
              , params.motochaku_sbt _
              , params.oufuku_sbt _
              , params.daibiki_sbt _
              , params.tudodai_sbt _
              , params.horei_sbt _
              , params.kukoriyo_kbn _
              , params.leisure_kbn _
              , params.kakitome_security_sbt _
              , params.honnin_sbt _
              , params.over_25kg_kbn _
              , params.size_kbn _
              , params.yuso_kosu _
              , params.daibiki_shinadai_kingaku _
              , params.daibiki_shinashohizei_kingaku _
              , params.sashidashi_kbn _
              , params.yupack_oufukuwari_kbn _
              , params.yupack_suryowari_kbn _
              , params.yupack_fukusuwari_kbn _
              , params.yupack_doitsuwari_kbn _
              , params.yupack_seisakuwari_kbn _
              , Unchin_amn _
              , fukurounchin_amn _
              , Kihonryokin_amn _
              , Warimashi_amn _
              , horei_amn _
              , Waribiki_amn _
              , Yuubinsyokei_amn _
              , Daibiki_hikikae_amn _
              , chosei_amn _
              , Sonota_amn _
              , unchinshohizei_amn _
              , Ryosyu_amn)
            ' The YuPack component is closed with FIN, unlike the postal one's close. A nonzero
            ' code discards the amounts even if Sum succeeded.
            If ns.FIN() <> 0 Then
                Return result
            End If

            ' Result is True only for Ret = 0. In that case all twelve amounts are copied;
            ' otherwise they keep their defaults.
            result.Result = Ret = 0
            If result.Result Then
                result.Unchin_amn = Unchin_amn
                result.fukurounchin_amn = fukurounchin_amn
                result.Kihonryokin_amn = Kihonryokin_amn
                result.Warimashi_amn = Warimashi_amn
                result.horei_amn = horei_amn
                result.Waribiki_amn = Waribiki_amn
                result.Yuubinsyokei_amn = Yuubinsyokei_amn
                result.Daibiki_hikikae_amn = Daibiki_hikikae_amn
                result.chosei_amn = chosei_amn
                result.Sonota_amn = Sonota_amn
                result.unchinshohizei_amn = unchinshohizei_amn
                result.Ryosyu_amn = Ryosyu_amn
            End If
            Return result
        End Function
#End Region
#Region "選択処理"
        ''' <summary>
        ''' 管理NoをもとにTransactionデータを取得する
        ''' </summary>
        ''' <param name="kanriNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function SelectTransactionData(ByVal kanriNo As String) As DataTable
            ' The conditions are a fragment of " and ..." clauses with no WHERE. They restrict
            ' rows to the current member, PC, login group, user and the given management number,
            ' with each value passed through GetSqlCharForString. The same fragment is reused for
            ' all three queries.
            Dim sql As New StringBuilder
            sql.AppendFormat(" and T070DpcPlnTrxHer_1.com_member_id = {0}", SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendFormat(" and T070DpcPlnTrxHer_1.com_pc_id = {0}", SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendFormat(" and T070DpcPlnTrxHer_1.login_group_id = {0}", SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendFormat(" and T070DpcPlnTrxHer_1.login_user_id = {0}", SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendFormat(" and T070DpcPlnTrxHer_1.kanri_no = {0}", SqlHelper.GetSqlCharForString(kanriNo))

            Dim DrData1 As New DataTable
            Dim DrData2 As New DataTable
            Dim DrData3 As New DataTable

            ' The Using block disposes the data access object once all three queries have run, and
            ' before the tables are merged.
            Using acce As Byd.Connection.DataAccess = Byd.Connection.DataAccess.GetInstance()
                DrData1 = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData1(acce, sql.ToString(), String.Empty)
                DrData2 = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData2(acce, sql.ToString(), String.Empty)

                ' Both branches give DrData3 a hai_status column holding CONSTANT01 from
                ' T070SigStgMst under code id "34". The key is the two status codes joined
                ' together. For SQLType 1 this is done with a join in the query, and otherwise row
                ' by row in memory.
                If SystemContext.SysInfo.SQLType = 1 Then
                    Dim SBuilder As New StringBuilder
                    SBuilder.AppendLine(" LEFT JOIN T070SigStgMst ")
                    SBuilder.AppendLine(" ON ( T070SigStgMst.SYS_CODE_ID = '34' ")
                    SBuilder.AppendLine(" AND T070SigStgMst.CODE_NO = hai_statussyuyaku_cd + hai_statusmeisai_cd ) ")

                    DrData3 = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData3(acce, sql.ToString(), SBuilder.ToString, ",T070SigStgMst.CONSTANT01 AS hai_status")
                Else
                    DrData3 = T070DpcPlnTrxHer.GetT070DpcPlnTrxHerData3(acce, sql.ToString(), String.Empty)
                    ' The column is added empty and filled per row. Rows with no matching master
                    ' entry keep a null hai_status.
                    Dim Column As New DataColumn("hai_status")
                    DrData3.Columns.Add(Column)
                    Dim Key As String = String.Empty
                    Dim SRow As DataRow
                    For Each TRow As DataRow In DrData3.Rows
                        Key = String.Empty
                        Key = Core.ReplaceNullValueAsString(TRow("hai_statussyuyaku_cd"), String.Empty)
                        Key += Core.ReplaceNullValueAsString(TRow("hai_statusmeisai_cd"), String.Empty)
                        ' The key joins the two codes as strings, with nulls treated as empty.
                        ' This mirrors the concatenation in the SQL join of the other branch.
                        SRow = T070SigStgMst.FindByPrimaryKey("34", Key)
                        If SRow IsNot Nothing Then
                            TRow("hai_status") = Core.ReplaceNullValueAsString(SRow("CONSTANT01"), String.Empty)
                        End If
                    Next
                    ' Accepting the edits marks the filled rows as unchanged before they are
                    ' merged.
                    DrData3.AcceptChanges()
                End If
            End Using

            Dim RDt As DataTable = Nothing
            ' Only when the first query returns rows is a table produced. Otherwise Nothing is
            ' returned, which both callers treat as no data.
            If DrData1.Rows.Count > 0 Then
                ' Giving all three tables primary_key as their key makes Merge match rows by key.
                ' Columns from DrData2 and DrData3 are added to the existing rows of DrData1, and
                ' rows whose key is absent from DrData1 are added as new rows.
                DrData1.PrimaryKey = New DataColumn() {DrData1.Columns("primary_key")}
                DrData1.AcceptChanges()
                DrData2.PrimaryKey = New DataColumn() {DrData2.Columns("primary_key")}
                DrData2.AcceptChanges()
                DrData3.PrimaryKey = New DataColumn() {DrData3.Columns("primary_key")}
                DrData3.AcceptChanges()

                ' DrData1 receives the merged columns and is returned as the combined record. The
                ' callers read the columns of all three queries from its first row.
                DrData1.Merge(DrData2)
                DrData1.AcceptChanges()

                DrData1.Merge(DrData3)
                DrData1.AcceptChanges()
                RDt = DrData1
            End If

            Return RDt
        End Function
#End Region
    End Class
End Namespace
#End Region
