' Defines the row shapes of T070DpcPlnTrxHer and one private helper for reading DataRow columns.
' T070DpcPlnTrxData pairs a single HeadRow with an untyped Detail list. HeadRow stores every
' header value, including dates, counts and amounts, as a String. GetDataTableData returns a named
' column's value as text, or a caller-given replacement when the row's table has no such column,
' so a HeadRow field can be filled from a table that lacks some columns.
Namespace Entity
    Partial Public Class T070DpcPlnTrxHer
        ''' <summary>
        ''' Because this is a Structure, assigning it to another variable copies the Head fields.
        ''' Detail is a reference, though, so both copies share one ArrayList and a change to the
        ''' list through either copy shows in both.
        ''' </summary>
        Public Structure T070DpcPlnTrxData
            ''' <summary>
            ''' Every HeadRow field is a String that stays Nothing until set. A field that was never
            ''' assigned is therefore Nothing rather than an empty string unless the code that fills
            ''' it assigns one.
            ''' </summary>
            Public Head As HeadRow
            ''' <summary>
            ''' A structure field gets no initializer, so Detail is Nothing until a caller assigns a
            ''' new ArrayList, and calling Add before that throws. ArrayList stores Object, so the
            ''' element type is not checked by the compiler, and readers must cast each element to
            ''' whatever type the writer stored.
            ''' </summary>
            Public Detail As ArrayList
        End Structure

        ''' <summary>
        ''' ヘッダー行
        ''' </summary>
        ''' <remarks></remarks>
        Public Structure HeadRow

            ''' <summary>サービス拡販カンパニーメンバーID</summary>
            Public com_member_id As String
            ''' <summary>サービス拡販ＰＣ－ＩＤ</summary>
            Public com_pc_id As String
            ''' <summary>ログイン利用者所属グループＩＤ</summary>
            Public login_group_id As String
            ''' <summary>ログイン利用者ＩＤ</summary>
            Public login_user_id As String
            ''' <summary>管理番号</summary>
            Public kanri_no As String
            ''' <summary>明細番号</summary>
            Public meisai_no As String
            ''' <summary>明細枝番号</summary>
            Public meisai_eda_no As String
            ''' <summary>集約管理番号</summary>
            Public syuyaku_kanri_no As String
            ''' <summary>元カンパニーメンバーID</summary>
            Public moto_commember_id As String
            ''' <summary>元ＰＣ－ＩＤ</summary>
            Public moto_pc_id As String
            ''' <summary>元ログイン利用者所属グループＩＤ</summary>
            Public moto_login_group_id As String
            ''' <summary>元ログイン利用者ＩＤ</summary>
            Public moto_login_user_id As String
            ''' <summary>元ログイン利用者所属グループ名</summary>
            Public moto_login_group_nm As String
            ''' <summary>元ログイン利用者名</summary>
            Public moto_login_user_nm As String
            ''' <summary>元住所郵便番号</summary>
            Public moto_zip As String
            ''' <summary>元住所電話番号</summary>
            Public moto_tel As String
            ''' <summary>元住所ＪＩＳ</summary>
            Public moto_jis As String
            ''' <summary>元住所番地</summary>
            Public moto_adr_banchi As String
            ''' <summary>元住所号</summary>
            Public moto_adr_gou As String
            ''' <summary>元住所ビル名</summary>
            Public moto_adr_biru As String
            ''' <summary>テンプレート番号</summary>
            Public template_no As String

            ''' <summary>届け先グループコード</summary>
            Public todoke_group_cd As String
            ''' <summary>届け先グループバッチ</summary>
            Public todoke_group_bat_no As String
            ''' <summary>処理番号</summary>
            Public syori_no As String

            ''' <summary>お客様管理番号</summary>
            Public okyakusama_kanri_no As String
            ''' <summary>通信面-追跡番号</summary>
            Public tsuiseki_no As String

            ''' <summary>通信面-代表追跡ナンバー（ゆうパック）</summary>
            Public daihyo_tsuiseki_no As String

            ''' <summary>通信面-受付年月日</summary>
            Public uketsuke_ymd As String
            ''' <summary>通信面-配送予定日時年月日</summary>
            Public haisoyoteidd_ymd As String
            ''' <summary>通信面-配送予定日時時間区分</summary>
            Public haisoyoteitime_kbn As String

            ''' <summary>通信面-発送年月日</summary>
            Public hassou_ymd As String
            ''' <summary>通信面-出荷期限年月日</summary>
            Public syukka_kigen_ymd As String
            ''' <summary>通信面-到着期限年月日</summary>
            Public tochaku_kigen_ymd As String

            ''' <summary>通信面-郵便種別 </summary>
            Public yubin_sbt As String

            ''' <summary>通信面-保冷指定</summary>
            Public horei_sbt As String

            ''' <summary>通信面-元着区分</summary>
            Public motochaku_sbt As String

            ''' <summary>通信面-代引種別</summary>
            Public daibiki_sbt As String

            ''' <summary>通信面-書留種別</summary>
            Public kakitome_security_sbt As String

            ''' <summary>通信面-配達前指定郵便種別</summary>
            Public haitatsu_zon_shiteiyubin_sbt As String

            ''' <summary>通信面-印字番号</summary>
            Public print_no As String

            ''' <summary>通信面(届け先)-顧客キー(コード)</summary>
            Public todoke_kokyaku_key_cd As String
            ''' <summary>通信面(届け先)-顧客郵便番号</summary>
            Public todoke_kokyaku_zip As String
            ''' <summary>通信面(届け先)-顧客住所1</summary>
            Public todoke_kokyaku_adr1 As String
            ''' <summary>通信面(届け先)-顧客住所2</summary>
            Public todoke_kokyaku_adr2 As String
            ''' <summary>通信面(届け先)-顧客住所3</summary>
            Public todoke_kokyaku_adr3 As String
            ''' <summary>通信面(届け先)-顧客名１（漢字）</summary>
            Public todoke_kokyaku1_nm As String
            ''' <summary>通信面(届け先)-顧客名２（漢字）</summary>
            Public todoke_kokyaku2_nm As String
            ''' <summary>通信面(届け先)-顧客名カナ１</summary>
            Public todoke_kokyakukana1_kn As String
            ''' <summary>通信面(届け先)-顧客名カナ２</summary>
            Public todoke_kokyakukana2_kn As String
            ''' <summary>通信面(届け先)-敬称区分</summary>
            Public todoke_keisho_kbn As String
            ''' <summary>通信面(届け先)-顧客電話番号</summary>
            Public todoke_kokyaku_tel As String
            ''' <summary>通信面(届け先)-ＥメールＩＤ１</summary>
            Public todoke_mail1_adr As String
            ''' <summary>通信面(届け先)-Ｅメール１種別</summary>
            Public todoke_mail1_sbt As String
            ''' <summary>通信面(届け先)-ＥメールＩＤ２</summary>
            Public todoke_mail2_adr As String
            ''' <summary>通信面(届け先)-Ｅメール２種別</summary>
            Public todoke_mail2_sbt As String
            ''' <summary>通信面(届け先)-局留め行う区分</summary>
            Public todoke_kyokudome_kbn As String
            ''' <summary>通信面(届け先)-局留め郵便番号</summary>
            Public todoke_kyokudome_zip As String
            ''' <summary>通信面(届け先)-局留め支店名</summary>
            Public todoke_kyokudome_shiten_nm As String
            ''' <summary>通信面(届け先)-局留め住所</summary>
            Public todoke_kyokudome_adr As String
            ''' <summary>通信面(届け先)-局留めメール区分</summary>
            Public todoke_kyokudomemail_kbn As String
            ''' <summary>通信面(届け先)-配達済メール区分</summary>
            Public todoke_haitatsumail_kbn As String
            ''' <summary>通信面(届け先)-再配達依頼メール区分</summary>
            Public todoke_saihaitatsumail_kbn As String
            ''' <summary>通信面(届け先)-顧客ＪＩＳ</summary>
            Public todoke_kokyaku_jis As String
            ''' <summary>通信面(届け先)-カスタマーバーコード</summary>
            Public todoke_customerbar_cd As String
            ''' <summary>依頼主-顧客キー(コード)</summary>
            Public goirai_kokyaku_key_cd As String
            ''' <summary>依頼主-利用者・集荷先同一区分</summary>
            Public goirai_riyo_doitsu_kbn As String
            ''' <summary>依頼主-集荷先・依頼主同一区分</summary>
            Public goirai_syuka_doitsu_kbn As String
            ''' <summary>依頼主-顧客郵便番号</summary>
            Public goirai_kokyaku_zip As String
            ''' <summary>依頼主-顧客住所1</summary>
            Public goirai_kokyaku_adr1 As String
            ''' <summary>依頼主-顧客住所2</summary>
            Public goirai_kokyaku_adr2 As String
            ''' <summary>依頼主-顧客住所3</summary>
            Public goirai_kokyaku_adr3 As String
            ''' <summary>依頼主-顧客名１（漢字）</summary>
            Public goirai_kokyaku1_nm As String
            ''' <summary>依頼主-顧客名２（漢字）</summary>
            Public goirai_kokyaku2_nm As String
            ''' <summary>依頼主-顧客名カナ１</summary>
            Public goirai_kokyakukana1_kn As String
            ''' <summary>依頼主-顧客名カナ２</summary>
            Public goirai_kokyakukana2_kn As String
            ''' <summary>依頼主-敬称区分</summary>
            Public goirai_keisho_kbn As String
            ''' <summary>依頼主-顧客電話番号</summary>
            Public goirai_kokyaku_tel As String
            ''' <summary>依頼主-ＥメールＩＤ１</summary>
            Public goirai_mail1_adr As String
            ''' <summary>依頼主-Ｅメール１種別</summary>
            Public goirai_mail1_sbt As String
            ''' <summary>依頼主-ＥメールＩＤ２</summary>
            Public goirai_mail2_adr As String
            ''' <summary>依頼主-Ｅメール２種別</summary>
            Public goirai_mail2_sbt As String
            ''' <summary>依頼主-荷送人へ指示区分</summary>
            Public goirai_niokurishiji_kbn As String
            ''' <summary>依頼主-届けメール区分</summary>
            Public goirai_todokemail_kbn As String
            ''' <summary>依頼主-届け葉書区分</summary>
            Public goirai_todokehagaki_kbn As String
            ''' <summary>依頼主-顧客ＪＩＳ</summary>
            Public goirai_kokyaku_jis As String
            ''' <summary>依頼主-カスタマーバーコード</summary>
            Public goirai_customerbar_cd As String
            ''' <summary>依頼主-メールアドレス利用区分</summary>
            Public goirai_mailriyo_kbn As String
            ''' <summary>集荷先-顧客キー</summary>
            Public syuka_kokyaku_key_cd As String
            ''' <summary>通信面-集荷先連携区分</summary>
            Public syuka_renkei_kbn As String
            ''' <summary>通信面-取引先法人コード</summary>
            Public lin_shop_cop_cd As String
            ''' <summary>通信面-集荷依頼先店所コード</summary>
            Public syuka_iraisaki_tensho_cd As String
            ''' <summary>通信面-取引先名</summary>
            Public lin_shop_nm As String
            ''' <summary>通信面-集荷先郵便番号</summary>
            Public syuka_kokyaku_zip As String
            ''' <summary>通信面-集荷先住所1</summary>
            Public syuka_kokyaku_adr1 As String
            ''' <summary>通信面-集荷先住所2</summary>
            Public syuka_kokyaku_adr2 As String
            ''' <summary>通信面-集荷先住所3</summary>
            Public syuka_kokyaku_adr3 As String
            ''' <summary>通信面-集荷先名１（漢字）</summary>
            Public syuka_kokyaku1_nm As String
            ''' <summary>通信面-集荷先名２（漢字）</summary>
            Public syuka_kokyaku2_nm As String
            ''' <summary>通信面-集荷先名カナ１</summary>
            Public syuka_kokyakukana1_kn As String
            ''' <summary>通信面-集荷先名カナ２</summary>
            Public syuka_kokyakukana2_kn As String
            ''' <summary>通信面-集荷先敬称区分</summary>
            Public syuka_keisho_kbn As String
            ''' <summary>通信面-集荷先電話番号</summary>
            Public syuka_kokyaku_tel As String
            ''' <summary>通信面-集荷先ＪＩＳ</summary>
            Public syuka_kokyaku_jis As String

            ''' <summary>通信面-受注番号（ゆうパック）</summary>
            Public jyuchu_no As String

            ''' <summary>通信面-割物区分</summary>
            Public waremono_kbn As String
            ''' <summary>通信面-生もの区分</summary>
            Public namamono_kbn As String
            ''' <summary>通信面-書類区分</summary>
            Public binrui_kbn As String
            ''' <summary>通信面-逆さま禁止区分</summary>
            Public sakasama_ng_kbn As String
            ''' <summary>通信面-下積み禁止区分</summary>
            Public shitadumi_ng_kbn As String
            ''' <summary>通信面-サイズ区分</summary>
            Public size_kbn As String
            ''' <summary>通信面-商品重量（金額）</summary>
            Public shohin_jyuryo_amn As String
            ''' <summary>通信面-敷居重量</summary>
            Public shikii_jyuryo As String
            ''' <summary>通信面-２５kg以内区分</summary>
            Public over_25kg_kbn As String
            ''' <summary>通信面-荷物（金額）</summary>
            Public nimotsu_amn As String
            ''' <summary>通信面-送り状（金額）</summary>
            Public songaiyosyo_amn As String

            ''' <summary>配達指定-配達指定種別</summary>
            Public haitatsushitei_sbt As String
            ''' <summary>配達指定-配達指定年月日</summary>
            Public haitatsushitei_ymd As String
            ''' <summary>配達指定-配達指定曜日種別</summary>
            Public haitatsushitei_yobi_sbt As String
            ''' <summary>配達指定-配達指定混在区分</summary>
            Public haitatsushitei_zon_kbn As String

            ''' <summary>差出区分</summary>
            Public sashidashi_kbn As String

            ''' <summary>ゆうパック-ゆうパック（応札枠）割引区分</summary>
            Public yupack_oufukuwari_kbn As String
            ''' <summary>ゆうパック-ゆうパック（数量）割引区分</summary>
            Public yupack_suryowari_kbn As String
            ''' <summary>ゆうパック-ゆうパック（幅）割引区分</summary>
            Public yupack_fukusuwari_kbn As String
            ''' <summary>ゆうパック-ゆうパック（同一）割引区分</summary>
            Public yupack_doitsuwari_kbn As String
            ''' <summary>ゆうパック-ゆうパック（企画）割引区分</summary>
            Public yupack_seisakuwari_kbn As String

            ''' <summary>商品-セット商品コード</summary>
            Public setshohin_cd As String
            ''' <summary>商品-セット商品区分</summary>
            Public setshohin_kbn As String

            ''' <summary>送り状発行システム-総個数</summary>
            Public sou_kosu As String
            ''' <summary>送り状発行システム-油送個数</summary>
            Public yuso_kosu As String
            ''' <summary>送り状発行システム-油送_個数枝番号</summary>
            Public yuso_kosu_eda_no As String
            ''' <summary>送り状発行システム-油送_個数集約No</summary>
            Public yuso_kosu_syuyaku_no As String

            ''' <summary>送り状発行システム-記事ラベル1</summary>
            Public kiji1_nm As String
            ''' <summary>送り状発行システム-記事ラベル2</summary>
            Public kiji2_nm As String

            ''' <summary>送り状発行システム-記事1</summary>
            Public free_biko01 As String
            ''' <summary>送り状発行システム-記事2</summary>
            Public free_biko02 As String
            ''' <summary>送り状発行システム-記事3</summary>
            Public free_biko03 As String
            ''' <summary>送り状発行システム-記事4</summary>
            Public free_biko04 As String
            ''' <summary>送り状発行システム-記事5</summary>
            Public free_biko05 As String
            ''' <summary>送り状発行システム-記事6</summary>
            Public free_biko06 As String
            ''' <summary>送り状発行システム-記事7</summary>
            Public free_biko07 As String
            ''' <summary>送り状発行システム-記事8</summary>
            Public free_biko08 As String
            ''' <summary>送り状発行システム-記事9</summary>
            Public free_biko09 As String
            ''' <summary>送り状発行システム-記事10</summary>
            Public free_biko10 As String
            ''' <summary>空港エリア配送国際関連-空港エリア配送利用区分</summary>
            Public kukoriyo_kbn As String
            ''' <summary>空港エリア配送国際関連-空港エリア配送届け日指定番号</summary>
            Public kuko_delvrydaynumutlmapIds As String
            ''' <summary>空港エリア配送-便名</summary>
            Public kuko_delvrydaynumpslnum As String
            ''' <summary>空港エリア配送-便名</summary>
            Public kuko_delvrydaynumobscod As String
            ''' <summary>空港エリア配送国際関連-国際-国名</summary>
            Public kokusya_nm As String
            ''' <summary>空港エリア配送国際関連-国際-取り扱い品名</summary>
            Public riyobin_nm As String
            ''' <summary>余暇関連-余暇商品区分</summary>
            Public leisure_kbn As String
            ''' <summary>余暇関連-プレイ日付</summary>
            Public play_ymd As String
            ''' <summary>余暇関連-プレイ時間帯</summary>
            Public play_hh As String
            ''' <summary>余暇関連-クラブ本数</summary>
            Public club_honsu As String
            ''' <summary>余暇関連-お福送り集荷日</summary>
            Public fukurosyuka_ymd As String
            ''' <summary>余暇関連-お福送り送り場所区分</summary>
            Public okurijyo_place_kbn As String
            ''' <summary>リサイクル便・送り先カンパニーメンバーID</summary>
            Public saki_com_member_id As String
            ''' <summary>リサイクル便・送り先ＰＣ－ＩＤ</summary>
            Public saki_com_pc_id As String
            ''' <summary>リサイクル便・送り先ログイン利用者所属グループID</summary>
            Public saki_login_group_id As String
            ''' <summary>リサイクル便・送り先ログイン利用者ID</summary>
            Public saki_login_user_id As String
            ''' <summary>リサイクル便・送り先ログイン利用者所属グループ名</summary>
            Public saki_login_group_nm As String
            ''' <summary>リサイクル便・送り先ログイン利用者名</summary>
            Public saki_login_user_nm As String
            ''' <summary>リサイクル便・送り先郵便番号</summary>
            Public saki_zip As String
            ''' <summary>リサイクル便・送り先電話番号</summary>
            Public saki_tel As String
            ''' <summary>リサイクル便・送り先ＪＩＳ</summary>
            Public saki_jis As String
            ''' <summary>リサイクル便・送り先番地</summary>
            Public saki_adr_banchi As String
            ''' <summary>リサイクル便・送り先号</summary>
            Public saki_adr_gou As String
            ''' <summary>リサイクル便・送り先ビル名</summary>
            Public saki_adr_biru As String
            ''' <summary>リサイクル便・送り先送り情報区分</summary>
            Public saki_okuri_inf_kbn As String
            ''' <summary>リサイクル便・送り先送り情報メールアドレス</summary>
            Public saki_okuri_inf_mail_adr As String
            ''' <summary>集荷日関連-集荷希望日区分</summary>
            Public syuka_kibou_kbn As String
            ''' <summary>集荷日関連-集荷年月日</summary>
            Public syuka_ymd As String
            ''' <summary>集荷日関連-集荷時間帯</summary>
            Public syuka_zon_kbn As String
            ''' <summary>集荷日関連・集荷店所連携区分</summary>
            Public shiten_renkei_kbn As String
            ''' <summary>代引き関連-代引き品代（金額）</summary>
            Public daibiki_shinadai_kingaku As String
            ''' <summary>代引き関連-代引き品代消費税額（金額）</summary>
            Public daibiki_shinashohizei_kingaku As String
            ''' <summary>代引き関連-代引き品代課税額（金額）</summary>
            Public daibiki_shinakazei_kingaku As String
            ''' <summary>代引き関連-代引き品代内消費税額（金額）</summary>
            Public daibiki_shinainshizei_kingaku As String
            ''' <summary>代引き関連-代引き品代送金額（部分出力）</summary>
            Public daibiki_shinasokin_amn As String
            ''' <summary>代引き関連-代引き品代送金額（金額）</summary>
            Public daibiki_shinasokin_kingaku As String
            ''' <summary>代引き関連-代引き品代まとめ払い区分</summary>
            Public daibiki_matome_kbn As String
            ''' <summary>代引き関連-引替金集約区分</summary>
            Public hikikaekin_syuyaku_kbn As String
            ''' <summary>代引関連-代引送金区分</summary>
            Public daibiki_sokin_kbn As String

            ''' <summary>配達関連-運賃（部分出力）</summary>
            Public unchin_amn As String
            ''' <summary>配達関連-運賃（部分出力）</summary>
            Public fukurounchin_amn As String
            ''' <summary>配達関連-基本料金（部分出力）</summary>
            Public kihonryokin_amn As String
            ''' <summary>配達関連-割増金（部分出力）</summary>
            Public warimashi_amn As String
            ''' <summary>配達関連-速達指定（部分出力）</summary>
            Public sokutatsushitei_amn As String
            ''' <summary>配達関連-保冷（部分出力）</summary>
            Public horei_amn As String
            ''' <summary>配達関連-割引（部分出力）</summary>
            Public waribiki_amn As String
            ''' <summary>配達関連-郵便書留（部分出力）</summary>
            Public yuubinsyokei_amn As String
            ''' <summary>配達関連-書留（部分出力）</summary>
            Public kakitome_amn As String
            ''' <summary>配達関連-資材（部分出力）</summary>
            Public shizai_amn As String
            ''' <summary>配達関連-代引き料（部分出力）</summary>
            Public daibiki_hikikae_amn As String
            ''' <summary>配達関連-調整額（部分出力）</summary>
            Public chosei_amn As String
            ''' <summary>配達関連-その他（部分出力）</summary>
            Public sonota_amn As String
            ''' <summary>配達関連-運賃消費税額（部分出力）</summary>
            Public unchinshohizei_amn As String
            ''' <summary>配達関連-領収（部分出力）</summary>
            Public ryosyu_amn As String

            ''' <summary>配達関連-留置き期間（部分出力）</summary>
            Public tomeoki_kikan As String
            ''' <summary>郵便番号エラー区分</summary>
            Public zip_error_kbn As String
            ''' <summary>業者区分</summary>
            Public comgyoshu_kbn As String
            ''' <summary>仮パッケージ上の商品コード</summary>
            Public kamotsushohin_cd As String
            ''' <summary>特集郵送区分</summary>
            Public tokushuyuso_kbn As String
            ''' <summary>仕分けナンバー</summary>
            Public shiwake_no As String
            ''' <summary>配達店所コード</summary>
            Public haiten_cd As String
            ''' <summary>事業所指示場区分</summary>
            Public jigyoshoshishobako_kbn As String
            ''' <summary>着払郵送料金アカウントコード</summary>
            Public chakuunchin_cd As String
            ''' <summary>支払区分</summary>
            Public shiharai_kbn As String
            ''' <summary>特殊料金種別</summary>
            Public tokuryokin_sbt As String
            ''' <summary>料金体系区分</summary>
            Public ryokin_taikei_kbn As String
            ''' <summary>料金サイズまたは重量</summary>
            Public ryokin_sizeorjyuryo As String
            ''' <summary>料金計算区分</summary>
            Public ryokin_calc_kbn As String
            ''' <summary>料金計算エラー区分</summary>
            Public ryokin_calc_error_kbn As String
            ''' <summary>消費税負担区分</summary>
            Public shohizei_bear_kbn As String
            ''' <summary>消費税計算区分</summary>
            Public shohizei_calc_kbn As String
            ''' <summary>代引き料金計算種別</summary>
            Public hikikaekin_calc_sbt As String
            ''' <summary>差出郵便番号</summary>
            Public sashidashi_zip As String
            ''' <summary>差出都道府県ＪＩＳ</summary>
            Public sashidashi_ken_jis As String
            ''' <summary>差出市区町村ＪＩＳ</summary>
            Public sashidashi_shiku_jis As String
            ''' <summary>地帯区分</summary>
            Public chitai_kbn As String
            ''' <summary>公布種別</summary>
            Public kofu_sbt As String
            ''' <summary>加入者名</summary>
            Public kanyusya_nm As String
            ''' <summary>振替カウント</summary>
            Public furikae_account As String
            ''' <summary>相互決済スケージュール立てアカウント</summary>
            Public sogo_account As String
            ''' <summary>まとめ送金</summary>
            Public matome_sokin_amn As String
            ''' <summary>まとめ送金額</summary>
            Public matome_sokin_kingaku As String
            ''' <summary>まとめ書き込み年月日</summary>
            Public matome_kakikomi_ymd As String
            ''' <summary>まとめ入金年月日</summary>
            Public matome_nyukin_ymd As String
            ''' <summary>まとめ経理年月日</summary>
            Public matome_keiri_ymd As String
            ''' <summary>まとめ決定種別</summary>
            Public matome_kessai_sbt As String
            ''' <summary>取り込み年月日</summary>
            Public torikomi_ymd As String
            ''' <summary>先連携受信年月日</summary>
            Public saki_renkeijushin_ymd As String
            ''' <summary>集約年月日</summary>
            Public syuyaku_ymd As String
            ''' <summary>先連携送信年月日</summary>
            Public saki_renkeisoshin_ymd As String
            ''' <summary>送りプリント年月日</summary>
            Public okuriprint_ymd As String
            ''' <summary>引き替えプリント年月日</summary>
            Public hikaeprint_ymd As String
            ''' <summary>予約書け年月日</summary>
            Public yoyakumake_ymd As String
            ''' <summary>依頼書け年月日</summary>
            Public khikiukemake_ymd As String
            ''' <summary>追跡年月日</summary>
            Public tsuiseki_no_ymd As String
            ''' <summary>運賃計算年月日</summary>
            Public unchincalc_ymd As String
            ''' <summary>お届けメール作成年月日</summary>
            Public todoke_mailmake_ymd As String
            ''' <summary>依頼主メール送信年月日</summary>
            Public goirai_mailsoshin_ymd As String
            ''' <summary>差し出しプリント年月日</summary>
            Public sashidashiprint_ymd As String
            ''' <summary>受領書プリント年月日</summary>
            Public juryosyoprint_ymd As String
            ''' <summary>受領書ＩＤ</summary>
            Public juryosyo_id As String
            ''' <summary>送り状ＦＤ作成年月日</summary>
            Public oguchifdmake_ymd As String
            ''' <summary>送り状プレプリント年月日</summary>
            Public okuripreprint_ymd As String
            ''' <summary>引受作業年月日</summary>
            Public khikiuke_sagyo_ymd As String
            ''' <summary>配完作業年月日</summary>
            Public haikan_sagyo_ymd As String
            ''' <summary>自己作業年月日</summary>
            Public jiko_sagyo_ymd As String
            ''' <summary>代引き送金作業年月日</summary>
            Public daibikisokin_sagyo_ymd As String
            ''' <summary>配ステータス集約コード</summary>
            Public hai_statussyuyaku_cd As String
            ''' <summary>配ステータス明細コード</summary>
            Public hai_statusmeisai_cd As String
            ''' <summary>出荷元先区分</summary>
            Public syukkamotosaki_kbn As String
            ''' <summary>入力区分</summary>
            Public input_kbn As String
            ''' <summary>入力補助区分</summary>
            Public input_hojo_kbn As String
            ''' <summary>運賃使用区分</summary>
            Public unchin_siyo_kbn As String
            ''' <summary>ユメール／Ｓｐ使用区分</summary>
            Public yumail_spsiyo_kbn As String
            ''' <summary>相手情報-総個数（保存用）</summary>
            Public trans_sokosu_suryo As String
            ''' <summary>相手情報-複数個数（保存用）</summary>
            Public trans_fukusuko_suryo As String
            ''' <summary>
            ''' 代引き品台（プリプロダクション改善２、項番25）
            ''' 相手情報-代引き品代（金額）（保存用）
            ''' </summary>
            Public trans_daibiki_shinadai_kingaku As String
            ''' <summary>
            ''' 代引き品台消費税額（プリプロダクション改善２、項番25）
            ''' 相手情報-代引き品代消費税額（金額）（保存用）
            ''' </summary>
            Public trans_daibiki_shinashohizei_kingaku As String
            ''' <summary>相手情報-荷物金額（保存用）</summary>
            Public trans_kamotsu_amn As String
            ''' <summary>相手情報-商品重量（保存用）</summary>
            Public trans_shohin_jyuryo As String
            ''' <summary>相手情報-敷居重量（保存用）</summary>
            Public trans_shikii_jyuryo As String
            ''' <summary>相手情報-送り状金額（保存用）</summary>
            Public trans_songaiyosyo_amn As String
            ''' <summary>削除区分</summary>
            Public del_kbn As String
            ''' <summary>登録年月日</summary>
            Public toroku_ymd As String
            ''' <summary>更新年月日</summary>
            Public koshin_ymd As String
            ''' <summary>更新ログイン利用者所属グループＩＤ</summary>
            Public koshin_login_group_id As String
            ''' <summary>更新ログイン利用者ＩＤ</summary>
            Public koshin_login_user_id As String
            ''' <summary>予約／識別コード</summary>
            Public yoyaku_shikibetsu_cd As String
            ''' <summary>ＣＶＳ判別用コード</summary>
            Public cvs_hanbetsu_cd As String
            ''' <summary>ＣＶＳ業者コード</summary>
            Public cvs_gyosya_cd As String
            ''' <summary>ＣＶＳコード</summary>
            Public cvs_cvs_cd As String
            ''' <summary>ＣＶＳ名（漢字）</summary>
            Public cvs_cvs_nm As String
            ''' <summary>ＣＶＳ店舗コード</summary>
            Public cvs_tenpo_cd As String
            ''' <summary>ＣＶＳ店舗名（漢字）</summary>
            Public cvs_tenpo_nm As String
            ''' <summary>ＣＶＳ認証番号</summary>
            Public cvs_ninsho_no As String
            ''' <summary>
            ''' These four matome amounts are held as String like every other HeadRow field, so they
            ''' must be parsed before any arithmetic.
            ''' </summary>
            Public matome_shinadai_kingaku As String
            ''' <summary>
            ''' The names follow the pattern of daibiki_shinashohizei_kingaku and the other
            ''' daibiki_shina fields above, with a matome prefix.
            ''' </summary>
            Public matome_shinashohizei_kingaku As String
            ''' <summary>
            ''' The amount strings carry no format rule here; their content depends entirely on what
            ''' the code filling HeadRow writes.
            ''' </summary>
            Public matome_shinainshizei_kingaku As String
            ''' <summary>
            ''' This is one of four adjacent fields without a summary, declared just before the ten
            ''' field_yobi spare fields.
            ''' </summary>
            Public matome_shinakazei_kingaku As String
            ''' <summary>予備フィールド01</summary>
            Public field_yobi01 As String
            ''' <summary>予備フィールド02</summary>
            Public field_yobi02 As String
            ''' <summary>予備フィールド03</summary>
            Public field_yobi03 As String
            ''' <summary>予備フィールド04</summary>
            Public field_yobi04 As String
            ''' <summary>予備フィールド05</summary>
            Public field_yobi05 As String
            ''' <summary>予備フィールド06</summary>
            Public field_yobi06 As String
            ''' <summary>予備フィールド07</summary>
            Public field_yobi07 As String
            ''' <summary>予備フィールド08</summary>
            Public field_yobi08 As String
            ''' <summary>予備フィールド09</summary>
            Public field_yobi09 As String
            ''' <summary>予備フィールド10</summary>
            Public field_yobi10 As String
        End Structure

        ''' <summary>
        ''' カラムからのデータ読み込み時のデータ補完
        ''' </summary>
        ''' <param name="src"></param>
        ''' <param name="columnName"></param>
        ''' <param name="replaceValue"></param>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        Private Shared Function GetDataTableData(ByVal src As DataRow, ByVal columnName As String, ByVal replaceValue As String) As String

            ' Returns the named column's value from src as text, or replaceValue when the column
            ' is absent. src itself must not be Nothing, because reading src.Table would throw.
            ' The String.Empty start value is always overwritten by one of the two branches.
            Dim ret As String = String.Empty

            ' AndAlso short-circuits, so Columns is read only when the row has a table. For a row
            ' whose table has no column by this name, the Else branch runs instead of the indexer
            ' throwing.
            If Not src.Table Is Nothing AndAlso src.Table.Columns.Contains(columnName) Then
                ' A database NULL comes back as DBNull, whose ToString gives an empty string, so
                ' NULL yields "" and not replaceValue. Non-string values use their default
                ' ToString, so a DateTime or Decimal is formatted by the current culture; for
                ' example, the Decimal 1500 becomes "1500".
                ret = src(columnName).ToString
            Else
                ' replaceValue is returned unchanged, so passing Nothing makes the result Nothing.
                ' For example, asking for a column the table lacks with replaceValue "0" returns
                ' "0".
                ret = replaceValue
            End If

            ' The result is always whatever one of the two branches set; this method never returns
            ' the String.Empty start value.
            Return ret
        End Function

    End Class
End Namespace
