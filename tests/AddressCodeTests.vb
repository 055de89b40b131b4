Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
''' Customer barcode value, QR and payment codes, office names, address JIS lookups.
''' Postal codes 996xxxx, offices ACT/*, member ADR00001 and code-list rows AC* are this class's own.
''' </summary>
Public Class AddressCodeTests
    Implements IDisposable

    ''' <summary>
    ''' Every member-keyed fixture row uses this id, and Clean deletes by it. Changing it without
    ''' also changing the inserted rows would leave rows behind.
    ''' </summary>
    Private Const Member As String = "ADR00001"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this setup runs before every test.
    ''' SystemContext.ComMemberID is shared state that each test sees set to Member. Clean runs
    ''' first so that rows left by an aborted run do not collide with the inserts below.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
        SystemContext.ComMemberID = Member
        Clean()
        ' {0} is the postal code, {1} its serial, {2} the town field and {3} BEsPrvMilBoxDiv. The
        ' 19900101–99991231 range keeps every row valid for any date a test uses.
        Dim postal As String = "INSERT INTO T021PostalCodeList (PslNum, PslNumSNo, RcdAplSttYmd, RcdAplTmtYmd, AllPfcNme, D20CtyDivWadTwnVlgNme, LclAdrNme, BEsPrvMilBoxDiv, LrgLotPslNumNotPbnFlg) VALUES ('{0}', '{1}', '19900101', '99991231', '東京都', '千代田区', '{2}', '{3}', '0')"
        ' 9960002 is the only row with '0' in the fourth column, which the large-lot test depends
        ' on. 9960006 has two serials so that a lookup finds several rows. The code-list 54 row
        ' matches 9960003's town field, and the 55 row is the suffix on 9960001's. Only 9960001
        ' has a sort row to office ACT/00020. The member's line and fare rows tie P01/U01 to fare
        ' code F1 and that office.
        TestDb.Exec(String.Format(postal, "9960001", "1", "丸の内（次のビルを除く）", "1"),
                    String.Format(postal, "9960002", "1", "大手町", "0"),
                    String.Format(postal, "9960003", "1", "三番町・四番町", "1"),
                    String.Format(postal, "9960004", "1", "一番町、二番町", "1"),
                    String.Format(postal, "9960005", "1", "本町", "1"),
                    String.Format(postal, "9960006", "1", "霞が関", "1"),
                    String.Format(postal, "9960006", "2", "永田町", "1"),
                    "INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01) VALUES ('54', 'AC1', '三番町・四番町')",
                    "INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01) VALUES ('54', 'AC2', '五番町・六番町')",
                    "INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01) VALUES ('55', 'AC1', '（次のビルを除く）')",
                    "INSERT INTO T021Office (CorCod, OBsCod, RcdAplSttYmd, RcdAplTmtYmd, OBsNme, RpsTelNum, OBsPslNum, OBsAdr, AllPfcCod, CtyDivWadTwnVlgCod, OBsCla, StfChgRsnCod, SysDelFlg) VALUES ('ACT', '00020', '19900101', '99991231', '赤羽テスト郵便局', '03-0000-0020', '1150045', '東京都北区赤羽１－１', '13', '117', '11', 'A01', '0')",
                    "INSERT INTO T021SortNo (PslNum, DlvOBsCorCod, DlvOBsCod, SysDelFlg, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('9960001', 'ACT', '00020', '0', '19900101', '99991231')",
                    "INSERT INTO T070MemberLinDic (com_member_id, com_pc_id, login_user_id, apl_stt_ymd, apl_tmt_ymd, far_mot_cd) VALUES ('" & Member & "', 'P01', 'U01', 19900101, 99991231, 'F1')",
                    "INSERT INTO T070MemberFarDic (com_member_id, com_pc_id, far_mot_cd, apl_stt_ymd, apl_tmt_ymd, shop_cop_cd, shop_cd) VALUES ('" & Member & "', 'P01', 'F1', 19900101, 99991231, 'ACT', '00020')")
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test, so rows a test inserts itself are removed here as well.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
    End Sub

    ''' <summary>
    ''' Besides the class's own prefixes, this deletes the E1234 card row and the 01101000000
    ''' address row. Single tests insert those, so this is their only cleanup.
    ''' </summary>
    Private Shared Sub Clean()
        TestDb.Exec("DELETE FROM T021PostalCodeList WHERE PslNum LIKE '996%'",
                    "DELETE FROM T070SigStgMst WHERE SYS_CODE_ID IN ('54', '55') AND CODE_NO LIKE 'AC%'",
                    "DELETE FROM T021Office WHERE CorCod = 'ACT'",
                    "DELETE FROM T021SortNo WHERE PslNum LIKE '996%'",
                    "DELETE FROM T030CmnCardInfoMst WHERE EntCod = 'E1234'",
                    "DELETE FROM T021AddressKajo WHERE AdrCod = '01101000000'")
        ' These tables carry com_member_id, so the rows from StoreMemberProduct and the shipment
        ' test go with the member.
        For Each t As String In New String() {"T070DpcPlnTrxHer_1", "T070DpcPlnTrxHer_2", "T070MemberLinDic", "T070MemberFarDic", "T070MemberFarPdtDic"}
            TestDb.Exec("DELETE FROM " & t & " WHERE com_member_id = '" & Member & "'")
        Next
    End Sub

    ''' <summary>
    ''' Passes the zip with its hyphen, as a form would, so the builder's own hyphen handling is
    ''' tested too.
    ''' </summary>
    Private Shared Function Barcode(ByVal zip As String, ByVal adr1 As String, ByVal adr2 As String, ByVal adr3 As String) As String
        Dim values As New Dictionary(Of String, String)
        values("todoke_kokyaku_zip") = zip
        values("todoke_kokyaku_adr1") = adr1
        values("todoke_kokyaku_adr2") = adr2
        values("todoke_kokyaku_adr3") = adr3
        Return CustomerBarcodeBuilder.CreateCustomerBarcodeValue(values)
    End Function

#Region "Customer barcode value"

    <Fact>
    Public Sub CustomerBarcode_ZipAndAddressGiveZipAndHouseNumber()
        ' The town name (less the code-list-55 words) ends the part removed; 二丁目 -> 2, full-width
        ' digits become narrow, 丁目/番/号 and the building name become hyphens, a final F after a
        ' number is dropped.
        Assert.Equal("99600012-7-3-12", Barcode("996-0001", "東京都千代田区", "丸の内二丁目７番３号", "東京ビル１２Ｆ"))
    End Sub

    <Fact>
    Public Sub CustomerBarcode_TownNameAgainInBuildingKeepsHouseNumber()
        ' 本町 occurs in both the address line and the building name. Only the leading town name is
        ' removed, and ビル１２Ｆ still gives -12: 9960005 + 3-1-1-12.
        Assert.Equal("99600053-1-1-12", Barcode("996-0005", "東京都千代田区", "本町３丁目１－１", "本町ビル１２Ｆ"))
    End Sub

    <Fact>
    Public Sub CustomerBarcode_NoValueForBlankZipZipEndingIn00OrUnknownZip()
        ' The three cases are a blank zip, a zip ending in 00 and a zip with no postal row. Each
        ' gives an empty value rather than the zip alone.
        Assert.Equal("", Barcode(" ", "東京都千代田区", "丸の内１－１", ""))
        Assert.Equal("", Barcode("996-0100", "東京都千代田区", "丸の内１－１", ""))
        Assert.Equal("", Barcode("996-9999", "東京都千代田区", "丸の内１－１", ""))
    End Sub

    <Fact>
    Public Sub CustomerBarcode_LargeLotZipGivesZipAlone()
        ' 9960002 differs from the other rows only in that fourth column. With it, the house
        ' number 1-1-1 is dropped and just the zip remains.
        Assert.Equal("9960002", Barcode("996-0002", "東京都千代田区", "大手町１－１－１", ""))
    End Sub

    <Fact>
    Public Sub CustomerBarcode_PoBoxGivesBoxNumber()
        ' The box number 123 follows the zip with no hyphen: 9960005 + 123.
        Assert.Equal("9960005123", Barcode("996-0005", "東京都千代田区", "本町郵便局", "私書箱第１２３号"))
    End Sub

    <Fact>
    Public Sub CustomerBarcode_RemainderCutTo13Characters()
        ' "1234-5678-9012" is 14 characters; the value keeps the first 13.
        Assert.Equal("99600051234-5678-901", Barcode("996-0005", "東京都千代田区", "本町１２３４番地", "５６７８号９０１２"))
    End Sub

    <Fact>
    Public Sub CustomerBarcode_EveryKanjiHouseNumberIsConverted()
        ' The number after the last suffix and each number before a repeated suffix count.
        Assert.Equal("99600053-5", Barcode("996-0005", "東京都千代田区", "本町三番地の五", ""))
        ' 三番地の五 gives 3-5 and 一の二の三 gives 1-2-3, so a repeated の separates numbers just as 番地
        ' does.
        Assert.Equal("99600051-2-3", Barcode("996-0005", "東京都千代田区", "本町一の二の三", ""))
    End Sub

    <Fact>
    Public Sub CustomerBarcode_TownListedWithOthersIsRemovedByItsOwnName()
        ' Town field "一番町、二番町": the address is in 一番町, so only the house number remains.
        Assert.Equal("996000410", Barcode("996-0004", "東京都千代田区", "一番町１０", ""))
    End Sub

    <Fact>
    Public Sub CustomerBarcode_SpecialAreaNameIsNotSplit()
        ' "三番町・四番町" is in code list 54, so it is removed whole: 四番 is not a house number.
        Assert.Equal("99600038", Barcode("996-0003", "東京都千代田区", "三番町・四番町８", ""))
    End Sub

#End Region

#Region "QR and payment codes"

    ''' <summary>
    ''' Stores entity E1234, branch B567 and departments 001/002 for fare code F1. The QR tests
    ''' expect these codes, joined, as CID. Dates here are integers, unlike the string dates of the
    ''' T021/T030 tables.
    ''' </summary>
    Private Shared Sub StoreMemberProduct(ByVal product As String)
        TestDb.Exec("INSERT INTO T070MemberFarPdtDic (com_member_id, com_pc_id, far_mot_cd, kamotsu_sho_cd, apl_stt_ymd, apl_tmt_ymd, ent_cod, bes_cod, dep001_cod, dep002_cod, LblPrtMemberPytMtdCod) VALUES ('" & Member & "', 'P01', 'F1', '" & product & "', 19900101, 99991231, 'E1234', 'B567', '001', '002', '1')")
    End Sub

    <Fact>
    Public Sub KokyakuQR_MemberCodesAndCardDate()
        StoreMemberProduct("QR001")
        ' The codes match the member product row, so CPD in the expected value is this row's
        ' CrdRIeYmd, 20240401.
        TestDb.Exec("INSERT INTO T030CmnCardInfoMst (EntCod, BEsCod, Dep001Cod, Dep002Cod, CrdFstIssYmd, CrdRIeYmd, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('E1234', 'B567', '001', '002', '20200101', '20240401', '19900101', '99991231')")
        Dim values As New Dictionary(Of String, Object)
        values("label_print_shohin_cd") = "QR001"
        values("com_member_id") = ""
        values("com_pc_id") = ""
        ' The ids are empty, yet the expected CID is still E1234B567001002, the codes stored by
        ' StoreMemberProduct.
        values("login_user_id") = ""

        Assert.Equal("CCH:01;CID:E1234B567001002;CN1:;CN2:;CPN:0000000;CAR:;CPD:20240401;", QRCodeValueBuilder.CreateKokyakuQRValue(values))
    End Sub

    <Fact>
    Public Sub KokyakuQR_WithoutCardDateOrProductRow()
        StoreMemberProduct("QR001")
        Dim values As New Dictionary(Of String, Object)
        values("label_print_shohin_cd") = "QR001"
        values("com_member_id") = Member
        values("com_pc_id") = "P01"
        values("login_user_id") = "U01"
        ' With no card row, CPD falls back to 20150101. This call uses the Full variant, while the
        ' next one uses CreateKokyakuQRValue.
        Assert.Equal("CCH:01;CID:E1234B567001002;CN1:;CN2:;CPN:0000000;CAR:;CPD:20150101;", QRCodeValueBuilder.CreateKokyakuQRFullValue(values))

        values("label_print_shohin_cd") = "QR999"
        ' A product code with no member product row gives an empty value, not a partial one.
        Assert.Equal("", QRCodeValueBuilder.CreateKokyakuQRValue(values))
    End Sub

    <Fact>
    Public Sub KokyakuQR_SuppliedCustomerCodes()
        StoreMemberProduct("QR001")
        Dim values As New Dictionary(Of String, Object)
        values("label_print_shohin_cd") = "QR001"
        values("ent_cod") = "E9"
        values("bes_cod") = "B9"
        values("dep001_cod") = "01"
        values("dep002_cod") = "02"
        values("lbl_prt_member_pay_cd") = "1"
        ' Supplied codes replace the stored ones, and CID joins them as given, unpadded: E9 + B9 +
        ' 01 + 02.
        Assert.Equal("CCH:01;CID:E9B90102;CN1:;CN2:;CPN:0000000;CAR:;CPD:20150101;", QRCodeValueBuilder.CreateKokyakuQRValue(values))
    End Sub

    <Fact>
    Public Sub HikiukeQR_ShipmentValues()
        ' Flags after the 11 zeros: reservation 1, heavy 0, split 0, deferred 0, international 0,
        ' receipt seal (security 2) 1, same shipment (COD, matome 2) 1, frozen 0, chilled (horei 1) 1
        ' = 100001101 binary = 10D hex. With COD the zero tax amount is written as 0.
        Dim values As New Dictionary(Of String, Object)
        values("tsuiseki_no") = "123456789012"
        ' The expected value strips separators: 100-0005 becomes 1000005, and 2025/01/15 becomes
        ' 20250115.
        values("kokyaku_zip") = "100-0005"
        values("haitatsushitei_ymd") = "2025/01/15"
        values("haitatsushitei_zon_kbn") = "51"
        values("daibiki_sbt") = "1"
        values("daibiki_matome_kbn") = "2"
        values("over_25kg_kbn") = "0"
        values("kakitome_security_sbt") = "2"
        values("horei_sbt") = "1"
        values("daibiki_shinadai_kingaku") = "5000"
        values("daibiki_shinashohizei_kingaku") = "0"
        Assert.Equal("YPH:01,123456789012,1000005,20250115,51,10D,5000,0;", QRCodeValueBuilder.CreateHikiukeQRValue(values))
    End Sub

    <Fact>
    Public Sub HikiukeQR_WithoutCashOnDelivery()
        ' No COD: the matome bits stay 0 and zero amounts are empty; heavy parcel only = 110000000 = 180.
        Dim values As New Dictionary(Of String, Object)
        values("tsuiseki_no") = "123456789012"
        values("kokyaku_zip") = "1000005"
        ' No haitatsushitei_ymd key is set, so the date field between zip and zone is empty in the
        ' expected value.
        values("haitatsushitei_zon_kbn") = "00"
        values("daibiki_sbt") = "0"
        values("daibiki_matome_kbn") = "1"
        values("over_25kg_kbn") = "1"
        values("kakitome_security_sbt") = "0"
        values("horei_sbt") = "0"
        values("daibiki_shinadai_kingaku") = "0"
        values("daibiki_shinashohizei_kingaku") = "0"
        Assert.Equal("YPH:01,123456789012,1000005,,00,180,,;", QRCodeValueBuilder.CreateHikiukeQRValue(values))
    End Sub

    <Fact>
    Public Sub DSKBarCode_LayoutAndCheckDigit()
        ' Check digit: weights 3 and 1 from the right, topped up to a multiple of 10.
        Dim d1 As String = Nothing, d2 As String = Nothing
        ' The value is 91, then 929023 (not from any argument), the 5-digit code, the 12-digit
        ' number and 00000. Next come the date, the split flag 0, the amount as 012000 and the
        ' check digit 9. d1 and d2 are the same digits split in two and punctuated for printing.
        Assert.Equal("9192902312345123456789012000002025013100120009",
                     QRCodeValueBuilder.GetDSKBarCode("12345", "123456789012", "20250131", 12000, d1, d2))
        Assert.Equal("(91)929023-1234512345678901200000", d1)
        Assert.Equal("20250131-0-012000-9", d2)
        ' Split flag from the tax-excluded amount of 50000 or more.
        Assert.Equal("9192902312345123456789012000002025013110594005",
                     QRCodeValueBuilder.GetDSKBarCode("12345", "123456789012", "20250131", 59400, 54000, d1, d2))
    End Sub

    <Fact>
    Public Sub DSKOCRCode_LinesWithCheckCharacters()
        ' Check characters: mod 11 (weights 2-9 over the mod-10 digit and the line) then mod 10
        ' (weights 9-2), both on odd positions with weight 1 between.
        Dim up As String = Nothing, down As String = Nothing
        ' Returns True and fills both ByRef lines. The upper line holds the amount, zero-padded
        ' (…000012000…), and ends in 12345. The lower line holds 123456789012, and 29023 before
        ' 678901.
        Assert.True(QRCodeValueBuilder.GetDSKOCRCode("12345", "678901", "123456789012", 12000, up, down))
        Assert.Equal("680011090122100000012000200000000012345", up)
        Assert.Equal("82123456789012000000000000002902367890100000000", down)
    End Sub

#End Region

#Region "Office names"

    <Fact>
    Public Sub HaitatsutenName_FromSortNumberOffice()
        ' The office name comes through T021SortNo, so 9960002, which has no sort row, gives an
        ' empty name rather than an error.
        Assert.Equal("赤羽テスト郵便局", StoreNameUtility.SelectHaitatsutenName("996-0001"))
        Assert.Equal("", StoreNameUtility.SelectHaitatsutenName("996-0002"))
    End Sub

    <Fact>
    Public Sub UketsuketenName_DefaultOfficeOrLinkedShop()
        Dim keys As String = "com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no"
        Dim vals As String = "'" & Member & "', 'P01', 'G01', 'U01', "
        ' The two rows differ only in kanri_no, syuka_renkei_kbn ('0' / '1') and lin_shop_nm.
        ' saki_com_member_id is empty in both.
        TestDb.Exec("INSERT INTO T070DpcPlnTrxHer_2 (" & keys & ", saki_com_member_id, syuka_renkei_kbn, lin_shop_nm) VALUES (" & vals & "'AK1', 1, 1, '', '0', '')",
                    "INSERT INTO T070DpcPlnTrxHer_2 (" & keys & ", saki_com_member_id, syuka_renkei_kbn, lin_shop_nm) VALUES (" & vals & "'AK2', 1, 1, '', '1', '新宿支店')")

        ' No destination member and no link: the member's own office (fare row shop codes).
        Assert.Equal("赤羽テスト郵便局", StoreNameUtility.SelectUketsuketenName("AK1"))
        ' Individual shipping link: the linked shop's name from the shipment.
        Assert.Equal("新宿支店", StoreNameUtility.SelectUketsuketenName("AK2"))
    End Sub

#End Region

#Region "Address JIS lookups"

    <Fact>
    Public Sub SearchJisBridge_AddressGivesJisCodeAndZip()
        Dim jis As String = String.Empty
        Dim zip As String = String.Empty
        ' Each open is paired with its close, in order: InitJis/GetJis/EndJis, then
        ' InitZip/GetZip/FinZip/EndZip. Every call reports 0.
        Assert.Equal(0L, SearchJisBridge.ShrJIS_InitJis())
        Assert.Equal(0L, SearchJisBridge.ShrJIS_GetJis("", "東京都千代田区", "丸の内１－２－３", "", jis))
        ' Neither address uses a 996 zip, so these answers come from the bridge itself and not
        ' from this class's fixture rows.
        Assert.Equal("13101021000", jis)
        Assert.Equal(0L, SearchJisBridge.ShrJIS_EndJis())
        Assert.Equal(0L, SearchJisBridge.ShrJIS_InitZip())
        Assert.Equal(0L, SearchJisBridge.ShrJIS_GetZip("", "大阪府大阪市北区", "梅田１－１", "", zip))
        Assert.Equal("5300001", zip)
        Assert.Equal(0L, SearchJisBridge.ShrJIS_FinZip())
        Assert.Equal(0L, SearchJisBridge.ShrJIS_EndZip())
    End Sub

    <Fact>
    Public Sub ConvertZipToJis_OneRowIsReturned()
        ' The stored town field is 丸の内（次のビルを除く）. The row returned has 丸の内, without the
        ' code-list-55 words.
        Dim row As T021PostalCodeList.PostalRow = JISUtility.ConvertZipToJis("9960001")
        Assert.Equal("9960001", row.PslNum)
        Assert.Equal("東京都", row.AllPfcNme)
        Assert.Equal("千代田区", row.D20CtyDivWadTwnVlgNme)
        Assert.Equal("丸の内", row.LclAdrNme)
    End Sub

    <Fact>
    Public Sub ConvertZipToJis_SeveralRowsWithoutDialogOrNone()
        ' 9960006 has two rows. With False, no choice dialog is shown and the serial-1 row 霞が関
        ' comes back.
        Assert.Equal("霞が関", JISUtility.ConvertZipToJis("9960006", False).LclAdrNme)
        ' An unknown zip gives a row whose fields are Nothing, not a Nothing row, so callers must
        ' test PslNum.
        Assert.Null(JISUtility.ConvertZipToJis("9969999").PslNum)
    End Sub

    <Fact>
    Public Sub GetYubingyoJis_OneOfficeIsReturned()
        ' A partial office name is enough to find the ACT office, and no match again gives an
        ' empty row rather than Nothing.
        Dim office As T021Office.OfficeRow = JISUtility.GetYubingyoJis("赤羽テスト")
        Assert.Equal("赤羽テスト郵便局", office.OBsNme)
        Assert.Equal("1150045", office.OBsPslNum)
        Assert.Equal("東京都北区赤羽１－１", office.OBsAdr)
        Assert.Null(JISUtility.GetYubingyoJis("該当なしテスト").OBsNme)
    End Sub

    <Fact>
    Public Sub ConvertJisToZip_DialogReturnsChosenRow()
        ' The bridge places the address in 札幌市中央区 (01101...), the dialog lists that city's rows
        ' and OK returns the selected one.
        TestDb.Exec("INSERT INTO T021PostalCodeList (PslNum, PslNumSNo, RcdAplSttYmd, RcdAplTmtYmd, AllPfcNme, D20CtyDivWadTwnVlgNme, LclAdrNme, BEsPrvMilBoxDiv, LrgLotPslNumNotPbnFlg) VALUES ('9960101', '1', '19900101', '99991231', '北海道', '札幌市中央区', '北一条西', '1', '0')",
                    "INSERT INTO T021AddressKajo (AdrCod, AllPfcCod, CtyDivWadTwnVlgCod, AllPfcNme, CtyDivWadTwnVlgNme, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('01101000000', '01', '101', '北海道', '札幌市中央区', '19900101', '99991231')")
        ' Starts at -1 so the assertion below fails if the form handler never runs.
        Dim listed As Integer = -1
        Dim row As T021PostalCodeList.PostalRow
        WhileShown(Of SubJyusyoForm)(Sub() row = JISUtility.ConvertJisToZip("北海道札幌市中央区", "北一条西２丁目", ""),
                                     Sub(f)
                                         ' RowCount less one is compared below with 1, the single
                                         ' 札幌市中央区 row this test inserts.
                                         listed = RowCount(f) - 1
                                         ' Setting DialogResult closes a modal WinForms form. With
                                         ' no selected row the dialog is cancelled, so the test
                                         ' ends on the assertions instead of waiting for input.
                                         If Ctl(Of C1.Win.C1FlexGrid.C1FlexGridBase)(f, "frgGrid").RowSel < 1 Then
                                             f.DialogResult = DialogResult.Cancel
                                         Else
                                             Click(f, "cmdOK")
                                         End If
                                     End Sub)

        Assert.Equal(1, listed)
        Assert.Equal("9960101", row.PslNum)
        Assert.Equal("北一条西", row.LclAdrNme)
    End Sub

#End Region

End Class
