' Works out the cash-on-delivery grouping code (代引きまとめ区分) for one shipment record. It walks a
' fixed chain of lookups over in-memory copies of master tables, loading each table on first use
' and keeping it for later calls on the same instance. Every entry point does the same steps. It
' finds the member's registration row and then the member's operator row. From these it derives a
' code of "0", "1" or "2" and matches a product-class row on the record's header flags plus that
' code. It then copies the member's row for the resulting product code. Customer-master lookups,
' cached per "ent_cod|bes_cod" key in m_BetsunohCstmerMst and m_KounohCstmerMst, then decide
' whether the derived code is returned or the call fails. The four public variants differ only in
' which ids start the chain and where the customer codes come from, and they return results
' through ByRef parameters and the two public fields.
Option Explicit On 

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Byd.Connection

Namespace Biz
''' <summary>
''' All state is per instance. The five DataTable caches stay Nothing until the first method that
''' needs them loads them, and once loaded they are never refreshed for the life of the instance.
''' m_PrintNo is filled from code list "68" when the instance is created, before any method runs.
''' The public fields daibiki_sokin_kbn and matome_use are written by every method, so read them
''' right after the call whose result you want, because the next call on the instance resets them to
''' "0".
''' </summary>
Public Class BizCommonEx

#Region "定数宣言"

    ''' <summary>入力パターン区分（郵寄運）</summary>
    Public Const INPUT_PATTERN_CODE_YOYAKU_UNYO As String = "1"

#End Region

#Region "定数"
    ''' <summary>代引まとめ送金区分</summary>
    Public daibiki_sokin_kbn As String = "0"
    ''' <summary>まとめ利用区分</summary>
    Public matome_use As String = "0"
    ''' <summary>メモリー上のメンバー郵便・荷物差出情報</summary>
    Dim m_MemberLinDicData As DataTable = Nothing
    ''' <summary>メモリー上の利用者事業者扱い荷物判別Dictionary</summary>
    Dim m_MemberFarPdtDic As DataTable = Nothing
    ''' <summary>メモリー上の取引分荷物クラスコード</summary>
    Dim m_ConvrnPslClaCgoPdt As DataTable = Nothing
    ''' <summary>メモリー上のメンバー宛名ショップ情報（直接）</summary>
    Dim m_MemberBchChoku As DataTable = Nothing
    ''' <summary>メモリー上のメンバー宛名ショップ情報（全国）</summary>
    Dim m_MemberBchZen As DataTable = Nothing
    ''' <summary>メモリー上の別納荷物付加業務の顧客マスタ存在チェック結果</summary>
    Dim m_BetsunohCstmerMst As Hashtable = New Hashtable
    ''' <summary>メモリー上の効納荷物付加業務の顧客マスタ存在チェック結果</summary>
    Dim m_KounohCstmerMst As Hashtable = New Hashtable
    ''' <summary>メモリー上の印字番号リスト</summary>
    Dim m_PrintNo As DataTable = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070SigStgMst.GetCodeList("68")

#End Region

#Region " 代引きまとめ区分の取得 (Pファイル項目用) "
    ''' <summary>
    ''' 代引きまとめ区分の取得
    ''' </summary>
    ''' <param name="DpcPlnTrxHerData">データ</param>
    ''' <param name="ConvrnPslClaCgoPdt">T070ConvrnPslClaCgoPdt検索結果を戻します。</param>
    ''' <param name="MemberFar">T070MemberFarPdtDic検索結果を戻します。</param>
    ''' <param name="DaibikiMatomeKb">代引きまとめ区分を戻します。</param>
    ''' <returns>True:正常、False:異常</returns>
    Public Function GetDaibikiKbnStandard(ByVal DpcPlnTrxHerData As jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070DpcPlnTrxHer.T070DpcPlnTrxData, _
                                        ByRef ConvrnPslClaCgoPdt As DataRow, _
                                        ByRef MemberFar As DataTable, _
                                        ByRef DaibikiMatomeKb As String, _
                                        Optional ByVal type As GETKIND = GETKIND.NOMAL _
                                        ) As Boolean

        ' Passes an empty operator code, so the operator code stored on the member's registration
        ' row is used. Mst keeps its default of False, so through this entry point a member whose
        ' matome_use is "0" gets code "1", or "0" for BIZ32 without COD, but never "2".
        Return _GetDaibikiKbnStandard(DpcPlnTrxHerData, String.Empty, ConvrnPslClaCgoPdt, MemberFar, DaibikiMatomeKb, type)

    End Function
    ''' <summary>
    ''' 代引きまとめ区分の取得
    ''' </summary>
    ''' <param name="DpcPlnTrxHerData">データ</param>
    ''' <param name="FarMotCd">使用する事業者コード</param>
    ''' <param name="ConvrnPslClaCgoPdt">T070ConvrnPslClaCgoPdt検索結果を戻します。</param>
    ''' <param name="MemberFar">T070MemberFarPdtDic検索結果を戻します。</param>
    ''' <param name="DaibikiMatomeKb">代引きまとめ区分を戻します。</param>
    ''' <returns>True:正常、False:異常</returns>
    Private Function _GetDaibikiKbnStandard(ByVal DpcPlnTrxHerData As jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070DpcPlnTrxHer.T070DpcPlnTrxData, _
                                        ByVal FarMotCd As String, _
                                        ByRef ConvrnPslClaCgoPdt As DataRow, _
                                        ByRef MemberFar As DataTable, _
                                        ByRef DaibikiMatomeKb As String, _
                                        Optional ByVal type As GETKIND = GETKIND.NOMAL, _
                                        Optional ByVal Mst As Boolean = False _
                                        ) As Boolean

        ' Both public fields are cleared before any lookup, so an early False leaves them at "0"
        ' rather than holding the previous call's values.
        daibiki_sokin_kbn = "0"
        matome_use = "0"
        ' On a False return, ConvrnPslClaCgoPdt may still be Nothing or may already hold the
        ' matched product-class row, depending on which step failed. Likewise MemberFar may be
        ' empty or already hold the copied row.
        ConvrnPslClaCgoPdt = Nothing
        ' DaibikiMatomeKb is not reset here, so it changes only on the paths below that assign it
        ' explicitly.
        MemberFar = New DataTable()

        'T070MemberLinDic検索
        Dim login_user_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, String.Empty)
        ' The park_ values come from the member's registration row. They feed both the
        ' grouping-code decision and the two public fields.
        Dim park_matome_use As String
        Dim park_daibiki_sokin_kbn As String
        ' far_mot_cd selects the operator row in m_MemberFarPdtDic. ent_cod and bes_cod are later
        ' joined into the cache key for the customer-master lookups.
        Dim far_mot_cd As String
        Dim bes_cod As String
        Dim ent_cod As String
        Dim dep001_cod As String
        Dim dep002_cod As String
        ' A null member or PC id becomes an empty string, so the selects below then match only
        ' rows whose id is also empty.
        Dim com_member_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, String.Empty)
        Dim com_pc_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, String.Empty)
        Dim LblPrtMemberPytMtdCod As String
        Dim kamotsu_sho_cd As String
        ' Holds "0", "1" or "2" as derived below. It is also a filter column of the product-class
        ' table, so that table must contain a row for the value produced.
        Dim daibiki_matome_kbn As String
        Dim yupack_oufuk_kbn As String
        ' kaitori is True when the print number's prefix appears in m_PrintNo. It switches the
        ' product-code filter between "equal to 00201" and "not equal to 00201".
        Dim kaitori As Boolean
        Dim where As String
        Dim dr As DataRow

        ' メモリー上のメンバー郵便・荷物差出情報の存在チェック
        If m_MemberLinDicData Is Nothing Then
            'メモリー上のメンバー郵便・荷物差出情報をキャッシュする。
            m_MemberLinDicData = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberLinDic.GetMemberLinDicData()
            ' A failed load leaves the field Nothing, so the next call retries the load instead of
            ' working from an empty table.
            If m_MemberLinDicData Is Nothing Then
                Return False
            End If
        End If
        With m_MemberLinDicData

            ' Only whichever matching row Select returns first is used. Other rows with the same
            ' member, PC and login ids are ignored.
            Dim drs() As DataRow = .Select("com_member_id = '" & com_member_id _
                                         & "' and com_pc_id = '" & com_pc_id _
                                         & "' and login_user_id = '" & login_user_id _
                                         & "'")
            '該当レコードが無い場合
            If drs.Length = 0 Then
                ' Without a registration row there is no operator code and no grouping setting, so
                ' the call fails before any other cache is loaded.
                Return False
            End If

            ' A null matome_use or daibiki_sokin_kbn defaults to "0". For matome_use, "0" later
            ' lowers a "2" to "1" unless Mst is True.
            park_matome_use = Core.ReplaceNullValueAsString(drs(0)("matome_use"), "0")
            park_daibiki_sokin_kbn = Core.ReplaceNullValueAsString(drs(0)("daibiki_sokin_kbn"), "0")

            '事業者コードが指定されていない場合、メンバー郵便・荷物差出情報の事業者コードを採用する
            If FarMotCd = String.Empty Then
                ' An empty FarMotCd means no override. The public wrapper always takes this
                ' branch.
                far_mot_cd = Core.ReplaceNullValueAsString(drs(0)("far_mot_cd"), String.Empty)
            Else
                ' A non-empty FarMotCd replaces the registration row's operator code in both
                ' MemberFarPdtDic selects below.
                far_mot_cd = FarMotCd
            End If

            ' Instantiated only to call GetMemberFarPdtDicData when the cache is still empty.
            Dim memberFarPdtDic As New jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberFarPdtDic

            ' メモリー上の利用者事業者扱い荷物判別Dictionaryの存在チェック
            If m_MemberFarPdtDic Is Nothing Then
                'メモリー上の利用者事業者扱い荷物判別Dictionaryをキャッシュする。
                m_MemberFarPdtDic = memberFarPdtDic.GetMemberFarPdtDicData()
                If m_MemberFarPdtDic Is Nothing Then
                    ' Same retry rule as the registration cache: a Nothing result is not stored,
                    ' so the next call loads again.
                    Return False
                End If
            End If
            With m_MemberFarPdtDic

                '事業者コードに該当するレコードの存在チェック
                drs = .Select("fpd_com_member_id = '" & com_member_id _
                            & "' and fpd_com_pc_id = '" & com_pc_id _
                            & "' and fpd_far_mot_cd = '" & far_mot_cd _
                            & "'")
                '該当レコードが無い場合
                If drs.Length = 0 Then
                    ' Without an operator row for this member and operator code, fd_FarClcPbyFlg
                    ' cannot be read, so the call fails.
                    Return False
                End If

                '代引きまとめ区分を判定する
                If Core.ReplaceNullValueAsString(drs(0)("fd_FarClcPbyFlg"), "").Trim() = "1" Then
                    ' A flag of "1" (after trimming, with null read as empty) starts the code at
                    ' "2". The member's matome_use of "0" lowers it to "1" unless Mst is True.
                    ' Example: flag " 1 " with matome_use "1" gives "2"; the same flag with
                    ' matome_use "0" and Mst False gives "1".
                    daibiki_matome_kbn = "2"
                    If park_matome_use.Equals("0") AndAlso Not Mst Then
                        daibiki_matome_kbn = "1"
                    End If
                    ' matome_use is copied to the public field only in this branch. In the other
                    ' branch the public field keeps the "0" set at entry.
                    daibiki_sokin_kbn = park_daibiki_sokin_kbn
                    matome_use = park_matome_use
                Else
                    ' Any other flag value, including empty, gives "1" whatever the member's
                    ' matome_use is. daibiki_sokin_kbn is still passed out.
                    daibiki_matome_kbn = "1"
                    daibiki_sokin_kbn = park_daibiki_sokin_kbn
                End If
                ' Any yubin_sbt other than "0" overrides the result with "1", even when the
                ' operator flag produced "2".
                If DpcPlnTrxHerData.Head.yubin_sbt <> "0" Then
                    daibiki_matome_kbn = "1"
                End If
                ' This check runs last, so for BIZ32 with daibiki_sbt "0" the code ends as "0"
                ' whatever the earlier steps chose.
                If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                    '代引区分が"0:代引無し"の場合、代引無として処理する
                    daibiki_matome_kbn = "0"
                End If

                '復路集荷日が入力済の場合、往復区分を"1"にする
                yupack_oufuk_kbn = "0"
                ' Slashes are removed before trimming. A value made only of separators and spaces,
                ' such as " / / ", therefore counts as not entered and leaves the round-trip code
                ' at "0".
                If Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.fukurosyuka_ymd, "").Replace("/", "").Trim <> "" Then
                    yupack_oufuk_kbn = "1"
                End If

                '印字番号がメモリー上の印字番号リストに存在するかチェック
                kaitori = False
                ' An empty print-number list makes kaitori False for every record.
                If m_PrintNo.Rows.Count > 0 Then
                    ' Only the part before the first '#' is compared, so "X1#3" and "X1" both
                    ' match a CONSTANT01 of "X1". A null print number becomes "" and matches only
                    ' an empty constant.
                    If m_PrintNo.Select("CONSTANT01 = '" & Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.print_no, String.Empty).Trim().Split("#"c)(0) & "'").Length > 0 Then
                        kaitori = True
                    End If
                End If

                '取引分荷物クラスコードDictionaryの存在チェック
                If m_ConvrnPslClaCgoPdt Is Nothing Then
                    ' Loaded once with no key arguments and then filtered in memory for each
                    ' record, so later calls do no query here.
                    m_ConvrnPslClaCgoPdt = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070ConvrnPslClaCgoPdt.FindByPrimaryKey()
                    If m_ConvrnPslClaCgoPdt Is Nothing Then
                        Return False
                    End If
                End If

                ' Each header flag is normalised the same way: null or blank becomes "0",
                ' otherwise the trimmed value is used. So " 2 " matches "2" and "   " matches "0".
                ' All fifteen columns must match, and if several rows match, the first one
                ' returned is used.
                where = String.Empty
                where = where & " yubin_sbt                        = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim()).ToString() & "'"
                where = where & " and horei_sbt                    = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim()) & "'"
                where = where & " and motochaku_sbt                = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim()) & "'"
                where = where & " and daibiki_sbt                  = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim()) & "'"
                where = where & " and kakitome_security_sbt        = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim()) & "'"
                ' Uses the round-trip code derived above from the pickup date, not a header flag.
                where = where & " and yupack_oufuk_kbn             = '" & yupack_oufuk_kbn & "'"
                where = where & " and kukoriyo_kbn                 = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim()) & "'"
                where = where & " and leisure_kbn                  = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim()) & "'"
                where = where & " and over_25kg_kbn                = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim()) & "'"
                where = where & " and haitatsu_zon_shiteiyubin_sbt = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim()) & "'"
                where = where & " and haitatsushitei_sbt           = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim()) & "'"
                ' Unlike the other flags, a null or blank weekday value becomes a single space.
                ' The table's rows for "no weekday" must therefore hold a space, not "0".
                where = where & " and haitatsushitei_yobi_sbt      = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim() = "", " ", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim()) & "'"
                where = where & " and jigyoshoshishobako_kbn       = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim()) & "'"
                ' The derived code is part of the key, so the same header flags can select
                ' different product-class rows for codes "0", "1" and "2".
                where = where & " and daibiki_matome_kbn           = '" & daibiki_matome_kbn & "'"
                where = where & " and yumail_spsiyo_kbn            = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim) & "'"

                If kaitori Then
                    'メモリー上の印字番号リストに存在する場合、荷物商品分類コード="00201"（買い取り）
                    where = where & " and label_print_shohin_cd = '00201'"
                Else
                    'メモリー上の印字番号リストに存在しない場合、荷物商品分類コード="00201"（買い取り）以外
                    where = where & " and label_print_shohin_cd <> '00201'"
                End If

                ' A DataTable Select on the cached table, so no database access happens here.
                drs = m_ConvrnPslClaCgoPdt.Select(where)
                '該当レコードが無い場合、エラー
                If drs.Length = 0 Then
                    ' No product-class row for this flag combination ends the call with False
                    ' while ConvrnPslClaCgoPdt is still Nothing.
                    Return False
                End If
                ' The first match becomes the output row. Its label_print_shohin_cd is the product
                ' code that keys the next lookup.
                ConvrnPslClaCgoPdt = drs(0)
                kamotsu_sho_cd = DBHelper.GetString(ConvrnPslClaCgoPdt.Item("label_print_shohin_cd"))

                ' Uses the same member, PC and operator as the earlier check, narrowed to the
                ' product code. The earlier row proved the operator row exists; this one proves
                ' the member has a row for this product.
                where = "fpd_com_member_id = '" & com_member_id & "'" _
                    & " and fpd_com_pc_id = '" & com_pc_id & "'" _
                    & " and fpd_far_mot_cd = '" & far_mot_cd & "'" _
                    & " and fpd_kamotsu_sho_cd = '" & kamotsu_sho_cd & "'"

                Dim drf() As DataRow = m_MemberFarPdtDic.Select(where)
                '該当レコードが無い場合
                If drf.Length = 0 Then
                    ' ConvrnPslClaCgoPdt is already set when this fails, but MemberFar is still
                    ' the empty table from entry.
                    Return False
                End If

                ' Clone copies only the columns, so MemberFar becomes a one-row copy detached from
                ' the cache. Changing it does not alter m_MemberFarPdtDic.
                MemberFar = m_MemberFarPdtDic.Clone
                dr = MemberFar.NewRow
                ' Values are copied by column index, which lines up because the clone has the same
                ' columns in the same order as the source row.
                For j As Integer = 0 To MemberFar.Columns.Count - 1
                    dr(j) = drf(0)(j)
                Next
                MemberFar.Rows.Add(dr)
                ' AcceptChanges marks the added row Unchanged, so the returned table reports no
                ' pending changes.
                MemberFar.AcceptChanges()

                ' A payment-method code of "1" sends the record through the m_BetsunohCstmerMst
                ' check first. Any other value goes straight to the m_KounohCstmerMst check.
                LblPrtMemberPytMtdCod = MemberFar.Rows(0).Item("fpd_LblPrtMemberPytMtdCod").ToString()

                ' ent_cod and bes_cod are joined as "ent|bes" for both customer-master caches. For
                ' example, ent_cod "E1" and bes_cod "B2" give the key "E1|B2".
                ent_cod = MemberFar.Rows(0).Item("fpd_ent_cod").ToString()
                bes_cod = MemberFar.Rows(0).Item("fpd_bes_cod").ToString()

                dep001_cod = MemberFar.Rows(0).Item("fpd_dep001_cod").ToString()
                dep002_cod = MemberFar.Rows(0).Item("fpd_dep002_cod").ToString()


            End With
        End With

        ''別納印字の場合
        If LblPrtMemberPytMtdCod = "1" Then
            ' A Hashtable indexer returns Nothing for a missing key. This therefore tests whether
            ' the pair has already been looked up and found.
            If m_BetsunohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then

                Dim CstmerMst As DataTable
                ' Queried only on a cache miss. When the query returns no rows nothing is stored,
                ' so the same pair is queried again on each later call.
                CstmerMst = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T030CmnSpayCstmerMst.FindByPrimaryKeyB(ent_cod, bes_cod)
                If CstmerMst.Rows.Count > 0 Then

                    ' The stored value is the PodCrcUtlFlg text, with null stored as an empty
                    ' string. The key's presence means a master row exists, and the value is
                    ' compared with "1" below.
                    m_BetsunohCstmerMst.Add(ent_cod & "|" & bes_cod, Core.ReplaceNullValueAsString(CstmerMst.Rows(0).Item("PodCrcUtlFlg"), String.Empty))
                End If
            End If

            ' A pair with no master row skips this block and falls through to the
            ' m_KounohCstmerMst check.
            If Not m_BetsunohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
                ' For BIZ32 without COD the result is "0", and the m_KounohCstmerMst check is
                ' skipped entirely.
                If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                    '代引区分が"0:代引無し"の場合そのまま代引無として処理する
                    DaibikiMatomeKb = "0"
                    Return True
                Else
                    ' Code "2" is returned here only when the stored flag is "1". With any other
                    ' flag the record falls through to the m_KounohCstmerMst check, which can
                    ' still accept or reject it.
                    If daibiki_matome_kbn = "2" Then
                        If Core.ReplaceNullValueAsString(m_BetsunohCstmerMst(ent_cod & "|" & bes_cod), String.Empty) = "1" Then
                            '【別納】の判定結果が"1:POD適用"の場合、判定した代引きまとめ区分に設定する
                            DaibikiMatomeKb = daibiki_matome_kbn
                            Return True
                        End If
                    Else
                        ' Here the code can only be "1", since "0" was caught by the BIZ32 check
                        ' above. It is returned without reading the flag.
                        DaibikiMatomeKb = daibiki_matome_kbn
                        Return True
                    End If
                End If
            End If

        End If

        ''効納印字の場合
        If m_KounohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
            Dim CstmerMst As DataTable
            ' The same lazy lookup, but through FindByPrimaryKeyK and into m_KounohCstmerMst. It
            ' is reached for every record whose payment code is not "1", and for payment-code "1"
            ' records the block above did not return.
            CstmerMst = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T030CmnSpayCstmerMst.FindByPrimaryKeyK(ent_cod, bes_cod)
            If CstmerMst.Rows.Count > 0 Then
                m_KounohCstmerMst.Add(ent_cod & "|" & bes_cod, Core.ReplaceNullValueAsString(CstmerMst.Rows(0).Item("PodCrcUtlFlg"), String.Empty))
            End If
        End If

        ' Every successful path past the block above needs this pair in m_KounohCstmerMst. Without
        ' a master row the call fails, whatever the code.
        If Not m_KounohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
            ' The same BIZ32 early exit as above, for records that reached this block.
            If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                '代引区分が"0:代引無し"の場合そのまま代引無として処理する
                DaibikiMatomeKb = "0"
                Return True
            Else
                ' Worked case: code "2" with a stored flag of "0" gives False for NOMAL but True
                ' for BIZ32. In the BIZ32 case DaibikiMatomeKb is left as the caller passed it.
                If daibiki_matome_kbn = "2" Then
                    '【効納】の判定結果が"1:POD適用"の場合、判定した代引きまとめ区分に設定する
                    If Core.ReplaceNullValueAsString(m_KounohCstmerMst(ent_cod & "|" & bes_cod), String.Empty) = "1" Then
                        ' Execution then continues to the final True.
                        DaibikiMatomeKb = daibiki_matome_kbn
                    Else
                        'ビジネス32は該当なし時抜く
                        If type = GETKIND.BIZ32 Then
                            ' True is returned without assigning DaibikiMatomeKb, so the caller
                            ' sees its own earlier value, not "2".
                            Return True
                        End If
                        ' NOMAL rejects a "2" code when this master's flag is not "1".
                        Return False
                    End If
                Else
                    ' Code "1" is accepted without reading the flag.
                    DaibikiMatomeKb = daibiki_matome_kbn
                End If
            End If
        Else
            ' Reached when neither cache holds the pair. For payment code "1" that includes a pair
            ' with no row in either master.
            Return False
        End If

        ' Reached only after the m_KounohCstmerMst block accepted the record and set
        ' DaibikiMatomeKb.
        Return True

    End Function
#End Region

#Region " 代引きまとめ区分の取得 (出荷場所 ) "
    ''' <summary>
    ''' 代引きまとめ区分の取得(出荷場所 )
    ''' </summary>
    ''' <param name="DpcPlnTrxHerData">データ</param>
    ''' <param name="ConvrnPslClaCgoPdt">T070ConvrnPslClaCgoPdt検索結果を戻します。(出荷場所)</param>
    ''' <param name="MemberFar">T070MemberFarPdtDic検索結果を戻します。(出荷場所)</param>
    ''' <param name="DaibikiMatomeKb">代引きまとめ区分を戻します。</param>
    ''' <returns>True:正常、False:異常</returns>
    Public Function GetDaibikiKbnSyukka(ByVal DpcPlnTrxHerData As jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070DpcPlnTrxHer.T070DpcPlnTrxData, _
                                        ByRef ConvrnPslClaCgoPdt As DataRow, _
                                        ByRef MemberFar As DataTable, _
                                        ByRef DaibikiMatomeKb As String, _
                                        Optional ByVal type As GETKIND = GETKIND.NOMAL _
                                        ) As Boolean

        ' Runs the same chain as the standard lookup, with three differences. The registration
        ' row, the operator code and both MemberFarPdtDic selects are keyed on the
        ' shipping-location (saki_) ids. matome_use and daibiki_sokin_kbn come from the
        ' requester's own registration row. There is no Mst argument, so a matome_use of "0"
        ' always lowers "2" to "1".
        daibiki_sokin_kbn = "0"
        matome_use = "0"
        ConvrnPslClaCgoPdt = Nothing
        ' Outputs are reset as in the standard lookup, so a False return before the copy step
        ' leaves MemberFar empty.
        MemberFar = New DataTable()

        'T070MemberLinDic検索
        Dim login_user_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.saki_login_user_id, String.Empty)
        Dim park_matome_use As String
        Dim park_daibiki_sokin_kbn As String
        Dim far_mot_cd As String
        Dim bes_cod As String
        Dim ent_cod As String
        Dim dep001_cod As String
        Dim dep002_cod As String
        ' Null saki_ ids become empty strings. These three values key the first registration
        ' lookup and both operator/product lookups below.
        Dim com_member_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.saki_com_member_id, String.Empty)
        Dim com_pc_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.saki_com_pc_id, String.Empty)
        Dim LblPrtMemberPytMtdCod As String
        Dim kamotsu_sho_cd As String
        Dim daibiki_matome_kbn As String
        Dim yupack_oufuk_kbn As String
        Dim kaitori As Boolean
        Dim where As String
        Dim dr As DataRow

        ' メモリー上のメンバー郵便・荷物差出情報の存在チェック
        If m_MemberLinDicData Is Nothing Then
            'メモリー上のメンバー郵便・荷物差出情報をキャッシュする。
            m_MemberLinDicData = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberLinDic.GetMemberLinDicData()
            If m_MemberLinDicData Is Nothing Then
                Return False
            End If
        End If
        With m_MemberLinDicData

            ' Keyed on the shipping location. In this method the row supplies only far_mot_cd.
            Dim drs() As DataRow = .Select("com_member_id = '" & com_member_id _
                                         & "' and com_pc_id = '" & com_pc_id _
                                         & "' and login_user_id = '" & login_user_id _
                                         & "'")
            '該当レコードが無い場合
            If drs.Length = 0 Then
                ' The shipping location must itself be registered, otherwise there is no operator
                ' code to look up.
                Return False
            End If

            '出荷場所の事業者コードを取得
            far_mot_cd = Core.ReplaceNullValueAsString(drs(0)("far_mot_cd"), String.Empty)

            '代引きまとめ情報は依頼主のメンバー郵便・荷物差出情報から取得
            Dim drs2() As DataRow = .Select("com_member_id = '" & Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, String.Empty) _
                                         & "' and com_pc_id = '" & Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, String.Empty) _
                                         & "' and login_user_id = '" & Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, String.Empty) _
                                         & "'")
            '該当レコードが無い場合
            If drs2.Length = 0 Then
                ' Both registrations must exist. The shipping-location row alone is not enough,
                ' since the grouping settings are read only from the requester's row.
                Return False
            End If
            ' Example: a requester matome_use of "1" with a shipping-location operator flag of "1"
            ' gives "2", even if the shipping location's own row has matome_use "0".
            park_matome_use = Core.ReplaceNullValueAsString(drs2(0)("matome_use"), "0")
            park_daibiki_sokin_kbn = Core.ReplaceNullValueAsString(drs2(0)("daibiki_sokin_kbn"), "0")

            ' Used only to load the operator/product cache on first use.
            Dim memberFarPdtDic As New jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberFarPdtDic

            ' メモリー上の利用者事業者扱い荷物判別Dictionaryの存在チェック
            If m_MemberFarPdtDic Is Nothing Then
                'メモリー上の利用者事業者扱い荷物判別Dictionaryをキャッシュする。
                m_MemberFarPdtDic = memberFarPdtDic.GetMemberFarPdtDicData()
                If m_MemberFarPdtDic Is Nothing Then
                    Return False
                End If
            End If
            With m_MemberFarPdtDic

                '事業者コードに該当するレコードの存在チェック
                drs = .Select("fpd_com_member_id = '" & com_member_id _
                            & "' and fpd_com_pc_id = '" & com_pc_id _
                            & "' and fpd_far_mot_cd = '" & far_mot_cd _
                            & "'")
                '該当レコードが無い場合
                If drs.Length = 0 Then
                    ' The operator row belongs to the shipping location's ids and operator code,
                    ' not the requester's.
                    Return False
                End If

                '代引きまとめ区分を判定する
                If Core.ReplaceNullValueAsString(drs(0)("fd_FarClcPbyFlg"), "").Trim() = "1" Then
                    daibiki_matome_kbn = "2"
                    ' No Mst override exists here, unlike the standard lookup's private form.
                    If park_matome_use.Equals("0") Then
                        daibiki_matome_kbn = "1"
                    End If
                    daibiki_sokin_kbn = park_daibiki_sokin_kbn
                    matome_use = park_matome_use
                Else
                    daibiki_matome_kbn = "1"
                    daibiki_sokin_kbn = park_daibiki_sokin_kbn
                End If
                ' The header flags, print number and pickup date still come from the record's
                ' Head, as in the other variants.
                If DpcPlnTrxHerData.Head.yubin_sbt <> "0" Then
                    daibiki_matome_kbn = "1"
                End If
                If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                    '代引区分が"0:代引無し"の場合、代引無として処理する
                    daibiki_matome_kbn = "0"
                End If

                '復路集荷日が入力済の場合、往復区分を"1"にする
                yupack_oufuk_kbn = "0"
                ' As in the standard lookup, a pickup date made only of slashes and spaces leaves
                ' the round-trip code at "0".
                If Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.fukurosyuka_ymd, "").Replace("/", "").Trim <> "" Then
                    yupack_oufuk_kbn = "1"
                End If

                '印字番号がメモリー上の印字番号リストに存在するかチェック
                kaitori = False
                If m_PrintNo.Rows.Count > 0 Then
                    ' The print-number prefix before '#' decides kaitori in the same way as the
                    ' other variants.
                    If m_PrintNo.Select("CONSTANT01 = '" & Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.print_no, String.Empty).Trim().Split("#"c)(0) & "'").Length > 0 Then
                        kaitori = True
                    End If
                End If

                '取引分荷物クラスコードDictionaryの存在チェック
                If m_ConvrnPslClaCgoPdt Is Nothing Then
                    m_ConvrnPslClaCgoPdt = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070ConvrnPslClaCgoPdt.FindByPrimaryKey()
                    If m_ConvrnPslClaCgoPdt Is Nothing Then
                        Return False
                    End If
                End If

                where = String.Empty
                ' The same fifteen-column filter as the standard lookup. A blank flag matches "0",
                ' and a blank weekday matches a single space.
                where = where & " yubin_sbt                        = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim()).ToString() & "'"
                where = where & " and horei_sbt                    = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim()) & "'"
                where = where & " and motochaku_sbt                = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim()) & "'"
                where = where & " and daibiki_sbt                  = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim()) & "'"
                where = where & " and kakitome_security_sbt        = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim()) & "'"
                where = where & " and yupack_oufuk_kbn             = '" & yupack_oufuk_kbn & "'"
                where = where & " and kukoriyo_kbn                 = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim()) & "'"
                where = where & " and leisure_kbn                  = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim()) & "'"
                where = where & " and over_25kg_kbn                = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim()) & "'"
                where = where & " and haitatsu_zon_shiteiyubin_sbt = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim()) & "'"
                where = where & " and haitatsushitei_sbt           = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim()) & "'"
                where = where & " and haitatsushitei_yobi_sbt      = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim() = "", " ", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim()) & "'"
                where = where & " and jigyoshoshishobako_kbn       = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim()) & "'"
                where = where & " and daibiki_matome_kbn           = '" & daibiki_matome_kbn & "'"
                where = where & " and yumail_spsiyo_kbn            = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim()) & "'"

                If kaitori Then
                    'メモリー上の印字番号リストに存在する場合、荷物商品分類コード="00201"（買い取り）
                    where = where & " and label_print_shohin_cd = '00201'"
                Else
                    'メモリー上の印字番号リストに存在しない場合、荷物商品分類コード="00201"（買い取り）以外
                    where = where & " and label_print_shohin_cd <> '00201'"
                End If

                ' The product-class table is shared with the other variants, so a row found here
                ' is the same row the standard lookup would find for identical flags and code.
                drs = m_ConvrnPslClaCgoPdt.Select(where)
                '該当レコードが無い場合、エラー
                If drs.Length = 0 Then
                    ' Fails with ConvrnPslClaCgoPdt still Nothing and MemberFar still empty.
                    Return False

                End If
                ConvrnPslClaCgoPdt = drs(0)
                kamotsu_sho_cd = DBHelper.GetString(ConvrnPslClaCgoPdt.Item("label_print_shohin_cd"))

                ' The product-code lookup also uses the shipping location's member and PC ids.
                where = "fpd_com_member_id = '" & com_member_id & "'" _
                    & " and fpd_com_pc_id = '" & com_pc_id & "'" _
                    & " and fpd_far_mot_cd = '" & far_mot_cd & "'" _
                    & " and fpd_kamotsu_sho_cd = '" & kamotsu_sho_cd & "'"

                Dim drf() As DataRow = m_MemberFarPdtDic.Select(where)
                '該当レコードが無い場合
                If drf.Length = 0 Then
                    Return False
                End If

                ' A detached one-row copy, so callers can change MemberFar without touching the
                ' cache.
                MemberFar = m_MemberFarPdtDic.Clone
                dr = MemberFar.NewRow
                For j As Integer = 0 To MemberFar.Columns.Count - 1
                    dr(j) = drf(0)(j)
                Next
                MemberFar.Rows.Add(dr)
                MemberFar.AcceptChanges()

                ' The shipping location's payment code decides whether the m_BetsunohCstmerMst
                ' check runs.
                LblPrtMemberPytMtdCod = MemberFar.Rows(0).Item("fpd_LblPrtMemberPytMtdCod").ToString()

                ' The customer codes come from the shipping location's product row and form the
                ' cache key for both master checks.
                ent_cod = MemberFar.Rows(0).Item("fpd_ent_cod").ToString()
                bes_cod = MemberFar.Rows(0).Item("fpd_bes_cod").ToString()

                dep001_cod = MemberFar.Rows(0).Item("fpd_dep001_cod").ToString()
                dep002_cod = MemberFar.Rows(0).Item("fpd_dep002_cod").ToString()


            End With
        End With

        ''別納印字の場合
        If LblPrtMemberPytMtdCod = "1" Then
            If m_BetsunohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then

                Dim CstmerMst As DataTable
                ' Shares m_BetsunohCstmerMst with the other variants, so a pair cached by any
                ' method is reused here.
                CstmerMst = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T030CmnSpayCstmerMst.FindByPrimaryKeyB(ent_cod, bes_cod)
                If CstmerMst.Rows.Count > 0 Then

                    m_BetsunohCstmerMst.Add(ent_cod & "|" & bes_cod, Core.ReplaceNullValueAsString(CstmerMst.Rows(0).Item("PodCrcUtlFlg"), String.Empty))
                End If
            End If

            ' A pair with no master row falls through to the m_KounohCstmerMst check.
            If Not m_BetsunohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
                If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                    '代引区分が"0:代引無し"の場合そのまま代引無として処理する
                    DaibikiMatomeKb = "0"
                    Return True
                Else
                    ' Code "2" returns only when the stored flag is "1"; otherwise the record goes
                    ' on to the next check.
                    If daibiki_matome_kbn = "2" Then
                        If Core.ReplaceNullValueAsString(m_BetsunohCstmerMst(ent_cod & "|" & bes_cod), String.Empty) = "1" Then
                            '【別納】の判定結果が"1:POD適用"の場合、判定した代引きまとめ区分に設定する
                            DaibikiMatomeKb = daibiki_matome_kbn
                            Return True
                        End If
                    Else
                        ' Only "1" can reach here, and it is accepted at once.
                        DaibikiMatomeKb = daibiki_matome_kbn
                        Return True
                    End If
                End If
            End If

        End If

        ''効納印字の場合
        If m_KounohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
            Dim CstmerMst As DataTable
            ' Cache miss only. A pair with no master row is not stored and is queried again next
            ' time.
            CstmerMst = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T030CmnSpayCstmerMst.FindByPrimaryKeyK(ent_cod, bes_cod)
            If CstmerMst.Rows.Count > 0 Then
                m_KounohCstmerMst.Add(ent_cod & "|" & bes_cod, Core.ReplaceNullValueAsString(CstmerMst.Rows(0).Item("PodCrcUtlFlg"), String.Empty))
            End If
        End If

        ' The record must have a row in this master to succeed.
        If Not m_KounohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
            If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                '代引区分が"0:代引無し"の場合そのまま代引無として処理する
                DaibikiMatomeKb = "0"
                Return True
            Else
                ' Code "2" with a flag other than "1" gives False for NOMAL and True for BIZ32,
                ' with DaibikiMatomeKb unchanged.
                If daibiki_matome_kbn = "2" Then
                    '【効納】の判定結果が"1:POD適用"の場合、判定した代引きまとめ区分に設定する
                    If Core.ReplaceNullValueAsString(m_KounohCstmerMst(ent_cod & "|" & bes_cod), String.Empty) = "1" Then
                        DaibikiMatomeKb = daibiki_matome_kbn
                    Else
                        'ビジネス32は該当なし時抜く
                        If type = GETKIND.BIZ32 Then
                            Return True
                        End If
                        Return False
                    End If
                Else
                    DaibikiMatomeKb = daibiki_matome_kbn
                End If
            End If
        Else
            ' Neither master returned the code, so the call fails with the outputs filled so far.
            Return False
        End If

        ' Reached only after this master accepted the record.
        Return True

    End Function
#End Region

#Region " 代引きまとめ区分の取得 (支店直接 ) "
    ''' <summary>
    ''' 代引きまとめ区分の取得(支店直接 )
    ''' </summary>
    ''' <param name="DpcPlnTrxHerData">データ</param>
    ''' <param name="ConvrnPslClaCgoPdt">T070ConvrnPslClaCgoPdt検索結果を戻します。(支店直接)</param>
    ''' <param name="MemberFar">T070MemberFarPdtDic検索結果を戻します。(支店直接)</param>
    ''' <param name="MemberBch">T070MemberBchShpLnkageDic検索結果を戻します。(支店直接)</param>
    ''' <param name="DaibikiMatomeKb">代引きまとめ区分を戻します。</param>
    ''' <returns>True:正常、False:異常</returns>
    Public Function GetDaibikiKbnShitenCyokusetsu(ByVal DpcPlnTrxHerData As jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070DpcPlnTrxHer.T070DpcPlnTrxData, _
                                        ByRef ConvrnPslClaCgoPdt As DataRow, _
                                        ByRef MemberFar As DataTable, _
                                        ByRef MemberBch As DataTable, _
                                        ByRef DaibikiMatomeKb As String, _
                                        Optional ByVal type As GETKIND = GETKIND.NOMAL _
                                        ) As Boolean

        ' Runs the same chain as the standard lookup, always using the registration row's operator
        ' code, then adds a match in the direct branch-shop table. The customer codes for both
        ' master checks come from that shop row rather than from the member's product row.
        daibiki_sokin_kbn = "0"
        matome_use = "0"
        ConvrnPslClaCgoPdt = Nothing
        MemberFar = New DataTable()
        ' Reset together with the other outputs at entry.
        MemberBch = New DataTable()

        'T070MemberLinDic検索
        Dim login_user_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, String.Empty)
        Dim park_matome_use As String
        Dim park_daibiki_sokin_kbn As String
        Dim far_mot_cd As String
        Dim bes_cod As String
        Dim ent_cod As String
        Dim dep001_cod As String
        Dim dep002_cod As String
        Dim com_member_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, String.Empty)
        Dim com_pc_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, String.Empty)
        Dim LblPrtMemberPytMtdCod As String
        Dim kamotsu_sho_cd As String
        Dim daibiki_matome_kbn As String
        Dim yupack_oufuk_kbn As String
        Dim kaitori As Boolean
        Dim where As String
        Dim dr As DataRow

        ' メモリー上のメンバー郵便・荷物差出情報の存在チェック
        If m_MemberLinDicData Is Nothing Then
            'メモリー上のメンバー郵便・荷物差出情報をキャッシュする。
            m_MemberLinDicData = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberLinDic.GetMemberLinDicData()
            If m_MemberLinDicData Is Nothing Then
                Return False
            End If
        End If
        With m_MemberLinDicData

            Dim drs() As DataRow = .Select("com_member_id = '" & com_member_id _
                                         & "' and com_pc_id = '" & com_pc_id _
                                         & "' and login_user_id = '" & login_user_id _
                                         & "'")
            '該当レコードが無い場合
            If drs.Length = 0 Then
                Return False
            End If

            park_matome_use = Core.ReplaceNullValueAsString(drs(0)("matome_use"), "0")
            park_daibiki_sokin_kbn = Core.ReplaceNullValueAsString(drs(0)("daibiki_sokin_kbn"), "0")
            ' The operator code always comes from the registration row, since this variant has no
            ' override.
            far_mot_cd = Core.ReplaceNullValueAsString(drs(0)("far_mot_cd"), String.Empty)

            Dim memberFarPdtDic As New jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberFarPdtDic

            ' メモリー上の利用者事業者扱い荷物判別Dictionaryの存在チェック
            If m_MemberFarPdtDic Is Nothing Then
                'メモリー上の利用者事業者扱い荷物判別Dictionaryをキャッシュする。
                m_MemberFarPdtDic = memberFarPdtDic.GetMemberFarPdtDicData()
                If m_MemberFarPdtDic Is Nothing Then
                    Return False
                End If
            End If
            With m_MemberFarPdtDic

                '事業者コードに該当するレコードの存在チェック
                drs = .Select("fpd_com_member_id = '" & com_member_id _
                            & "' and fpd_com_pc_id = '" & com_pc_id _
                            & "' and fpd_far_mot_cd = '" & far_mot_cd _
                            & "'")
                '該当レコードが無い場合
                If drs.Length = 0 Then
                    ' No operator row for this member and operator code fails the call before any
                    ' product lookup.
                    Return False
                End If

                '代引きまとめ区分を判定する
                If Core.ReplaceNullValueAsString(drs(0)("fd_FarClcPbyFlg"), "").Trim() = "1" Then
                    daibiki_matome_kbn = "2"
                    ' No Mst override: a matome_use of "0" always lowers "2" to "1" here.
                    If park_matome_use.Equals("0") Then
                        daibiki_matome_kbn = "1"
                    End If
                    daibiki_sokin_kbn = park_daibiki_sokin_kbn
                    matome_use = park_matome_use
                Else
                    daibiki_matome_kbn = "1"
                    daibiki_sokin_kbn = park_daibiki_sokin_kbn
                End If
                If DpcPlnTrxHerData.Head.yubin_sbt <> "0" Then
                    daibiki_matome_kbn = "1"
                End If
                If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                    '代引区分が"0:代引無し"の場合、代引無として処理する
                    daibiki_matome_kbn = "0"
                End If

                '復路集荷日が入力済の場合、往復区分を"1"にする
                yupack_oufuk_kbn = "0"
                ' The round-trip code is derived from the pickup date as in the other variants.
                If Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.fukurosyuka_ymd, "").Replace("/", "").Trim <> "" Then
                    yupack_oufuk_kbn = "1"
                End If

                '印字番号がメモリー上の印字番号リストに存在するかチェック
                kaitori = False
                If m_PrintNo.Rows.Count > 0 Then
                    ' kaitori decides whether only the "00201" product-class rows are searched, or
                    ' only the rest.
                    If m_PrintNo.Select("CONSTANT01 = '" & Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.print_no, String.Empty).Trim().Split("#"c)(0) & "'").Length > 0 Then
                        kaitori = True
                    End If
                End If

                '取引分荷物クラスコードDictionaryの存在チェック
                If m_ConvrnPslClaCgoPdt Is Nothing Then
                    m_ConvrnPslClaCgoPdt = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070ConvrnPslClaCgoPdt.FindByPrimaryKey()
                    If m_ConvrnPslClaCgoPdt Is Nothing Then
                        Return False
                    End If
                End If

                where = String.Empty
                ' The same normalised fifteen-column filter as the other variants.
                where = where & " yubin_sbt                        = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim()).ToString() & "'"
                where = where & " and horei_sbt                    = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim()) & "'"
                where = where & " and motochaku_sbt                = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim()) & "'"
                where = where & " and daibiki_sbt                  = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim()) & "'"
                where = where & " and kakitome_security_sbt        = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim()) & "'"
                where = where & " and yupack_oufuk_kbn             = '" & yupack_oufuk_kbn & "'"
                where = where & " and kukoriyo_kbn                 = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim()) & "'"
                where = where & " and leisure_kbn                  = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim()) & "'"
                where = where & " and over_25kg_kbn                = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim()) & "'"
                where = where & " and haitatsu_zon_shiteiyubin_sbt = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim()) & "'"
                where = where & " and haitatsushitei_sbt           = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim()) & "'"
                where = where & " and haitatsushitei_yobi_sbt      = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim() = "", " ", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim()) & "'"
                where = where & " and jigyoshoshishobako_kbn       = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim()) & "'"
                where = where & " and daibiki_matome_kbn           = '" & daibiki_matome_kbn & "'"
                where = where & " and yumail_spsiyo_kbn            = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim()) & "'"

                If kaitori Then
                    'メモリー上の印字番号リストに存在する場合、荷物商品分類コード="00201"（買い取り）
                    where = where & " and label_print_shohin_cd = '00201'"
                Else
                    'メモリー上の印字番号リストに存在しない場合、荷物商品分類コード="00201"（買い取り）以外
                    where = where & " and label_print_shohin_cd <> '00201'"
                End If

                ' The result decides the product code that the shop lookup below is keyed on.
                drs = m_ConvrnPslClaCgoPdt.Select(where)
                '該当レコードが無い場合、エラー
                If drs.Length = 0 Then
                    Return False
                End If
                ConvrnPslClaCgoPdt = drs(0)
                ' This product code keys both the member product lookup and the direct-shop
                ' lookup.
                kamotsu_sho_cd = DBHelper.GetString(ConvrnPslClaCgoPdt.Item("label_print_shohin_cd"))

                where = "fpd_com_member_id = '" & com_member_id & "'" _
                    & " and fpd_com_pc_id = '" & com_pc_id & "'" _
                    & " and fpd_far_mot_cd = '" & far_mot_cd & "'" _
                    & " and fpd_kamotsu_sho_cd = '" & kamotsu_sho_cd & "'"

                Dim drf() As DataRow = m_MemberFarPdtDic.Select(where)
                '該当レコードが無い場合
                If drf.Length = 0 Then
                    ' Fails with ConvrnPslClaCgoPdt set and MemberFar still empty.
                    Return False
                End If

                ' A detached one-row copy of the member product row.
                MemberFar = m_MemberFarPdtDic.Clone
                dr = MemberFar.NewRow
                For j As Integer = 0 To MemberFar.Columns.Count - 1
                    dr(j) = drf(0)(j)
                Next
                MemberFar.Rows.Add(dr)
                MemberFar.AcceptChanges()

                ' The payment code still comes from the member product row; only the customer
                ' codes are taken from the shop row below.
                LblPrtMemberPytMtdCod = MemberFar.Rows(0).Item("fpd_LblPrtMemberPytMtdCod").ToString()

                ' メモリー上のメンバー宛名ショップ情報（直接）の存在チェック
                '存在しない場合、T070MemberBchShpLnkageDicを検索しメモリー上にキャッシュする。
                Dim memberBchShpLnkageDic As New jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberBchShpLnkageDic
                ' Loaded once through GetBizCodeChoku and kept. A Nothing result fails this call
                ' and is retried on the next.
                If m_MemberBchChoku Is Nothing Then
                    m_MemberBchChoku = memberBchShpLnkageDic.GetBizCodeChoku()
                    If m_MemberBchChoku Is Nothing Then
                        Return False
                    End If
                End If
                With m_MemberBchChoku

                    ' The shop row must match member, PC, login, the product code just found and
                    ' the header's lin_shop_nm exactly. A null shop name becomes "", and the name
                    ' is compared without trimming.
                    drs = m_MemberBchChoku.Select("com_member_id = '" & com_member_id _
                                            & "' and com_pc_id = '" & com_pc_id _
                                            & "' and login_user_id = '" & login_user_id _
                                            & "' and kamotsu_sho_cd = '" & kamotsu_sho_cd _
                                            & "' and lin_shop_nm = '" & Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.lin_shop_nm, "") _
                                            & "'")

                    '該当レコードが無い場合
                    If drs.Length = 0 Then
                        ' No shop row for this product and shop name fails the call, even though
                        ' the product-class and member product rows were found and returned.
                        Return False
                    End If

                    ' These take the place of the codes the other variants read from MemberFar, so
                    ' both master checks use the shop's ent_cod and bes_cod.
                    ent_cod = drs(0)("ent_cod").ToString()
                    bes_cod = drs(0)("bes_cod").ToString()

                    dep001_cod = drs(0)("dep001_cod").ToString()
                    dep002_cod = drs(0)("dep002_cod").ToString()


                End With

            End With
        End With

        ''別納印字の場合
        If LblPrtMemberPytMtdCod = "1" Then
            If m_BetsunohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then

                Dim CstmerMst As DataTable
                ' The lookup keyed on the shop's codes, stored in the same cache the other
                ' variants use.
                CstmerMst = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T030CmnSpayCstmerMst.FindByPrimaryKeyB(ent_cod, bes_cod)
                If CstmerMst.Rows.Count > 0 Then

                    m_BetsunohCstmerMst.Add(ent_cod & "|" & bes_cod, Core.ReplaceNullValueAsString(CstmerMst.Rows(0).Item("PodCrcUtlFlg"), String.Empty))
                End If
            End If

            ' A shop pair with no master row falls through to the m_KounohCstmerMst check.
            If Not m_BetsunohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
                If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                    '代引区分が"0:代引無し"の場合そのまま代引無として処理する
                    DaibikiMatomeKb = "0"
                    Return True
                Else
                    ' Code "2" is returned here only with a stored flag of "1".
                    If daibiki_matome_kbn = "2" Then
                        If Core.ReplaceNullValueAsString(m_BetsunohCstmerMst(ent_cod & "|" & bes_cod), String.Empty) = "1" Then
                            '【別納】の判定結果が"1:POD適用"の場合、判定した代引きまとめ区分に設定する
                            DaibikiMatomeKb = daibiki_matome_kbn
                            Return True
                        End If
                    Else
                        ' Code "1" is returned without reading the flag.
                        DaibikiMatomeKb = daibiki_matome_kbn
                        Return True
                    End If
                End If
            End If

        End If

        ''効納印字の場合
        If m_KounohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
            Dim CstmerMst As DataTable
            ' Cache miss only; nothing is stored when the query finds no row.
            CstmerMst = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T030CmnSpayCstmerMst.FindByPrimaryKeyK(ent_cod, bes_cod)
            If CstmerMst.Rows.Count > 0 Then
                m_KounohCstmerMst.Add(ent_cod & "|" & bes_cod, Core.ReplaceNullValueAsString(CstmerMst.Rows(0).Item("PodCrcUtlFlg"), String.Empty))
            End If
        End If

        ' This master must hold the shop pair for the call to succeed from here on.
        If Not m_KounohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
            If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                '代引区分が"0:代引無し"の場合そのまま代引無として処理する
                DaibikiMatomeKb = "0"
                Return True
            Else
                ' Code "2" with a flag other than "1" returns True only for BIZ32, leaving
                ' DaibikiMatomeKb unchanged.
                If daibiki_matome_kbn = "2" Then
                    '【効納】の判定結果が"1:POD適用"の場合、判定した代引きまとめ区分に設定する
                    If Core.ReplaceNullValueAsString(m_KounohCstmerMst(ent_cod & "|" & bes_cod), String.Empty) = "1" Then
                        DaibikiMatomeKb = daibiki_matome_kbn
                    Else
                        'ビジネス32は該当なし時抜く
                        If type = GETKIND.BIZ32 Then
                            Return True
                        End If
                        ' NOMAL fails here, with all three table outputs already filled.
                        Return False
                    End If
                Else
                    DaibikiMatomeKb = daibiki_matome_kbn
                End If
            End If
        Else
            ' No row for the shop pair in this master fails the call.
            Return False
        End If

        ' Reached only after this master accepted the record and DaibikiMatomeKb was set.
        Return True

    End Function
#End Region

#Region " 代引きまとめ区分の取得 (支店全国 ) "
    ''' <summary>
    ''' 代引きまとめ区分の取得(支店全国 )
    ''' </summary>
    ''' <param name="DpcPlnTrxHerData">データ</param>
    ''' <param name="ConvrnPslClaCgoPdt">T070ConvrnPslClaCgoPdt検索結果を戻します。(支店全国)</param>
    ''' <param name="MemberFar">T070MemberFarPdtDic検索結果を戻します。(支店全国)</param>
    ''' <param name="MemberBch">T070MemberBchShpLnkageDic検索結果を戻します。(支店全国)</param>
    ''' <param name="ChrCod">郵便番号マスタから取得した「チャージコード」を戻します。(支店全国)</param>
    ''' <param name="DaibikiMatomeKb">代引きまとめ区分を戻します。</param>
    ''' <returns>True:正常、False:異常</returns>
    Public Function GetDaibikiKbnZenkoku(ByVal DpcPlnTrxHerData As jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070DpcPlnTrxHer.T070DpcPlnTrxData, _
                                        ByRef ConvrnPslClaCgoPdt As DataRow, _
                                        ByRef MemberFar As DataTable, _
                                        ByRef MemberBch As DataTable, _
                                        ByRef ChrCod As DataTable, _
                                        ByRef DaibikiMatomeKb As String, _
                                        Optional ByVal type As GETKIND = GETKIND.NOMAL _
                                        ) As Boolean

        ' Runs the same chain as the standard lookup, then returns every national branch-shop row
        ' for the member, PC and login, plus the charge code found from the pickup postal code.
        ' Unlike the direct variant, the customer codes still come from the member's product row.
        daibiki_sokin_kbn = "0"
        matome_use = "0"
        ConvrnPslClaCgoPdt = Nothing
        MemberFar = New DataTable()
        MemberBch = New DataTable()
        ' ChrCod is replaced only after the branch-shop rows are found, so a False return before
        ' that leaves it as this empty table.
        ChrCod = New DataTable()

        'T070MemberLinDic検索
        Dim login_user_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.login_user_id, String.Empty)
        Dim park_matome_use As String
        Dim park_daibiki_sokin_kbn As String
        Dim far_mot_cd As String
        Dim bes_cod As String
        Dim ent_cod As String
        Dim dep001_cod As String
        Dim dep002_cod As String
        Dim com_member_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_member_id, String.Empty)
        Dim com_pc_id As String = Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.com_pc_id, String.Empty)
        Dim LblPrtMemberPytMtdCod As String
        Dim kamotsu_sho_cd As String
        Dim daibiki_matome_kbn As String
        Dim yupack_oufuk_kbn As String
        Dim kaitori As Boolean
        Dim where As String
        Dim dr As DataRow

        ' メモリー上のメンバー郵便・荷物差出情報の存在チェック
        If m_MemberLinDicData Is Nothing Then
            'メモリー上のメンバー郵便・荷物差出情報をキャッシュする。
            m_MemberLinDicData = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberLinDic.GetMemberLinDicData()
            If m_MemberLinDicData Is Nothing Then
                Return False
            End If
        End If
        With m_MemberLinDicData

            Dim drs() As DataRow = .Select("com_member_id = '" & com_member_id _
                                         & "' and com_pc_id = '" & com_pc_id _
                                         & "' and login_user_id = '" & login_user_id _
                                         & "'")
            '該当レコードが無い場合
            If drs.Length = 0 Then
                Return False
            End If
            park_matome_use = Core.ReplaceNullValueAsString(drs(0)("matome_use"), "0")
            park_daibiki_sokin_kbn = Core.ReplaceNullValueAsString(drs(0)("daibiki_sokin_kbn"), "0")
            ' Taken from the registration row; this variant has no operator override.
            far_mot_cd = Core.ReplaceNullValueAsString(drs(0)("far_mot_cd"), String.Empty)

            Dim memberFarPdtDic As New jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberFarPdtDic

            ' メモリー上の利用者事業者扱い荷物判別Dictionaryの存在チェック
            If m_MemberFarPdtDic Is Nothing Then
                'メモリー上の利用者事業者扱い荷物判別Dictionaryをキャッシュする。
                m_MemberFarPdtDic = memberFarPdtDic.GetMemberFarPdtDicData()
                If m_MemberFarPdtDic Is Nothing Then
                    Return False
                End If
            End If
            With m_MemberFarPdtDic

                '事業者コードに該当するレコードの存在チェック
                drs = .Select("fpd_com_member_id = '" & com_member_id _
                            & "' and fpd_com_pc_id = '" & com_pc_id _
                            & "' and fpd_far_mot_cd = '" & far_mot_cd _
                            & "'")
                '該当レコードが無い場合
                If drs.Length = 0 Then
                    ' Without the operator row the grouping flag cannot be read, so the call
                    ' fails.
                    Return False
                End If

                '代引きまとめ区分を判定する
                If Core.ReplaceNullValueAsString(drs(0)("fd_FarClcPbyFlg"), "").Trim() = "1" Then
                    daibiki_matome_kbn = "2"
                    ' No Mst override here either.
                    If park_matome_use.Equals("0") Then
                        daibiki_matome_kbn = "1"
                    End If
                    daibiki_sokin_kbn = park_daibiki_sokin_kbn
                    matome_use = park_matome_use
                Else
                    daibiki_matome_kbn = "1"
                    daibiki_sokin_kbn = park_daibiki_sokin_kbn
                End If
                ' A non-"0" yubin_sbt forces "1" before the BIZ32 check, which can still change it
                ' to "0".
                If DpcPlnTrxHerData.Head.yubin_sbt <> "0" Then
                    daibiki_matome_kbn = "1"
                End If
                If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                    '代引区分が"0:代引無し"の場合、代引無として処理する
                    daibiki_matome_kbn = "0"
                End If

                '復路集荷日が入力済の場合、往復区分を"1"にする
                yupack_oufuk_kbn = "0"
                ' A filled pickup date selects the round-trip rows of the product-class table.
                If Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.fukurosyuka_ymd, "").Replace("/", "").Trim <> "" Then
                    yupack_oufuk_kbn = "1"
                End If

                '印字番号がメモリー上の印字番号リストに存在するかチェック
                kaitori = False
                If m_PrintNo.Rows.Count > 0 Then
                    ' The prefix before '#' is compared with CONSTANT01 to set kaitori.
                    If m_PrintNo.Select("CONSTANT01 = '" & Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.print_no, String.Empty).Trim().Split("#"c)(0) & "'").Length > 0 Then
                        kaitori = True
                    End If
                End If

                '取引分荷物クラスコードDictionaryの存在チェック
                If m_ConvrnPslClaCgoPdt Is Nothing Then
                    m_ConvrnPslClaCgoPdt = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070ConvrnPslClaCgoPdt.FindByPrimaryKey()
                    If m_ConvrnPslClaCgoPdt Is Nothing Then
                        Return False
                    End If
                End If

                where = String.Empty
                ' The same normalised filter as the other variants, including the derived code and
                ' round-trip code.
                where = where & " yubin_sbt                        = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yubin_sbt, "0").Trim()).ToString() & "'"
                where = where & " and horei_sbt                    = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.horei_sbt, "0").Trim()) & "'"
                where = where & " and motochaku_sbt                = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.motochaku_sbt, "0").Trim()) & "'"
                where = where & " and daibiki_sbt                  = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.daibiki_sbt, "0").Trim()) & "'"
                where = where & " and kakitome_security_sbt        = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kakitome_security_sbt, "0").Trim()) & "'"
                where = where & " and yupack_oufuk_kbn             = '" & yupack_oufuk_kbn & "'"
                where = where & " and kukoriyo_kbn                 = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.kukoriyo_kbn, "0").Trim()) & "'"
                where = where & " and leisure_kbn                  = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.leisure_kbn, "0").Trim()) & "'"
                where = where & " and over_25kg_kbn                = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.over_25kg_kbn, "0").Trim()) & "'"
                where = where & " and haitatsu_zon_shiteiyubin_sbt = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsu_zon_shiteiyubin_sbt, "0").Trim()) & "'"
                where = where & " and haitatsushitei_sbt           = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_sbt, "0").Trim()) & "'"
                where = where & " and haitatsushitei_yobi_sbt      = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim() = "", " ", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.haitatsushitei_yobi_sbt, " ").Trim()) & "'"
                where = where & " and jigyoshoshishobako_kbn       = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.jigyoshoshishobako_kbn, "0").Trim()) & "'"
                where = where & " and daibiki_matome_kbn           = '" & daibiki_matome_kbn & "'"
                where = where & " and yumail_spsiyo_kbn            = '" & If(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim() = "", "0", Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.yumail_spsiyo_kbn, "0").Trim()) & "'"

                If kaitori Then
                    'メモリー上の印字番号リストに存在する場合、荷物商品分類コード="00201"（買い取り）
                    where = where & " and label_print_shohin_cd = '00201'"
                Else
                    'メモリー上の印字番号リストに存在しない場合、荷物商品分類コード="00201"（買い取り）以外
                    where = where & " and label_print_shohin_cd <> '00201'"
                End If

                ' Filtered in memory on the shared cached table.
                drs = m_ConvrnPslClaCgoPdt.Select(where)
                '該当レコードが無い場合、エラー
                If drs.Length = 0 Then
                    Return False
                End If
                ConvrnPslClaCgoPdt = drs(0)
                ' The product code found here keys the member product lookup below.
                kamotsu_sho_cd = DBHelper.GetString(ConvrnPslClaCgoPdt.Item("label_print_shohin_cd"))

                where = "fpd_com_member_id = '" & com_member_id & "'" _
                    & " and fpd_com_pc_id = '" & com_pc_id & "'" _
                    & " and fpd_far_mot_cd = '" & far_mot_cd & "'" _
                    & " and fpd_kamotsu_sho_cd = '" & kamotsu_sho_cd & "'"

                Dim drf() As DataRow = m_MemberFarPdtDic.Select(where)
                '該当レコードが無い場合
                If drf.Length = 0 Then
                    ' Fails with ConvrnPslClaCgoPdt set and MemberFar empty.
                    Return False
                End If

                ' A detached one-row copy, as in the other variants.
                MemberFar = m_MemberFarPdtDic.Clone
                dr = MemberFar.NewRow
                For j As Integer = 0 To MemberFar.Columns.Count - 1
                    dr(j) = drf(0)(j)
                Next
                MemberFar.Rows.Add(dr)
                MemberFar.AcceptChanges()

                ' The payment code from this copy decides whether the m_BetsunohCstmerMst check
                ' runs.
                LblPrtMemberPytMtdCod = MemberFar.Rows(0).Item("fpd_LblPrtMemberPytMtdCod").ToString()

                ' Unlike the direct-shop variant, the customer codes for the master checks come
                ' from this product row.
                ent_cod = MemberFar.Rows(0).Item("fpd_ent_cod").ToString()
                bes_cod = MemberFar.Rows(0).Item("fpd_bes_cod").ToString()

                dep001_cod = MemberFar.Rows(0).Item("fpd_dep001_cod").ToString()
                dep002_cod = MemberFar.Rows(0).Item("fpd_dep002_cod").ToString()

                ' メモリー上のメンバー宛名ショップ情報（全国）の存在チェック
                '存在しない場合、T070MemberBchShpLnkageDicを検索しメモリー上にキャッシュする
                'com_member_id、com_pc_id、login_user_idが一致するレコード全てを抽出する
                Dim memberBchShpLnkageDic As New jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberBchShpLnkageDic
                ' Loaded once through GetBizCodeZen and kept for later calls; a Nothing result is
                ' retried next time.
                If m_MemberBchZen Is Nothing Then
                    m_MemberBchZen = memberBchShpLnkageDic.GetBizCodeZen()
                    If m_MemberBchZen Is Nothing Then
                        Return False
                    End If
                End If
                With m_MemberBchZen

                    ' The DataView filters the cache on member, PC and login only, with no product
                    ' code or shop name. MemberBch therefore gets all of the member's national
                    ' shop rows, counting only current rows.
                    Dim dv As New DataView(m_MemberBchZen, "com_member_id = '" & com_member_id _
                                            & "' and com_pc_id = '" & com_pc_id _
                                            & "' and login_user_id = '" & login_user_id _
                                            & "'", "", DataViewRowState.CurrentRows)
                    ' ToTable copies the filtered rows into a new table, so changes to MemberBch
                    ' do not reach m_MemberBchZen.
                    MemberBch = dv.ToTable()
                    '該当レコードが無い場合
                    If MemberBch Is Nothing OrElse MemberBch.Rows.Count = 0 Then
                        ' No national shop row for this member fails the call before the charge
                        ' code is looked up.
                        Return False
                    End If

                End With

                '集荷先郵便番号をキーとして郵便番号マスタからチャージコードを取得する
                ChrCod = T021PostalZone.GetChrgCod(Core.ReplaceNullValueAsString(DpcPlnTrxHerData.Head.syuka_kokyaku_zip, "").Replace("-", "").Replace("_", ""))


            End With
        End With

        ''別納印字の場合
        If LblPrtMemberPytMtdCod = "1" Then
            If m_BetsunohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then

                Dim CstmerMst As DataTable
                ' The lookup keyed on the product row's codes, shared with the other variants
                ' through the same cache.
                CstmerMst = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T030CmnSpayCstmerMst.FindByPrimaryKeyB(ent_cod, bes_cod)
                If CstmerMst.Rows.Count > 0 Then

                    m_BetsunohCstmerMst.Add(ent_cod & "|" & bes_cod, Core.ReplaceNullValueAsString(CstmerMst.Rows(0).Item("PodCrcUtlFlg"), String.Empty))
                End If
            End If

            ' A pair with no master row falls through to the m_KounohCstmerMst check.
            If Not m_BetsunohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
                If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                    '代引区分が"0:代引無し"の場合そのまま代引無として処理する
                    DaibikiMatomeKb = "0"
                    Return True
                Else
                    ' Code "2" needs a stored flag of "1" to return here; otherwise it goes on to
                    ' the next check.
                    If daibiki_matome_kbn = "2" Then
                        If Core.ReplaceNullValueAsString(m_BetsunohCstmerMst(ent_cod & "|" & bes_cod), String.Empty) = "1" Then
                            '【別納】の判定結果が"1:POD適用"の場合、判定した代引きまとめ区分に設定する
                            DaibikiMatomeKb = daibiki_matome_kbn
                            Return True
                        End If
                    Else
                        ' Code "1" is returned without reading the flag.
                        DaibikiMatomeKb = daibiki_matome_kbn
                        Return True
                    End If
                End If
            End If

        End If

        ''効納印字の場合
        If m_KounohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
            Dim CstmerMst As DataTable
            ' Cache miss only; a pair with no master row is queried again on later calls.
            CstmerMst = jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T030CmnSpayCstmerMst.FindByPrimaryKeyK(ent_cod, bes_cod)
            If CstmerMst.Rows.Count > 0 Then
                m_KounohCstmerMst.Add(ent_cod & "|" & bes_cod, Core.ReplaceNullValueAsString(CstmerMst.Rows(0).Item("PodCrcUtlFlg"), String.Empty))
            End If
        End If

        ' This master must hold the pair for any success past the block above.
        If Not m_KounohCstmerMst(ent_cod & "|" & bes_cod) Is Nothing Then
            If type = GETKIND.BIZ32 AndAlso DpcPlnTrxHerData.Head.daibiki_sbt = "0" Then
                '代引区分が"0:代引無し"の場合そのまま代引無として処理する
                DaibikiMatomeKb = "0"
                Return True
            Else
                ' With code "2", a stored flag of "1" keeps the code. Any other flag gives True
                ' for BIZ32 and False for NOMAL.
                If daibiki_matome_kbn = "2" Then
                    '【効納】の判定結果が"1:POD適用"の場合、判定した代引きまとめ区分に設定する
                    If Core.ReplaceNullValueAsString(m_KounohCstmerMst(ent_cod & "|" & bes_cod), String.Empty) = "1" Then
                        DaibikiMatomeKb = daibiki_matome_kbn
                    Else
                        'ビジネス32は該当なし時抜く
                        If type = GETKIND.BIZ32 Then
                            Return True
                        End If
                        ' NOMAL fails here with MemberBch and ChrCod already filled.
                        Return False
                    End If
                Else
                    DaibikiMatomeKb = daibiki_matome_kbn
                End If
            End If
        Else
            ' No row for the pair in this master fails the call.
            Return False
        End If

        ' Reached only after this master accepted the record and DaibikiMatomeKb was set.
        Return True

    End Function
#End Region

#Region "引数定義"
    '代引き判定用の引数を宣言
    Public Enum GETKIND
        ''' <summary>通常取得</summary>
        NOMAL = 0
        ''' <summary>ビジネス32用</summary>
        BIZ32 = 1
    End Enum
#End Region

End Class
End Namespace
