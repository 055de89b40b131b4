Option Strict Off
Imports Byd.DataSetExtensions
Imports Byd.Common
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Namespace Entity
Partial Public Class T070DpcPlnTrxHer
    ''' <summary>入力された予定ヘッダ（2次）個別情報をDBに格納する
    ''' </summary>
    Public Sub InsertHeadData_2(ByVal dAccess As DataAccess, ByVal ProductRow As T070DpcPlnTrxHer.HeadRow)
        ' Builds one INSERT for T070DpcPlnTrxHer_2 from a single HeadRow and runs it through the
        ' caller's dAccess, so one call adds one row. Every value goes through a SqlHelper
        ' formatter before it is appended to the SQL text.
        Dim instance As New System.Text.StringBuilder()
        ' Starts as Nothing so the Finally block can tell whether CreatePreparedQuery got far
        ' enough to need disposing.
        Dim preparedQuery As PreparedQuery = Nothing
        ' Each AppendLine ends with a newline, so the statement spans many lines and the padding
        ' after the column names only lines up the source.
        instance.AppendLine("INSERT INTO T070DpcPlnTrxHer_2 ")
        ' The parenthesis goes on its own line after the table name. Each AppendLine adds a line
        ' break, so the table name and the column list stay apart even without the trailing space
        ' on the line before.
        instance.AppendLine("(")
        ' The column list and the VALUES list are matched by position only: 89 entries each, in
        ' the same order. Adding, removing or moving a column needs the same edit at the same
        ' place in the VALUES list, or the counts stop matching or values land in the wrong
        ' columns.
        instance.AppendLine("com_member_id             ")
        ' Commas lead each name rather than trail the one before it. The first column has none,
        ' and the list never ends with a stray comma. Deleting com_member_id would mean removing
        ' the comma from the new first entry. Each name is padded with spaces to 26 characters:
        ' "com_member_id" is 13 characters plus 13 spaces.
        instance.AppendLine(",com_pc_id                 ")
        instance.AppendLine(",login_group_id            ")
        instance.AppendLine(",login_user_id             ")
        ' kanri_no, meisai_no and meisai_eda_no are at positions 5 to 7 of the column list, and
        ' their values are entries 5 to 7 of the VALUES list. Counting positions this way is how
        ' to find a column's value when editing.
        instance.AppendLine(",kanri_no                  ")
        instance.AppendLine(",meisai_no                 ")
        instance.AppendLine(",meisai_eda_no             ")
        instance.AppendLine(",syuka_kokyaku_key_cd      ")
        instance.AppendLine(",syuka_renkei_kbn          ")
        instance.AppendLine(",lin_shop_cop_cd           ")
        instance.AppendLine(",syuka_iraisaki_tensho_cd  ")
        instance.AppendLine(",lin_shop_nm               ")
        instance.AppendLine(",syuka_kokyaku_zip         ")
        instance.AppendLine(",syuka_kokyaku_adr1        ")
        instance.AppendLine(",syuka_kokyaku_adr2        ")
        instance.AppendLine(",syuka_kokyaku_adr3        ")
        instance.AppendLine(",syuka_kokyaku1_nm         ")
        instance.AppendLine(",syuka_kokyaku2_nm         ")
        instance.AppendLine(",syuka_kokyakukana1_kn     ")
        instance.AppendLine(",syuka_kokyakukana2_kn     ")
        instance.AppendLine(",syuka_keisho_kbn          ")
        instance.AppendLine(",syuka_kokyaku_tel         ")
        instance.AppendLine(",syuka_kokyaku_jis         ")
        instance.AppendLine(",jyuchu_no                 ")
        instance.AppendLine(",waremono_kbn              ")
        instance.AppendLine(",namamono_kbn              ")
        instance.AppendLine(",binrui_kbn                ")
        instance.AppendLine(",sakasama_ng_kbn           ")
        instance.AppendLine(",shitadumi_ng_kbn          ")
        instance.AppendLine(",size_kbn                  ")
        ' shohin_jyuryo_amn and shikii_jyuryo, at positions 31 and 32, are the first
        ' number-formatted columns. over_25kg_kbn follows as text, then two more number columns,
        ' so text and number entries alternate in this stretch of both lists.
        instance.AppendLine(",shohin_jyuryo_amn         ")
        instance.AppendLine(",shikii_jyuryo             ")
        instance.AppendLine(",over_25kg_kbn             ")
        instance.AppendLine(",nimotsu_amn               ")
        instance.AppendLine(",songaiyosyo_amn           ")
        instance.AppendLine(",haitatsushitei_sbt        ")
        instance.AppendLine(",haitatsushitei_ymd        ")
        instance.AppendLine(",haitatsushitei_yobi_sbt   ")
        instance.AppendLine(",haitatsushitei_zon_kbn    ")
        instance.AppendLine(",sashidashi_kbn            ")
        instance.AppendLine(",yupack_oufukuwari_kbn     ")
        instance.AppendLine(",yupack_suryowari_kbn      ")
        instance.AppendLine(",yupack_fukusuwari_kbn     ")
        instance.AppendLine(",yupack_doitsuwari_kbn     ")
        instance.AppendLine(",yupack_seisakuwari_kbn    ")
        instance.AppendLine(",setshohin_cd              ")
        instance.AppendLine(",setshohin_kbn             ")
        instance.AppendLine(",sou_kosu                  ")
        instance.AppendLine(",yuso_kosu                 ")
        instance.AppendLine(",yuso_kosu_eda_no          ")
        instance.AppendLine(",yuso_kosu_syuyaku_no      ")
        instance.AppendLine(",kiji1_nm                  ")
        instance.AppendLine(",kiji2_nm                  ")
        ' The ten free_biko columns run from 01 to 10 with two-digit suffixes and fill positions
        ' 54 to 63. The VALUES list repeats them in the same order, so adding an eleventh needs an
        ' entry in both places.
        instance.AppendLine(",free_biko01               ")
        instance.AppendLine(",free_biko02               ")
        instance.AppendLine(",free_biko03               ")
        instance.AppendLine(",free_biko04               ")
        instance.AppendLine(",free_biko05               ")
        instance.AppendLine(",free_biko06               ")
        instance.AppendLine(",free_biko07               ")
        instance.AppendLine(",free_biko08               ")
        instance.AppendLine(",free_biko09               ")
        instance.AppendLine(",free_biko10               ")
        instance.AppendLine(",kukoriyo_kbn              ")
        ' kuko_delvrydaynumutlmapIds is 26 characters, so it fills the padded width with no
        ' trailing space. That does no harm, because AppendLine still puts a line break before the
        ' next comma.
        instance.AppendLine(",kuko_delvrydaynumutlmapIds")
        instance.AppendLine(",kuko_delvrydaynumpslnum   ")
        instance.AppendLine(",kuko_delvrydaynumobscod   ")
        instance.AppendLine(",kokusya_nm                ")
        instance.AppendLine(",riyobin_nm                ")
        instance.AppendLine(",leisure_kbn               ")
        instance.AppendLine(",play_ymd                  ")
        instance.AppendLine(",play_hh                   ")
        instance.AppendLine(",club_honsu                ")
        instance.AppendLine(",fukurosyuka_ymd           ")
        instance.AppendLine(",okurijyo_place_kbn        ")
        instance.AppendLine(",saki_com_member_id        ")
        instance.AppendLine(",saki_com_pc_id            ")
        instance.AppendLine(",saki_login_group_id       ")
        instance.AppendLine(",saki_login_user_id        ")
        instance.AppendLine(",saki_login_group_nm       ")
        instance.AppendLine(",saki_login_user_nm        ")
        instance.AppendLine(",saki_zip                  ")
        instance.AppendLine(",saki_tel                  ")
        instance.AppendLine(",saki_jis                  ")
        instance.AppendLine(",saki_adr_banchi           ")
        instance.AppendLine(",saki_adr_gou              ")
        instance.AppendLine(",saki_adr_biru             ")
        instance.AppendLine(",saki_okuri_inf_kbn        ")
        instance.AppendLine(",saki_okuri_inf_mail_adr   ")
        ' One string closes the column list and opens the value list. The text here reads
        ' ",saki_okuri_inf_mail_adr   ", a line break, ")VALUES(", a line break, and then the
        ' first value.
        instance.AppendLine(")VALUES(")
        ' The first seven values, from com_member_id to meisai_eda_no, use the one-argument form
        ' of GetSqlCharForString. Every later text column passes False, True. Keep each column on
        ' the form it has now when moving lines.
        instance.AppendLine(SqlHelper.GetSqlCharForString(ProductRow.com_member_id))
        ' Each value line puts "," in front of whatever the formatter returns and appends that
        ' text as it is. The formatter's output must therefore be a complete SQL literal on its
        ' own, since nothing in this method adds quotes or separators around it.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.com_pc_id))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.login_group_id))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.login_user_id))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kanri_no))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.meisai_no))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.meisai_eda_no))
        ' From syuka_kokyaku_key_cd onward every text value passes False, True. The row properties
        ' are passed straight in, with no trimming, length check or null test in this method.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_key_cd, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_renkei_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.lin_shop_cop_cd, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_iraisaki_tensho_cd, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.lin_shop_nm, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_zip, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_adr1, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_adr2, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_adr3, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku1_nm, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku2_nm, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyakukana1_kn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyakukana2_kn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_keisho_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_tel, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_jis, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.jyuchu_no, False, True))
        ' The six flags from waremono_kbn to size_kbn, at positions 25 to 30, are all text values.
        ' They go in as whatever literal the string formatter builds, not as numbers.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.waremono_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.namamono_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.binrui_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.sakasama_ng_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.shitadumi_ng_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.size_kbn, False, True))
        ' Weights, amounts and counts use GetSqlCharForNumber: shohin_jyuryo_amn, shikii_jyuryo,
        ' nimotsu_amn, songaiyosyo_amn, sou_kosu, yuso_kosu and yuso_kosu_eda_no. If a column
        ' moves between text and number, switch the helper as well.
        instance.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.shohin_jyuryo_amn))
        ' The seven GetSqlCharForNumber calls must line up with positions 31, 32, 34, 35, 48, 49
        ' and 50 of the column list. A shift by one entry anywhere above would send a text literal
        ' into a number column, or the reverse.
        instance.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.shikii_jyuryo))
        ' over_25kg_kbn sits between the two pairs of number values and uses the string form. A
        ' block edit that switches the lines around it to GetSqlCharForNumber must leave this one
        ' as it is.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.over_25kg_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.nimotsu_amn))
        instance.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.songaiyosyo_amn))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.haitatsushitei_sbt, False, True))
        ' haitatsushitei_ymd goes through the string formatter like any other text column. No date
        ' parsing or conversion happens in this method, so the row must already hold the value in
        ' the form the column accepts.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.haitatsushitei_ymd, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.haitatsushitei_yobi_sbt, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.haitatsushitei_zon_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.sashidashi_kbn, False, True))
        ' The five yupack_ flags, from oufukuwari to seisakuwari, appear in the same order in both
        ' lists, at positions 41 to 45.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.yupack_oufukuwari_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.yupack_suryowari_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.yupack_fukusuwari_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.yupack_doitsuwari_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.yupack_seisakuwari_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.setshohin_cd, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.setshohin_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.sou_kosu))
        instance.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.yuso_kosu))
        ' yuso_kosu_eda_no is the last number-formatted value. Every value after it, up to the
        ' closing parenthesis, uses the string formatter with False, True.
        instance.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.yuso_kosu_eda_no))
        ' yuso_kosu_syuyaku_no is formatted as text, unlike the three count columns just above it.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.yuso_kosu_syuyaku_no, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kiji1_nm, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kiji2_nm, False, True))
        ' Each of free_biko01 to free_biko10 reads the property with the same suffix. Every line
        ' is appended with no condition, so each remark gets a slot even when it holds nothing,
        ' and the count stays at 89.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.free_biko01, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.free_biko02, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.free_biko03, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.free_biko04, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.free_biko05, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.free_biko06, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.free_biko07, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.free_biko08, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.free_biko09, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.free_biko10, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kukoriyo_kbn, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kuko_delvrydaynumutlmapIds, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kuko_delvrydaynumpslnum, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kuko_delvrydaynumobscod, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kokusya_nm, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.riyobin_nm, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.leisure_kbn, False, True))
        ' play_ymd and play_hh are two separate text values. No combined date and time is built
        ' here, and each goes in as its own literal.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.play_ymd, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.play_hh, False, True))
        ' club_honsu goes through the string formatter, not GetSqlCharForNumber.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.club_honsu, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.fukurosyuka_ymd, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.okurijyo_place_kbn, False, True))
        ' saki_com_member_id repeats the first column's name with a prefix. Unlike com_member_id,
        ' which uses the one-argument form, it takes the False, True arguments, and so do the
        ' other saki_ values.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_com_member_id, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_com_pc_id, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_login_group_id, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_login_user_id, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_login_group_nm, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_login_user_nm, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_zip, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_tel, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_jis, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_adr_banchi, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_adr_gou, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_adr_biru, False, True))
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_okuri_inf_kbn, False, True))
        ' The last value has no trailing comma because commas lead each line. To add a column at
        ' the end, put ",value" after this line and ",column" after saki_okuri_inf_mail_adr in the
        ' column list.
        instance.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_okuri_inf_mail_adr, False, True))
        ' The statement ends with this parenthesis and a line break and carries no semicolon.
        ' instance.ToString hands the whole multi-line text to CreatePreparedQuery in one piece,
        ' with the values already embedded.
        instance.AppendLine(")")
        ' This method opens no transaction and does no commit or rollback of its own. It only
        ' executes through the dAccess it is given.
        Try
            ' Nothing touches the database until this line. An error while building the values
            ' throws before any query is created.
            preparedQuery = dAccess.CreatePreparedQuery(instance.ToString)
            ' If dAccess is Nothing, the call on the line above throws a NullReferenceException
            ' after all the SQL text has been built. The Finally block then skips Dispose, because
            ' preparedQuery is still Nothing. ExecuteNoQuery runs the INSERT once, and this method
            ' reads no result from it, so success shows only as the absence of an exception.
            preparedQuery.ExecuteNoQuery()
        Catch ex As Exception
            ' Any exception from creating or executing the query reaches the caller after the
            ' Finally block has run.
            Throw ex
        Finally
            ' Checked because CreatePreparedQuery can throw before preparedQuery is assigned. The
            ' query is disposed on both success and failure.
            If Not preparedQuery Is Nothing Then
                ' Dispose runs at most once per call, whether ExecuteNoQuery succeeded or threw.
                ' preparedQuery is a local, so the disposed query object does not outlive the
                ' method.
                preparedQuery.Dispose()
            End If
        End Try
    End Sub
End Class
End Namespace
