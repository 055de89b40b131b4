' Builds the text encoded into label QR codes and into DSK barcode and OCR lines, all as shared
' functions on a class whose private constructor prevents instances. The customer QR builders take
' customer code parts either from the caller's dictionary or from Entity.T070MemberFarPdtDic
' queries. They then join KEY:value pairs with ";" and add a closing ";". CreateHikiukeQRValue
' strings comma-separated fields read through GetDictionaryValue, including a flag word that
' BuildSpecialHandlingCode packs into hexadecimal. The DSK builders concatenate fixed digits with
' padded inputs and finish with check digits from AddDegit, and no state is shared between calls.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Utility
''' <summary>
''' QRコードの値生成クラス
''' </summary>
''' <remarks></remarks>
Public Class QRCodeValueBuilder

    ''' <summary>
    ''' 顧客QRコードのキープロパティ： ヘッダー
    ''' </summary>
    ''' <remarks></remarks>
    Public Const KOKYAKU_PROPERTY_HEADER As String = "CCH"

    ''' <summary>
    ''' 顧客QRコードのキープロパティ： 発行者コード
    ''' </summary>
    ''' <remarks></remarks>
    Public Const KOKYAKU_PROPERTY_CODE As String = "CID"

    ''' <summary>
    ''' 顧客QRコードのキープロパティ：顧客名
    ''' </summary>
    ''' <remarks></remarks>
    Public Const KOKYAKU_PROPERTY_CUST_NAME As String = "CN1"

    ''' <summary>
    ''' 顧客QRコードのキープロパティ：BP名
    ''' </summary>
    ''' <remarks></remarks>
    Public Const KOKYAKU_PROPERTY_BP_NAME As String = "CN2"

    ''' <summary>
    ''' 顧客QRコードのキープロパティ：郵便番号
    ''' </summary>
    ''' <remarks></remarks>
    Public Const KOKYAKU_PROPERTY_ZIP As String = "CPN"

    ''' <summary>
    ''' 顧客QRコードのキープロパティ：住所
    ''' </summary>
    ''' <remarks></remarks>
    Public Const KOKYAKU_PROPERTY_ADDRESS As String = "CAR"

    ''' <summary>
    ''' 顧客QRコードのキープロパティ：発行年月日
    ''' </summary>
    ''' <remarks></remarks>
    Public Const KOKYAKU_PROPERTY_DATE As String = "CPD"

    ''' <summary>
    ''' 顧客QRコード値区切り文字
    ''' </summary>
    ''' <remarks></remarks>
    Public Const KOKYAKU_VALUE_SEPARATOR As String = ";"

    ''' <summary>
    ''' 顧客QRコード終端値
    ''' </summary>
    ''' <remarks></remarks>
    Public Const KOKYAKU_TERMINATOR As String = ":"

    ''' <summary>
    ''' QRコード規定ヘッダ文字列
    ''' </summary>
    ''' <remarks>顧客QRコードの場合は異なる</remarks>
    Public Const HEADER_VALUE As String = "YPH:"

    ''' <summary>
    ''' バージョンNO文字列
    ''' </summary>
    ''' <remarks></remarks>
    Public Const VERSION_STR As String = "01"

    ''' <summary>
    ''' QRコード値区切り文字列
    ''' </summary>
    ''' <remarks></remarks>
    Public Const VALUE_SEPARATOR As String = ","

    ''' <summary>
    ''' QRコード終了文字列
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TERMINATION_VALUE As String = ";"

    ''' <summary>
    ''' 「時間帯指定を行わない」を示す文字列
    ''' </summary>
    ''' <remarks></remarks>
    Private Const YP_TIMEZONE_NO_SELECT As String = "00"

    ''' <summary>
    ''' 2015-1-1を意味する文字列
    ''' </summary>
    Private Const KOKYAKU_CrdRIeYmd As String = "20150101"


    ''' <summary>
    ''' privateコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 顧客QRコードの値生成
    ''' </summary>
    ''' <param name="values">値</param>
    ''' <returns>QRコードの値（文字列）</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateKokyakuQRValue(ByVal values As Dictionary(Of String, Object)) As String
        Dim qrstr As String = String.Empty
        ' label_print_shohin_cd must be present and not Nothing: the Dictionary indexer throws
        ' KeyNotFoundException for a missing key, and ToString fails on Nothing.
        Dim label_print_shohin_cd As String = values("label_print_shohin_cd").ToString()
        Dim dTbl As New DataTable
        Dim dTbl2 As New DataTable

        ' When the caller supplies ent_cod, the four customer code parts come from the dictionary,
        ' and bes_cod, dep001_cod, dep002_cod and lbl_prt_member_pay_cd must then be present too;
        ' otherwise all parts come from the database query in the Else branch.
        If values.ContainsKey("ent_cod") Then
            ' Clone copies only the column layout of the query result, so the table starts empty
            ' and at most the single row built here is ever added to it.
            dTbl = Entity.T070MemberFarPdtDic.SelectQRCodeValue(label_print_shohin_cd).Clone
            Dim dRow As DataRow = dTbl.NewRow
            dRow("ent_cod") = values("ent_cod").ToString()
            dRow("bes_cod") = values("bes_cod").ToString()
            dRow("dep001_cod") = values("dep001_cod").ToString()
            dRow("dep002_cod") = values("dep002_cod").ToString()
            dRow("lbl_prt_member_pay_cd") = values("lbl_prt_member_pay_cd").ToString()
            dRow("CrdFstIssYmd") = SqlHelper.GetNowDate().ToString("yyyyMMdd")

            Dim strCom_member_id As String = String.Empty
            Dim strCom_pc_id As String = String.Empty
            Dim strLogin_user_id As String = String.Empty

            ' The three locals start empty, so each IIf here resolves to the SystemContext value;
            ' IIf returns Object, hence the ToString.
            strCom_member_id = IIf(strCom_member_id.Equals(String.Empty), SystemContext.ComMemberID, strCom_member_id).ToString()
            strCom_pc_id = IIf(strCom_pc_id.Equals(String.Empty), SystemContext.ComPcID, strCom_pc_id).ToString()
            strLogin_user_id = IIf(strLogin_user_id.Equals(String.Empty), SystemContext.LoginUserID, strLogin_user_id).ToString()
            dTbl2 = Entity.T070MemberFarPdtDic.SelectQRCodeValue(strCom_member_id, strCom_pc_id, strLogin_user_id, label_print_shohin_cd)
            ' If this query returns no rows, no row is added and the result is empty.
            If dTbl2.Rows.Count > 0 Then
                ' Only the first row's CrdRIeYmd is taken from this lookup; the customer code
                ' columns of the added row remain the values taken from the dictionary.
                dRow("CrdRIeYmd") = SqlHelperExtension.GetValue(Of String)(dTbl2.Rows(0), "CrdRIeYmd")
                dTbl.Rows.Add(dRow)
            End If
        Else
            ' In this branch the three ids must exist as keys, and an empty value falls back to
            ' the matching SystemContext value, e.g. com_pc_id "" uses SystemContext.ComPcID.
            Dim strCom_member_id As String = values("com_member_id").ToString()
            Dim strCom_pc_id As String = values("com_pc_id").ToString()
            Dim strLogin_user_id As String = values("login_user_id").ToString()


            strCom_member_id = IIf(strCom_member_id.Equals(String.Empty), SystemContext.ComMemberID, strCom_member_id).ToString()
            strCom_pc_id = IIf(strCom_pc_id.Equals(String.Empty), SystemContext.ComPcID, strCom_pc_id).ToString()
            strLogin_user_id = IIf(strLogin_user_id.Equals(String.Empty), SystemContext.LoginUserID, strLogin_user_id).ToString()
            ' The query result is used as is; only its first row is read below, so any further
            ' rows are ignored.
            dTbl = Entity.T070MemberFarPdtDic.SelectQRCodeValue(strCom_member_id, strCom_pc_id, strLogin_user_id, label_print_shohin_cd)
        End If

        '顧客コードの場合

        If dTbl.Rows.Count > 0 Then
            'QRコード文字列生成
            Dim sb As New System.Text.StringBuilder
            Dim crd_rie_ymd As String = String.Empty
            Dim values_to_encode As New List(Of String)

            ' 顧客QRコードの場合、ヘッダーが異なる
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_HEADER, VERSION_STR))
            '顧客コード生成
            Dim strKokyaku_Code As String = String.Empty
            ' The customer code is the four columns concatenated with no separator, so each part's
            ' width must already be fixed by the data, e.g. "12", "345", "6" and "7" give
            ' "1234567".
            strKokyaku_Code += SqlHelperExtension.GetValue(Of String)(dTbl.Rows(0), "ent_cod")
            strKokyaku_Code += SqlHelperExtension.GetValue(Of String)(dTbl.Rows(0), "bes_cod")
            strKokyaku_Code += SqlHelperExtension.GetValue(Of String)(dTbl.Rows(0), "dep001_cod")
            strKokyaku_Code += SqlHelperExtension.GetValue(Of String)(dTbl.Rows(0), "dep002_cod")

            '顧客コード
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_CODE, strKokyaku_Code))

            '顧客名
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_CUST_NAME, ""))

            'BP名
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_BP_NAME, ""))

            '郵便番号
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_ZIP, "0000000"))

            '住所
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_ADDRESS, ""))

            '発行年月日
            crd_rie_ymd = SqlHelperExtension.GetValue(Of String)(dTbl.Rows(0), "CrdRIeYmd")
            ' A blank or whitespace-only CrdRIeYmd falls back to the constant KOKYAKU_CrdRIeYmd; a
            ' real value is trimmed before it is written.
            If Not Core.IsNullOrWhiteSpace(crd_rie_ymd) Then
                '入稿日時があれば入稿日を設定
                values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_DATE, crd_rie_ymd.Trim()))
            Else
                '入稿日時がない場合は2015-1-1を設定
                values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_DATE, KOKYAKU_CrdRIeYmd))
            End If

            '値を区切り文字で連結して設定
            qrstr = String.Join(KOKYAKU_VALUE_SEPARATOR, values_to_encode.ToArray())
            '終了文字
            qrstr += KOKYAKU_VALUE_SEPARATOR

        End If
        ' With a row the result reads
        ' "CCH:01;CID:1234567;CN1:;CN2:;CPN:0000000;CAR:;CPD:yyyyMMdd;" — name, BP name and
        ' address are always empty and the zip is always seven zeros; with no row it is the empty
        ' string.
        Return qrstr
    End Function

    ''' <summary>
    ''' 顧客QRコードの値生成(rev2対応)
    ''' </summary>
    ''' <param name="values">値</param>
    ''' <returns>QRコードの値（文字列）</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateKokyakuQRFullValue(ByVal values As Dictionary(Of String, Object)) As String
        ' Repeats CreateKokyakuQRValue step for step, so the same inputs and table data give the
        ' same string; a change to the format has to be made in both functions.
        Dim qrstr As String = String.Empty
        Dim label_print_shohin_cd As String = values("label_print_shohin_cd").ToString()
        Dim dTbl As New DataTable
        Dim dTbl2 As New DataTable

        If values.ContainsKey("ent_cod") Then
            ' As in CreateKokyakuQRValue, Clone yields an empty table with the query's columns, to
            ' which one hand-built row may be added.
            dTbl = Entity.T070MemberFarPdtDic.SelectQRCodeValue(label_print_shohin_cd).Clone
            Dim dRow As DataRow = dTbl.NewRow
            dRow("ent_cod") = values("ent_cod").ToString()
            dRow("bes_cod") = values("bes_cod").ToString()
            dRow("dep001_cod") = values("dep001_cod").ToString()
            dRow("dep002_cod") = values("dep002_cod").ToString()
            dRow("lbl_prt_member_pay_cd") = values("lbl_prt_member_pay_cd").ToString()
            dRow("CrdFstIssYmd") = SqlHelper.GetNowDate().ToString("yyyyMMdd")

            Dim strCom_member_id As String = String.Empty
            Dim strCom_pc_id As String = String.Empty
            Dim strLogin_user_id As String = String.Empty

            strCom_member_id = IIf(strCom_member_id.Equals(String.Empty), SystemContext.ComMemberID, strCom_member_id).ToString()
            strCom_pc_id = IIf(strCom_pc_id.Equals(String.Empty), SystemContext.ComPcID, strCom_pc_id).ToString()
            strLogin_user_id = IIf(strLogin_user_id.Equals(String.Empty), SystemContext.LoginUserID, strLogin_user_id).ToString()
            dTbl2 = Entity.T070MemberFarPdtDic.SelectQRCodeValue(strCom_member_id, strCom_pc_id, strLogin_user_id, label_print_shohin_cd)
            ' If this lookup finds nothing, the built row is never added, dTbl stays empty, and
            ' the function returns the empty string.
            If dTbl2.Rows.Count > 0 Then
                dRow("CrdRIeYmd") = SqlHelperExtension.GetValue(Of String)(dTbl2.Rows(0), "CrdRIeYmd")
                dTbl.Rows.Add(dRow)
            End If
        Else
            Dim strCom_member_id As String = values("com_member_id").ToString()
            Dim strCom_pc_id As String = values("com_pc_id").ToString()
            Dim strLogin_user_id As String = values("login_user_id").ToString()


            strCom_member_id = IIf(strCom_member_id.Equals(String.Empty), SystemContext.ComMemberID, strCom_member_id).ToString()
            strCom_pc_id = IIf(strCom_pc_id.Equals(String.Empty), SystemContext.ComPcID, strCom_pc_id).ToString()
            strLogin_user_id = IIf(strLogin_user_id.Equals(String.Empty), SystemContext.LoginUserID, strLogin_user_id).ToString()
            dTbl = Entity.T070MemberFarPdtDic.SelectQRCodeValue(strCom_member_id, strCom_pc_id, strLogin_user_id, label_print_shohin_cd)
        End If

        '顧客コードの場合

        If dTbl.Rows.Count > 0 Then
            'QRコード文字列生成
            Dim sb As New System.Text.StringBuilder
            Dim crd_rie_ymd As String = String.Empty
            Dim values_to_encode As New List(Of String)

            ' 顧客QRコードの場合、ヘッダーが異なる
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_HEADER, VERSION_STR))
            '顧客コード生成
            Dim strKokyaku_Code As String = String.Empty
            ' Same separator-free concatenation of ent_cod, bes_cod, dep001_cod and dep002_cod as
            ' in the other customer builder.
            strKokyaku_Code += SqlHelperExtension.GetValue(Of String)(dTbl.Rows(0), "ent_cod")
            strKokyaku_Code += SqlHelperExtension.GetValue(Of String)(dTbl.Rows(0), "bes_cod")
            strKokyaku_Code += SqlHelperExtension.GetValue(Of String)(dTbl.Rows(0), "dep001_cod")
            strKokyaku_Code += SqlHelperExtension.GetValue(Of String)(dTbl.Rows(0), "dep002_cod")

            '顧客コード
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_CODE, strKokyaku_Code))

            '顧客名
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_CUST_NAME, ""))

            'BP名
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_BP_NAME, ""))

            '郵便番号
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_ZIP, "0000000"))

            '住所
            values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_ADDRESS, ""))

            '発行年月日
            crd_rie_ymd = SqlHelperExtension.GetValue(Of String)(dTbl.Rows(0), "CrdRIeYmd")
            If Not Core.IsNullOrWhiteSpace(crd_rie_ymd) Then
                '入稿日時があれば入稿日を設定
                values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_DATE, crd_rie_ymd.Trim()))
            Else
                '入稿日時がない場合は2015-1-1を設定
                values_to_encode.Add(String.Format("{0}:{1}", KOKYAKU_PROPERTY_DATE, KOKYAKU_CrdRIeYmd))
            End If

            '値を区切り文字で連結して設定
            qrstr = String.Join(KOKYAKU_VALUE_SEPARATOR, values_to_encode.ToArray())
            '終了文字
            qrstr += KOKYAKU_VALUE_SEPARATOR

        End If
        ' Empty when no row was found; otherwise the seven ";"-joined pairs followed by a closing
        ' ";".
        Return qrstr
    End Function

    ''' <summary>
    ''' 引受け情報QRコードの値生成
    ''' </summary>
    ''' <param name="values">値</param>
    ''' <returns>QRコードの値（文字列）</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateHikiukeQRValue(ByVal values As Dictionary(Of String, Object)) As String

        ' バーコード値生成
        Dim sb As New System.Text.StringBuilder
        ' HEADER_VALUE already ends in ":", so together with VERSION_STR and the first separator
        ' the value opens "YPH:01,".
        sb.Append(HEADER_VALUE)
        ' 1. ヘッダー/バージョンN
        sb.Append(VERSION_STR)
        sb.Append(VALUE_SEPARATOR)
        ' 2. 追跡番号
        sb.Append(GetDictionaryValue(values, "tsuiseki_no"))
        ' A missing key yields "" through GetDictionaryValue, so every field keeps its position
        ' even when empty and the field order stays fixed.
        sb.Append(VALUE_SEPARATOR)
        ' 3. 宛先郵便番号
        sb.Append(GetDictionaryValue(values, "kokyaku_zip").Replace("-", String.Empty).Trim())
        ' Hyphens are removed before trimming, e.g. "123-4567" becomes "1234567".
        sb.Append(VALUE_SEPARATOR)
        ' 4. 配達指定日
        If Not GetDictionaryValue(values, "haitatsushitei_ymd") Is Nothing AndAlso GetDictionaryValue(values, "haitatsushitei_ymd") <> String.Empty Then
            ' CDate parses with the current culture settings and throws InvalidCastException for
            ' text it cannot read; the parsed date is rewritten as yyyyMMdd.
            sb.Append(CDate(GetDictionaryValue(values, "haitatsushitei_ymd")).ToString("yyyyMMdd"))
        Else
            sb.Append(String.Empty)
        End If
        sb.Append(VALUE_SEPARATOR)
        ' 5. 配達指定時間帯区分
        sb.Append(GetDictionaryValue(values, "haitatsushitei_zon_kbn").Trim())
        ' The time-zone code is written trimmed but otherwise unchanged; nothing is substituted
        ' when it is empty.
        sb.Append(VALUE_SEPARATOR)

        ' 6. 特殊取扱コード
        sb.Append(BuildSpecialHandlingCode(values).Trim())
        ' BuildSpecialHandlingCode always returns three hexadecimal digits, so this field is never
        ' empty.
        sb.Append(VALUE_SEPARATOR)
        ' 7. 代引商品代金額
        ' 代引きなしの場合、金額0は空文字とする
        If Not GetDictionaryValue(values, "daibiki_sbt") Is Nothing AndAlso GetDictionaryValue(values, "daibiki_sbt").Equals("1") Then
            ' With daibiki_sbt "1" the amount is written exactly as given, including "0"; IIf
            ' returns Object, which Append writes through its string form.
            sb.Append(IIf(GetDictionaryValue(values, "daibiki_shinadai_kingaku") = "0", "0", GetDictionaryValue(values, "daibiki_shinadai_kingaku")))
        Else
            ' Without daibiki_sbt "1", an amount of exactly "0" becomes an empty field while any
            ' other text, e.g. "1500", is kept.
            sb.Append(IIf(GetDictionaryValue(values, "daibiki_shinadai_kingaku") = "0", "", GetDictionaryValue(values, "daibiki_shinadai_kingaku")))
        End If
        sb.Append(VALUE_SEPARATOR)
        ' 8. 代引商品消費税額
        If Not GetDictionaryValue(values, "daibiki_sbt") Is Nothing AndAlso GetDictionaryValue(values, "daibiki_sbt").Equals("1") Then
            ' The tax amount follows the same rule as the goods amount: kept verbatim under
            ' daibiki_sbt "1", and "0" blanked otherwise.
            sb.Append(IIf(GetDictionaryValue(values, "daibiki_shinashohizei_kingaku") = "0", "0", GetDictionaryValue(values, "daibiki_shinashohizei_kingaku")))
        Else
            sb.Append(IIf(GetDictionaryValue(values, "daibiki_shinashohizei_kingaku") = "0", "", GetDictionaryValue(values, "daibiki_shinashohizei_kingaku")))
        End If
        ' The last field is closed by TERMINATION_VALUE instead of a comma, giving eight values
        ' after the header text and seven commas in all.
        sb.Append(TERMINATION_VALUE)

        ' For example, no delivery date, zone "01", no flags and no cash-on-delivery amounts give
        ' "YPH:01,123456789012,1234567,,01,100,,;".
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' 特殊取扱コードの生成
    ''' </summary>
    ''' <param name="values">ビジネスエンティティより作成した値をセットしたディクショナリ</param>
    ''' <returns>2進数文字列</returns>
    ''' <remarks></remarks>
    Private Shared Function BuildSpecialHandlingCode(ByVal values As Dictionary(Of String, Object)) As String
        ' ダミー文字列を追加 11個 0で固定
        Dim special_handling_code As String = String.Empty.PadRight(11, "0")
        '   ３．反応区分       ---> ヨヤク(1)
        special_handling_code += "1"
        '   ４．重量制限超区分 ---> チョウジュウ　（0：記述なし　1:「チョウジュウ」記述あり)
        special_handling_code += IIf(GetDictionaryValue(values, "over_25kg_kbn").Equals("1"), "1", "0").ToString()

        '   ５．分割請求区分 ---> コンスウ　（0：１個　1：複数個）
        '"6"の項目と合わせて、QRコード仕様書にある条件２の１（代引にチェックあり　かつ　「3：ち毎綛理(複数物品)」を選択）場合は"1" 　それ以外の場合
        If GetDictionaryValue(values, "daibiki_sbt").Equals("1") Then
            ' Missing keys read as "", so Equals is false and the bit is 0; with daibiki_sbt "1"
            ' this bit is set only when daibiki_matome_kbn is "1".
            special_handling_code += IIf(GetDictionaryValue(values, "daibiki_matome_kbn").Equals("1"), "1", "0").ToString()
        Else
            '"0"を設定する
            special_handling_code += "0"
        End If
        '   ６．料金後納         ---> ゴニャク　（0：バラニ　1：マトメテ）
        special_handling_code += "0"
        '   ７．国際宅急便       ---> カッテ　（0：記述なし　1:「カッテ」記述あり)
        special_handling_code += "0"
        '   ８．受領印            ---> （0：記述なし　1:「ジュリョウイン」記述あり)
        special_handling_code += IIf(GetDictionaryValue(values, "kakitome_security_sbt").Equals("2"), "1", "0").ToString()
        '　　９．同送区分        ----> QRコード仕様書にある条件２の２（代引にチェックあり　かつ　「2: ち毎綛引(複数物品同送)」を選択）場合は　 "1" 　それ以外の場合、"0"を入力
        If GetDictionaryValue(values, "daibiki_sbt").Equals("1") Then
            ' Set only for daibiki_matome_kbn "2", so this bit and the split-billing bit above are
            ' never both 1.
            special_handling_code += IIf(GetDictionaryValue(values, "daibiki_matome_kbn").Equals("2"), "1", "0").ToString()
        Else
            'それ以外は0にする
            special_handling_code += "0"
        End If
        '   10．ラベル表示種別 ---> レイガイ　（0：記述なし　1:「レイガイ」記述あり)
        special_handling_code += IIf(GetDictionaryValue(values, "horei_sbt").Equals("2"), "1", "0").ToString()
        '   11．区分表示       ---> オモイ　（0：記述なし　1:「オモイ」記述あり)
        special_handling_code += IIf(GetDictionaryValue(values, "horei_sbt").Equals("1"), "1", "0").ToString()

        ' The string has 20 binary digits: eleven zeros, a fixed 1 worth 256, then eight flag bits
        ' worth 128 down to 1. The value lies between 0x100 and 0x1FF, so ToString("X") always
        ' gives three uppercase hex digits. For example, only over_25kg_kbn "1" gives 256+128=384,
        ' "180", and only horei_sbt "1" gives 257, "101".
        Return Convert.ToInt64(special_handling_code, 2).ToString("X")
    End Function

    ''' <summary>
    ''' ディクショナリからバリューを取得する
    ''' </summary>
    ''' <typeparam name="K">Key</typeparam>
    ''' <typeparam name="V">Value</typeparam>
    ''' <param name="dic">ディクショナリ</param>
    ''' <param name="key">検索キー</param>
    ''' <returns>バリュー</returns>
    ''' <remarks></remarks>
    Private Shared Function GetDictionaryValue(Of K, V)(ByVal dic As Dictionary(Of K, V), ByVal key As K) As String
        ' A missing key gives "" rather than an exception, which lets callers call Equals or Trim
        ' without guarding; a present key whose value is Nothing still throws on ToString.
        If dic.ContainsKey(key) Then
            Return dic(key).ToString()
        End If

        Return String.Empty
    End Function


    ''' <summary>
    ''' DSKバーコードの生成
    ''' </summary>
    ''' <param name="haraikomi_ent_cd">移動の決済を行うYPのエントランスコード</param>
    ''' <param name="tracking_no">トラッキングナンバー</param>
    ''' <param name="shiharai_kigen">お支払期限</param>
    ''' <param name="Nimotsu_amn">請求金額</param>
    ''' <param name="DSKBarCode1">部署確認用のバーコード</param>
    ''' <param name="DSKBarCode2">現場確認用のバーコード</param>
    ''' <returns>DSKバーコード</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDSKBarCode(ByVal haraikomi_ent_cd As String, _
                                         ByVal tracking_no As String, _
                                         ByVal shiharai_kigen As String, _
                                         ByVal Nimotsu_amn As Integer, _
                                         ByRef DSKBarCode1 As String, _
                                         ByRef DSKBarCode2 As String) As String

        Dim strSDKBarCode As String
        Dim ChkDigit As String


        'アプリケーション識別子(専用読取装置向け)
        strSDKBarCode = "91"
        ' Two outputs grow in parallel: strSDKBarCode is the plain digit string, and DSKBarCode1
        ' is a readable copy of its first part, with the leading identifier in parentheses and a
        ' hyphen before the entrance code.
        DSKBarCode1 = "(" & strSDKBarCode & ")"

        'ストア識別子(ヨノコ)
        strSDKBarCode = strSDKBarCode & "929023"
        DSKBarCode1 = DSKBarCode1 & "929023"

        '決済を行うYPのエントランスコード
        strSDKBarCode = strSDKBarCode & haraikomi_ent_cd
        DSKBarCode1 = DSKBarCode1 & "-" & haraikomi_ent_cd

        'トラッキングナンバー
        strSDKBarCode = strSDKBarCode & tracking_no.PadRight(16, "0")
        ' PadRight fills a short tracking number with trailing zeros up to 16 characters, e.g.
        ' "1234" gains twelve zeros; a longer value is kept whole, which shifts every later field.
        DSKBarCode1 = DSKBarCode1 & tracking_no.PadRight(16, "0")

        'ニンカントラッキングナンバー
        strSDKBarCode = strSDKBarCode & "0"
        DSKBarCode1 = DSKBarCode1 & "0"

        'お支払期限
        strSDKBarCode = strSDKBarCode & shiharai_kigen
        ' DSKBarCode2 starts here from the deadline alone, so it covers the second part of the
        ' code; the deadline is appended without any format check.
        DSKBarCode2 = shiharai_kigen

        '分割バラ決済区分
        If Nimotsu_amn >= 54000 Then
            ' The flag is "1" from 54000 upward, e.g. 54000 gives "1" and 53999 gives "0".
            strSDKBarCode = strSDKBarCode & "1"
            DSKBarCode2 = DSKBarCode2 & "-1"
        Else
            strSDKBarCode = strSDKBarCode & "0"
            DSKBarCode2 = DSKBarCode2 & "-0"
        End If

        '請求金額
        strSDKBarCode = strSDKBarCode & Nimotsu_amn.ToString.PadLeft(6, "0")
        ' The amount is zero-padded to six digits, e.g. 1500 becomes "001500"; amounts above
        ' 999999 add digits rather than being cut.
        DSKBarCode2 = DSKBarCode2 & "-" & Nimotsu_amn.ToString.PadLeft(6, "0")

        'チェックディジット算出
        ChkDigit = QRCodeValueBuilder.AddDegit(strSDKBarCode, 1)
        ' AddDegit mode 1 weights the digits from the right by 3 and 1 and returns one digit;
        ' every character so far must be a digit, or CInt throws.
        strSDKBarCode = strSDKBarCode & ChkDigit

        DSKBarCode2 = DSKBarCode2 & "-" & ChkDigit

        ' Both ByRef outputs are overwritten on every call, and the returned string equals the
        ' digits of DSKBarCode1 followed by those of DSKBarCode2, without their parentheses and
        ' hyphens.
        Return strSDKBarCode

    End Function

    ''' <summary>
    ''' DSKバーコードの生成(新バーコード用)
    ''' </summary>
    ''' <param name="haraikomi_ent_cd">移動の決済を行うYPのエントランスコード</param>
    ''' <param name="tracking_no">トラッキングナンバー</param>
    ''' <param name="shiharai_kigen">お支払期限</param>
    ''' <param name="Nimotsu_amn">請求金額</param>
    ''' <param name="DSKBarCode1">部署確認用のバーコード</param>
    ''' <param name="DSKBarCode2">現場確認用のバーコード</param>
    ''' <returns>DSKバーコード</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDSKBarCode(ByVal haraikomi_ent_cd As String, _
                                         ByVal tracking_no As String, _
                                         ByVal shiharai_kigen As String, _
                                         ByVal Nimotsu_amn As Integer, _
                                         ByVal Nimotsu_amn_ZeiNuki As Integer, _
                                         ByRef DSKBarCode1 As String, _
                                         ByRef DSKBarCode2 As String) As String

        ' Same layout as the six-argument GetDSKBarCode; the only difference is that the split
        ' flag is decided from Nimotsu_amn_ZeiNuki while the encoded amount still comes from
        ' Nimotsu_amn.
        Dim strSDKBarCode As String
        Dim ChkDigit As String


        'アプリケーション識別子(専用読取装置向け)
        strSDKBarCode = "91"
        DSKBarCode1 = "(" & strSDKBarCode & ")"

        'ストア識別子(ヨノコ)
        strSDKBarCode = strSDKBarCode & "929023"
        DSKBarCode1 = DSKBarCode1 & "929023"

        '決済を行うYPのエントランスコード
        strSDKBarCode = strSDKBarCode & haraikomi_ent_cd
        DSKBarCode1 = DSKBarCode1 & "-" & haraikomi_ent_cd

        'トラッキングナンバー
        strSDKBarCode = strSDKBarCode & tracking_no.PadRight(16, "0")
        DSKBarCode1 = DSKBarCode1 & tracking_no.PadRight(16, "0")

        'ニンカントラッキングナンバー
        strSDKBarCode = strSDKBarCode & "0"
        DSKBarCode1 = DSKBarCode1 & "0"

        'お支払期限
        strSDKBarCode = strSDKBarCode & shiharai_kigen
        DSKBarCode2 = shiharai_kigen

        '分割バラ決済区分
        If Nimotsu_amn_ZeiNuki >= 50000 Then
            ' The threshold here is 50000 on Nimotsu_amn_ZeiNuki, e.g. 50000 gives "1" and 49999
            ' gives "0", whatever Nimotsu_amn holds.
            strSDKBarCode = strSDKBarCode & "1"
            DSKBarCode2 = DSKBarCode2 & "-1"
        Else
            strSDKBarCode = strSDKBarCode & "0"
            DSKBarCode2 = DSKBarCode2 & "-0"
        End If

        '請求金額
        strSDKBarCode = strSDKBarCode & Nimotsu_amn.ToString.PadLeft(6, "0")
        ' Nimotsu_amn, not the ZeiNuki value, is padded to six digits and covered by the check
        ' digit.
        DSKBarCode2 = DSKBarCode2 & "-" & Nimotsu_amn.ToString.PadLeft(6, "0")

        'チェックディジット算出
        ChkDigit = QRCodeValueBuilder.AddDegit(strSDKBarCode, 1)
        strSDKBarCode = strSDKBarCode & ChkDigit

        DSKBarCode2 = DSKBarCode2 & "-" & ChkDigit

        ' The returned digits and both ByRef strings are built exactly as in the other overload,
        ' apart from the flag rule.
        Return strSDKBarCode

    End Function

    ''' <summary>
    ''' DSK OCR出力の生成
    ''' </summary>
    ''' <param name="haraikomi_ent_cd">移動の決済を行うYPのエントランスコード</param>
    ''' <param name="haraikomi_kanri_cd">移動の決済管理コード</param>
    ''' <param name="tracking_no">トラッキングナンバー</param>
    ''' <param name="Nimotsu_amn">請求金額</param>
    ''' <param name="ocrup">ページ上段</param>
    ''' <param name="ocrdown">ページ下段</param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDSKOCRCode(ByVal haraikomi_ent_cd As String, _
                                         ByVal haraikomi_kanri_cd As String, _
                                         ByVal tracking_no As String, _
                                         ByVal Nimotsu_amn As Integer, _
                                         ByRef ocrup As String, _
                                         ByRef ocrdown As String) As Boolean

        ' The upper line is 11 fixed digits, five zeros, the amount padded to six digits, "2",
        ' nine zeros and the entrance code. AddDegit mode 2 returns two check digits, which are
        ' placed in front rather than appended.
        Dim strSDKocr As String

        '固定値(I6001-6)
        strSDKocr = "00110901221"
        '分割バラ決済区分
        strSDKocr = strSDKocr & "00000"
        '請求金額
        strSDKocr = strSDKocr & Nimotsu_amn.ToString.PadLeft(6, "0")
        '支払方法（ゆうちょ振替決済）
        strSDKocr = strSDKocr & "2"
        '払込者コード
        strSDKocr = strSDKocr & "000000000"
        '移動の決済を行うYPのエントランスコード
        strSDKocr = strSDKocr & haraikomi_ent_cd
        'チェックデジットを付加
        strSDKocr = AddDegit(strSDKocr, 2) & strSDKocr

        ' ocrup therefore begins with the two check digits, followed by the body they were
        ' computed from.
        ocrup = strSDKocr

        'トラッキングナンバー
        strSDKocr = tracking_no.ToString.PadRight(17, "0")
        'お客様管理番号(上位9桁)
        strSDKocr = strSDKocr & "000000000"
        'サービス提供者コード
        strSDKocr = strSDKocr & "29023"
        '移動の決済管理コード
        strSDKocr = strSDKocr & haraikomi_kanri_cd
        '未使用
        strSDKocr = strSDKocr & "00000000"
        'チェックデジットを付加
        strSDKocr = AddDegit(strSDKocr, 2) & strSDKocr

        ' The lower line is the tracking number right-padded to 17 characters, nine zeros,
        ' "29023", the management code and eight zeros, again prefixed by its two mode-2 check
        ' digits. With a 17-character tracking number the body is 39 characters plus the
        ' management code.
        ocrdown = strSDKocr

        ' Always True; non-digit input surfaces as an exception from CInt inside AddDegit rather
        ' than as False.
        Return True

    End Function

    ''' <summary>
    ''' チェックデジットの算出
    ''' </summary>
    ''' <param name="param1">チェックデジットを付加する入力値</param>
    ''' <param name="param2">チェックデジットの方式</param>
    ''' <returns>算出したチェックデジット</returns>
    ''' <remarks></remarks>
    Private Shared Function AddDegit(ByVal param1 As String, ByVal param2 As Integer) As String

        Dim chkdegitn As Integer
        Dim degit As Integer
        Dim N As Integer
        N = 0
        Dim I As Integer
        I = 0
        '加重数増減繰り返し
        Dim flagD As Boolean
        Dim cal As Long
        cal = 0
        flagD = False


        ' Only modes 1 and 2 are computed; any other mode returns the text "Error", and callers in
        ' this class pass only 1 or 2.
        Select Case param2
            Case 1
                N = 0
                I = param1.ToString.Length - 1

                For N = 0 To param1.ToString.Length - 1

                    ' flagD starts False, so the rightmost digit is weighted 3, the next 1, and so
                    ' on alternately leftward.
                    If flagD Then
                        '偶数桁(1倍)
                        cal = cal + CInt(param1.ToString.Substring(I, 1))
                        '加重数増減繰り返し
                        flagD = False
                    Else
                        '奇数桁(3倍)
                        cal = cal + CInt(param1.ToString.Substring(I, 1)) * 3
                        '加重数増減繰り返し
                        flagD = True
                    End If

                    I = I - 1
                Next

                chkdegitn = Convert.ToInt32(cal Mod 10)

                If chkdegitn <> 0 Then
                    ' For example, with "1234" the sum is 4×3 + 3×1 + 2×3 + 1×1 = 22, 22 mod 10 is
                    ' 2, and the check digit is 10 − 2 = 8; a sum ending in 0 gives 0.
                    degit = 10 - chkdegitn
                Else
                    degit = 0
                End If

                Return degit.ToString

            ' Mode 2 runs two passes and returns two characters: the second-pass digit followed by
            ' the first-pass digit.
            Case 2

                Dim chkno As Integer
                chkno = 0
                Dim firstno As Integer
                firstno = 0
                Dim cal1 As Integer
                cal1 = 0
                Dim cal2 As Integer
                cal2 = 0
                Dim cal4 As Integer
                cal4 = 0
                Dim cal5 As Integer
                cal5 = 0
                Dim cal3 As Integer
                cal3 = 9
                Dim cnt As Integer
                cnt = 2

                N = 2
                I = 0

                ' The first pass runs left to right with flagD False. Positions 1, 3, 5 and so on
                ' are weighted 9, 8 and down to 2, then restart at 9, while positions 2, 4, 6 and
                ' so on are weighted 1.
                For N = 1 To param1.ToString.Length

                    If flagD Then
                        '偶数桁(1倍)
                        cal2 = cal2 + CInt(param1.ToString.Substring(I, 1))
                        '加重数増減繰り返し
                        flagD = False
                    Else
                        '奇数桁(加重数倍)
                        cal1 = cal1 + CInt(param1.ToString.Substring(I, 1)) * cal3
                        '加重数
                        cal3 = cal3 - 1

                        ' The reset happens right after weight 2 is used, so 1 is never used as an
                        ' odd-position weight.
                        If cal3 <= 1 Then
                            cal3 = 9
                        End If

                        '加重数増減繰り返し
                        flagD = True
                    End If
                    I = I + 1
                Next

                cal = cal1 + cal2
                ' firstno is simply the sum mod 10, since both branches below yield that value.
                chkno = Convert.ToInt32(cal Mod 10)

                If chkno <> 0 Then
                    firstno = chkno
                Else
                    firstno = 0
                End If

                ' The first digit is prepended, and the second pass runs over this longer string,
                ' so the new digit is weighted too.
                param1 = firstno.ToString & param1.ToString
                N = 1
                ' flagD now starts True, so the prepended digit and every second character after
                ' it take weights 2, 3 and up to 9, cycling back to 2; the other characters are
                ' weighted 1.
                flagD = True
                I = 0

                For N = 1 To param1.ToString.Length
                    If flagD Then
                        '奇数桁(加重数倍)
                        cal4 = cal4 + CInt(param1.ToString.Substring(I, 1)) * cnt
                        cnt = cnt + 1

                        If cnt >= 10 Then
                            cnt = 2
                        End If

                        '加重数増減繰り返し
                        flagD = False
                    Else
                        '偶数桁(1倍)
                        cal5 = cal5 + CInt(param1.ToString.Substring(I, 1))
                        '加重数増減繰り返し
                        flagD = True
                    End If

                    I = I + 1
                Next

                cal = cal4 + cal5
                chkno = Convert.ToInt32(cal Mod 11)

                ' Mod 11 can give 10, which is written as 0 so the result stays a single digit.
                If chkno = 10 Then
                    chkdegitn = 0
                Else
                    chkdegitn = chkno
                End If

                ' For example, with "12" the first pass gives 1×9 + 2×1 = 11, so the digit is 1.
                ' The second pass over "112" gives 1×2 + 1×1 + 2×3 = 9, and 9 mod 11 is 9, so "91"
                ' is returned and the caller's line becomes "9112".
                Return chkdegitn.ToString & firstno.ToString

            Case Else
                Return "Error"
        End Select

    End Function

End Class
End Namespace
