Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>Postal masters and numbering.</summary>
Public Class PostalNumberingTests
    Implements IDisposable

    Private Const M As String = "E2NUMBER"
    ''' <summary>
    ''' The PC id paired with M for every row these tests insert.
    ''' </summary>
    Private Const P As String = "E2P"

    Public Sub New()
        TestDb.InitMember(M, P)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TestDb.DeleteMemberRows(M, "T070Numbering", "T070AdmShoriNo", "T070TsuisekiNo")
        ' The postal, size and delivery-day tables have no member column. Their rows are removed
        ' by the 999 postal numbers, E2 codes, E2MAP, Z99901 and class 903 that the tests insert.
        TestDb.Exec("DELETE FROM T021SortNo WHERE PslNum LIKE '999%'", "DELETE FROM T021Office WHERE CorCod = 'E2'",
                    "DELETE FROM T021PostalZone WHERE MilDctNum LIKE '999%'", "DELETE FROM T050YpkSiz WHERE YpkSizRngCod = 'E2'",
                    "DELETE FROM T070CodMst WHERE syscode1 = '商品サイズ区分' AND code_no LIKE 'E2%'",
                    "DELETE FROM T021DeliveryArea WHERE PstDelvryDayNumPslNum = 'Z99901'",
                    "DELETE FROM T021DeliveryDays WHERE PstDelvryDayNumUtlMapIds = 'E2MAP'",
                    "DELETE FROM T021DelvDaysCatNmCode WHERE DelvryDayNumClaNrm = 903",
                    "DELETE FROM T021DelvDaysCatOtCode WHERE DelvryDayNumClaOtr = 'E2'")
        TestDb.Init()
    End Sub

    ''' <summary>
    ''' Reads the stored kanri_no for one code directly from the table, bypassing GetNo, to see what
    ''' was actually committed.
    ''' </summary>
    Private Shared Function Counter(ByVal kanriCd As String) As Long
        Return CLng(TestDb.Query("SELECT kanri_no FROM T070Numbering WHERE com_member_id = 'E2NUMBER' AND kanri_cd = '" & kanriCd & "'").Rows(0)(0))
    End Function

    <Fact>
    Public Sub Numbering_GetNo_CountsUpAndCommits()
        ' Counter 001 starts at 41, while 012 sits at 999, its wrap point.
        TestDb.Exec("INSERT INTO T070Numbering VALUES ('E2NUMBER', 'E2P', '001', 41)",
                    "INSERT INTO T070Numbering VALUES ('E2NUMBER', 'E2P', '012', 999)")
        ' Each call adds one and returns the new value: 41 becomes 42, then 43.
        Assert.Equal(42, T070Numbering.GetNo(T070Numbering.KANRI_NO))
        Assert.Equal(43, T070Numbering.GetNo(T070Numbering.KANRI_NO))
        ' The table already holds 43, so calls made without a caller's transaction commit on their
        ' own.
        Assert.Equal(43L, Counter("001"))
        ' 012 and 013 wrap after 999; a missing counter gives -1.
        Assert.Equal(1, T070Numbering.GetNo(T070Numbering.JURYOSHO_ID_RENBAN))
        Assert.Equal(-1, T070Numbering.GetNo(T070Numbering.SOUSIN_NO))
    End Sub

    <Fact>
    Public Sub Numbering_FailureRollsBackTheCallersTransaction()
        ' Counter 001 starts at 5; 006 holds Integer.MaxValue, so its next number cannot fit.
        TestDb.Exec("INSERT INTO T070Numbering VALUES ('E2NUMBER', 'E2P', '001', 5)",
                    "INSERT INTO T070Numbering VALUES ('E2NUMBER', 'E2P', '006', 2147483647)")
        Dim access = Connection.ConnectionUtility.GetDataAccessAlone()
        Try
            ' GetNo is given this access object, so its updates join the open transaction.
            access.BeginTransaction()
            ' 5 becomes 6, but this is not yet committed.
            Assert.Equal(6, T070Numbering.GetNo(access, T070Numbering.KANRI_NO))
            ' The next number does not fit an Integer: GetNo fails and rolls back the whole transaction.
            Assert.Throws(Of OverflowException)(Sub() T070Numbering.GetNo(access, T070Numbering.JYUSIN_NO))
            ' Commit still runs after the failure; the check below shows that the 6 was not kept.
            access.Commit()
        Finally
            access.Close()
        End Try
        ' The counter is still 5, because the rollback undid the first, successful increment as
        ' well.
        Assert.Equal(5L, Counter("001"))
    End Sub

    <Fact>
    Public Sub AdmShoriNo_And_TsuisekiNo()
        ' Processing numbers 2 and 1 are inserted in that order, and the read returns them in
        ' ascending order.
        TestDb.Exec("INSERT INTO T070AdmShoriNo VALUES ('E2NUMBER', 'E2P', 'G01', 'U01', '1', 2, '20240102')",
                    "INSERT INTO T070AdmShoriNo VALUES ('E2NUMBER', 'E2P', 'G01', 'U01', '1', 1, '20240101')",
                    "INSERT INTO T070TsuisekiNo (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, get_ymd, tsuiseki_no_now) VALUES ('E2NUMBER', 'E2P', 'T1', 'K1', '20240101', 10)")
        Assert.Equal({"1", "2"}, TestDb.Column(T070AdmShoriNo.GetShoriBiData("1"), "shori_no"))
        ' The new values are keyed by column name.
        Dim data As New Dictionary(Of String, Object) From {{"tsuiseki_no_now", 11}}
        ' Returns True when the three-part key matches a row. With a get_ymd that no row has, it
        ' returns False and leaves the value alone.
        Assert.True(T070TsuisekiNo.UpdatePrimaryKey("T1", "K1", "20240101", data))
        Assert.False(T070TsuisekiNo.UpdatePrimaryKey("T1", "K1", "20240102", data))
        ' The value is 11, written by the one update that matched.
        Assert.Equal(11L, CLng(TestDb.Query("SELECT tsuiseki_no_now FROM T070TsuisekiNo WHERE com_member_id = 'E2NUMBER'").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub SortNo_PostalZone_YpkSiz_ValidRowsOnly()
        ' The office row supplies the address codes 13, 101, 001 and 01. The sort-number lookup
        ' below joins them into JISCD 1310100101.
        TestDb.Exec("INSERT INTO T021Office (CorCod, OBsCod, OBsNme, RpsTelNum, OBsPslNum, AllPfcCod, CtyDivWadTwnVlgCod, BigAzaPprNamCod, AzaChoumeCod, SysDelFlg, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('E2', 'O1', 'Office', '03', '9990000', '13', '101', '001', '01', '0', '20000101', '99991231')",
                    "INSERT INTO T021SortNo VALUES ('9990001', 'T', 'D', 'S', '', 'E2', 'O1', '0', '20000101', '99991231')",
                    "INSERT INTO T021SortNo VALUES ('9990001', 'OLD', 'D', 'S', '', 'E2', 'O1', '0', '19900101', '19991231')",
                    "INSERT INTO T021PostalZone VALUES ('99900', '1200', '0', 'C5', 'O5', '20000101', '99991231')",
                    "INSERT INTO T021PostalZone VALUES ('9990001', '1200', '0', 'C7', 'O7', '20000101', '20101231')",
                    "INSERT INTO T070CodMst VALUES ('商品サイズ区分', ' ', ' ', 'E2A', '60')",
                    "INSERT INTO T070CodMst VALUES ('商品サイズ区分', ' ', ' ', 'E2B', '80')",
                    "INSERT INTO T050YpkSiz VALUES ('E2', 'E2B', '0', '20000101', '99991231')",
                    "INSERT INTO T050YpkSiz VALUES ('E2', 'E2A', '0', '20000101', '20101231')")
        ' The hyphenated '999-0001' still matches the stored 9990001, and the expired OLD row is
        ' left out, so only T remains.
        Dim sort As DataTable = T021SortNo.FindByPrimaryKey("999-0001")
        Assert.Equal({"T"}, TestDb.Column(sort, "SrtNumTmnNum"))
        Assert.Equal("1310100101", sort.Rows(0)("JISCD"))
        ' The 7-digit row has expired, so the 5-digit one answers.
        Assert.Equal({"O5"}, TestDb.Column(Entity.T021PostalZone.GetChrgCod("9990001"), "InChrgOBsCod"))
        ' E2A's validity has ended, so only E2B comes back.
        Assert.Equal({"E2B"}, TestDb.Column(T050YpkSiz.FindByPrimaryKey("E2"), "VALUE"))
    End Sub

    ' Both day classes give the number of days: the normal class's NrmDelvryDayNum (once the class
    ' code itself was read as the days), the other class's DelvryDayNum.
    <Fact>
    Public Sub DeliveryDays_DaysOfTheNormalAndTheOtherClass()
        ' Map E2MAP holds normal class 903 and other class E2; class 903 gives 2 days and class E2
        ' gives 4.
        TestDb.Exec("INSERT INTO T021DeliveryArea (PstDelvryDayNumPslNum, AffDelvryDayNumUtlMapIds, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('Z99901', 'E2MAP', '20000101', '99991231')",
                    "INSERT INTO T021DeliveryDays (PstDelvryDayNumUtlMapIds, DlivToDelvryDayNumPslNum, MorPstDelvryDayNumClaSkiGlf, MorPstDelvryDayNumClaNmrPck, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('E2MAP', 'Z99902', '903', 'E2', '20000101', '99991231')",
                    "INSERT INTO T021DelvDaysCatNmCode VALUES (903, 2, '20000101', '99991231')",
                    "INSERT INTO T021DelvDaysCatOtCode (DelvryDayNumClaOtr, DelvryDayNum, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('E2', 4, '20000101', '99991231')")
        ' days, slot and note receive the results by reference, and err collects any errors.
        Dim days As Integer, slot As String = "", note As String = "", err As New Hashtable
        ' leisure_kbn "1": the normal class (ski/golf).
        Assert.True(T021DeliveryDays.GetDeliveryDays("999-0100", "999-0200", "", "01", "", "", "", "", "0", "1", "0", "0", "0", "0", days, slot, note, err))
        Assert.Equal(2, days)
        ' plain parcel: the other class.
        Assert.True(T021DeliveryDays.GetDeliveryDays("999-0100", "999-0200", "", "01", "", "", "", "", "0", "0", "0", "0", "0", "0", days, slot, note, err))
        ' The same days variable is reused, so the second call replaces 2 with 4.
        Assert.Equal(4, days)
    End Sub

End Class
