' Supplies the column names of the T070DpcPlnTrxHer record as three ordered string lists holding
' 78, 83 and 116 names, 277 in all. Each public shared property hands off to a private shared
' builder, and that builder creates and fills a brand-new List on every access. Callers can
' therefore sort, trim or append to what they get without changing the next result or another
' caller's copy. The lists keep no state between calls; the only shared state is the BizEx field,
' which starts as Nothing.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Biz

Namespace Entity

    Partial Public Class T070DpcPlnTrxHer

        ''' <summary>
        ''' Shared by every caller in the process rather than held per instance, and it starts as
        ''' Nothing. Code that reads it must allow for a null reference until something assigns it.
        ''' </summary>
        Public Shared BizEx As BizCommonEx = Nothing

        ''' <summary>
        ''' Read-only, but not cached. Every read runs GetPlnTrxHerPart1 again and returns a fresh
        ''' 78-item list. Code that reads it inside a loop pays for building the list on each pass.
        ''' </summary>
        Public Shared ReadOnly Property PlnTrxHerPart1() As List(Of String)
            Get
                Return GetPlnTrxHerPart1()
            End Get
        End Property

        ''' <summary>
        ''' Builds the first part of the column set in a fixed order. Position matters to any caller
        ''' that maps by index: item 0 is "moto_commember_id" and item 77 is "goirai_mailriyo_kbn".
        ''' </summary>
        Private Shared Function GetPlnTrxHerPart1() As List(Of String)
            ' A new local list per call is what keeps the returned lists independent of each
            ' other.
            Dim cols As New List(Of String)()

            cols.Add("moto_commember_id")
            cols.Add("moto_pc_id")
            cols.Add("moto_login_group_id")
            cols.Add("moto_login_user_id")
            cols.Add("moto_login_group_nm")
            cols.Add("moto_login_user_nm")
            cols.Add("moto_zip")
            cols.Add("moto_tel")
            cols.Add("moto_jis")
            cols.Add("moto_adr_banchi")
            cols.Add("moto_adr_gou")
            cols.Add("moto_adr_biru")
            ' With twelve moto_ names ahead of it, this name sits at index 12.
            cols.Add("template_no")
            cols.Add("todoke_group_cd")
            cols.Add("syori_no")
            cols.Add("okyakusama_kanri_no")
            cols.Add("tsuiseki_no")
            cols.Add("daihyo_tsuiseki_no")
            cols.Add("uketsuke_ymd")
            cols.Add("haisoyoteidd_ymd")
            cols.Add("haisoyoteitime_kbn")
            cols.Add("hassou_ymd")
            cols.Add("syukka_kigen_ymd")
            cols.Add("tochaku_kigen_ymd")
            cols.Add("yubin_sbt")
            cols.Add("horei_sbt")
            cols.Add("motochaku_sbt")
            cols.Add("daibiki_sbt")
            cols.Add("kakitome_security_sbt")
            cols.Add("haitatsu_zon_shiteiyubin_sbt")
            cols.Add("print_no")
            cols.Add("todoke_kokyaku_key_cd")
            cols.Add("todoke_kokyaku_zip")
            cols.Add("todoke_kokyaku_adr1")
            cols.Add("todoke_kokyaku_adr2")
            cols.Add("todoke_kokyaku_adr3")
            cols.Add("todoke_kokyaku1_nm")
            cols.Add("todoke_kokyaku2_nm")
            cols.Add("todoke_kokyakukana1_kn")
            cols.Add("todoke_kokyakukana2_kn")
            cols.Add("todoke_keisho_kbn")
            cols.Add("todoke_kokyaku_tel")
            cols.Add("todoke_mail1_adr")
            cols.Add("todoke_mail1_sbt")
            cols.Add("todoke_mail2_adr")
            cols.Add("todoke_mail2_sbt")
            cols.Add("todoke_kyokudome_kbn")
            cols.Add("todoke_kyokudome_zip")
            cols.Add("todoke_kyokudome_shiten_nm")
            cols.Add("todoke_kyokudome_adr")
            cols.Add("todoke_kyokudomemail_kbn")
            cols.Add("todoke_haitatsumail_kbn")
            cols.Add("todoke_saihaitatsumail_kbn")
            cols.Add("todoke_kokyaku_jis")
            cols.Add("todoke_customerbar_cd")
            cols.Add("goirai_kokyaku_key_cd")
            cols.Add("goirai_riyo_doitsu_kbn")
            cols.Add("goirai_syuka_doitsu_kbn")
            cols.Add("goirai_kokyaku_zip")
            cols.Add("goirai_kokyaku_adr1")
            cols.Add("goirai_kokyaku_adr2")
            cols.Add("goirai_kokyaku_adr3")
            cols.Add("goirai_kokyaku1_nm")
            cols.Add("goirai_kokyaku2_nm")
            cols.Add("goirai_kokyakukana1_kn")
            cols.Add("goirai_kokyakukana2_kn")
            cols.Add("goirai_keisho_kbn")
            cols.Add("goirai_kokyaku_tel")
            cols.Add("goirai_mail1_adr")
            cols.Add("goirai_mail1_sbt")
            cols.Add("goirai_mail2_adr")
            cols.Add("goirai_mail2_sbt")
            cols.Add("goirai_niokurishiji_kbn")
            cols.Add("goirai_todokemail_kbn")
            cols.Add("goirai_todokehagaki_kbn")
            cols.Add("goirai_kokyaku_jis")
            cols.Add("goirai_customerbar_cd")
            ' Last entry of part one, so appending a name here changes no existing index.
            cols.Add("goirai_mailriyo_kbn")

            ' The caller receives the only reference to this list, so the caller owns it.
            Return cols
        End Function

        ''' <summary>
        ''' Behaves like PlnTrxHerPart1: it is uncached and returns a new 83-item list on each read.
        ''' </summary>
        Public Shared ReadOnly Property PlnTrxHerPart2() As List(Of String)
            Get
                Return GetPlnTrxHerPart2()
            End Get
        End Property

        ''' <summary>
        ''' Continues the column set with the syuka_ group and the parcel, delivery and free-remark
        ''' fields, and ends with the saki_ group.
        ''' </summary>
        Private Shared Function GetPlnTrxHerPart2() As List(Of String)
            Dim cols As New List(Of String)()

            ' Item 0 of part two. An index-based consumer that reads the parts back to back would
            ' see this name at overall position 78, right after part one's 78 names.
            cols.Add("syuka_kokyaku_key_cd")
            cols.Add("syuka_renkei_kbn")
            cols.Add("lin_shop_cop_cd")
            cols.Add("syuka_iraisaki_tensho_cd")
            cols.Add("lin_shop_nm")
            cols.Add("syuka_kokyaku_zip")
            cols.Add("syuka_kokyaku_adr1")
            cols.Add("syuka_kokyaku_adr2")
            cols.Add("syuka_kokyaku_adr3")
            cols.Add("syuka_kokyaku1_nm")
            cols.Add("syuka_kokyaku2_nm")
            cols.Add("syuka_kokyakukana1_kn")
            cols.Add("syuka_kokyakukana2_kn")
            cols.Add("syuka_keisho_kbn")
            cols.Add("syuka_kokyaku_tel")
            cols.Add("syuka_kokyaku_jis")
            cols.Add("jyuchu_no")
            cols.Add("waremono_kbn")
            cols.Add("namamono_kbn")
            cols.Add("binrui_kbn")
            cols.Add("sakasama_ng_kbn")
            cols.Add("shitadumi_ng_kbn")
            cols.Add("size_kbn")
            cols.Add("shohin_jyuryo_amn")
            cols.Add("shikii_jyuryo")
            cols.Add("over_25kg_kbn")
            cols.Add("nimotsu_amn")
            cols.Add("songaiyosyo_amn")
            cols.Add("haitatsushitei_sbt")
            cols.Add("haitatsushitei_ymd")
            cols.Add("haitatsushitei_yobi_sbt")
            cols.Add("haitatsushitei_zon_kbn")
            cols.Add("sashidashi_kbn")
            cols.Add("yupack_oufukuwari_kbn")
            cols.Add("yupack_suryowari_kbn")
            cols.Add("yupack_fukusuwari_kbn")
            cols.Add("yupack_doitsuwari_kbn")
            cols.Add("yupack_seisakuwari_kbn")
            cols.Add("setshohin_cd")
            cols.Add("setshohin_kbn")
            cols.Add("sou_kosu")
            cols.Add("yuso_kosu")
            cols.Add("yuso_kosu_eda_no")
            cols.Add("yuso_kosu_syuyaku_no")
            cols.Add("kiji1_nm")
            cols.Add("kiji2_nm")
            cols.Add("free_biko01")
            cols.Add("free_biko02")
            cols.Add("free_biko03")
            cols.Add("free_biko04")
            cols.Add("free_biko05")
            cols.Add("free_biko06")
            cols.Add("free_biko07")
            cols.Add("free_biko08")
            cols.Add("free_biko09")
            cols.Add("free_biko10")
            cols.Add("kukoriyo_kbn")
            ' Unlike the other names, this one mixes in uppercase letters. A case-sensitive
            ' comparison will only match "kuko_delvrydaynumutlmapIds" spelled exactly as written
            ' here.
            cols.Add("kuko_delvrydaynumutlmapIds")
            cols.Add("kuko_delvrydaynumpslnum")
            cols.Add("kuko_delvrydaynumobscod")
            cols.Add("counter_cd")
            cols.Add("kokusya_nm")
            cols.Add("riyobin_nm")
            cols.Add("leisure_kbn")
            cols.Add("play_ymd")
            cols.Add("play_hh")
            cols.Add("club_honsu")
            cols.Add("fukurosyuka_ymd")
            cols.Add("okurijyo_place_kbn")
            ' The saki_ names do not mirror the moto_ names letter for letter:
            ' "saki_com_member_id" and "saki_com_pc_id" have underscores that "moto_commember_id"
            ' and "moto_pc_id" lack. Copy each spelling as it stands.
            cols.Add("saki_com_member_id")
            cols.Add("saki_com_pc_id")
            cols.Add("saki_login_group_id")
            cols.Add("saki_login_user_id")
            cols.Add("saki_login_group_nm")
            cols.Add("saki_login_user_nm")
            cols.Add("saki_zip")
            cols.Add("saki_tel")
            cols.Add("saki_jis")
            cols.Add("saki_adr_banchi")
            cols.Add("saki_adr_gou")
            cols.Add("saki_adr_biru")
            cols.Add("saki_okuri_inf_kbn")
            ' Last of the 83 names; the closing saki_okuri_inf pair has no moto_ counterpart in
            ' part one.
            cols.Add("saki_okuri_inf_mail_adr")

            Return cols
        End Function

        ''' <summary>
        ''' Third uncached accessor; each read yields a new 116-item list.
        ''' </summary>
        Public Shared ReadOnly Property PlnTrxHerPart3() As List(Of String)
            Get
                Return GetPlnTrxHerPart3()
            End Get
        End Property

        ''' <summary>
        ''' Holds the largest group of names: the daibiki_ and charge amounts, the rate and tax
        ''' flags, the matome_ settlement fields, the many _ymd fields, the trans_ and cvs_ groups,
        ''' and ten field_yobi names.
        ''' </summary>
        Private Shared Function GetPlnTrxHerPart3() As List(Of String)
            Dim cols As New List(Of String)()

            ' Index 0 of part three. Counting from the start of part one, this name falls at
            ' overall position 161 (78 + 83).
            cols.Add("syuka_kibou_kbn")
            cols.Add("syuka_ymd")
            cols.Add("syuka_zon_kbn")
            cols.Add("shiten_renkei_kbn")
            ' Both _kingaku and _amn suffixes appear among these money-like names. The exact
            ' string, not its meaning, is what a match depends on.
            cols.Add("daibiki_shinadai_kingaku")
            cols.Add("daibiki_shinashohizei_kingaku")
            cols.Add("daibiki_shinakazei_kingaku")
            cols.Add("daibiki_shinainshizei_kingaku")
            cols.Add("daibiki_shinasokin_amn")
            cols.Add("daibiki_shinasokin_kingaku")
            cols.Add("daibiki_matome_kbn")
            cols.Add("hikikaekin_syuyaku_kbn")
            cols.Add("daibiki_sokin_kbn")
            cols.Add("unchin_amn")
            cols.Add("fukurounchin_amn")
            cols.Add("kihonryokin_amn")
            cols.Add("warimashi_amn")
            cols.Add("sokutatsushitei_amn")
            cols.Add("horei_amn")
            cols.Add("waribiki_amn")
            cols.Add("yuubinsyokei_amn")
            cols.Add("kakitome_amn")
            cols.Add("shizai_amn")
            cols.Add("daibiki_hikikae_amn")
            cols.Add("chosei_amn")
            cols.Add("sonota_amn")
            cols.Add("unchinshohizei_amn")
            cols.Add("ryosyu_amn")
            cols.Add("tomeoki_kikan")
            cols.Add("zip_error_kbn")
            cols.Add("comgyoshu_kbn")
            cols.Add("kamotsushohin_cd")
            cols.Add("tokushuyuso_kbn")
            cols.Add("shiwake_no")
            cols.Add("haiten_cd")
            cols.Add("chakuunchin_cd")
            cols.Add("shiharai_kbn")
            cols.Add("tokuryokin_sbt")
            cols.Add("ryokin_taikei_kbn")
            cols.Add("ryokin_sizeorjyuryo")
            cols.Add("ryokin_calc_kbn")
            cols.Add("ryokin_calc_error_kbn")
            cols.Add("shohizei_bear_kbn")
            cols.Add("shohizei_calc_kbn")
            cols.Add("hikikaekin_calc_sbt")
            cols.Add("sashidashi_zip")
            cols.Add("sashidashi_ken_jis")
            cols.Add("sashidashi_shiku_jis")
            cols.Add("chitai_kbn")
            cols.Add("kofu_sbt")
            cols.Add("kanyusya_nm")
            cols.Add("furikae_account")
            cols.Add("sogo_account")
            cols.Add("matome_sokin_amn")
            cols.Add("matome_sokin_kingaku")
            cols.Add("matome_kakikomi_ymd")
            cols.Add("matome_nyukin_ymd")
            cols.Add("matome_keiri_ymd")
            cols.Add("matome_kessai_sbt")
            ' From here through daibikisokin_sagyo_ymd, a run of twenty names all end in _ymd.
            ' Keep any new date column inside this run so the grouping stays readable.
            cols.Add("torikomi_ymd")
            cols.Add("saki_renkeijushin_ymd")
            cols.Add("syuyaku_ymd")
            cols.Add("saki_renkeisoshin_ymd")
            cols.Add("okuriprint_ymd")
            cols.Add("hikaeprint_ymd")
            cols.Add("yoyakumake_ymd")
            cols.Add("khikiukemake_ymd")
            cols.Add("tsuiseki_no_ymd")
            cols.Add("unchincalc_ymd")
            cols.Add("todoke_mailmake_ymd")
            cols.Add("goirai_mailsoshin_ymd")
            cols.Add("sashidashiprint_ymd")
            cols.Add("juryosyoprint_ymd")
            cols.Add("oguchifdmake_ymd")
            cols.Add("okuripreprint_ymd")
            cols.Add("khikiuke_sagyo_ymd")
            cols.Add("haikan_sagyo_ymd")
            cols.Add("jiko_sagyo_ymd")
            cols.Add("daibikisokin_sagyo_ymd")
            cols.Add("hai_statussyuyaku_cd")
            cols.Add("hai_statusmeisai_cd")
            cols.Add("syukkamotosaki_kbn")
            cols.Add("input_kbn")
            cols.Add("input_hojo_kbn")
            cols.Add("unchin_siyo_kbn")
            cols.Add("yumail_spsiyo_kbn")
            ' The trans_ names mostly echo earlier columns under a prefix, for example
            ' trans_shikii_jyuryo beside part two's shikii_jyuryo. Both spellings are separate
            ' entries and both must stay.
            cols.Add("trans_sokosu_suryo")
            cols.Add("trans_fukusuko_suryo")
            cols.Add("trans_daibiki_shinadai_kingaku")
            cols.Add("trans_daibiki_shinashohizei_kingaku")
            cols.Add("trans_kamotsu_amn")
            cols.Add("trans_shohin_jyuryo")
            cols.Add("trans_shikii_jyuryo")
            cols.Add("trans_songaiyosyo_amn")
            cols.Add("yoyaku_shikibetsu_cd")
            cols.Add("cvs_hanbetsu_cd")
            cols.Add("cvs_gyosya_cd")
            cols.Add("cvs_cvs_cd")
            cols.Add("cvs_cvs_nm")
            cols.Add("cvs_tenpo_cd")
            cols.Add("cvs_tenpo_nm")
            cols.Add("cvs_ninsho_no")
            cols.Add("matome_shinadai_kingaku")
            cols.Add("matome_shinashohizei_kingaku")
            cols.Add("matome_shinainshizei_kingaku")
            cols.Add("matome_shinakazei_kingaku")
            ' Ten field_yobi names, numbered 01 to 10 with a leading zero. Any code that builds
            ' these names from a counter has to zero-pad single digits to match.
            cols.Add("field_yobi01")
            cols.Add("field_yobi02")
            cols.Add("field_yobi03")
            cols.Add("field_yobi04")
            cols.Add("field_yobi05")
            cols.Add("field_yobi06")
            cols.Add("field_yobi07")
            cols.Add("field_yobi08")
            cols.Add("field_yobi09")
            ' Final entry: index 115 of part three and overall position 276 of the 277 names.
            cols.Add("field_yobi10")

            ' Returned without copying, so this call's list belongs to the caller alone.
            Return cols
        End Function

    End Class

End Namespace
