Namespace Entity
Partial Public Class T070DpcPlnTrxHer

    ''' <summary>
    ''' DetailにデータがあればFalse
    ''' 元々Headの項目が一つもない場合True
    ''' </summary>
    Public Shared Function isNothing(ByVal sourceHeadRow As T070DpcPlnTrxData) As Boolean
        ' The result starts True and is only ever set to False below, never back, so the record
        ' counts as empty only when every checked header field is Nothing. sourceHeadRow must not
        ' be Nothing, because its Detail is read first without a check. For example, Detail
        ' Nothing with all header fields Nothing gives True, while Detail Nothing with only
        ' kanri_no set gives False.
        Dim result As Boolean = True
        ' Detail is checked before any header field, so a record with a Detail returns False even
        ' when every header field is unset, and Head is not read in that case. When Detail is
        ' Nothing, Head must not be Nothing, or the first header read below throws a
        ' NullReferenceException.
        If (Not (sourceHeadRow.Detail Is Nothing)) Then
            ' Only the Detail reference is tested, not what it holds. A Detail that exists but
            ' contains nothing still gives False here. A row with Detail set and Head Nothing also
            ' returns False, with no exception.
            Return False
        End If
        ' Each check tests only for Nothing, so an empty string, or a Nullable holding zero, still
        ' counts as set and makes the record non-empty. For example, com_member_id = "" with
        ' everything else Nothing returns False. The checks do not return early, so every listed
        ' field is read even after a set one is found. Because result only ever moves to False,
        ' the order of the checks does not change the answer. Only the fields listed here affect
        ' the result. A new Head field needs its own check, or a record holding only that field is
        ' reported as empty.
        If (Not (sourceHeadRow.Head.com_member_id Is Nothing)) Then
            ' Trace: with com_member_id = "A" and every later field Nothing, result turns False
            ' here. No later check sets it back, so the final Return gives False.
            result = False
        End If
        ' com_pc_id is tested apart from com_member_id, and the method enforces no pairing. A
        ' record with com_pc_id set and com_member_id Nothing is also reported as not empty.
        If (Not (sourceHeadRow.Head.com_pc_id Is Nothing)) Then
            result = False
        End If
        ' login_group_id and login_user_id are separate checks. Setting just one of the two is
        ' enough to make result False.
        If (Not (sourceHeadRow.Head.login_group_id Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.login_user_id Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kanri_no Is Nothing)) Then
            result = False
        End If
        ' meisai_no and meisai_eda_no are read without regard to kanri_no. A row with
        ' meisai_eda_no set while kanri_no is Nothing still returns False, so key completeness is
        ' not checked here.
        If (Not (sourceHeadRow.Head.meisai_no Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.meisai_eda_no Is Nothing)) Then
            result = False
        End If
        ' syuyaku_kanri_no is one more independent check. A record whose single set field is
        ' syuyaku_kanri_no returns False, whatever the other key fields hold.
        If (Not (sourceHeadRow.Head.syuyaku_kanri_no Is Nothing)) Then
            result = False
        End If
        ' The moto_ checks run from here through moto_adr_biru. A record with moto_zip alone set
        ' becomes False at that check, and the remaining moto_ checks leave it False.
        If (Not (sourceHeadRow.Head.moto_commember_id Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.moto_pc_id Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.moto_login_group_id Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.moto_login_user_id Is Nothing)) Then
            result = False
        End If
        ' The moto_ name fields are tested apart from the moto_ id fields. moto_login_user_nm can
        ' make the record non-empty even when moto_login_user_id is Nothing.
        If (Not (sourceHeadRow.Head.moto_login_group_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.moto_login_user_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.moto_zip Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.moto_tel Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.moto_jis Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.moto_adr_banchi Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.moto_adr_gou Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.moto_adr_biru Is Nothing)) Then
            result = False
        End If
        ' A record whose single set field is template_no returns False at this check. No field is
        ' given more weight than another.
        If (Not (sourceHeadRow.Head.template_no Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_group_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_group_bat_no Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syori_no Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.okyakusama_kanri_no Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.tsuiseki_no Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.daihyo_tsuiseki_no Is Nothing)) Then
            result = False
        End If
        ' uketsuke_ymd and the other _ymd fields are tested only for Nothing. No date is parsed or
        ' range-checked, so any stored value, well formed or not, makes the record non-empty.
        If (Not (sourceHeadRow.Head.uketsuke_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.haisoyoteidd_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.haisoyoteitime_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.hassou_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syukka_kigen_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.tochaku_kigen_ymd Is Nothing)) Then
            result = False
        End If
        ' The _sbt fields from yubin_sbt to haitatsu_zon_shiteiyubin_sbt are each tested alone. No
        ' combination among them is required or rejected by this method.
        If (Not (sourceHeadRow.Head.yubin_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.horei_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.motochaku_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.daibiki_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kakitome_security_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.haitatsu_zon_shiteiyubin_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.print_no Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kokyaku_key_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kokyaku_zip Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kokyaku_adr1 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kokyaku_adr2 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kokyaku_adr3 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kokyaku1_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kokyaku2_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kokyakukana1_kn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kokyakukana2_kn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_keisho_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kokyaku_tel Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_mail1_adr Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_mail1_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_mail2_adr Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_mail2_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kyokudome_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kyokudome_zip Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kyokudome_shiten_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kyokudome_adr Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kyokudomemail_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_haitatsumail_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_saihaitatsumail_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_kokyaku_jis Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_customerbar_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_kokyaku_key_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_riyo_doitsu_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_syuka_doitsu_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_kokyaku_zip Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_kokyaku_adr1 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_kokyaku_adr2 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_kokyaku_adr3 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_kokyaku1_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_kokyaku2_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_kokyakukana1_kn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_kokyakukana2_kn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_keisho_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_kokyaku_tel Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_mail1_adr Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_mail1_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_mail2_adr Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_mail2_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_niokurishiji_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_todokemail_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_todokehagaki_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_kokyaku_jis Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_customerbar_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_mailriyo_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kokyaku_key_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_renkei_kbn Is Nothing)) Then
            result = False
        End If
        ' lin_shop_cop_cd and lin_shop_nm sit among the syuka_ checks and are tested the same way.
        ' Setting only lin_shop_nm is enough for False.
        If (Not (sourceHeadRow.Head.lin_shop_cop_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_iraisaki_tensho_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.lin_shop_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kokyaku_zip Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kokyaku_adr1 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kokyaku_adr2 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kokyaku_adr3 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kokyaku1_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kokyaku2_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kokyakukana1_kn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kokyakukana2_kn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_keisho_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kokyaku_tel Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kokyaku_jis Is Nothing)) Then
            result = False
        End If
        ' jyuchu_no is checked like the other keys. A record holding nothing but jyuchu_no is
        ' reported as not empty.
        If (Not (sourceHeadRow.Head.jyuchu_no Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.waremono_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.namamono_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.binrui_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.sakasama_ng_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.shitadumi_ng_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.size_kbn Is Nothing)) Then
            result = False
        End If
        ' Is Nothing compiles only for reference types and Nullable values. So shohin_jyuryo_amn
        ' and the other checked fields must be one of those. Changing one to a plain Integer,
        ' Decimal or Date would stop its check from compiling.
        If (Not (sourceHeadRow.Head.shohin_jyuryo_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.shikii_jyuryo Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.over_25kg_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.nimotsu_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.songaiyosyo_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.haitatsushitei_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.haitatsushitei_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.haitatsushitei_yobi_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.haitatsushitei_zon_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.sashidashi_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.yupack_oufukuwari_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.yupack_suryowari_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.yupack_fukusuwari_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.yupack_doitsuwari_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.yupack_seisakuwari_kbn Is Nothing)) Then
            result = False
        End If
        ' setshohin_cd and setshohin_kbn are independent. A _kbn value without its _cd still makes
        ' result False.
        If (Not (sourceHeadRow.Head.setshohin_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.setshohin_kbn Is Nothing)) Then
            result = False
        End If
        ' sou_kosu, yuso_kosu and the yuso_kosu_ fields are not compared with one another. A count
        ' is only tested for presence, so any stored count gives False.
        If (Not (sourceHeadRow.Head.sou_kosu Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.yuso_kosu Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.yuso_kosu_eda_no Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.yuso_kosu_syuyaku_no Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kiji1_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kiji2_nm Is Nothing)) Then
            result = False
        End If
        ' free_biko01 through free_biko10 are each checked separately. A value in any one of the
        ' ten is enough to make the record non-empty.
        If (Not (sourceHeadRow.Head.free_biko01 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.free_biko02 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.free_biko03 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.free_biko04 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.free_biko05 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.free_biko06 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.free_biko07 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.free_biko08 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.free_biko09 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.free_biko10 Is Nothing)) Then
            result = False
        End If
        ' The kuko_ fields and the leisure fields after them, such as play_ymd and club_honsu, are
        ' plain presence checks. Any one of them set makes the record non-empty.
        If (Not (sourceHeadRow.Head.kukoriyo_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kuko_delvrydaynumutlmapIds Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kuko_delvrydaynumpslnum Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kuko_delvrydaynumobscod Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kokusya_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.riyobin_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.leisure_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.play_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.play_hh Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.club_honsu Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.fukurosyuka_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.okurijyo_place_kbn Is Nothing)) Then
            result = False
        End If
        ' The saki_ checks repeat the moto_ fields under their own names, and both groups are
        ' read. Setting only saki_tel gives False, just as moto_tel alone would.
        If (Not (sourceHeadRow.Head.saki_com_member_id Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_com_pc_id Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_login_group_id Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_login_user_id Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_login_group_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_login_user_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_zip Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_tel Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_jis Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_adr_banchi Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_adr_gou Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_adr_biru Is Nothing)) Then
            result = False
        End If
        ' saki_okuri_inf_kbn and saki_okuri_inf_mail_adr are separate. A mail address without its
        ' _kbn, or the reverse, still counts as data.
        If (Not (sourceHeadRow.Head.saki_okuri_inf_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_okuri_inf_mail_adr Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_kibou_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuka_zon_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.shiten_renkei_kbn Is Nothing)) Then
            result = False
        End If
        ' The daibiki_ amounts are not summed or checked against each other.
        ' daibiki_shinadai_kingaku set with daibiki_shinashohizei_kingaku Nothing still returns
        ' False.
        If (Not (sourceHeadRow.Head.daibiki_shinadai_kingaku Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.daibiki_shinashohizei_kingaku Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.daibiki_shinakazei_kingaku Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.daibiki_shinainshizei_kingaku Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.daibiki_shinasokin_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.daibiki_shinasokin_kingaku Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.daibiki_matome_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.hikikaekin_syuyaku_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.daibiki_sokin_kbn Is Nothing)) Then
            result = False
        End If
        ' unchin_amn through ryosyu_amn are tested one by one, and no total is verified. A record
        ' whose only value is ryosyu_amn is reported as not empty.
        If (Not (sourceHeadRow.Head.unchin_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.fukurounchin_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kihonryokin_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.warimashi_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.sokutatsushitei_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.horei_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.waribiki_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.yuubinsyokei_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kakitome_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.shizai_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.daibiki_hikikae_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.chosei_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.sonota_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.unchinshohizei_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.ryosyu_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.tomeoki_kikan Is Nothing)) Then
            result = False
        End If
        ' zip_error_kbn, and later ryokin_calc_error_kbn, are treated like any other field here. A
        ' record whose sole value is one of them returns False.
        If (Not (sourceHeadRow.Head.zip_error_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.comgyoshu_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kamotsushohin_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.tokushuyuso_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.shiwake_no Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.haiten_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.jigyoshoshishobako_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.chakuunchin_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.shiharai_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.tokuryokin_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.ryokin_taikei_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.ryokin_sizeorjyuryo Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.ryokin_calc_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.ryokin_calc_error_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.shohizei_bear_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.shohizei_calc_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.hikikaekin_calc_sbt Is Nothing)) Then
            result = False
        End If
        ' sashidashi_zip, sashidashi_ken_jis and sashidashi_shiku_jis are separate checks. Any
        ' single one of them makes result False.
        If (Not (sourceHeadRow.Head.sashidashi_zip Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.sashidashi_ken_jis Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.sashidashi_shiku_jis Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.chitai_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kofu_sbt Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.kanyusya_nm Is Nothing)) Then
            result = False
        End If
        ' furikae_account and sogo_account are independent. Either one set is enough for False,
        ' and their values are not validated.
        If (Not (sourceHeadRow.Head.furikae_account Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.sogo_account Is Nothing)) Then
            result = False
        End If
        ' The matome_sokin_ amounts and the matome_ _ymd fields that follow are each tested alone.
        ' For example, matome_keiri_ymd set with everything else Nothing returns False.
        If (Not (sourceHeadRow.Head.matome_sokin_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.matome_sokin_kingaku Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.matome_kakikomi_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.matome_nyukin_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.matome_keiri_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.matome_kessai_sbt Is Nothing)) Then
            result = False
        End If
        ' torikomi_ymd and the run of _ymd fields after it are presence checks like the rest. A
        ' single date set among them makes the record non-empty.
        If (Not (sourceHeadRow.Head.torikomi_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_renkeijushin_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syuyaku_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.saki_renkeisoshin_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.okuriprint_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.hikaeprint_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.yoyakumake_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.khikiukemake_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.tsuiseki_no_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.unchincalc_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.todoke_mailmake_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.goirai_mailsoshin_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.sashidashiprint_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.juryosyoprint_ymd Is Nothing)) Then
            result = False
        End If
        ' juryosyo_id is one of the few id fields among the _ymd checks and is treated the same
        ' way. A value here alone yields False.
        If (Not (sourceHeadRow.Head.juryosyo_id Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.oguchifdmake_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.okuripreprint_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.khikiuke_sagyo_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.haikan_sagyo_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.jiko_sagyo_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.daibikisokin_sagyo_ymd Is Nothing)) Then
            result = False
        End If
        ' hai_statussyuyaku_cd and hai_statusmeisai_cd are checked separately. Either status code
        ' alone makes result False.
        If (Not (sourceHeadRow.Head.hai_statussyuyaku_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.hai_statusmeisai_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.syukkamotosaki_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.input_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.input_hojo_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.unchin_siyo_kbn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.yumail_spsiyo_kbn Is Nothing)) Then
            result = False
        End If
        ' The trans_ fields are checked in addition to similarly named earlier fields, for example
        ' trans_daibiki_shinadai_kingaku beside daibiki_shinadai_kingaku. Either one alone makes
        ' the record non-empty.
        If (Not (sourceHeadRow.Head.trans_sokosu_suryo Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.trans_fukusuko_suryo Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.trans_daibiki_shinadai_kingaku Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.trans_daibiki_shinashohizei_kingaku Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.trans_kamotsu_amn Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.trans_shohin_jyuryo Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.trans_shikii_jyuryo Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.trans_songaiyosyo_amn Is Nothing)) Then
            result = False
        End If
        ' del_kbn gets no special treatment. A record whose only set field is del_kbn is reported
        ' as not empty, and no record is excluded because of del_kbn's value.
        If (Not (sourceHeadRow.Head.del_kbn Is Nothing)) Then
            result = False
        End If
        ' toroku_ymd and koshin_ymd are header fields like any other. A caller that fills them
        ' before calling gets False even when nothing else is set.
        If (Not (sourceHeadRow.Head.toroku_ymd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.koshin_ymd Is Nothing)) Then
            result = False
        End If
        ' koshin_login_group_id and koshin_login_user_id are also plain checks. Filling just the
        ' koshin_ fields is enough to make result False.
        If (Not (sourceHeadRow.Head.koshin_login_group_id Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.koshin_login_user_id Is Nothing)) Then
            result = False
        End If
        ' yoyaku_shikibetsu_cd stands on its own. A record carrying only this code is not reported
        ' as empty.
        If (Not (sourceHeadRow.Head.yoyaku_shikibetsu_cd Is Nothing)) Then
            result = False
        End If
        ' The cvs_ fields are tested one by one, with no pairing between code and name. For
        ' example, cvs_tenpo_nm set while cvs_tenpo_cd is Nothing still returns False.
        If (Not (sourceHeadRow.Head.cvs_hanbetsu_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.cvs_gyosya_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.cvs_cvs_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.cvs_cvs_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.cvs_tenpo_cd Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.cvs_tenpo_nm Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.cvs_ninsho_no Is Nothing)) Then
            result = False
        End If
        ' matome_shinadai_kingaku and the three matome_ amounts after it are separate from the
        ' earlier matome_sokin_ fields. Each is its own presence check.
        If (Not (sourceHeadRow.Head.matome_shinadai_kingaku Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.matome_shinashohizei_kingaku Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.matome_shinainshizei_kingaku Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.matome_shinakazei_kingaku Is Nothing)) Then
            result = False
        End If
        ' field_yobi01 through field_yobi10 are the last header checks. As with the others, a
        ' value in any single one of them makes the result False.
        If (Not (sourceHeadRow.Head.field_yobi01 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.field_yobi02 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.field_yobi03 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.field_yobi04 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.field_yobi05 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.field_yobi06 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.field_yobi07 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.field_yobi08 Is Nothing)) Then
            result = False
        End If
        If (Not (sourceHeadRow.Head.field_yobi09 Is Nothing)) Then
            result = False
        End If
        ' Trace with only field_yobi10 set: result stays True through every earlier check and
        ' turns False here. The Return below then gives False.
        If (Not (sourceHeadRow.Head.field_yobi10 Is Nothing)) Then
            result = False
        End If
        ' This is reached only when Detail is Nothing. True here means every header field listed
        ' above was Nothing.
        Return result
    End Function
End Class
End Namespace
