' Stand-in for ZIPSUMlib (the letter-mail rate engine, class ZIPSUM.cZIPSUM, called by
' Utility.UnchinCalculator.CalculateYubinUnchin). It prices one item with the rate table
' ZIPSUMlib/zipsum.txt next to the stubs assembly (format and codes in its header; read by
' stubs/Common/DataFile.vb, RateTable, shared with PAKSUMlib).
' INIT loads the table, close drops it. Sum returns 0 and the amounts, or, with every amount 0:
'   1 sending date missing, not yyyyMMdd, or before the table; 2 unknown kind (yubin_sbt, thickness);
'   3 weight below 0 or above the kind's heaviest class (or express class); 4 unknown or unusable option
'   (haitatsushitei_sbt, haitatsushitei_yobi_sbt, kakitome_security_sbt, declared value too high,
'   daibiki_sbt, cash on delivery without an amount); 9 INIT not done.
' Amounts: kihonryokin = base fare; warimashi = Sunday/holiday extra of a designated day;
'   sokutatsushitei = express or designated-day fee; waribiki = 0 (no input selects a discount);
'   yuubinsyokei = kihonryokin + warimashi + sokutatsushitei - waribiki; kakitome = registered-mail fee
'   with its declared-value addition; daibiki_hikikae = cash-on-delivery fee; sonota = 0;
'   unchin = yuubinsyokei + kakitome + daibiki_hikikae + sonota; ryosyu = unchin;
'   sikichi_jyuryo = the weight limit (grams) of the class used.
Imports System.Collections.Generic
Imports Stubs.Common

Namespace ZIPSUMlib.ZIPSUM

    Public Class cZIPSUM

        Private m_Rates As RateTable = Nothing

        Public Function INIT() As Integer
            Dim rates As RateTable = RateTable.Load("ZIPSUMlib", "zipsum.txt")
            If rates Is Nothing Then Return 9
            m_Rates = rates
            Return 0
        End Function

        Public Function close() As Integer
            m_Rates = Nothing
            Return 0
        End Function

        Public Function Sum(ByVal hassou_ymd As String, ByVal com_member_id As String, ByVal com_pc_id As String, _
                            ByVal login_group_id As String, ByVal login_user_id As String, ByVal yubin_sbt As String, _
                            ByVal yumail_spsiyo_kbn As String, ByVal kakitome_security_sbt As String, _
                            ByVal haitatsushitei_sbt As String, ByVal daibiki_sbt As String, ByVal atsusa_sbt As String, _
                            ByVal teikeigaikikakugai_flg As String, ByVal haiten_area As String, _
                            ByVal haitatsushitei_yobi_sbt As String, ByVal jigyoshoshishobako_kbn As String, _
                            ByVal songaiyosyo_amn As Integer, ByVal shohin_jyuryo_amn As Integer, _
                            ByVal daibiki_shinadai_kingaku As Integer, _
                            ByRef unchin_amn As Integer, ByRef kihonryokin_amn As Integer, ByRef warimashi_amn As Integer, _
                            ByRef sokutatsushitei_amn As Integer, ByRef waribiki_amn As Integer, _
                            ByRef yuubinsyokei_amn As Integer, ByRef kakitome_amn As Integer, _
                            ByRef daibiki_hikikae_amn As Integer, ByRef sonota_amn As Integer, _
                            ByRef ryosyu_amn As Integer, ByRef sikichi_jyuryo_amn As Integer) As Integer
            unchin_amn = 0 : kihonryokin_amn = 0 : warimashi_amn = 0 : sokutatsushitei_amn = 0 : waribiki_amn = 0
            yuubinsyokei_amn = 0 : kakitome_amn = 0 : daibiki_hikikae_amn = 0 : sonota_amn = 0 : ryosyu_amn = 0
            sikichi_jyuryo_amn = 0
            If m_Rates Is Nothing Then Return 9

            ' Sending date
            Dim ymd As String = Text(hassou_ymd)
            If Not m_Rates.Covers(ymd) Then Return 1

            ' Base fare by kind and weight class
            Dim kind As String = Text(yubin_sbt)
            If kind = "1" AndAlso Text(teikeigaikikakugai_flg) = "1" Then kind = "1K"
            If kind = "9" Then kind = "9-" & Text(atsusa_sbt)
            If m_Rates.Rows("KIHON", ymd).FindAll(Function(r) r(2) = kind).Count = 0 Then Return 2
            If shohin_jyuryo_amn < 0 Then Return 3
            Dim kihon As String() = m_Rates.Find("KIHON", ymd, kind, shohin_jyuryo_amn)
            If kihon Is Nothing Then Return 3
            Dim kihonryokin As Integer = CInt(kihon(4))
            Dim sikichi As Integer = CInt(kihon(3))

            ' Express, or a designated delivery day (a Sunday/holiday day costs more)
            Dim sokutatsushitei As Integer = 0
            Dim warimashi As Integer = 0
            Select Case Text(haitatsushitei_sbt)
                Case "", "0"
                Case "1"
                    Dim r As String() = m_Rates.Find("SOKUTATSU", ymd, "1", shohin_jyuryo_amn)
                    If r Is Nothing Then Return 3
                    sokutatsushitei = CInt(r(4))
                Case "2"
                    Dim weekday As String() = m_Rates.Find("SHITEI", ymd, "0", 0)
                    If weekday Is Nothing Then Return 4
                    sokutatsushitei = CInt(weekday(4))
                    Select Case Text(haitatsushitei_yobi_sbt)
                        Case "", "0"
                        Case "1"
                            Dim holiday As String() = m_Rates.Find("SHITEI", ymd, "1", 0)
                            If holiday Is Nothing Then Return 4
                            warimashi = CInt(holiday(4)) - sokutatsushitei
                        Case Else
                            Return 4
                    End Select
                Case Else
                    Return 4
            End Select

            ' Registered mail: fee, plus the addition for each started step of declared value above 10000 yen
            Dim kakitome As Integer = 0
            Dim kakitomeKbn As String = Text(kakitome_security_sbt)
            If kakitomeKbn <> String.Empty AndAlso kakitomeKbn <> "0" Then
                Dim r As String() = m_Rates.Find("KAKITOME", ymd, kakitomeKbn, Math.Max(songaiyosyo_amn, 0))
                If r Is Nothing Then Return 4
                kakitome = CInt(r(4))
                Dim kasan As String() = m_Rates.Find("KAKITOMEKASAN", ymd, kakitomeKbn, 0)
                If kasan IsNot Nothing AndAlso songaiyosyo_amn > 10000 Then
                    Dim stepAmn As Integer = CInt(kasan(3))
                    kakitome += CInt(Math.Ceiling((songaiyosyo_amn - 10000) / stepAmn)) * CInt(kasan(4))
                End If
            End If

            ' Cash on delivery
            Dim daibiki As Integer = 0
            Select Case Text(daibiki_sbt)
                Case "", "0"
                Case "1"
                    If daibiki_shinadai_kingaku <= 0 Then Return 4
                    Dim r As String() = m_Rates.Find("DAIBIKI", ymd, "1", 0)
                    If r Is Nothing Then Return 4
                    daibiki = CInt(r(4))
                Case Else
                    Return 4
            End Select

            kihonryokin_amn = kihonryokin
            warimashi_amn = warimashi
            sokutatsushitei_amn = sokutatsushitei
            waribiki_amn = 0
            yuubinsyokei_amn = kihonryokin + warimashi + sokutatsushitei - waribiki_amn
            kakitome_amn = kakitome
            daibiki_hikikae_amn = daibiki
            sonota_amn = 0
            unchin_amn = yuubinsyokei_amn + kakitome_amn + daibiki_hikikae_amn + sonota_amn
            ryosyu_amn = unchin_amn
            sikichi_jyuryo_amn = sikichi
            Return 0
        End Function

    End Class

End Namespace
