' Reads saved template records whose columns are spread over T070DTplpcPlnTrxHer_1, _2 and _3,
' which are joined on com_member_id, com_pc_id and tpl_id, and holds one record as the all-string
' HeadRow structure. Each query is built as SQL text in a StringBuilder, run through a
' PreparedQuery, and the PreparedQuery is disposed in a Finally block. The three
' GetT070DTplpcPlnTrxHer methods split the joined columns into three result tables, each tagged
' with the same primary_key, while d returns the join as a reusable subquery. GetTemplateList
' lists names and IDs for the current member and PC, and ConvertToDpcPlnTrxHer copies a HeadRow
' into another record's Head.
Option Strict Off

Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity

    ''' <summary>
    ''' Has only Shared members and one nested structure, so it keeps no state between calls, and
    ''' each query method builds its own StringBuilder and PreparedQuery. Every multi-table query
    ''' here joins _1, _2 and _3 on the same three key columns. FindByPrimaryKey and GetTemplateList
    ''' read _1 alone. Option Strict Off at the top is what lets the late-bound string concatenation
    ''' on DataRow items compile.
    ''' </summary>
    Public Class T070DTplpcPlnTrxHer

        ''' <summary>
        ''' Flat image of one template record in which every field is a String, so amounts, counts,
        ''' weights and YYYYMMDD dates travel as text and any numeric or date handling falls to
        ''' whoever reads them. Because this is a Structure, it is copied on assignment and when
        ''' passed ByVal, as ConvertToDpcPlnTrxHer receives it. A callee's changes to its copy
        ''' therefore do not reach the caller. Detail is the exception: the copy holds the same
        ''' ArrayList reference, so items added through one copy show up in the other.
        ''' </summary>
        Public Structure HeadRow
            'I_T070DTplpcPlnTrxHer_$SI

            '****************************   pcHERモデル   *******************************
            Public com_member_id As String                       '会員固有ID
            Public com_pc_id As String                          'PC識別ID
            ''' <summary>
            ''' Third part of the key. FindByPrimaryKey writes it into its SQL through the number
            ''' formatter, while the other two keys go through the character formatter.
            ''' GetTemplateList returns it as VALUE_MEMBER and sorts the list by it.
            ''' ConvertToDpcPlnTrxHer does not carry it over, so the converted record does not keep
            ''' the template ID.
            ''' </summary>
            Public tpl_id As String                             '個別出力テンプレートID
            '*** 個別出力テンプレートNO
            Public tpl_nm As String                             '個別出力テンプレート名称
            '*** 伝票種別
            Public entry_type As String                         '(コード)

            '*************************   pcHERリクエストデータ   ***************************
            '****************************   ヘッダーデータ   ******************************
            Public moto_commember_id As String                  '[元データ]操作者会員固有ID
            ''' <summary>
            ''' ConvertToDpcPlnTrxHer copies each moto_ field one to one into the Head field of the
            ''' same name. Among the three slice queries, GetT070DTplpcPlnTrxHer1 is the one that
            ''' returns them, after tpl_nm and entry_type.
            ''' </summary>
            Public moto_pc_id As String                         '[元データ]操作者PCID
            Public moto_login_group_id As String                '[元データ]操作者ログイン部署ID
            Public moto_login_user_id As String                 '[元データ]操作者ログインユーザーID
            Public moto_login_group_nm As String                '[元データ]操作者ログイン部署名称
            Public moto_login_user_nm As String                 '[元データ]操作者ログインユーザー名
            Public moto_zip As String                           '[元データ]操作者郵便番号
            Public moto_tel As String                           '[元データ]操作者電話番号
            Public moto_jis As String                           '[元データ]操作者JIS市区町村コード
            Public moto_adr_banchi As String                    '[元データ]操作者住所番地
            Public moto_adr_gou As String                       '[元データ]操作者住所号
            Public moto_adr_biru As String                      '[元データ]操作者住所ビル名
            Public template_no As String
            Public todoke_group_cd As String
            Public syori_no As String
            Public okyakusama_kanri_no As String
            Public tsuiseki_no As String
            Public daihyo_tsuiseki_no As String
            ''' <summary>
            ''' uketsuke_ymd, haisoyoteidd_ymd, hassou_ymd, syukka_kigen_ymd and tochaku_kigen_ymd
            ''' are selected through RTRIM in d and GetT070DTplpcPlnTrxHer1. Values read from those
            ''' results therefore carry no trailing spaces. haisoyoteitime_kbn, which sits between
            ''' them, is returned unchanged.
            ''' </summary>
            Public uketsuke_ymd As String
            Public haisoyoteidd_ymd As String
            Public haisoyoteitime_kbn As String
            Public hassou_ymd As String
            Public syukka_kigen_ymd As String
            Public tochaku_kigen_ymd As String
            '*** 輸送方法区分
            Public yubin_sbt As String
            Public horei_sbt As String
            Public motochaku_sbt As String
            Public daibiki_sbt As String
            Public kakitome_security_sbt As String
            Public haitatsu_zon_shiteiyubin_sbt As String
            Public print_no As String

            '***************************   届け元（客）   *****************************
            '********************************   基本情報   *******************************
            Public todoke_kokyaku_key_cd As String              '顧客キーコード
            ''' <summary>
            ''' In this customer block only the zip is selected through RTRIM, in d and
            ''' GetT070DTplpcPlnTrxHer1. The address, name, kana and phone fields come back exactly
            ''' as stored, trailing spaces included.
            ''' </summary>
            Public todoke_kokyaku_zip As String                 '郵便番号
            Public todoke_kokyaku_adr1 As String                '住所１
            Public todoke_kokyaku_adr2 As String                '住所２
            Public todoke_kokyaku_adr3 As String                '住所３
            Public todoke_kokyaku1_nm As String                 '氏名１
            Public todoke_kokyaku2_nm As String                 '氏名２
            Public todoke_kokyakukana1_kn As String             '氏名カナ１
            Public todoke_kokyakukana2_kn As String             '氏名カナ２
            Public todoke_keisho_kbn As String                  '敬称区分
            Public todoke_kokyaku_tel As String                 '電話番号

            '********************************   当日メール   *****************************
            Public todoke_mail1_adr As String                   'メール１ア ドレス
            Public todoke_mail1_sbt As String                   'メール１種別
            Public todoke_mail2_adr As String                   'メール２アドレス
            Public todoke_mail2_sbt As String                   'メール２種別

            '********************************   局留情報   *******************************
            Public todoke_kyokudome_kbn As String               '局留区分
            Public todoke_kyokudome_zip As String               '局留郵便番号
            Public todoke_kyokudome_shiten_nm As String         '局留支店名
            Public todoke_kyokudome_adr As String               '局留住所
            Public todoke_kyokudomemail_kbn As String           '局留メール利用区分
            Public todoke_haitatsumail_kbn As String            '配達メール区分
            Public todoke_saihaitatsumail_kbn As String         '再配達お知らせメール区分
            Public todoke_kokyaku_jis As String
            Public todoke_customerbar_cd As String

            '***************************   依頼主   *******************************

            '********************************   基本情報   *******************************
            Public goirai_kokyaku_key_cd As String              '顧客キーコード
            Public goirai_riyo_doitsu_kbn As String             '利用者・出荷人一致区分
            Public goirai_syuka_doitsu_kbn As String            '集荷人・出荷人一致区分
            Public goirai_kokyaku_zip As String                 '郵便番号
            Public goirai_kokyaku_adr1 As String                '住所１
            Public goirai_kokyaku_adr2 As String                '住所２
            Public goirai_kokyaku_adr3 As String                '住所３
            Public goirai_kokyaku1_nm As String                 '氏名１
            Public goirai_kokyaku2_nm As String                 '氏名２
            Public goirai_kokyakukana1_kn As String             '氏名カナ１
            Public goirai_kokyakukana2_kn As String             '氏名カナ２
            Public goirai_keisho_kbn As String                  '敬称区分
            Public goirai_kokyaku_tel As String                 '電話番号

            '********************************   当日メール   *****************************
            Public goirai_mail1_adr As String                   'メール１ア ドレス
            Public goirai_mail1_sbt As String                   'メール１種別
            Public goirai_mail2_adr As String                   'メール２アドレス
            Public goirai_mail2_sbt As String                   'メール２種別

            '********************************   基本情報   *******************************
            Public goirai_niokurishiji_kbn As String            '荷送人指示区分
            Public goirai_todokemail_kbn As String              '届け完了メール区分
            Public goirai_todokehagaki_kbn As String            '届け完了はがき区分
            Public goirai_kokyaku_jis As String
            Public goirai_customerbar_cd As String
            Public goirai_mailriyo_kbn As String

            '***************************   出荷元（客）   *****************************
            '********************************   連携元サイト情報   ************************
            Public syuka_kokyaku_key_cd As String               '顧客キーコード
            ''' <summary>
            ''' syuka_kokyaku_key_cd, just above, starts the run of fields that
            ''' GetT070DTplpcPlnTrxHer2 selects, and that run ends at daibiki_shinadai_kingaku. This
            ''' one is marked as coming from another table. Like most columns here, it is selected
            ''' without a table prefix, so each such statement works only while exactly one of the
            ''' three joined tables has a column with this name.
            ''' </summary>
            Public syuka_renkei_kbn As String                  '[別テーブル]連携区分
            Public lin_shop_cop_cd As String
            Public syuka_iraisaki_tensho_cd As String           '出荷依頼先店舗コード
            Public lin_shop_nm As String                        '連携サイト名
            Public syuka_kokyaku_zip As String                  '郵便番号
            Public syuka_kokyaku_adr1 As String                 '住所１
            Public syuka_kokyaku_adr2 As String                 '住所２
            Public syuka_kokyaku_adr3 As String                 '住所３
            Public syuka_kokyaku1_nm As String                  '氏名１
            Public syuka_kokyaku2_nm As String                  '氏名２
            Public syuka_kokyakukana1_kn As String              '氏名カナ１
            Public syuka_kokyakukana2_kn As String              '氏名カナ２
            Public syuka_keisho_kbn As String                   '敬称区分
            Public syuka_kokyaku_tel As String                  '電話番号
            Public syuka_kokyaku_jis As String
            '***************************   集荷依頼   *****************************
            '********************************   集荷依頼基本情報   ************************
            Public jyuchu_no As String                          '受注番号
            '********************************   荷物情報   
            Public waremono_kbn As String                       '割れ物区分
            Public namamono_kbn As String                       '生物区分
            Public binrui_kbn As String                         '便類区分
            Public sakasama_ng_kbn As String                    '逆様NG区分
            Public shitadumi_ng_kbn As String                   '下積NG区分
            Public size_kbn As String                           'サイズ区分
            ''' <summary>
            ''' The capital S differs from the column name shohin_jyuryo_amn and from the Head field
            ''' it is copied into. Visual Basic identifiers ignore case, so this is a spelling
            ''' difference only and the conversion still compiles against the lower-case field.
            ''' </summary>
            Public Shohin_jyuryo_amn As String              '重量(KG単位)
            Public shikii_jyuryo As String                      '敷居重量
            Public over_25kg_kbn As String                      '重量25kgオーバー区分
            Public nimotsu_amn As String                    '手入力(cm単位)
            Public songaiyosyo_amn As String
            '********************************   配達指定   
            Public haitatsushitei_sbt As String                 '配達指定種別
            ''' <summary>
            ''' Selected through RTRIM in d and GetT070DTplpcPlnTrxHer2, unlike the three
            ''' haitatsushitei_ type and slot fields around it.
            ''' </summary>
            Public haitatsushitei_ymd As String                 '配達指定日
            Public haitatsushitei_yobi_sbt As String            '配達指定曜日種別
            Public haitatsushitei_zon_kbn As String             '配達指定時間枠帯区分
            '********************************   差出区分   
            Public sashidashi_kbn As String                     '差出区分
            '********************************   割引対象(YP)   
            Public yupack_oufukuwari_kbn As String              '往復割区分(YP)
            Public yupack_suryowari_kbn As String               '数量割区分(YP)
            Public yupack_fukusuwari_kbn As String              '複数割区分(YP)
            Public yupack_doitsuwari_kbn As String              '同一割区分(YP)
            Public yupack_seisakuwari_kbn As String             '請求書作成分割割区分(YP)
            '********************************   セット商品   
            Public setshohin_cd As String                       'セット商品コード
            Public setshohin_kbn As String                      'セット商品区分
            '********************************   送り状印字組数   
            Public sou_kosu As String                          '送り状印字組数
            Public yuso_kosu As String                          '郵送組数
            '********************************   備考   
            Public kiji1_nm As String                           '記事１
            Public kiji2_nm As String                           '記事２
            ''' <summary>
            ''' Ten free-text slots. d and GetT070DTplpcPlnTrxHer2 select them, and
            ''' ConvertToDpcPlnTrxHer copies them one to one. Adding an eleventh means changing this
            ''' structure, both select lists and the conversion together.
            ''' </summary>
            Public free_biko01 As String                       '自由記入項目1
            Public free_biko02 As String                       '自由記入項目2
            Public free_biko03 As String                       '自由記入項目3
            Public free_biko04 As String                       '自由記入項目4
            Public free_biko05 As String                       '自由記入項目5
            Public free_biko06 As String                     '自由記入項目6
            Public free_biko07 As String                       '自由記入項目7
            Public free_biko08 As String                     '自由記入項目8
            Public free_biko09 As String                     '自由記入項目9
            Public free_biko10 As String                     '自由記入項目10

            '***************************  空港基本情報   
            Public kukoriyo_kbn As String                       '空港利用区分
            Public kuko_delvrydaynumutlmapIds As String         '空港コード
            Public kuko_delvrydaynumpslnum As String            '空港指定番号
            Public kuko_delvrydaynumobscod As String            '空港指定名
            Public kokusya_nm As String                         '航空社名
            Public riyobin_nm As String                         '利用便名

            '***************************　レジャー基本情報  
            Public leisure_kbn As String                         'レジャー区分     
            ''' <summary>
            ''' play_ymd and fukurosyuka_ymd are selected through RTRIM in d and
            ''' GetT070DTplpcPlnTrxHer2. play_hh and club_honsu are returned as stored.
            ''' </summary>
            Public play_ymd As String                         'プレー年月日   
            Public play_hh As String                         'プレー時間   
            Public club_honsu As String                         'クラブ本数   
            Public fukurosyuka_ymd As String


            '***************************　COM置き場情報  
            Public okurijyo_place_kbn As String                  '送り状置き場区分       
            ''' <summary>
            ''' The saki_ block lines up with the moto_ block field for field: two IDs, login group
            ''' and user IDs and names, zip, phone, JIS code and three address parts. It adds two
            ''' okuri_inf fields at the end. Note that the member ID is spelled saki_com_member_id
            ''' here but moto_commember_id in the other block. d and GetT070DTplpcPlnTrxHer2 select
            ''' these fields, not the first slice.
            ''' </summary>
            Public saki_com_member_id As String             'COM会員固有ID         
            Public saki_com_pc_id As String                 'COM用パソコンID      
            Public saki_login_group_id As String            'COMログイン部署ID    
            Public saki_login_user_id As String                 'COMログインユーザーID  
            Public saki_login_group_nm As String            'ログイン部署名称  
            Public saki_login_user_nm As String              'ログインユーザー名   
            Public saki_zip As String                           '郵便番号       
            Public saki_tel As String                           '電話番号       
            Public saki_jis As String                           'JIS市区町村コード    
            Public saki_adr_banchi As String                     '住所番地       
            Public saki_adr_gou As String                        '住所号       
            Public saki_adr_biru As String                       '住所ビル名       
            Public saki_okuri_inf_kbn As String             '送り状情報付加区分      
            Public saki_okuri_inf_mail_adr As String    '送り状情報付加整形用メールアドレス    

            '***************************　出荷情報  
            Public syuka_kibou_kbn As String                 '引受希望区分       
            ''' <summary>
            ''' d and GetT070DTplpcPlnTrxHer2 select syuka_ymd through RTRIM, but
            ''' GetT070DTplpcPlnTrxHer3 selects it untrimmed. The second and third result tables
            ''' both contain syuka_kibou_kbn, syuka_ymd, syuka_zon_kbn and shiten_renkei_kbn, so the
            ''' two tables can differ on syuka_ymd only by trailing spaces.
            ''' </summary>
            Public syuka_ymd As String                        '出荷予定日       
            Public syuka_zon_kbn As String                  '出荷希望時間帯区分     
            Public shiten_renkei_kbn As String               '支店連携希望有無       


            '***************************   代引情報   *****************************
            '********************************   代引品代情報   ************************
            Public daibiki_shinadai_kingaku As String           '対象金額(品代)額
            ''' <summary>
            ''' From here on, the fields belong to the select list of GetT070DTplpcPlnTrxHer3. That
            ''' list begins one field earlier, with daibiki_shinadai_kingaku, which
            ''' GetT070DTplpcPlnTrxHer2 also returns as its last column.
            ''' </summary>
            Public daibiki_shinashohizei_kingaku As String      '内消費税額

            Public daibiki_shinakazei_kingaku As String      '内課税額
            Public daibiki_shinainshizei_kingaku As String

            ''' <summary>
            ''' Each fee exists as an _amn and a _kingaku string. Nothing in this class derives one
            ''' from the other or checks that they agree.
            ''' </summary>
            Public daibiki_shinasokin_amn As String         '送金手数料代金（手入力、円単位）
            Public daibiki_shinasokin_kingaku As String     '内送金手数料額
            Public daibiki_matome_kbn As String
            '********************************   取扱区分   
            Public hikikaekin_syuyaku_kbn As String             '引替金集約区分
            Public daibiki_sokin_kbn As String                  '代引送金区分

            '***************************   通常情報   *****************************
            '********************************   ご請求料金情報   ************************
            Public unchin_amn As String                      '運賃額（手入力、円単位）
            ''' <summary>
            ''' All billing amounts are held as strings. Nothing here sums or validates them, so a
            ''' total such as unchin_amn is not recomputed when one of its component amounts below
            ''' is changed.
            ''' </summary>
            Public fukurounchin_amn As String               '内(包括)付加運賃額（手入力、円単位）
            Public kihonryokin_amn As String                '内(包括)基本料額（手入力、円単位）
            Public warimashi_amn As String                  '内(包括)割増額（手入力、円単位）
            Public sokutatsushitei_amn As String        '内(包括)速達指定額（手入力、円単位）
            Public horei_amn As String                      '保険価格額（手入力、円単位）
            Public waribiki_amn As String                   '割引額（手入力、円単位）
            Public yuubinsyokei_amn As String               '郵便書類額（手入力、円単位）
            Public kakitome_amn As String                   '書留額（手入力、円単位）
            Public shizai_amn As String                     '資材額（手入力、円単位）
            Public daibiki_hikikae_amn As String            '代引引替額（手入力、円単位）
            Public chosei_amn As String                     '調整額（手入力、円単位）
            Public sonota_amn As String                     'その他額（手入力、円単位）
            Public unchinshohizei_amn As String             '運賃用消費税額（手入力、円単位）
            Public ryosyu_amn As String                         '領収額（手入力、円単位）


            '********************************   CORE基本情報   *******************************
            Public tomeoki_kikan As String                      '留置期間
            Public zip_error_kbn As String                  '郵便番号エラー区分
            '********************************   CORE詳細情報   *******************************
            Public comgyoshu_kbn As String        'com業種区分
            Public kamotsushohin_cd As String        '貨物商品コード
            Public tokushuyuso_kbn As String      '特殊輸送区分
            Public shiwake_no As String     '仕分け番号
            '********************************   引受店予定情報   *******************************
            Public haiten_cd As String
            Public jigyoshoshishobako_kbn As String
            Public chakuunchin_cd As String     '着運賃コード

            '********************************   基本情報   ************************
            Public shiharai_kbn As String                       '支払区分
            '********************************   料金計算情報   ************************
            Public tokuryokin_sbt As String                     '特殊料金種別
            Public ryokin_taikei_kbn As String                  '料金体系区分
            Public ryokin_sizeorjyuryo As String                'サイズ又は重量
            Public ryokin_calc_kbn As String                    '料金計算区分
            Public ryokin_calc_error_kbn As String              '料金計算エラー区分
            Public shohizei_bear_kbn As String                  '消費税込み区分
            Public shohizei_calc_kbn As String                  '消費税計算区分(ゼロ消費税選択用)
            Public hikikaekin_calc_sbt As String                '引替金計算種別
            '********************************   差出情報
            Public sashidashi_zip As String                     '郵便番号
            Public sashidashi_ken_jis As String                  '住所（都道府県）
            Public sashidashi_shiku_jis As String                  '住所（市区町村）
            '********************************   契約者情報   ************************
            Public chitai_kbn As String
            Public kofu_sbt As String                           '交付種別
            Public kanyusya_nm As String                        '加入者名
            '********************************   振替情報   ************************
            Public furikae_account As String                    '振替口座名
            Public sogo_account As String                       '総合口座名
            '********************************   料金確定情報   ************************
            Public matome_sokin_amn As String
            ''' <summary>
            ''' The matome_ date fields just below are selected through RTRIM in d and
            ''' GetT070DTplpcPlnTrxHer3. The matome_ amounts and matome_kessai_sbt are returned as
            ''' stored.
            ''' </summary>
            Public matome_sokin_kingaku As String               '内送金手数料額
            Public matome_kakikomi_ymd As String                '確定書込日
            Public matome_nyukin_ymd As String                  '確定入金日
            Public matome_keiri_ymd As String                   '確定経理日
            Public matome_kessai_sbt As String                  '料金決済種別
            '********************************   操作タイムスタンプ情報   ************************
            Public torikomi_ymd As String                       '取込年月日 YYYYMMDD
            ''' <summary>
            ''' The timestamp fields from torikomi_ymd to daibikisokin_sagyo_ymd are selected with
            ''' an AS that only repeats the column name and with no RTRIM. Any padding stored with
            ''' them reaches the reader, unlike the matome_ dates above.
            ''' </summary>
            Public saki_renkeijushin_ymd As String              '連携受信年月日 YYYYMMDD
            Public syuyaku_ymd As String                        '集約年月日
            Public saki_renkeisoshin_ymd As String              '連携返信送信年月日 YYYYMMDD
            Public okuriprint_ymd As String                     '送り状プリント正常終了年月日 YYYYMMDD
            Public hikaeprint_ymd As String                     '控えプリント正常終了年月日 YYYYMMDD
            Public yoyakumake_ymd As String                     '予約データ作成正常終了年月日 YYYYMMDD
            Public khikiukemake_ymd As String                   '簡易窓口明細データ作成正常終了年月日 YYYYMMDD
            Public unchincalc_ymd As String                     '運賃再計算年月日（全金額） YYYYMMDD
            Public todoke_mailmake_ymd As String                '届けメール作成年月日 YYYYMMDD
            Public goirai_mailsoshin_ymd As String              '依頼主メール送信年月日 YYYYMMDD
            Public sashidashiprint_ymd As String            '差出票プリント年月日 YYYYMMDD
            Public juryosyoprint_ymd As String                  '受領証プリント年月日 YYYYMMDD
            Public oguchifdmake_ymd As String                   '大口取引先FDファイル作成年月日 YYYYMM
            Public okuripreprint_ymd As String              '送りプレプリント正常終了年月日 YYYYMMDD
            Public khikiuke_sagyo_ymd As String             '簡易引受作業済年月日 YYYYMMDD
            Public haikan_sagyo_ymd As String                   '配完作業済年月日 YYYYMMDD
            Public jiko_sagyo_ymd As String                     '事故作業済年月日 YYYYMMDD
            Public daibikisokin_sagyo_ymd As String             '代引送金作業済年月日 YYYYMMDD

            '********************************   配完帳票情報   ************************
            Public hai_statussyuyaku_cd As String               '配完ステータス集約コード
            Public hai_statusmeisai_cd As String                '配完ステータス明細コード

            '***************************   付加情報   *****************************
            Public syukkamotosaki_kbn As String                 '出荷元先
            Public input_kbn As String                          '入力区分
            Public input_hojo_kbn As String                     '入力補助区分
            Public unchin_siyo_kbn As String                    '運賃使用区分
            Public yumail_spsiyo_kbn As String              '【V11】（販売管理用）

            '***************************   販売管理用   *****************************
            Public trans_sokosu_suryo As String            '【V11】（販売管理用）
            Public trans_fukusuko_suryo As String          '【V11】（販売管理用）
            Public trans_daibiki_shinadai_kingaku As String    '【V11】（販売管理用）
            Public trans_daibiki_shinashohizei_kingaku As String    '【V11】（販売管理用）
            Public trans_kamotsu_amn As String             '【V11】（販売管理用）
            Public trans_shohin_jyuryo As String             '【V11】（販売管理用）
            Public trans_shikii_jyuryo As String             '【V11】（販売管理用）
            Public trans_songaiyosyo_amn As String             '【V11】（販売管理用）

            '***************************   共通   *****************************
            '********************************   制御情報   *******************************
            Public del_kbn As String                            '削除区分
            ''' <summary>
            ''' toroku_ymd and koshin_ymd are selected plainly, without RTRIM or an alias. This
            ''' class never writes them or the koshin_login_ IDs, and only reads them.
            ''' </summary>
            Public toroku_ymd As String
            Public koshin_ymd As String
            Public koshin_login_group_id As String              '更新者ログイン部署ID
            Public koshin_login_user_id As String               '更新者ログインユーザーID
            '********************************   予備項目   *******************************
            Public field_yobi01 As String                       '予備項目１
            ''' <summary>
            ''' Ten spare columns handled like the free_biko slots. d and GetT070DTplpcPlnTrxHer3
            ''' select them, and ConvertToDpcPlnTrxHer copies each one by name.
            ''' </summary>
            Public field_yobi02 As String                       '予備項目２
            Public field_yobi03 As String                       '予備項目３
            Public field_yobi04 As String                       '予備項目４
            Public field_yobi05 As String                       '予備項目５
            Public field_yobi06 As String                       '予備項目６
            Public field_yobi07 As String                       '予備項目７
            Public field_yobi08 As String                       '予備項目８
            Public field_yobi09 As String                       '予備項目９
            Public field_yobi10 As String                       '予備項目１０


            '***************************   CVS連携  *****************************
            Public cvs_hanbetsu_cd As String                            'CVS判別情報
            ''' <summary>
            ''' The four cvs_ fields are selected by d and GetT070DTplpcPlnTrxHer3, after the spare
            ''' columns in both.
            ''' </summary>
            Public cvs_gyosya_cd As String                              'CVS業社コード
            Public cvs_cvs_cd As String                                 'CVSコード
            Public cvs_tenpo_cd As String                               'CVS店舗コード
            'I_T070DTplpcPlnTrxHer_$EI

            'I_T070DpcPlnTrxHer_$SI
            Public Detail As ArrayList
            'I_T070DpcPlnTrxHer_$EI

        End Structure

        ''' <summary>
        ''' プライマリキーを条件にレコードを取得する
        ''' </summary>
        Public Shared Function FindByPrimaryKey( _
                                                        ByVal com_member_id As String, _
                                                        ByVal com_pc_id As String, _
                                                        ByVal tpl_id As String _
                                                        ) As DataRow

            ' Reads one record of T070DTplpcPlnTrxHer_1 by its three keys. The statement is SELECT
            ' * over that table alone, so the returned row carries only that table's columns and
            ' none from _2 or _3. Use d or the GetT070DTplpcPlnTrxHer methods when the joined
            ' record is needed.
            Dim row As DataRow = Nothing
            Dim stb As New StringBuilder
            ' query stays Nothing until CreatePreparedQuery returns. That is why the Finally block
            ' checks it before calling Dispose: if creating the query throws, there is nothing to
            ' dispose.
            Dim query As PreparedQuery = Nothing

            stb.AppendLine(" SELECT              ")
            stb.AppendLine(" *                   ")
            stb.AppendLine(" FROM                ")
            stb.AppendLine(" T070DTplpcPlnTrxHer_1 ")

            ' WHERE 1 = 1 is always true. It lets each key condition below start with AND, so
            ' conditions can be added or removed without special handling for the first one.
            stb.AppendLine(" WHERE 1 = 1         ")

            ' The helper turns each key into SQL text that is placed directly into the statement.
            ' No separate bind parameters are passed to CreatePreparedQuery, so the string built
            ' here is the whole statement.
            stb.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(com_member_id))  ' '固定値)
            stb.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(com_pc_id))  ' '固定値)

            '*** 機能：　動的パラメータ ***
            stb.AppendLine(" AND tpl_id = " & SqlHelper.GetSqlCharForNumber(tpl_id))

            Try
                ' Uses the shared DataAccess.GetInstance, as GetTemplateList does. The
                ' GetT070DTplpcPlnTrxHer methods instead take a DataAccess argument, so their
                ' callers choose the instance.
                query = DataAccess.GetInstance.CreatePreparedQuery(stb.ToString)

                ' Only the first row of the result is returned. Any further rows matching the same
                ' three keys are dropped here.
                row = query.GetFirstRow

                ' Returning from inside Try still runs the Finally block, so the query is disposed
                ' after the row has been taken from it.
                Return row

            Catch ex As Exception
                ' Any failure in creating or running the query goes back to the caller. The
                ' Finally block disposes the query before the exception leaves the method.
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' Builds the full joined record as a parenthesised SELECT under the alias
        ''' T070DTplpcPlnTrxHer and returns it as text without running it. The string is valid only
        ''' where a table may appear, such as a FROM clause in a larger statement. Outer SQL can
        ''' then refer to T070DTplpcPlnTrxHer.column without repeating the three-table join.
        ''' </summary>
        Public Shared Function d() As String

            Dim stb As New StringBuilder

            ' This opening parenthesis is matched by the closing parenthesis and alias appended at
            ' the end. Remove or change one and the subquery no longer parses inside the caller's
            ' SQL.
            stb.AppendLine(" (                   ")
            stb.AppendLine(" SELECT              ")

            ' The three key columns are prefixed with T070DTplpcPlnTrxHer_1 because all three
            ' joined tables have them, and an unprefixed name would be ambiguous. tpl_nm is
            ' prefixed here as well but not in GetT070DTplpcPlnTrxHer1.
            stb.AppendLine("T070DTplpcPlnTrxHer_1.com_member_id              ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_1.com_pc_id                  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_1.tpl_id                     ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_1.tpl_nm                     ")
            stb.AppendLine(",entry_type                 ")
            stb.AppendLine(",moto_commember_id          ")
            stb.AppendLine(",moto_pc_id                 ")
            stb.AppendLine(",moto_login_group_id        ")
            stb.AppendLine(",moto_login_user_id         ")
            stb.AppendLine(",moto_login_group_nm        ")
            stb.AppendLine(",moto_login_user_nm         ")
            stb.AppendLine(",moto_zip                   ")
            stb.AppendLine(",moto_tel                   ")
            stb.AppendLine(",moto_jis                   ")
            stb.AppendLine(",moto_adr_banchi            ")
            stb.AppendLine(",moto_adr_gou               ")
            stb.AppendLine(",moto_adr_biru              ")
            stb.AppendLine(",template_no                ")
            stb.AppendLine(",todoke_group_cd            ")
            stb.AppendLine(",syori_no                   ")
            stb.AppendLine(",okyakusama_kanri_no        ")
            stb.AppendLine(",tsuiseki_no                ")
            stb.AppendLine(",daihyo_tsuiseki_no         ")
            ' The RTRIM expressions keep their original names through AS. Outer SQL and DataRow
            ' lookups can therefore use uketsuke_ymd and the others as if the raw column were
            ' selected.
            stb.AppendLine(",RTRIM(uketsuke_ymd) AS uketsuke_ymd  ")
            stb.AppendLine(",RTRIM(haisoyoteidd_ymd) AS haisoyoteidd_ymd  ")
            stb.AppendLine(",haisoyoteitime_kbn         ")
            stb.AppendLine(",RTRIM(hassou_ymd) AS hassou_ymd")
            stb.AppendLine(",RTRIM(syukka_kigen_ymd) AS syukka_kigen_ymd")
            stb.AppendLine(",RTRIM(tochaku_kigen_ymd) AS tochaku_kigen_ymd")
            stb.AppendLine(",yubin_sbt                  ")
            stb.AppendLine(",horei_sbt                  ")
            stb.AppendLine(",motochaku_sbt              ")
            stb.AppendLine(",daibiki_sbt                ")
            stb.AppendLine(",kakitome_security_sbt      ")
            stb.AppendLine(",haitatsu_zon_shiteiyubin_sbt")
            stb.AppendLine(",print_no                   ")

            stb.AppendLine(",todoke_kokyaku_key_cd      ")
            ' rtrim in lower case is the same function as RTRIM above. SQL function names are not
            ' case-sensitive, so only the alias matters for callers.
            stb.AppendLine(",rtrim(todoke_kokyaku_zip)  as todoke_kokyaku_zip")
            stb.AppendLine(",todoke_kokyaku_adr1        ")
            stb.AppendLine(",todoke_kokyaku_adr2        ")
            stb.AppendLine(",todoke_kokyaku_adr3        ")
            stb.AppendLine(",todoke_kokyaku1_nm         ")
            stb.AppendLine(",todoke_kokyaku2_nm         ")
            stb.AppendLine(",todoke_kokyakukana1_kn     ")
            stb.AppendLine(",todoke_kokyakukana2_kn     ")
            stb.AppendLine(",todoke_keisho_kbn          ")
            stb.AppendLine(",todoke_kokyaku_tel         ")

            stb.AppendLine(",todoke_mail1_adr           ")
            stb.AppendLine(",todoke_mail1_sbt           ")
            stb.AppendLine(",todoke_mail2_adr           ")
            stb.AppendLine(",todoke_mail2_sbt           ")

            stb.AppendLine(",todoke_kyokudome_kbn       ")
            stb.AppendLine(",todoke_kyokudome_zip       ")
            stb.AppendLine(",todoke_kyokudome_shiten_nm ")
            stb.AppendLine(",todoke_kyokudome_adr       ")
            stb.AppendLine(",todoke_kyokudomemail_kbn   ")
            stb.AppendLine(",todoke_haitatsumail_kbn    ")
            stb.AppendLine(",todoke_saihaitatsumail_kbn ")
            stb.AppendLine(",todoke_kokyaku_jis         ")
            stb.AppendLine(",todoke_customerbar_cd      ")

            stb.AppendLine(",goirai_kokyaku_key_cd      ")
            stb.AppendLine(",goirai_riyo_doitsu_kbn     ")
            stb.AppendLine(",goirai_syuka_doitsu_kbn    ")
            stb.AppendLine(",rtrim(goirai_kokyaku_zip) as goirai_kokyaku_zip")
            stb.AppendLine(",goirai_kokyaku_adr1        ")
            stb.AppendLine(",goirai_kokyaku_adr2        ")
            stb.AppendLine(",goirai_kokyaku_adr3        ")
            stb.AppendLine(",goirai_kokyaku1_nm         ")
            stb.AppendLine(",goirai_kokyaku2_nm         ")
            stb.AppendLine(",goirai_kokyakukana1_kn     ")
            stb.AppendLine(",goirai_kokyakukana2_kn     ")
            stb.AppendLine(",goirai_keisho_kbn          ")
            stb.AppendLine(",goirai_kokyaku_tel         ")

            stb.AppendLine(",goirai_mail1_adr           ")
            stb.AppendLine(",goirai_mail1_sbt           ")
            stb.AppendLine(",goirai_mail2_adr           ")
            stb.AppendLine(",goirai_mail2_sbt           ")

            stb.AppendLine(",goirai_niokurishiji_kbn    ")
            stb.AppendLine(",goirai_todokemail_kbn      ")
            stb.AppendLine(",goirai_todokehagaki_kbn    ")
            stb.AppendLine(",goirai_kokyaku_jis         ")
            stb.AppendLine(",goirai_customerbar_cd      ")
            stb.AppendLine(",goirai_mailriyo_kbn        ")

            stb.AppendLine(",syuka_kokyaku_key_cd             ")
            stb.AppendLine(",syuka_renkei_kbn                 ")
            stb.AppendLine(",lin_shop_cop_cd")
            stb.AppendLine(",syuka_iraisaki_tensho_cd         ")
            stb.AppendLine(",lin_shop_nm                      ")
            stb.AppendLine(",syuka_kokyaku_zip                ")
            stb.AppendLine(",syuka_kokyaku_adr1               ")
            stb.AppendLine(",syuka_kokyaku_adr2               ")
            stb.AppendLine(",syuka_kokyaku_adr3               ")
            stb.AppendLine(",syuka_kokyaku1_nm                ")
            stb.AppendLine(",syuka_kokyaku2_nm                ")
            stb.AppendLine(",syuka_kokyakukana1_kn            ")
            stb.AppendLine(",syuka_kokyakukana2_kn            ")
            stb.AppendLine(",syuka_keisho_kbn                 ")
            stb.AppendLine(",syuka_kokyaku_tel                ")
            stb.AppendLine(",syuka_kokyaku_jis                ")

            stb.AppendLine(",jyuchu_no                        ")
            stb.AppendLine(",waremono_kbn                     ")
            stb.AppendLine(",namamono_kbn                     ")
            stb.AppendLine(",binrui_kbn                       ")
            stb.AppendLine(",sakasama_ng_kbn                  ")
            stb.AppendLine(",shitadumi_ng_kbn                 ")
            stb.AppendLine(",size_kbn                         ")
            stb.AppendLine(",shohin_jyuryo_amn                ")
            stb.AppendLine(",shikii_jyuryo                    ")
            stb.AppendLine(",over_25kg_kbn                    ")
            stb.AppendLine(",nimotsu_amn                      ")
            stb.AppendLine(",songaiyosyo_amn                  ")

            stb.AppendLine(",haitatsushitei_sbt               ")
            stb.AppendLine(",RTRIM(haitatsushitei_ymd) AS haitatsushitei_ymd")
            stb.AppendLine(",haitatsushitei_yobi_sbt          ")
            stb.AppendLine(",haitatsushitei_zon_kbn           ")

            stb.AppendLine(",sashidashi_kbn                   ")

            stb.AppendLine(",yupack_oufukuwari_kbn            ")
            stb.AppendLine(",yupack_suryowari_kbn             ")
            stb.AppendLine(",yupack_fukusuwari_kbn            ")
            stb.AppendLine(",yupack_doitsuwari_kbn            ")
            stb.AppendLine(",yupack_seisakuwari_kbn           ")

            stb.AppendLine(",setshohin_cd                     ")
            stb.AppendLine(",setshohin_kbn                    ")

            stb.AppendLine(",sou_kosu                         ")
            stb.AppendLine(",yuso_kosu                        ")

            stb.AppendLine(",kiji1_nm                         ")
            stb.AppendLine(",kiji2_nm                         ")

            stb.AppendLine(",free_biko01                      ")
            stb.AppendLine(",free_biko02                      ")
            stb.AppendLine(",free_biko03                      ")
            stb.AppendLine(",free_biko04                      ")
            stb.AppendLine(",free_biko05                      ")
            stb.AppendLine(",free_biko06                      ")
            stb.AppendLine(",free_biko07                      ")
            stb.AppendLine(",free_biko08                      ")
            stb.AppendLine(",free_biko09                      ")
            stb.AppendLine(",free_biko10                      ")

            stb.AppendLine(",kukoriyo_kbn                     ")
            stb.AppendLine(",kuko_delvrydaynumutlmapIds       ")
            stb.AppendLine(",kuko_delvrydaynumpslnum          ")
            stb.AppendLine(",kuko_delvrydaynumobscod          ")
            stb.AppendLine(",kokusya_nm                       ")
            stb.AppendLine(",riyobin_nm                       ")
            stb.AppendLine(",leisure_kbn                      ")
            stb.AppendLine(",RTRIM(play_ymd) AS play_ymd      ")
            stb.AppendLine(",play_hh                          ")
            stb.AppendLine(",club_honsu                       ")
            stb.AppendLine(",RTRIM(fukurosyuka_ymd) AS fukurosyuka_ymd")
            stb.AppendLine(",okurijyo_place_kbn               ")
            stb.AppendLine(",saki_com_member_id               ")
            stb.AppendLine(",saki_com_pc_id                   ")
            stb.AppendLine(",saki_login_group_id              ")
            stb.AppendLine(",saki_login_user_id               ")
            stb.AppendLine(",saki_login_group_nm              ")
            stb.AppendLine(",saki_login_user_nm               ")
            stb.AppendLine(",saki_zip                         ")
            stb.AppendLine(",saki_tel                         ")
            stb.AppendLine(",saki_jis                         ")
            stb.AppendLine(",saki_adr_banchi                  ")
            stb.AppendLine(",saki_adr_gou                     ")
            stb.AppendLine(",saki_adr_biru                    ")
            stb.AppendLine(",saki_okuri_inf_kbn               ")
            stb.AppendLine(",saki_okuri_inf_mail_adr          ")
            stb.AppendLine(",syuka_kibou_kbn                  ")
            ' syuka_ymd is trimmed here and in GetT070DTplpcPlnTrxHer2 but not in
            ' GetT070DTplpcPlnTrxHer3. Data read through this subquery matches the second slice on
            ' this column.
            stb.AppendLine(",RTRIM(syuka_ymd) AS syuka_ymd    ")
            stb.AppendLine(",syuka_zon_kbn                    ")
            stb.AppendLine(",shiten_renkei_kbn                ")

            stb.AppendLine(",daibiki_shinadai_kingaku         ")
            stb.AppendLine(",daibiki_shinashohizei_kingaku       ")
            stb.AppendLine(",daibiki_shinakazei_kingaku          ")
            stb.AppendLine(",daibiki_shinainshizei_kingaku       ")
            stb.AppendLine(",daibiki_shinasokin_amn              ")
            stb.AppendLine(",daibiki_shinasokin_kingaku          ")
            stb.AppendLine(",hikikaekin_syuyaku_kbn              ")
            stb.AppendLine(",daibiki_sokin_kbn                   ")

            stb.AppendLine(",unchin_amn                          ")
            stb.AppendLine(",fukurounchin_amn                    ")
            stb.AppendLine(",kihonryokin_amn                     ")
            stb.AppendLine(",warimashi_amn                       ")
            stb.AppendLine(",sokutatsushitei_amn                 ")
            stb.AppendLine(",horei_amn                           ")
            stb.AppendLine(",waribiki_amn                        ")
            stb.AppendLine(",yuubinsyokei_amn                    ")
            stb.AppendLine(",kakitome_amn                        ")
            stb.AppendLine(",shizai_amn                          ")
            stb.AppendLine(",daibiki_hikikae_amn                 ")
            stb.AppendLine(",chosei_amn                          ")
            stb.AppendLine(",sonota_amn                          ")
            stb.AppendLine(",unchinshohizei_amn                  ")
            stb.AppendLine(",ryosyu_amn                          ")

            stb.AppendLine(",tomeoki_kikan                       ")
            stb.AppendLine(",zip_error_kbn                       ")
            stb.AppendLine(",comgyoshu_kbn                       ")
            stb.AppendLine(",kamotsushohin_cd                    ")
            stb.AppendLine(",tokushuyuso_kbn                     ")
            stb.AppendLine(",shiwake_no                          ")
            stb.AppendLine(",haiten_cd                           ")
            stb.AppendLine(",chakuunchin_cd                      ")
            stb.AppendLine(",shiharai_kbn                        ")
            stb.AppendLine(",tokuryokin_sbt                      ")
            stb.AppendLine(",ryokin_taikei_kbn                   ")
            stb.AppendLine(",ryokin_sizeorjyuryo                 ")
            stb.AppendLine(",ryokin_calc_kbn                     ")
            stb.AppendLine(",ryokin_calc_error_kbn               ")
            stb.AppendLine(",shohizei_bear_kbn                   ")
            stb.AppendLine(",shohizei_calc_kbn                   ")
            stb.AppendLine(",hikikaekin_calc_sbt                 ")
            stb.AppendLine(",sashidashi_zip                      ")
            stb.AppendLine(",sashidashi_ken_jis                  ")
            stb.AppendLine(",sashidashi_shiku_jis                ")
            stb.AppendLine(",chitai_kbn                          ")
            stb.AppendLine(",kofu_sbt                            ")
            stb.AppendLine(",kanyusya_nm                         ")
            stb.AppendLine(",furikae_account                     ")
            stb.AppendLine(",sogo_account                        ")
            stb.AppendLine(",matome_sokin_amn                    ")
            stb.AppendLine(",matome_sokin_kingaku                ")
            stb.AppendLine(",RTRIM(matome_kakikomi_ymd) AS matome_kakikomi_ymd")
            stb.AppendLine(",RTRIM(matome_nyukin_ymd) AS matome_nyukin_ymd")
            stb.AppendLine(",RTRIM(matome_keiri_ymd) AS matome_keiri_ymd")
            stb.AppendLine(",matome_kessai_sbt                   ")

            ' Each timestamp keeps its own name through AS and is not trimmed. This differs from
            ' the matome_ dates just above, which are wrapped in RTRIM.
            stb.AppendLine(",torikomi_ymd AS torikomi_ymd ")
            stb.AppendLine(",saki_renkeijushin_ymd AS saki_renkeijushin_ymd")
            stb.AppendLine(",syuyaku_ymd AS syuyaku_ymd                         ")
            stb.AppendLine(",saki_renkeisoshin_ymd AS saki_renkeisoshin_ymd               ")
            stb.AppendLine(",okuriprint_ymd AS okuriprint_ymd                      ")
            stb.AppendLine(",hikaeprint_ymd AS hikaeprint_ymd                      ")
            stb.AppendLine(",yoyakumake_ymd AS yoyakumake_ymd                      ")
            stb.AppendLine(",khikiukemake_ymd AS khikiukemake_ymd                    ")
            stb.AppendLine(",unchincalc_ymd AS unchincalc_ymd                      ")
            stb.AppendLine(",todoke_mailmake_ymd AS todoke_mailmake_ymd                 ")
            stb.AppendLine(",goirai_mailsoshin_ymd AS goirai_mailsoshin_ymd               ")
            stb.AppendLine(",sashidashiprint_ymd AS sashidashiprint_ymd                 ")
            stb.AppendLine(",juryosyoprint_ymd AS juryosyoprint_ymd                   ")
            stb.AppendLine(",oguchifdmake_ymd AS oguchifdmake_ymd                    ")
            stb.AppendLine(",okuripreprint_ymd AS okuripreprint_ymd                   ")
            stb.AppendLine(",khikiuke_sagyo_ymd AS khikiuke_sagyo_ymd                  ")
            stb.AppendLine(",haikan_sagyo_ymd AS haikan_sagyo_ymd                    ")
            stb.AppendLine(",jiko_sagyo_ymd AS jiko_sagyo_ymd                      ")
            stb.AppendLine(",daibikisokin_sagyo_ymd AS daibikisokin_sagyo_ymd              ")

            stb.AppendLine(",hai_statussyuyaku_cd                ")
            stb.AppendLine(",hai_statusmeisai_cd                 ")

            stb.AppendLine(",syukkamotosaki_kbn                  ")
            stb.AppendLine(",input_kbn                           ")
            stb.AppendLine(",input_hojo_kbn                      ")
            stb.AppendLine(",unchin_siyo_kbn                     ")
            stb.AppendLine(",yumail_spsiyo_kbn                   ")

            stb.AppendLine(",trans_sokosu_suryo                  ")
            stb.AppendLine(",trans_fukusuko_suryo                ")
            stb.AppendLine(",trans_daibiki_shinadai_kingaku      ")
            stb.AppendLine(",trans_daibiki_shinashohizei_kingaku ")
            stb.AppendLine(",trans_kamotsu_amn                   ")
            stb.AppendLine(",trans_shohin_jyuryo                 ")
            stb.AppendLine(",trans_shikii_jyuryo                 ")
            stb.AppendLine(",trans_songaiyosyo_amn               ")

            stb.AppendLine(",del_kbn                             ")
            stb.AppendLine(",toroku_ymd                          ")
            stb.AppendLine(",koshin_ymd                          ")
            stb.AppendLine(",koshin_login_group_id               ")
            stb.AppendLine(",koshin_login_user_id                ")

            stb.AppendLine(",field_yobi01                        ")
            stb.AppendLine(",field_yobi02                        ")
            stb.AppendLine(",field_yobi03                        ")
            stb.AppendLine(",field_yobi04                        ")
            stb.AppendLine(",field_yobi05                        ")
            stb.AppendLine(",field_yobi06                        ")
            stb.AppendLine(",field_yobi07                        ")
            stb.AppendLine(",field_yobi08                        ")
            stb.AppendLine(",field_yobi09                        ")
            stb.AppendLine(",field_yobi10                        ")

            stb.AppendLine(",cvs_hanbetsu_cd       ")
            stb.AppendLine(",cvs_gyosya_cd       ")
            stb.AppendLine(",cvs_cvs_cd       ")
            stb.AppendLine(",cvs_tenpo_cd       ")

            ' The three tables are listed with commas, and the equality conditions in WHERE link
            ' them. Together this acts as an inner join.
            stb.AppendLine(" FROM                ")
            stb.AppendLine(" T070DTplpcPlnTrxHer_1  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_2  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_3  ")
            stb.AppendLine(" WHERE               ")
            stb.AppendLine(" 1=1                 ")
            ' All six conditions must hold, so a key present in _1 but missing from _2 or _3
            ' produces no row at all. If _2 or _3 had several rows for one key, the result would
            ' repeat the _1 record once per combination.
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_member_id = T070DTplpcPlnTrxHer_2.com_member_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_pc_id = T070DTplpcPlnTrxHer_2.com_pc_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.tpl_id = T070DTplpcPlnTrxHer_2.tpl_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_member_id = T070DTplpcPlnTrxHer_3.com_member_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_pc_id = T070DTplpcPlnTrxHer_3.com_pc_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.tpl_id = T070DTplpcPlnTrxHer_3.tpl_id ")
            ' The alias is the class and table base name. Outer SQL must refer to columns through
            ' it, for example T070DTplpcPlnTrxHer.tpl_id, and must not name the _1, _2 or _3
            ' tables.
            stb.AppendLine(" ) AS T070DTplpcPlnTrxHer ")

            ' Returns plain SQL text. Nothing here checks whether the surrounding statement the
            ' caller builds is valid.
            Return stb.ToString

        End Function

        Public Shared Function GetT070DTplpcPlnTrxHer1(ByVal dAccess As DataAccess, _
                                              ByVal argWhere As String, _
                                              ByVal argFrom As String) As DataTable

            ' The table starts empty and takes its columns from the query. When no row matches, it
            ' is returned with those columns and zero rows.
            Dim dt As New DataTable
            Dim query As PreparedQuery = Nothing

            Dim stb As New StringBuilder

            stb.AppendLine(" SELECT              ")

            stb.AppendLine("T070DTplpcPlnTrxHer_1.com_member_id              ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_1.com_pc_id                  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_1.tpl_id                     ")
            stb.AppendLine(",tpl_nm                     ")
            stb.AppendLine(",entry_type                 ")
            stb.AppendLine(",moto_commember_id          ")
            stb.AppendLine(",moto_pc_id                 ")
            stb.AppendLine(",moto_login_group_id        ")
            stb.AppendLine(",moto_login_user_id         ")
            stb.AppendLine(",moto_login_group_nm        ")
            stb.AppendLine(",moto_login_user_nm         ")
            stb.AppendLine(",moto_zip                   ")
            stb.AppendLine(",moto_tel                   ")
            stb.AppendLine(",moto_jis                   ")
            stb.AppendLine(",moto_adr_banchi            ")
            stb.AppendLine(",moto_adr_gou               ")
            stb.AppendLine(",moto_adr_biru              ")
            stb.AppendLine(",template_no                ")
            stb.AppendLine(",todoke_group_cd            ")
            stb.AppendLine(",syori_no                   ")
            stb.AppendLine(",okyakusama_kanri_no        ")
            stb.AppendLine(",tsuiseki_no                ")
            stb.AppendLine(",daihyo_tsuiseki_no         ")
            stb.AppendLine(",RTRIM(uketsuke_ymd) AS uketsuke_ymd  ")
            stb.AppendLine(",RTRIM(haisoyoteidd_ymd) AS haisoyoteidd_ymd  ")
            stb.AppendLine(",haisoyoteitime_kbn         ")
            stb.AppendLine(",RTRIM(hassou_ymd) AS hassou_ymd")
            stb.AppendLine(",RTRIM(syukka_kigen_ymd) AS syukka_kigen_ymd")
            stb.AppendLine(",RTRIM(tochaku_kigen_ymd) AS tochaku_kigen_ymd")
            stb.AppendLine(",yubin_sbt                  ")
            stb.AppendLine(",horei_sbt                  ")
            stb.AppendLine(",motochaku_sbt              ")
            stb.AppendLine(",daibiki_sbt                ")
            stb.AppendLine(",kakitome_security_sbt      ")
            stb.AppendLine(",haitatsu_zon_shiteiyubin_sbt")
            stb.AppendLine(",print_no                   ")

            stb.AppendLine(",todoke_kokyaku_key_cd      ")
            stb.AppendLine(",rtrim(todoke_kokyaku_zip)  as todoke_kokyaku_zip")
            stb.AppendLine(",todoke_kokyaku_adr1        ")
            stb.AppendLine(",todoke_kokyaku_adr2        ")
            stb.AppendLine(",todoke_kokyaku_adr3        ")
            stb.AppendLine(",todoke_kokyaku1_nm         ")
            stb.AppendLine(",todoke_kokyaku2_nm         ")
            stb.AppendLine(",todoke_kokyakukana1_kn     ")
            stb.AppendLine(",todoke_kokyakukana2_kn     ")
            stb.AppendLine(",todoke_keisho_kbn          ")
            stb.AppendLine(",todoke_kokyaku_tel         ")

            stb.AppendLine(",todoke_mail1_adr           ")
            stb.AppendLine(",todoke_mail1_sbt           ")
            stb.AppendLine(",todoke_mail2_adr           ")
            stb.AppendLine(",todoke_mail2_sbt           ")

            stb.AppendLine(",todoke_kyokudome_kbn       ")
            stb.AppendLine(",todoke_kyokudome_zip       ")
            stb.AppendLine(",todoke_kyokudome_shiten_nm ")
            stb.AppendLine(",todoke_kyokudome_adr       ")
            stb.AppendLine(",todoke_kyokudomemail_kbn   ")
            stb.AppendLine(",todoke_haitatsumail_kbn    ")
            stb.AppendLine(",todoke_saihaitatsumail_kbn ")
            stb.AppendLine(",todoke_kokyaku_jis         ")
            stb.AppendLine(",todoke_customerbar_cd      ")

            stb.AppendLine(",goirai_kokyaku_key_cd      ")
            stb.AppendLine(",goirai_riyo_doitsu_kbn     ")
            stb.AppendLine(",goirai_syuka_doitsu_kbn    ")
            stb.AppendLine(",rtrim(goirai_kokyaku_zip) as goirai_kokyaku_zip")
            stb.AppendLine(",goirai_kokyaku_adr1        ")
            stb.AppendLine(",goirai_kokyaku_adr2        ")
            stb.AppendLine(",goirai_kokyaku_adr3        ")
            stb.AppendLine(",goirai_kokyaku1_nm         ")
            stb.AppendLine(",goirai_kokyaku2_nm         ")
            stb.AppendLine(",goirai_kokyakukana1_kn     ")
            stb.AppendLine(",goirai_kokyakukana2_kn     ")
            stb.AppendLine(",goirai_keisho_kbn          ")
            stb.AppendLine(",goirai_kokyaku_tel         ")

            stb.AppendLine(",goirai_mail1_adr           ")
            stb.AppendLine(",goirai_mail1_sbt           ")
            stb.AppendLine(",goirai_mail2_adr           ")
            stb.AppendLine(",goirai_mail2_sbt           ")

            stb.AppendLine(",goirai_niokurishiji_kbn    ")
            stb.AppendLine(",goirai_todokemail_kbn      ")
            stb.AppendLine(",goirai_todokehagaki_kbn    ")
            stb.AppendLine(",goirai_kokyaku_jis         ")
            stb.AppendLine(",goirai_customerbar_cd      ")
            stb.AppendLine(",goirai_mailriyo_kbn        ")

            stb.AppendLine(" FROM                ")
            stb.AppendLine(" T070DTplpcPlnTrxHer_1  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_2  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_3  ")
            ' argFrom goes right after the comma-separated table list and before WHERE. Extra
            ' tables must therefore start with a comma, or come as a JOIN clause. A table added
            ' with a comma is cross-joined unless argWhere links it to the others.
            stb.AppendLine(argFrom)
            stb.AppendLine(" WHERE               ")
            stb.AppendLine(" 1=1                 ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_member_id = T070DTplpcPlnTrxHer_2.com_member_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_pc_id = T070DTplpcPlnTrxHer_2.com_pc_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.tpl_id = T070DTplpcPlnTrxHer_2.tpl_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_member_id = T070DTplpcPlnTrxHer_3.com_member_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_pc_id = T070DTplpcPlnTrxHer_3.com_pc_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.tpl_id = T070DTplpcPlnTrxHer_3.tpl_id ")

            ' argWhere is the last text of the statement, after the final join condition. Any
            ' filter must start with AND, and because nothing follows it, the same text can also
            ' end with an ORDER BY clause.
            stb.AppendLine(argWhere)

            Try

                ' Runs on the DataAccess the caller passes in, not on the shared instance.
                query = dAccess.CreatePreparedQuery(stb.ToString)
                ' Fill returns the number of rows loaded. The primary_key column is added only
                ' when that number is above zero.
                If query.Fill(dt) > 0 Then
                    ' primary_key is created after the fill as an untyped column, which makes it a
                    ' String column. It is not part of the SQL, so a caller cannot filter on it
                    ' through argWhere. When the result is empty the column does not exist, so
                    ' callers must check for it before reading it.
                    dt.Columns.Add("primary_key")

                    Dim row As DataRow
                    For Each row In dt.Rows
                        ' The three key values are joined with no separator. With Option Strict
                        ' Off, += on a String-valued row item concatenates through late binding.
                        ' For example, com_member_id "M01", com_pc_id "P2" and tpl_id 7 give
                        ' "M01P27".
                        row("primary_key") = row("com_member_id").ToString()
                        row("primary_key") += row("com_pc_id").ToString()
                        row("primary_key") += row("tpl_id").ToString()
                    Next
                End If

            Catch ex As Exception
                ' A failure from the fill or from the key-building loop goes back to the caller.
                ' The Finally block still disposes the query first.
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

            ' The table is returned after the query has been disposed. The DataTable is filled by
            ' then, and reading its rows does not use the query.
            Return dt

        End Function
        ''' <summary>
        ''' データアクセスオブジェクトから明細情報の取得
        ''' </summary>
        Public Shared Function GetT070DTplpcPlnTrxHer2(ByVal dAccess As DataAccess, _
                                                       ByVal argWhere As String, _
                                                       ByVal argFrom As String) As DataTable

            ' Second slice: the key columns plus the shipper block, package and delivery fields,
            ' discount flags, set product, counts, remarks, airport, leisure, the saki_ block and
            ' the shipping fields, ending with daibiki_shinadai_kingaku. Building, argument
            ' placement and primary_key tagging follow GetT070DTplpcPlnTrxHer1 step for step. A
            ' change to the join or to the key format must therefore be made in all three slice
            ' methods.
            Dim dt As New DataTable
            Dim query As PreparedQuery = Nothing

            Dim stb As New StringBuilder


            stb.AppendLine(" SELECT              ")

            ' Only the key columns carry a table prefix. Every other column here must exist in
            ' exactly one of the three tables, or the statement fails as ambiguous.
            stb.AppendLine("T070DTplpcPlnTrxHer_1.com_member_id              ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_1.com_pc_id                  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_1.tpl_id                     ")
            stb.AppendLine(",syuka_kokyaku_key_cd             ")
            stb.AppendLine(",syuka_renkei_kbn                 ")
            stb.AppendLine(",lin_shop_cop_cd")
            stb.AppendLine(",syuka_iraisaki_tensho_cd         ")
            stb.AppendLine(",lin_shop_nm                      ")
            stb.AppendLine(",syuka_kokyaku_zip                ")
            stb.AppendLine(",syuka_kokyaku_adr1               ")
            stb.AppendLine(",syuka_kokyaku_adr2               ")
            stb.AppendLine(",syuka_kokyaku_adr3               ")
            stb.AppendLine(",syuka_kokyaku1_nm                ")
            stb.AppendLine(",syuka_kokyaku2_nm                ")
            stb.AppendLine(",syuka_kokyakukana1_kn            ")
            stb.AppendLine(",syuka_kokyakukana2_kn            ")
            stb.AppendLine(",syuka_keisho_kbn                 ")
            stb.AppendLine(",syuka_kokyaku_tel                ")
            stb.AppendLine(",syuka_kokyaku_jis                ")

            stb.AppendLine(",jyuchu_no                        ")
            stb.AppendLine(",waremono_kbn                     ")
            stb.AppendLine(",namamono_kbn                     ")
            stb.AppendLine(",binrui_kbn                       ")
            stb.AppendLine(",sakasama_ng_kbn                  ")
            stb.AppendLine(",shitadumi_ng_kbn                 ")
            stb.AppendLine(",size_kbn                         ")
            stb.AppendLine(",shohin_jyuryo_amn                ")
            stb.AppendLine(",shikii_jyuryo                    ")
            stb.AppendLine(",over_25kg_kbn                    ")
            stb.AppendLine(",nimotsu_amn                      ")
            stb.AppendLine(",songaiyosyo_amn                  ")

            stb.AppendLine(",haitatsushitei_sbt               ")
            ' Trimmed with RTRIM and given back its own name, so the table column is
            ' haitatsushitei_ymd.
            stb.AppendLine(",RTRIM(haitatsushitei_ymd) AS haitatsushitei_ymd")
            stb.AppendLine(",haitatsushitei_yobi_sbt          ")
            stb.AppendLine(",haitatsushitei_zon_kbn           ")

            stb.AppendLine(",sashidashi_kbn                   ")

            stb.AppendLine(",yupack_oufukuwari_kbn            ")
            stb.AppendLine(",yupack_suryowari_kbn             ")
            stb.AppendLine(",yupack_fukusuwari_kbn            ")
            stb.AppendLine(",yupack_doitsuwari_kbn            ")
            stb.AppendLine(",yupack_seisakuwari_kbn           ")

            stb.AppendLine(",setshohin_cd                     ")
            stb.AppendLine(",setshohin_kbn                    ")

            stb.AppendLine(",sou_kosu                         ")
            stb.AppendLine(",yuso_kosu                        ")

            stb.AppendLine(",kiji1_nm                         ")
            stb.AppendLine(",kiji2_nm                         ")

            stb.AppendLine(",free_biko01                      ")
            stb.AppendLine(",free_biko02                      ")
            stb.AppendLine(",free_biko03                      ")
            stb.AppendLine(",free_biko04                      ")
            stb.AppendLine(",free_biko05                      ")
            stb.AppendLine(",free_biko06                      ")
            stb.AppendLine(",free_biko07                      ")
            stb.AppendLine(",free_biko08                      ")
            stb.AppendLine(",free_biko09                      ")
            stb.AppendLine(",free_biko10                      ")

            stb.AppendLine(",kukoriyo_kbn                     ")
            stb.AppendLine(",kuko_delvrydaynumutlmapIds       ")
            stb.AppendLine(",kuko_delvrydaynumpslnum          ")
            stb.AppendLine(",kuko_delvrydaynumobscod          ")
            stb.AppendLine(",kokusya_nm                       ")
            stb.AppendLine(",riyobin_nm                       ")
            stb.AppendLine(",leisure_kbn                      ")
            stb.AppendLine(",RTRIM(play_ymd) AS play_ymd      ")
            stb.AppendLine(",play_hh                          ")
            stb.AppendLine(",club_honsu                       ")
            stb.AppendLine(",RTRIM(fukurosyuka_ymd) AS fukurosyuka_ymd")
            stb.AppendLine(",okurijyo_place_kbn               ")
            stb.AppendLine(",saki_com_member_id               ")
            stb.AppendLine(",saki_com_pc_id                   ")
            stb.AppendLine(",saki_login_group_id              ")
            stb.AppendLine(",saki_login_user_id               ")
            stb.AppendLine(",saki_login_group_nm              ")
            stb.AppendLine(",saki_login_user_nm               ")
            stb.AppendLine(",saki_zip                         ")
            stb.AppendLine(",saki_tel                         ")
            stb.AppendLine(",saki_jis                         ")
            stb.AppendLine(",saki_adr_banchi                  ")
            stb.AppendLine(",saki_adr_gou                     ")
            stb.AppendLine(",saki_adr_biru                    ")
            stb.AppendLine(",saki_okuri_inf_kbn               ")
            stb.AppendLine(",saki_okuri_inf_mail_adr          ")
            stb.AppendLine(",syuka_kibou_kbn                  ")
            ' This RTRIM matches d. GetT070DTplpcPlnTrxHer3 selects the same column without
            ' trimming, so the two result tables can disagree on trailing spaces.
            stb.AppendLine(",RTRIM(syuka_ymd) AS syuka_ymd    ")
            stb.AppendLine(",syuka_zon_kbn                    ")
            stb.AppendLine(",shiten_renkei_kbn                ")
            ' daibiki_shinadai_kingaku ends this slice and also starts the next one. Both result
            ' tables contain a column by this name.
            stb.AppendLine(",daibiki_shinadai_kingaku         ")

            stb.AppendLine(" FROM                ")
            stb.AppendLine(" T070DTplpcPlnTrxHer_1  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_2  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_3  ")
            ' Same placement as in the first slice: extra tables follow the comma-separated list
            ' and precede WHERE, so they need a leading comma or must be given as a JOIN clause.
            stb.AppendLine(argFrom)
            stb.AppendLine(" WHERE               ")

            stb.AppendLine(" 1=1                 ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_member_id = T070DTplpcPlnTrxHer_2.com_member_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_pc_id = T070DTplpcPlnTrxHer_2.com_pc_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.tpl_id = T070DTplpcPlnTrxHer_2.tpl_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_member_id = T070DTplpcPlnTrxHer_3.com_member_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_pc_id = T070DTplpcPlnTrxHer_3.com_pc_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.tpl_id = T070DTplpcPlnTrxHer_3.tpl_id ")

            ' Same placement as in the first slice: the filter text comes last, after the six join
            ' conditions, and must begin with AND.
            stb.AppendLine(argWhere)

            Try

                query = dAccess.CreatePreparedQuery(stb.ToString)
                ' When nothing matches, an empty table without a primary_key column is returned.
                If query.Fill(dt) > 0 Then
                    dt.Columns.Add("primary_key")

                    Dim row As DataRow
                    For Each row In dt.Rows
                        ' Built exactly as in the other two slices. A row here can therefore be
                        ' matched to its counterpart in the first and third result tables by this
                        ' column, as long as all three are called with the same filters.
                        row("primary_key") = row("com_member_id").ToString()
                        row("primary_key") += row("com_pc_id").ToString()
                        row("primary_key") += row("tpl_id").ToString()
                    Next
                End If

            Catch ex As Exception
                ' The exception goes back unchanged in type. The query is disposed in Finally
                ' before it leaves.
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

            ' Holds this slice's columns and, when there are rows, primary_key.
            Return dt

        End Function
        ''' <summary>
        ''' データアクセスオブジェクトから明細情報の取得
        ''' </summary>
        Public Shared Function GetT070DTplpcPlnTrxHer3(ByVal dAccess As DataAccess, _
                                       ByVal argWhere As String, _
                                       ByVal argFrom As String) As DataTable

            ' Third slice: the key columns plus the COD and billing amounts, rate, contract,
            ' transfer and settlement fields, the operation timestamps, status, trans_, control
            ' and spare columns, then the four shipping fields again and the cvs_ fields. It is
            ' built, run and tagged with primary_key the same way as the other two slices.
            Dim dt As New DataTable
            Dim query As PreparedQuery = Nothing

            Dim stb As New StringBuilder

            stb.AppendLine(" SELECT              ")

            stb.AppendLine("T070DTplpcPlnTrxHer_1.com_member_id              ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_1.com_pc_id                  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_1.tpl_id                     ")
            ' This column also appears as the last column of the second slice, so merged data has
            ' it twice.
            stb.AppendLine(",daibiki_shinadai_kingaku       ")

            stb.AppendLine(",daibiki_shinashohizei_kingaku       ")
            stb.AppendLine(",daibiki_shinakazei_kingaku          ")
            stb.AppendLine(",daibiki_shinainshizei_kingaku       ")

            stb.AppendLine(",daibiki_shinasokin_amn              ")
            stb.AppendLine(",daibiki_shinasokin_kingaku          ")
            stb.AppendLine(",hikikaekin_syuyaku_kbn              ")
            stb.AppendLine(",daibiki_sokin_kbn                   ")
            stb.AppendLine(",unchin_amn                          ")
            stb.AppendLine(",fukurounchin_amn                    ")
            stb.AppendLine(",kihonryokin_amn                     ")
            stb.AppendLine(",warimashi_amn                       ")
            stb.AppendLine(",sokutatsushitei_amn                 ")
            stb.AppendLine(",horei_amn                           ")
            stb.AppendLine(",waribiki_amn                        ")
            stb.AppendLine(",yuubinsyokei_amn                    ")
            stb.AppendLine(",kakitome_amn                        ")
            stb.AppendLine(",shizai_amn                          ")
            stb.AppendLine(",daibiki_hikikae_amn                 ")
            stb.AppendLine(",chosei_amn                          ")
            stb.AppendLine(",sonota_amn                          ")
            stb.AppendLine(",unchinshohizei_amn                  ")
            stb.AppendLine(",ryosyu_amn                          ")
            stb.AppendLine(",tomeoki_kikan                       ")
            stb.AppendLine(",zip_error_kbn                       ")
            stb.AppendLine(",comgyoshu_kbn                       ")
            stb.AppendLine(",kamotsushohin_cd                    ")
            stb.AppendLine(",tokushuyuso_kbn                     ")
            stb.AppendLine(",shiwake_no                          ")
            stb.AppendLine(",haiten_cd                           ")
            stb.AppendLine(",chakuunchin_cd                      ")
            stb.AppendLine(",shiharai_kbn                        ")
            stb.AppendLine(",tokuryokin_sbt                      ")
            stb.AppendLine(",ryokin_taikei_kbn                   ")
            stb.AppendLine(",ryokin_sizeorjyuryo                 ")
            stb.AppendLine(",ryokin_calc_kbn                     ")
            stb.AppendLine(",ryokin_calc_error_kbn               ")
            stb.AppendLine(",shohizei_bear_kbn                   ")
            stb.AppendLine(",shohizei_calc_kbn                   ")
            stb.AppendLine(",hikikaekin_calc_sbt                 ")
            stb.AppendLine(",sashidashi_zip                      ")
            stb.AppendLine(",sashidashi_ken_jis                  ")
            stb.AppendLine(",sashidashi_shiku_jis                ")
            stb.AppendLine(",chitai_kbn                          ")
            stb.AppendLine(",kofu_sbt                            ")
            stb.AppendLine(",kanyusya_nm                         ")
            stb.AppendLine(",furikae_account                     ")
            stb.AppendLine(",sogo_account                        ")
            stb.AppendLine(",matome_sokin_amn                    ")
            stb.AppendLine(",matome_sokin_kingaku                ")
            ' The three matome_ dates are trimmed and keep their names, as in d.
            stb.AppendLine(",RTRIM(matome_kakikomi_ymd) AS matome_kakikomi_ymd")
            stb.AppendLine(",RTRIM(matome_nyukin_ymd) AS matome_nyukin_ymd")
            stb.AppendLine(",RTRIM(matome_keiri_ymd) AS matome_keiri_ymd")
            stb.AppendLine(",matome_kessai_sbt                   ")
            ' The timestamp columns come back exactly as stored, with no RTRIM.
            stb.AppendLine(",torikomi_ymd AS torikomi_ymd ")
            stb.AppendLine(",saki_renkeijushin_ymd AS saki_renkeijushin_ymd")
            stb.AppendLine(",syuyaku_ymd AS syuyaku_ymd                         ")
            stb.AppendLine(",saki_renkeisoshin_ymd AS saki_renkeisoshin_ymd               ")
            stb.AppendLine(",okuriprint_ymd AS okuriprint_ymd                      ")
            stb.AppendLine(",hikaeprint_ymd AS hikaeprint_ymd                      ")
            stb.AppendLine(",yoyakumake_ymd AS yoyakumake_ymd                      ")
            stb.AppendLine(",khikiukemake_ymd AS khikiukemake_ymd                    ")
            stb.AppendLine(",unchincalc_ymd AS unchincalc_ymd                      ")
            stb.AppendLine(",todoke_mailmake_ymd AS todoke_mailmake_ymd                 ")
            stb.AppendLine(",goirai_mailsoshin_ymd AS goirai_mailsoshin_ymd               ")
            stb.AppendLine(",sashidashiprint_ymd AS sashidashiprint_ymd                 ")
            stb.AppendLine(",juryosyoprint_ymd AS juryosyoprint_ymd                   ")
            stb.AppendLine(",oguchifdmake_ymd AS oguchifdmake_ymd                    ")
            stb.AppendLine(",okuripreprint_ymd AS okuripreprint_ymd                   ")
            stb.AppendLine(",khikiuke_sagyo_ymd AS khikiuke_sagyo_ymd                  ")
            stb.AppendLine(",haikan_sagyo_ymd AS haikan_sagyo_ymd                    ")
            stb.AppendLine(",jiko_sagyo_ymd AS jiko_sagyo_ymd                      ")
            stb.AppendLine(",daibikisokin_sagyo_ymd AS daibikisokin_sagyo_ymd              ")
            stb.AppendLine(",hai_statussyuyaku_cd                ")
            stb.AppendLine(",hai_statusmeisai_cd                 ")
            stb.AppendLine(",syukkamotosaki_kbn                  ")
            stb.AppendLine(",input_kbn                           ")
            stb.AppendLine(",input_hojo_kbn                      ")
            stb.AppendLine(",unchin_siyo_kbn                     ")
            stb.AppendLine(",yumail_spsiyo_kbn                   ")
            stb.AppendLine(",trans_sokosu_suryo                  ")
            stb.AppendLine(",trans_fukusuko_suryo                ")
            stb.AppendLine(",trans_daibiki_shinadai_kingaku      ")
            stb.AppendLine(",trans_daibiki_shinashohizei_kingaku ")
            stb.AppendLine(",trans_kamotsu_amn                   ")
            stb.AppendLine(",trans_shohin_jyuryo                 ")
            stb.AppendLine(",trans_shikii_jyuryo                 ")
            stb.AppendLine(",trans_songaiyosyo_amn               ")
            stb.AppendLine(",del_kbn                             ")
            stb.AppendLine(",toroku_ymd                          ")
            stb.AppendLine(",koshin_ymd                          ")
            stb.AppendLine(",koshin_login_group_id               ")
            stb.AppendLine(",koshin_login_user_id                ")
            stb.AppendLine(",field_yobi01                        ")
            stb.AppendLine(",field_yobi02                        ")
            stb.AppendLine(",field_yobi03                        ")
            stb.AppendLine(",field_yobi04                        ")
            stb.AppendLine(",field_yobi05                        ")
            stb.AppendLine(",field_yobi06                        ")
            stb.AppendLine(",field_yobi07                        ")
            stb.AppendLine(",field_yobi08                        ")
            stb.AppendLine(",field_yobi09                        ")
            stb.AppendLine(",field_yobi10                        ")

            stb.AppendLine(",syuka_kibou_kbn       ")
            ' Unlike d and the second slice, syuka_ymd is not trimmed here, so a padded value
            ' arrives with its trailing spaces.
            stb.AppendLine(",syuka_ymd       ")
            stb.AppendLine(",syuka_zon_kbn       ")
            stb.AppendLine(",shiten_renkei_kbn       ")

            ' The cvs_ columns are the last ones in this slice, as they are in d.
            stb.AppendLine(",cvs_hanbetsu_cd       ")
            stb.AppendLine(",cvs_gyosya_cd       ")
            stb.AppendLine(",cvs_cvs_cd       ")
            stb.AppendLine(",cvs_tenpo_cd       ")

            stb.AppendLine(" FROM                ")
            stb.AppendLine(" T070DTplpcPlnTrxHer_1  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_2  ")
            stb.AppendLine(",T070DTplpcPlnTrxHer_3  ")
            ' Extra FROM text from the caller goes here, with the same leading-comma or JOIN rule
            ' as the other slices.
            stb.AppendLine(argFrom)
            stb.AppendLine(" WHERE               ")

            stb.AppendLine(" 1=1                 ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_member_id = T070DTplpcPlnTrxHer_2.com_member_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_pc_id = T070DTplpcPlnTrxHer_2.com_pc_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.tpl_id = T070DTplpcPlnTrxHer_2.tpl_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_member_id = T070DTplpcPlnTrxHer_3.com_member_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.com_pc_id = T070DTplpcPlnTrxHer_3.com_pc_id ")
            stb.AppendLine(" AND T070DTplpcPlnTrxHer_1.tpl_id = T070DTplpcPlnTrxHer_3.tpl_id ")

            ' The caller's filter is appended after the join conditions and must begin with AND to
            ' keep the statement valid.
            stb.AppendLine(argWhere)

            Try

                query = dAccess.CreatePreparedQuery(stb.ToString)
                ' With zero matching rows, no primary_key column is added.
                If query.Fill(dt) > 0 Then
                    dt.Columns.Add("primary_key")

                    Dim row As DataRow
                    For Each row In dt.Rows
                        ' Same key format as the other slices, so rows line up across the three
                        ' result tables.
                        row("primary_key") = row("com_member_id").ToString()
                        row("primary_key") += row("com_pc_id").ToString()
                        row("primary_key") += row("tpl_id").ToString()
                    Next
                End If

            Catch ex As Exception
                ' Errors from the fill or from the tagging loop go back to the caller after the
                ' Finally block has run.
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

            ' Returns this slice's table; it has zero rows when nothing matched.
            Return dt

        End Function
        ''' <summary>
        ''' データアクセスオブジェクトからヘッダ情報の取得
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxHerData1() As DataTable

            ' Runs the first slice on the shared DataAccess instance with no extra FROM or WHERE
            ' text. The table therefore holds every joined record in the tables, not only the
            ' current member's or PC's, which GetTemplateList does filter for.
            Return GetT070DTplpcPlnTrxHer1(DataAccess.GetInstance, "", "")

        End Function
        Public Shared Function GetT070DpcPlnTrxHerData2() As DataTable

            ' Same as the first wrapper, but for the second slice: every joined record,
            ' unfiltered, from the shared instance.
            Return GetT070DTplpcPlnTrxHer2(DataAccess.GetInstance, "", "")

        End Function
        ''' <summary>
        ''' データアクセスオブジェクトからヘッダ情報の取得
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxHerData3() As DataTable

            ' Unfiltered third slice from the shared instance. Calling all three wrappers gives
            ' three tables whose rows can be paired through primary_key.
            Return GetT070DTplpcPlnTrxHer3(DataAccess.GetInstance, "", "")

        End Function
        ''' <summary>
        ''' テンプレート名称リストの取得
        ''' </summary>
        Public Shared Function GetTemplateList(ByVal argFlg As String, ByVal argSbt As String) As DataTable

            ' Builds a two-column list of templates from T070DTplpcPlnTrxHer_1 alone. It is
            ' limited to the ComMemberID and ComPcID held in Configuration.SystemContext and to
            ' rows whose entry_type equals argSbt. An argSbt that matches no entry_type gives an
            ' empty table, not an error.
            Dim dt As New DataTable
            Dim stb As New StringBuilder
            Dim query As PreparedQuery = Nothing

            stb.AppendLine(" SELECT              ")
            If argFlg = "1" Then
                stb.AppendLine(" rtrim(tpl_nm)   as [DISPLAY_MEMBER]   ")
            Else
                stb.AppendLine(" rtrim(tpl_nm)   as [DISPLAY_MEMBER]   ")
            End If
            ' The bracketed aliases give callers the fixed column names DISPLAY_MEMBER and
            ' VALUE_MEMBER. DISPLAY_MEMBER is tpl_nm with trailing spaces removed, and
            ' VALUE_MEMBER is the raw tpl_id.
            stb.AppendLine(",tpl_id  as [VALUE_MEMBER]   ")
            stb.AppendLine(" FROM                ")
            stb.AppendLine(" T070DTplpcPlnTrxHer_1       ")
            ' Always true, so the three conditions below can each start with AND.
            stb.AppendLine(" WHERE 1 = 1         ")

            ' The member and PC come from the current system context, not from arguments. A caller
            ' cannot list another member's or PC's templates with this method.
            stb.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))  ' '固定値)
            stb.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))  ' '固定値)
            ' argSbt is written as a character literal, matching how entry_type is compared.
            stb.AppendLine(" AND entry_type = " & SqlHelper.GetSqlCharForString(argSbt))

            ' The list is ordered by template ID, not by name.
            stb.AppendLine(" ORDER BY tpl_id  ")

            Try
                query = DataAccess.GetInstance.CreatePreparedQuery(stb.ToString)
                ' The row count from Fill is not checked. An empty result still returns the table,
                ' with its two columns and no rows, and unlike the slice methods no primary_key
                ' column is added.
                query.Fill(dt)

                ' The Finally block disposes the query after the table is taken and before the
                ' caller receives it.
                Return dt

            Catch ex As Exception
                ' A failure in creating or filling the query goes back to the caller after
                ' disposal.
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' Copies a HeadRow into the Head of a T070DpcPlnTrxHer.T070DpcPlnTrxData, field by field
        ''' with matching names and no trimming, parsing or defaulting. Nothing values pass through
        ''' as Nothing. tpl_id, tpl_nm, entry_type and Detail are not copied, so the result does not
        ''' record which template it came from. Anything outside Head keeps the value it starts with
        ''' below.
        ''' </summary>
        Public Shared Function ConvertToDpcPlnTrxHer(ByVal argData As T070DTplpcPlnTrxHer.HeadRow) As T070DpcPlnTrxHer.T070DpcPlnTrxData

            ' Initialising with Nothing gives tpData its default starting value. Any Head field
            ' not named in the assignments below is left at that default.
            Dim tpData As T070DpcPlnTrxHer.T070DpcPlnTrxData = Nothing

            '-----------------------------------------------------------
            ' ヘッダーの設定
            '-----------------------------------------------------------

            tpData.Head.com_member_id = argData.com_member_id                '会員固有ID      
            tpData.Head.com_pc_id = argData.com_pc_id                  'PC識別ID        
            tpData.Head.moto_commember_id = argData.moto_commember_id    '[元データ]操作者会員固有ID   
            tpData.Head.moto_pc_id = argData.moto_pc_id          '[元データ]操作者PCID   
            tpData.Head.moto_login_group_id = argData.moto_login_group_id   '[元データ]操作者ログイン部署ID 
            tpData.Head.moto_login_user_id = argData.moto_login_user_id    '[元データ]操作者ログインユーザーID  
            tpData.Head.moto_login_group_nm = argData.moto_login_group_nm   '[元データ]操作者ログイン部署名称 
            tpData.Head.moto_login_user_nm = argData.moto_login_user_nm   '[元データ]操作者ログインユーザー名  
            tpData.Head.moto_zip = argData.moto_zip               '[元データ]操作者郵便番号   
            tpData.Head.moto_tel = argData.moto_tel                '[元データ]操作者電話番号   
            tpData.Head.moto_jis = argData.moto_jis                '[元データ]操作者JIS市区町村コード  
            tpData.Head.moto_adr_banchi = argData.moto_adr_banchi        '[元データ]操作者住所番地   
            tpData.Head.moto_adr_gou = argData.moto_adr_gou          '[元データ]操作者住所号    
            tpData.Head.moto_adr_biru = argData.moto_adr_biru         '[元データ]操作者住所ビル名   
            ' template_no is copied as ordinary data. It is a separate field from tpl_id, which
            ' this method does not copy.
            tpData.Head.template_no = argData.template_no
            tpData.Head.todoke_group_cd = argData.todoke_group_cd
            tpData.Head.syori_no = argData.syori_no
            tpData.Head.okyakusama_kanri_no = argData.okyakusama_kanri_no
            tpData.Head.tsuiseki_no = argData.tsuiseki_no
            tpData.Head.daihyo_tsuiseki_no = argData.daihyo_tsuiseki_no
            tpData.Head.uketsuke_ymd = argData.uketsuke_ymd
            tpData.Head.haisoyoteidd_ymd = argData.haisoyoteidd_ymd
            tpData.Head.haisoyoteitime_kbn = argData.haisoyoteitime_kbn
            tpData.Head.hassou_ymd = argData.hassou_ymd
            tpData.Head.syukka_kigen_ymd = argData.syukka_kigen_ymd
            tpData.Head.tochaku_kigen_ymd = argData.tochaku_kigen_ymd
            tpData.Head.yubin_sbt = argData.yubin_sbt
            tpData.Head.horei_sbt = argData.horei_sbt
            tpData.Head.motochaku_sbt = argData.motochaku_sbt
            tpData.Head.daibiki_sbt = argData.daibiki_sbt
            tpData.Head.kakitome_security_sbt = argData.kakitome_security_sbt
            tpData.Head.haitatsu_zon_shiteiyubin_sbt = argData.haitatsu_zon_shiteiyubin_sbt
            tpData.Head.print_no = argData.print_no


            tpData.Head.todoke_kokyaku_key_cd = argData.todoke_kokyaku_key_cd
            tpData.Head.todoke_kokyaku_zip = argData.todoke_kokyaku_zip
            tpData.Head.todoke_kokyaku_adr1 = argData.todoke_kokyaku_adr1
            tpData.Head.todoke_kokyaku_adr2 = argData.todoke_kokyaku_adr2
            tpData.Head.todoke_kokyaku_adr3 = argData.todoke_kokyaku_adr3
            tpData.Head.todoke_kokyaku1_nm = argData.todoke_kokyaku1_nm
            tpData.Head.todoke_kokyaku2_nm = argData.todoke_kokyaku2_nm
            tpData.Head.todoke_kokyakukana1_kn = argData.todoke_kokyakukana1_kn
            tpData.Head.todoke_kokyakukana2_kn = argData.todoke_kokyakukana2_kn
            tpData.Head.todoke_keisho_kbn = argData.todoke_keisho_kbn
            tpData.Head.todoke_kokyaku_tel = argData.todoke_kokyaku_tel

            tpData.Head.todoke_mail1_adr = argData.todoke_mail1_adr
            tpData.Head.todoke_mail1_sbt = argData.todoke_mail1_sbt
            tpData.Head.todoke_mail2_adr = argData.todoke_mail2_adr
            tpData.Head.todoke_mail2_sbt = argData.todoke_mail2_sbt

            tpData.Head.todoke_kyokudome_kbn = argData.todoke_kyokudome_kbn
            tpData.Head.todoke_kyokudome_zip = argData.todoke_kyokudome_zip
            tpData.Head.todoke_kyokudome_shiten_nm = argData.todoke_kyokudome_shiten_nm
            tpData.Head.todoke_kyokudome_adr = argData.todoke_kyokudome_adr
            tpData.Head.todoke_kyokudomemail_kbn = argData.todoke_kyokudomemail_kbn
            tpData.Head.todoke_haitatsumail_kbn = argData.todoke_haitatsumail_kbn
            tpData.Head.todoke_saihaitatsumail_kbn = argData.todoke_saihaitatsumail_kbn
            tpData.Head.todoke_kokyaku_jis = argData.todoke_kokyaku_jis
            tpData.Head.todoke_customerbar_cd = argData.todoke_customerbar_cd

            ' The goirai_ block, including its mail settings and customer bar code, is copied
            ' unchanged.
            tpData.Head.goirai_kokyaku_key_cd = argData.goirai_kokyaku_key_cd
            tpData.Head.goirai_riyo_doitsu_kbn = argData.goirai_riyo_doitsu_kbn
            tpData.Head.goirai_syuka_doitsu_kbn = argData.goirai_syuka_doitsu_kbn
            tpData.Head.goirai_kokyaku_zip = argData.goirai_kokyaku_zip
            tpData.Head.goirai_kokyaku_adr1 = argData.goirai_kokyaku_adr1
            tpData.Head.goirai_kokyaku_adr2 = argData.goirai_kokyaku_adr2
            tpData.Head.goirai_kokyaku_adr3 = argData.goirai_kokyaku_adr3
            tpData.Head.goirai_kokyaku1_nm = argData.goirai_kokyaku1_nm
            tpData.Head.goirai_kokyaku2_nm = argData.goirai_kokyaku2_nm
            tpData.Head.goirai_kokyakukana1_kn = argData.goirai_kokyakukana1_kn
            tpData.Head.goirai_kokyakukana2_kn = argData.goirai_kokyakukana2_kn
            tpData.Head.goirai_keisho_kbn = argData.goirai_keisho_kbn
            tpData.Head.goirai_kokyaku_tel = argData.goirai_kokyaku_tel

            tpData.Head.goirai_mail1_adr = argData.goirai_mail1_adr
            tpData.Head.goirai_mail1_sbt = argData.goirai_mail1_sbt
            tpData.Head.goirai_mail2_adr = argData.goirai_mail2_adr
            tpData.Head.goirai_mail2_sbt = argData.goirai_mail2_sbt

            tpData.Head.goirai_niokurishiji_kbn = argData.goirai_niokurishiji_kbn
            tpData.Head.goirai_todokemail_kbn = argData.goirai_todokemail_kbn
            tpData.Head.goirai_todokehagaki_kbn = argData.goirai_todokehagaki_kbn
            tpData.Head.goirai_kokyaku_jis = argData.goirai_kokyaku_jis
            tpData.Head.goirai_customerbar_cd = argData.goirai_customerbar_cd
            tpData.Head.goirai_mailriyo_kbn = argData.goirai_mailriyo_kbn

            ' The shipper block is copied field by field. lin_shop_cop_cd and lin_shop_nm are in
            ' this block even though their names lack the syuka_ prefix.
            tpData.Head.syuka_kokyaku_key_cd = argData.syuka_kokyaku_key_cd
            tpData.Head.syuka_renkei_kbn = argData.syuka_renkei_kbn
            tpData.Head.lin_shop_cop_cd = argData.lin_shop_cop_cd
            tpData.Head.syuka_iraisaki_tensho_cd = argData.syuka_iraisaki_tensho_cd
            tpData.Head.lin_shop_nm = argData.lin_shop_nm
            tpData.Head.syuka_kokyaku_zip = argData.syuka_kokyaku_zip
            tpData.Head.syuka_kokyaku_adr1 = argData.syuka_kokyaku_adr1
            tpData.Head.syuka_kokyaku_adr2 = argData.syuka_kokyaku_adr2
            tpData.Head.syuka_kokyaku_adr3 = argData.syuka_kokyaku_adr3
            tpData.Head.syuka_kokyaku1_nm = argData.syuka_kokyaku1_nm
            tpData.Head.syuka_kokyaku2_nm = argData.syuka_kokyaku2_nm
            tpData.Head.syuka_kokyakukana1_kn = argData.syuka_kokyakukana1_kn
            tpData.Head.syuka_kokyakukana2_kn = argData.syuka_kokyakukana2_kn
            tpData.Head.syuka_keisho_kbn = argData.syuka_keisho_kbn
            tpData.Head.syuka_kokyaku_tel = argData.syuka_kokyaku_tel
            tpData.Head.syuka_kokyaku_jis = argData.syuka_kokyaku_jis

            ' The package fields are copied as text. The weight and size strings are not converted
            ' or range-checked here.
            tpData.Head.jyuchu_no = argData.jyuchu_no
            tpData.Head.waremono_kbn = argData.waremono_kbn
            tpData.Head.namamono_kbn = argData.namamono_kbn
            tpData.Head.binrui_kbn = argData.binrui_kbn
            tpData.Head.sakasama_ng_kbn = argData.sakasama_ng_kbn
            tpData.Head.shitadumi_ng_kbn = argData.shitadumi_ng_kbn
            tpData.Head.size_kbn = argData.size_kbn
            ' The source field's capital S is a spelling difference only; Visual Basic matches
            ' identifiers without regard to case.
            tpData.Head.shohin_jyuryo_amn = argData.Shohin_jyuryo_amn
            tpData.Head.shikii_jyuryo = argData.shikii_jyuryo
            tpData.Head.over_25kg_kbn = argData.over_25kg_kbn
            tpData.Head.nimotsu_amn = argData.nimotsu_amn
            tpData.Head.songaiyosyo_amn = argData.songaiyosyo_amn

            tpData.Head.haitatsushitei_sbt = argData.haitatsushitei_sbt
            tpData.Head.haitatsushitei_ymd = argData.haitatsushitei_ymd
            tpData.Head.haitatsushitei_yobi_sbt = argData.haitatsushitei_yobi_sbt
            tpData.Head.haitatsushitei_zon_kbn = argData.haitatsushitei_zon_kbn

            tpData.Head.sashidashi_kbn = argData.sashidashi_kbn

            tpData.Head.yupack_oufukuwari_kbn = argData.yupack_oufukuwari_kbn
            tpData.Head.yupack_suryowari_kbn = argData.yupack_suryowari_kbn
            tpData.Head.yupack_fukusuwari_kbn = argData.yupack_fukusuwari_kbn
            tpData.Head.yupack_doitsuwari_kbn = argData.yupack_doitsuwari_kbn
            tpData.Head.yupack_seisakuwari_kbn = argData.yupack_seisakuwari_kbn

            tpData.Head.setshohin_cd = argData.setshohin_cd
            tpData.Head.setshohin_kbn = argData.setshohin_kbn

            tpData.Head.sou_kosu = argData.sou_kosu
            tpData.Head.yuso_kosu = argData.yuso_kosu

            tpData.Head.kiji1_nm = argData.kiji1_nm
            tpData.Head.kiji2_nm = argData.kiji2_nm

            tpData.Head.free_biko01 = argData.free_biko01
            tpData.Head.free_biko02 = argData.free_biko02
            tpData.Head.free_biko03 = argData.free_biko03
            tpData.Head.free_biko04 = argData.free_biko04
            tpData.Head.free_biko05 = argData.free_biko05
            tpData.Head.free_biko06 = argData.free_biko06
            tpData.Head.free_biko07 = argData.free_biko07
            tpData.Head.free_biko08 = argData.free_biko08
            tpData.Head.free_biko09 = argData.free_biko09
            tpData.Head.free_biko10 = argData.free_biko10

            ' The airport and leisure fields are copied unchanged, odd names included. Both
            ' structures must keep these exact names for the assignments to compile.
            tpData.Head.kukoriyo_kbn = argData.kukoriyo_kbn
            tpData.Head.kuko_delvrydaynumutlmapIds = argData.kuko_delvrydaynumutlmapIds
            tpData.Head.kuko_delvrydaynumpslnum = argData.kuko_delvrydaynumpslnum
            tpData.Head.kuko_delvrydaynumobscod = argData.kuko_delvrydaynumobscod
            tpData.Head.kokusya_nm = argData.kokusya_nm
            tpData.Head.riyobin_nm = argData.riyobin_nm
            tpData.Head.leisure_kbn = argData.leisure_kbn
            tpData.Head.play_ymd = argData.play_ymd
            tpData.Head.play_hh = argData.play_hh
            tpData.Head.club_honsu = argData.club_honsu
            tpData.Head.fukurosyuka_ymd = argData.fukurosyuka_ymd
            tpData.Head.okurijyo_place_kbn = argData.okurijyo_place_kbn
            ' The saki_ block is copied one to one. The target uses the same saki_com_member_id
            ' spelling, not the moto_commember_id form.
            tpData.Head.saki_com_member_id = argData.saki_com_member_id
            tpData.Head.saki_com_pc_id = argData.saki_com_pc_id
            tpData.Head.saki_login_group_id = argData.saki_login_group_id
            tpData.Head.saki_login_user_id = argData.saki_login_user_id
            tpData.Head.saki_login_group_nm = argData.saki_login_group_nm
            tpData.Head.saki_login_user_nm = argData.saki_login_user_nm
            tpData.Head.saki_zip = argData.saki_zip
            tpData.Head.saki_tel = argData.saki_tel
            tpData.Head.saki_jis = argData.saki_jis
            tpData.Head.saki_adr_banchi = argData.saki_adr_banchi
            tpData.Head.saki_adr_gou = argData.saki_adr_gou
            tpData.Head.saki_adr_biru = argData.saki_adr_biru
            tpData.Head.saki_okuri_inf_kbn = argData.saki_okuri_inf_kbn
            tpData.Head.saki_okuri_inf_mail_adr = argData.saki_okuri_inf_mail_adr
            tpData.Head.syuka_kibou_kbn = argData.syuka_kibou_kbn
            tpData.Head.syuka_ymd = argData.syuka_ymd
            tpData.Head.syuka_zon_kbn = argData.syuka_zon_kbn
            tpData.Head.shiten_renkei_kbn = argData.shiten_renkei_kbn
            ' COD amounts are copied as strings. Nothing here recomputes the tax, taxable or fee
            ' parts from the goods amount.
            tpData.Head.daibiki_shinadai_kingaku = argData.daibiki_shinadai_kingaku

            tpData.Head.daibiki_shinashohizei_kingaku = argData.daibiki_shinashohizei_kingaku
            tpData.Head.daibiki_shinakazei_kingaku = argData.daibiki_shinakazei_kingaku
            tpData.Head.daibiki_shinainshizei_kingaku = argData.daibiki_shinainshizei_kingaku

            tpData.Head.daibiki_shinasokin_amn = argData.daibiki_shinasokin_amn
            tpData.Head.daibiki_shinasokin_kingaku = argData.daibiki_shinasokin_kingaku
            tpData.Head.daibiki_matome_kbn = argData.daibiki_matome_kbn
            tpData.Head.hikikaekin_syuyaku_kbn = argData.hikikaekin_syuyaku_kbn
            tpData.Head.daibiki_sokin_kbn = argData.daibiki_sokin_kbn
            ' The billing amounts are copied without being summed or compared. A caller that
            ' changed one component before converting must adjust the totals itself.
            tpData.Head.unchin_amn = argData.unchin_amn
            tpData.Head.fukurounchin_amn = argData.fukurounchin_amn
            tpData.Head.kihonryokin_amn = argData.kihonryokin_amn
            tpData.Head.warimashi_amn = argData.warimashi_amn
            tpData.Head.sokutatsushitei_amn = argData.sokutatsushitei_amn
            tpData.Head.horei_amn = argData.horei_amn
            tpData.Head.waribiki_amn = argData.waribiki_amn
            tpData.Head.yuubinsyokei_amn = argData.yuubinsyokei_amn
            tpData.Head.kakitome_amn = argData.kakitome_amn
            tpData.Head.shizai_amn = argData.shizai_amn
            tpData.Head.daibiki_hikikae_amn = argData.daibiki_hikikae_amn
            tpData.Head.chosei_amn = argData.chosei_amn
            tpData.Head.sonota_amn = argData.sonota_amn
            tpData.Head.unchinshohizei_amn = argData.unchinshohizei_amn
            tpData.Head.ryosyu_amn = argData.ryosyu_amn
            tpData.Head.tomeoki_kikan = argData.tomeoki_kikan
            tpData.Head.zip_error_kbn = argData.zip_error_kbn
            tpData.Head.comgyoshu_kbn = argData.comgyoshu_kbn
            tpData.Head.kamotsushohin_cd = argData.kamotsushohin_cd
            tpData.Head.tokushuyuso_kbn = argData.tokushuyuso_kbn
            tpData.Head.shiwake_no = argData.shiwake_no
            tpData.Head.haiten_cd = argData.haiten_cd
            tpData.Head.jigyoshoshishobako_kbn = argData.jigyoshoshishobako_kbn
            tpData.Head.chakuunchin_cd = argData.chakuunchin_cd
            tpData.Head.shiharai_kbn = argData.shiharai_kbn
            tpData.Head.tokuryokin_sbt = argData.tokuryokin_sbt
            tpData.Head.ryokin_taikei_kbn = argData.ryokin_taikei_kbn
            tpData.Head.ryokin_sizeorjyuryo = argData.ryokin_sizeorjyuryo
            tpData.Head.ryokin_calc_kbn = argData.ryokin_calc_kbn
            tpData.Head.ryokin_calc_error_kbn = argData.ryokin_calc_error_kbn
            tpData.Head.shohizei_bear_kbn = argData.shohizei_bear_kbn
            tpData.Head.shohizei_calc_kbn = argData.shohizei_calc_kbn
            tpData.Head.hikikaekin_calc_sbt = argData.hikikaekin_calc_sbt
            tpData.Head.sashidashi_zip = argData.sashidashi_zip
            tpData.Head.sashidashi_ken_jis = argData.sashidashi_ken_jis
            tpData.Head.sashidashi_shiku_jis = argData.sashidashi_shiku_jis
            tpData.Head.chitai_kbn = argData.chitai_kbn
            tpData.Head.kofu_sbt = argData.kofu_sbt
            tpData.Head.kanyusya_nm = argData.kanyusya_nm
            tpData.Head.furikae_account = argData.furikae_account
            tpData.Head.sogo_account = argData.sogo_account
            tpData.Head.matome_sokin_amn = argData.matome_sokin_amn
            tpData.Head.matome_sokin_kingaku = argData.matome_sokin_kingaku
            tpData.Head.matome_kakikomi_ymd = argData.matome_kakikomi_ymd
            tpData.Head.matome_nyukin_ymd = argData.matome_nyukin_ymd
            tpData.Head.matome_keiri_ymd = argData.matome_keiri_ymd
            tpData.Head.matome_kessai_sbt = argData.matome_kessai_sbt
            ' The timestamp fields pass through as they are in the source, whether or not a query
            ' trimmed them.
            tpData.Head.torikomi_ymd = argData.torikomi_ymd
            tpData.Head.saki_renkeijushin_ymd = argData.saki_renkeijushin_ymd
            tpData.Head.syuyaku_ymd = argData.syuyaku_ymd             '集約年月日
            tpData.Head.saki_renkeisoshin_ymd = argData.saki_renkeisoshin_ymd
            tpData.Head.okuriprint_ymd = argData.okuriprint_ymd
            tpData.Head.hikaeprint_ymd = argData.hikaeprint_ymd
            tpData.Head.yoyakumake_ymd = argData.yoyakumake_ymd
            tpData.Head.khikiukemake_ymd = argData.khikiukemake_ymd
            tpData.Head.unchincalc_ymd = argData.unchincalc_ymd
            tpData.Head.todoke_mailmake_ymd = argData.todoke_mailmake_ymd
            tpData.Head.goirai_mailsoshin_ymd = argData.goirai_mailsoshin_ymd
            tpData.Head.sashidashiprint_ymd = argData.sashidashiprint_ymd
            tpData.Head.juryosyoprint_ymd = argData.juryosyoprint_ymd
            tpData.Head.oguchifdmake_ymd = argData.oguchifdmake_ymd
            tpData.Head.okuripreprint_ymd = argData.okuripreprint_ymd
            tpData.Head.khikiuke_sagyo_ymd = argData.khikiuke_sagyo_ymd
            tpData.Head.haikan_sagyo_ymd = argData.haikan_sagyo_ymd
            tpData.Head.jiko_sagyo_ymd = argData.jiko_sagyo_ymd
            tpData.Head.daibikisokin_sagyo_ymd = argData.daibikisokin_sagyo_ymd
            tpData.Head.hai_statussyuyaku_cd = argData.hai_statussyuyaku_cd
            tpData.Head.hai_statusmeisai_cd = argData.hai_statusmeisai_cd
            tpData.Head.syukkamotosaki_kbn = argData.syukkamotosaki_kbn
            tpData.Head.input_kbn = argData.input_kbn
            tpData.Head.input_hojo_kbn = argData.input_hojo_kbn
            tpData.Head.unchin_siyo_kbn = argData.unchin_siyo_kbn
            tpData.Head.yumail_spsiyo_kbn = argData.yumail_spsiyo_kbn
            tpData.Head.trans_sokosu_suryo = argData.trans_sokosu_suryo
            tpData.Head.trans_fukusuko_suryo = argData.trans_fukusuko_suryo
            tpData.Head.trans_daibiki_shinadai_kingaku = argData.trans_daibiki_shinadai_kingaku
            tpData.Head.trans_daibiki_shinashohizei_kingaku = argData.trans_daibiki_shinashohizei_kingaku
            tpData.Head.trans_kamotsu_amn = argData.trans_kamotsu_amn
            tpData.Head.trans_shohin_jyuryo = argData.trans_shohin_jyuryo
            tpData.Head.trans_shikii_jyuryo = argData.trans_shikii_jyuryo
            tpData.Head.trans_songaiyosyo_amn = argData.trans_songaiyosyo_amn
            tpData.Head.del_kbn = argData.del_kbn
            tpData.Head.toroku_ymd = argData.toroku_ymd
            tpData.Head.koshin_ymd = argData.koshin_ymd
            tpData.Head.koshin_login_group_id = argData.koshin_login_group_id
            tpData.Head.koshin_login_user_id = argData.koshin_login_user_id
            ' The ten spare columns are copied like the free_biko slots.
            tpData.Head.field_yobi01 = argData.field_yobi01
            tpData.Head.field_yobi02 = argData.field_yobi02
            tpData.Head.field_yobi03 = argData.field_yobi03
            tpData.Head.field_yobi04 = argData.field_yobi04
            tpData.Head.field_yobi05 = argData.field_yobi05
            tpData.Head.field_yobi06 = argData.field_yobi06
            tpData.Head.field_yobi07 = argData.field_yobi07
            tpData.Head.field_yobi08 = argData.field_yobi08
            tpData.Head.field_yobi09 = argData.field_yobi09
            tpData.Head.field_yobi10 = argData.field_yobi10

            ' Returns the filled record. argData arrived ByVal as a structure copy, so the
            ' caller's HeadRow is unchanged, apart from the shared Detail reference, which this
            ' method does not touch.
            Return tpData

        End Function
    End Class

End Namespace
