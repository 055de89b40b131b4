Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
''' Parcel and letter fares through UnchinCalculator and the rate-engine stand-ins
''' (stubs/PAKSUMlib/paksum.txt, stubs/ZIPSUMlib/zipsum.txt). The shipments belong to a member
''' of their own (FARE0001) so no other test's rows take part.
''' </summary>
Public Class FareTests

    Private Const Member As String = "FARE0001"

    Public Sub New()
        TestDb.InitMember(Member, TestDb.PcId)
        Clean()
    End Sub

    Private Shared Sub Clean()
        TestDb.DeleteMemberRows(Member, "T070DpcPlnTrxHer_1", "T070DpcPlnTrxHer_2", "T070DpcPlnTrxHer_3",
                                "T070MemberLinDic", "T070MemberFarDic", "T070MemberFarPdtDic", "T070PodStg")
        TestDb.Exec("DELETE FROM T070ConvrnPslClaCgoPdt WHERE label_print_shohin_cd = 'FT001'",
                    "DELETE FROM T030CmnDefpayCstmerMst WHERE EntCod = 'FTENT'",
                    "DELETE FROM T021Office WHERE CorCod = 'FTC'",
                    "DELETE FROM T070PrtLblCnfMst WHERE com_member_id = '" & Member & "'")
    End Sub

    ' One shipment: the three header parts under the test member and the login context.
    Private Shared Sub StoreShipment(ByVal kanriNo As String, ByVal part1 As String, ByVal part2 As String, ByVal part3 As String)
        Dim keys As String = "com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no"
        Dim vals As String = String.Format("'{0}', '{1}', '{2}', '{3}', '{4}', 1, 1", Member, TestDb.PcId, TestDb.GroupId, TestDb.UserId, kanriNo)
        TestDb.Exec(Insert("T070DpcPlnTrxHer_1", keys, vals, part1),
                    Insert("T070DpcPlnTrxHer_2", keys, vals, part2),
                    Insert("T070DpcPlnTrxHer_3", keys, vals, part3))
    End Sub

    ' part is "col=value; col=value" with SQL literals as values.
    Private Shared Function Insert(ByVal table As String, ByVal keys As String, ByVal vals As String, ByVal part As String) As String
        For Each pair As String In part.Split(New String() {"; "}, StringSplitOptions.RemoveEmptyEntries)
            Dim i As Integer = pair.IndexOf("="c)
            keys &= ", " & pair.Substring(0, i)
            vals &= ", " & pair.Substring(i + 1)
        Next
        Return String.Format("INSERT INTO {0} ({1}) VALUES ({2})", table, keys, vals)
    End Function

    ' The shipper's masters that the parcel path reads for a DPC plan shipment (input_kbn 1):
    ' link and fare rows, COD settings, the product conversion row, the member product row with its
    ' customer codes, the customer row and the shipper's post office in Tokyo (prefecture 13).
    ' With cod, the member collects cash on delivery in batches (FarClcPbyFlg 1, matome_use 1,
    ' PodCrcUtlFlg 1), which makes the COD category "2", and the product row is the COD one.
    Private Shared Sub StoreShipperMasters(Optional ByVal cod As Boolean = False)
        Dim c As String = If(cod, "1", "0")
        TestDb.Exec(
            "INSERT INTO T070MemberLinDic (com_member_id, com_pc_id, login_user_id, apl_stt_ymd, apl_tmt_ymd, far_mot_cd) VALUES ('" & Member & "', 'P01', 'U01', 19900101, 99991231, 'F1')",
            "INSERT INTO T070MemberFarDic (com_member_id, com_pc_id, far_mot_cd, apl_stt_ymd, apl_tmt_ymd, FarClcPbyFlg, LbrCorCod, LbrOBsCod) VALUES ('" & Member & "', 'P01', 'F1', 19900101, 99991231, '" & c & "', 'FTC', '00001')",
            "INSERT INTO T070PodStg (com_member_id, com_pc_id, login_user_id, matome_use, daibiki_sokin_kbn) VALUES ('" & Member & "', 'P01', 'U01', '" & c & "', '0')",
            "INSERT INTO T070ConvrnPslClaCgoPdt (yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, yupack_oufuk_kbn, kukoriyo_kbn, leisure_kbn, over_25kg_kbn, haitatsu_zon_shiteiyubin_sbt, haitatsushitei_sbt, haitatsushitei_yobi_sbt, jigyoshoshishobako_kbn, daibiki_matome_kbn, yumail_spsiyo_kbn, label_print_shohin_cd, kamotsu_shohin_cd, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('0', '0', '0', '" & c & "', '0', '0', '0', '0', '0', '0', '0', ' ', '0', '" & If(cod, "2", "1") & "', '0', 'FT001', '101', '19900101', '99991231')",
            "INSERT INTO T070MemberFarPdtDic (com_member_id, com_pc_id, far_mot_cd, kamotsu_sho_cd, apl_stt_ymd, apl_tmt_ymd, ent_cod, bes_cod, dep001_cod, dep002_cod, LblPrtMemberPytMtdCod) VALUES ('" & Member & "', 'P01', 'F1', 'FT001', 19900101, 99991231, 'FTENT', 'FTBES', '001', '002', '0')",
            "INSERT INTO T030CmnDefpayCstmerMst (EntCod, BEsCod, PodCrcUtlFlg, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('FTENT', 'FTBES', '" & c & "', '19900101', '99991231')",
            "INSERT INTO T021Office (CorCod, OBsCod, RcdAplSttYmd, RcdAplTmtYmd, OBsNme, AllPfcCod, CtyDivWadTwnVlgCod, SysDelFlg) VALUES ('FTC', '00001', '19900101', '99991231', '丸の内郵便局', '13', '101', '0')")
    End Sub

    <Fact>
    Public Sub YubinByKanriNo_PricesStoredLetter()
        ' Non-standard letter (yubin_sbt 1) of 120 g, simple registered (kakitome 2), sent 2025-01-10:
        ' zipsum.txt from 20241001: 150 g class 270 yen + simple registered 350 yen.
        StoreShipment("FTY1",
                      "haisoyoteidd_ymd='20250110'; hassou_ymd='20250101'; yubin_sbt='1'; kakitome_security_sbt='2'; daibiki_sbt='0'",
                      "shohin_jyuryo_amn=120; songaiyosyo_amn=0; haitatsushitei_sbt='0'",
                      "jigyoshoshishobako_kbn='0'; field_yobi03='0'")

        Dim r As YubinUnchinResult = UnchinCalculator.CalculateYubinUnchin("FTY1")

        Assert.True(r.Result)
        Assert.Equal(270, r.kihonryokin_amn)
        Assert.Equal(350, r.kakitome_amn)
        Assert.Equal(620, r.unchin_amn)
        Assert.Equal(620, r.ryosyu_amn)
        Assert.Equal(150, r.sikichi_jyuryo_amn)
    End Sub

    <Fact>
    Public Sub YuPackByKanriNo_PricesStoredParcel()
        ' A 60-size parcel from the shipper's Tokyo office (prefecture 13) to Osaka: the bridge gives
        ' 27127012000 for the address (shrjis.txt), 13-27 is zone 2 and 60 size in zone 2 is 1100 yen;
        ' the tax included is 1100 * 10 / 110 = 100.
        StoreShipperMasters()
        StoreShipment("FTP1",
                      "hassou_ymd='20250110'; yubin_sbt='0'; horei_sbt='0'; motochaku_sbt='0'; daibiki_sbt='0'; kakitome_security_sbt='0'; print_no=''; todoke_kokyaku_adr1='大阪府大阪市北区'; todoke_kokyaku_adr2='梅田１－１'; todoke_kokyaku_adr3=''; todoke_kokyaku_tel='06-1234-5678'",
                      "size_kbn='60'; over_25kg_kbn='0'; yuso_kosu=1; haitatsushitei_sbt='0'; kukoriyo_kbn='0'; leisure_kbn='0'; syuka_renkei_kbn=''",
                      "input_kbn='1'; jigyoshoshishobako_kbn='0'; yumail_spsiyo_kbn='0'; daibiki_shinadai_kingaku=0; daibiki_shinashohizei_kingaku=0")

        Dim r As YuPackUnchinResult = UnchinCalculator.CalculateYuPackUnchin("FTP1")

        Assert.True(r.Result)
        Assert.Equal(1100, r.Kihonryokin_amn)
        Assert.Equal(1100, r.Unchin_amn)
        Assert.Equal(100, r.unchinshohizei_amn)
        Assert.Equal(1100, r.Ryosyu_amn)
    End Sub

    <Fact>
    Public Sub YuPackByKanriNo_CodFeeUnlessLabelSettingEndsCod()
        ' COD category 2 sends daibiki_sbt 1: 20000 + 2000 yen to collect is in the 30000 band, 400 yen;
        ' 1100 + 400 = 1500 received, tax 1500 * 10 / 110 = 136.
        StoreShipperMasters(True)
        StoreShipment("FTP3",
                      "hassou_ymd='20250110'; yubin_sbt='0'; daibiki_sbt='1'; print_no='PN01'; todoke_kokyaku_adr1='大阪府大阪市北区梅田１－１'",
                      "size_kbn='60'; yuso_kosu=1",
                      "input_kbn='1'; daibiki_shinadai_kingaku=20000; daibiki_shinashohizei_kingaku=2000")
        Dim r As YuPackUnchinResult = UnchinCalculator.CalculateYuPackUnchin("FTP3")
        Assert.True(r.Result)
        Assert.Equal(400, r.Daibiki_hikikae_amn)
        Assert.Equal(1500, r.Ryosyu_amn)
        Assert.Equal(136, r.unchinshohizei_amn)

        ' The print number's label setting with yobi9_kbn 1 sends the shipment without COD.
        TestDb.Exec("INSERT INTO T070PrtLblCnfMst (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no, yobi9_kbn) VALUES ('" & Member & "', 'P01', 'G01', 'U01', 'PN01', 1, '1')")
        r = UnchinCalculator.CalculateYuPackUnchin("FTP3")
        Assert.True(r.Result)
        Assert.Equal(0, r.Daibiki_hikikae_amn)
        Assert.Equal(1100, r.Ryosyu_amn)
    End Sub

    <Fact>
    Public Sub CalculateUnchin_DispatchesParcelAndLetterParameters()
        ' Parcel: 80 size within Tokyo (zone 1) 1030 yen, chilled 230 yen, two parcels.
        Dim pack As New YuPackUnchinParameter With {.hassou_ymd = "20250110", .sashidashi_ken_jis = "13", .todoke_jis_cd = "13101021000",
                                                   .size_kbn = "80", .horei_sbt = "1", .yuso_kosu = 2}
        Dim p As YuPackUnchinResult = CType(UnchinCalculator.CalculateUnchin(pack), YuPackUnchinResult)
        Assert.True(p.Result)
        Assert.Equal(2060, p.Kihonryokin_amn)
        Assert.Equal(460, p.horei_amn)
        Assert.Equal(2520, p.Unchin_amn)

        ' Letter: a 4 kg non-standard item outside the size rules (1K) 1750 yen.
        Dim letter As New YubinUnchinParameter With {.hassou_ymd = "20250110", .yubin_sbt = "1", .teikeigaikikakugai_flg = "1",
                                                   .shohin_jyuryo_amn = 4000}
        Dim y As YubinUnchinResult = CType(UnchinCalculator.CalculateUnchin(letter), YubinUnchinResult)
        Assert.True(y.Result)
        Assert.Equal(1750, y.unchin_amn)
    End Sub

    <Fact>
    Public Sub NoStoredShipment_GivesEmptyFailedResults()
        Dim p As YuPackUnchinResult = UnchinCalculator.CalculateYuPackUnchin("FT-NONE")
        Dim y As YubinUnchinResult = UnchinCalculator.CalculateYubinUnchin("FT-NONE")
        Assert.False(p.Result)
        Assert.Equal(0, p.Unchin_amn)
        Assert.False(y.Result)
        Assert.Equal(0, y.unchin_amn)
    End Sub

    <Fact>
    Public Sub EngineRefusal_GivesFailedResultWithoutAmounts()
        ' A 200 g standard letter is above the heaviest class of its kind: the engine refuses.
        Dim y As YubinUnchinResult = UnchinCalculator.CalculateYubinUnchin(
            New YubinUnchinParameter With {.hassou_ymd = "20250110", .yubin_sbt = "2", .shohin_jyuryo_amn = 200})
        Assert.False(y.Result)
        Assert.Equal(0, y.unchin_amn)
        Assert.Equal(0, y.kihonryokin_amn)

        ' A parcel whose shipper has no masters gets no origin, and the engine refuses it too.
        StoreShipment("FTP2",
                      "hassou_ymd='20250110'; yubin_sbt='0'; todoke_kokyaku_adr1='東京都千代田区丸の内１－１'",
                      "size_kbn='60'; yuso_kosu=1",
                      "input_kbn='1'")
        Dim p As YuPackUnchinResult = UnchinCalculator.CalculateYuPackUnchin("FTP2")
        Assert.False(p.Result)
        Assert.Equal(0, p.Kihonryokin_amn)
    End Sub

    <Fact>
    Public Sub CalculateUnchinNG_GivesFailedResultOfParameterType()
        Dim p As IUnchinResult = UnchinCalculator.CalculateUnchinNG(New YuPackUnchinParameter With {.hassou_ymd = "20250110", .size_kbn = "60"})
        Dim y As IUnchinResult = UnchinCalculator.CalculateUnchinNG(New YubinUnchinParameter With {.hassou_ymd = "20250110", .yubin_sbt = "2"})
        Assert.IsType(Of YuPackUnchinResult)(p)
        Assert.False(p.Result)
        Assert.IsType(Of YubinUnchinResult)(y)
        Assert.False(y.Result)
    End Sub

End Class
