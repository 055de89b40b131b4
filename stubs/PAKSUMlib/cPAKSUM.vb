' Stand-in for PAKSUMlib (the Yu-Pack parcel rate engine, class PAKSUM.cPAKSUM, called by
' Utility.UnchinCalculator.CalculateYuPackUnchin). It prices a shipment with the rate table
' PAKSUMlib/paksum.txt next to the stubs assembly (format and codes in its header; read by
' stubs/Common/DataFile.vb, RateTable, shared with ZIPSUMlib).
' INIT loads the table, FIN drops it. Sum returns 0 and the amounts, or, with every amount 0:
'   1 sending date missing, not yyyyMMdd, or before the table; 2 unknown size_kbn;
'   3 origin or destination not placeable (empty sashidashi_ken_jis / todoke_jis_cd, or a prefecture
'   pair without a zone); 4 unknown or unusable option (yuso_kosu below 1, motochaku_sbt, oufuku_sbt,
'   horei_sbt or a size above its limit, over_25kg_kbn, kakitome_security_sbt, daibiki_sbt, cash on
'   delivery without an amount or above the highest band); 9 INIT not done.
' Amounts (per-parcel amounts times yuso_kosu): Kihonryokin = base fare by size and zone;
'   Warimashi = heavy-parcel addition (over_25kg_kbn 1); horei = chilled/frozen addition;
'   Waribiki = the discounts selected (percent discounts are taken off the base fare);
'   Yuubinsyokei = Kihonryokin + Warimashi + horei - Waribiki; Sonota = security-service fee;
'   Unchin = Yuubinsyokei + Sonota; chosei = the part no discount applies to (Warimashi + horei + Sonota);
'   fukurounchin = return-leg fare of a round trip (oufuku_sbt 1, the base fare again);
'   Daibiki_hikikae = cash-on-delivery fee (once, by goods amount + tax);
'   unchinshohizei = the consumption tax included in Unchin + fukurounchin + Daibiki_hikikae (fares
'   include tax); Ryosyu = that sum, received from the sender, or 0 when the recipient pays (motochaku_sbt 1).
' EntCod, BEsCod, Dep001Cod, Dep002Cod, sashidashi_shiku_jis, kamotsushohin_cd, tudodai_sbt,
' kukoriyo_kbn, leisure_kbn and honnin_sbt do not change the price.
Imports System.Collections.Generic
Imports Stubs.Common

Namespace PAKSUMlib.PAKSUM

    Public Class cPAKSUM

        Private m_Rates As RateTable = Nothing

        Public Function INIT() As Integer
            Dim rates As RateTable = RateTable.Load("PAKSUMlib", "paksum.txt")
            If rates Is Nothing Then Return 9
            m_Rates = rates
            Return 0
        End Function

        Public Function FIN() As Integer
            m_Rates = Nothing
            Return 0
        End Function

        Public Function Sum(ByVal hassou_ymd As String, ByVal EntCod As String, ByVal BEsCod As String, _
                            ByVal Dep001Cod As String, ByVal Dep002Cod As String, ByVal sashidashi_ken_jis As String, _
                            ByVal sashidashi_shiku_jis As String, ByVal todoke_jis_cd As String, _
                            ByVal kamotsushohin_cd As String, ByVal motochaku_sbt As String, ByVal oufuku_sbt As String, _
                            ByVal daibiki_sbt As String, ByVal tudodai_sbt As String, ByVal horei_sbt As String, _
                            ByVal kukoriyo_kbn As String, ByVal leisure_kbn As String, ByVal kakitome_security_sbt As String, _
                            ByVal honnin_sbt As String, ByVal over_25kg_kbn As String, ByVal size_kbn As String, _
                            ByVal yuso_kosu As Integer, ByVal daibiki_shinadai_kingaku As Integer, _
                            ByVal daibiki_shinashohizei_kingaku As Integer, _
                            ByVal sashidashi_kbn As String, ByVal yupack_oufukuwari_kbn As String, _
                            ByVal yupack_suryowari_kbn As String, ByVal yupack_fukusuwari_kbn As String, _
                            ByVal yupack_doitsuwari_kbn As String, ByVal yupack_seisakuwari_kbn As String, _
                            ByRef Unchin_amn As Integer, ByRef fukurounchin_amn As Integer, ByRef Kihonryokin_amn As Integer, _
                            ByRef Warimashi_amn As Integer, ByRef horei_amn As Integer, ByRef Waribiki_amn As Integer, _
                            ByRef Yuubinsyokei_amn As Integer, ByRef Daibiki_hikikae_amn As Integer, _
                            ByRef chosei_amn As Integer, ByRef Sonota_amn As Integer, _
                            ByRef unchinshohizei_amn As Integer, ByRef Ryosyu_amn As Integer) As Integer
            Unchin_amn = 0 : fukurounchin_amn = 0 : Kihonryokin_amn = 0 : Warimashi_amn = 0 : horei_amn = 0
            Waribiki_amn = 0 : Yuubinsyokei_amn = 0 : Daibiki_hikikae_amn = 0 : chosei_amn = 0 : Sonota_amn = 0
            unchinshohizei_amn = 0 : Ryosyu_amn = 0
            If m_Rates Is Nothing Then Return 9

            ' Sending date
            Dim ymd As String = Text(hassou_ymd)
            If Not m_Rates.Covers(ymd) Then Return 1

            ' Size, then the zone between the two prefectures
            Dim size As String = Text(size_kbn)
            If m_Rates.Rows("KIHON", ymd).FindAll(Function(r) r(2) = size).Count = 0 Then Return 2
            Dim fromPref As String = Text(sashidashi_ken_jis)
            Dim toJis As String = Text(todoke_jis_cd)
            If fromPref.Length < 2 OrElse toJis.Length < 2 Then Return 3
            fromPref = fromPref.Substring(0, 2)
            Dim toPref As String = toJis.Substring(0, 2)
            Dim pair As String = If(String.CompareOrdinal(fromPref, toPref) <= 0, fromPref & "-" & toPref, toPref & "-" & fromPref)
            Dim zone As String() = m_Rates.Find("ZONE", ymd, pair, 0)
            If zone Is Nothing Then Return 3
            Dim kihonRow As String() = m_Rates.Rows("KIHON", ymd).Find(Function(r) r(2) = size AndAlso r(3) = zone(4))
            If kihonRow Is Nothing Then Return 3
            Dim kihon As Integer = CInt(kihonRow(4))

            If yuso_kosu < 1 Then Return 4

            ' Return leg of a round trip
            Dim fukuro As Integer = 0
            Select Case Text(oufuku_sbt)
                Case "", "0"
                Case "1" : fukuro = kihon
                Case Else : Return 4
            End Select

            ' Chilled / frozen
            Dim horei As Integer = 0
            Dim horeiKbn As String = Text(horei_sbt)
            If horeiKbn <> String.Empty AndAlso horeiKbn <> "0" Then
                Dim r As String() = m_Rates.Find("HOREI", ymd, horeiKbn, CInt(size))
                If r Is Nothing Then Return 4
                horei = CInt(r(4))
            End If

            ' Heavy parcel
            Dim warimashi As Integer = 0
            Select Case Text(over_25kg_kbn)
                Case "", "0"
                Case "1"
                    Dim r As String() = m_Rates.Find("JURYO", ymd, "1", 0)
                    If r Is Nothing Then Return 4
                    warimashi = CInt(r(4))
                Case Else
                    Return 4
            End Select

            ' Security service
            Dim sonota As Integer = 0
            Dim securityKbn As String = Text(kakitome_security_sbt)
            If securityKbn <> String.Empty AndAlso securityKbn <> "0" Then
                Dim r As String() = m_Rates.Find("SECURITY", ymd, securityKbn, 0)
                If r Is Nothing Then Return 4
                sonota = CInt(r(4))
            End If

            ' Cash on delivery, by the amount to collect
            Dim daibiki As Integer = 0
            Select Case Text(daibiki_sbt)
                Case "", "0"
                Case "1"
                    Dim collect As Integer = daibiki_shinadai_kingaku + daibiki_shinashohizei_kingaku
                    If collect <= 0 Then Return 4
                    Dim r As String() = m_Rates.Find("DAIBIKI", ymd, "1", collect)
                    If r Is Nothing Then Return 4
                    daibiki = CInt(r(4))
                Case Else
                    Return 4
            End Select

            ' Who pays
            Dim chakubarai As Boolean
            Select Case Text(motochaku_sbt)
                Case "", "0" : chakubarai = False
                Case "1" : chakubarai = True
                Case Else : Return 4
            End Select

            ' Discounts selected by the inputs the table names
            Dim inputs As New Dictionary(Of String, String)
            inputs("sashidashi_kbn") = Text(sashidashi_kbn)
            inputs("yupack_oufukuwari_kbn") = Text(yupack_oufukuwari_kbn)
            inputs("yupack_suryowari_kbn") = Text(yupack_suryowari_kbn)
            inputs("yupack_fukusuwari_kbn") = Text(yupack_fukusuwari_kbn)
            inputs("yupack_doitsuwari_kbn") = Text(yupack_doitsuwari_kbn)
            inputs("yupack_seisakuwari_kbn") = Text(yupack_seisakuwari_kbn)
            Dim waribiki As Integer = 0
            For Each r As String() In m_Rates.Rows("WARIBIKI", ymd)
                If inputs.ContainsKey(r(2)) AndAlso inputs(r(2)) = r(3) Then waribiki += CInt(r(4))
            Next
            For Each r As String() In m_Rates.Rows("WARIBIKIRITSU", ymd)
                If inputs.ContainsKey(r(2)) AndAlso inputs(r(2)) = r(3) Then waribiki += kihon * CInt(r(4)) \ 100
            Next

            Kihonryokin_amn = kihon * yuso_kosu
            Warimashi_amn = warimashi * yuso_kosu
            horei_amn = horei * yuso_kosu
            Waribiki_amn = waribiki * yuso_kosu
            Yuubinsyokei_amn = Kihonryokin_amn + Warimashi_amn + horei_amn - Waribiki_amn
            Sonota_amn = sonota * yuso_kosu
            Unchin_amn = Yuubinsyokei_amn + Sonota_amn
            chosei_amn = Warimashi_amn + horei_amn + Sonota_amn
            fukurounchin_amn = fukuro * yuso_kosu
            Daibiki_hikikae_amn = daibiki
            Dim total As Integer = Unchin_amn + fukurounchin_amn + Daibiki_hikikae_amn
            Dim tax As String() = m_Rates.Find("TAX", ymd, "0", 0)
            If tax IsNot Nothing Then unchinshohizei_amn = total * CInt(tax(4)) \ (100 + CInt(tax(4)))
            Ryosyu_amn = If(chakubarai, 0, total)
            Return 0
        End Function

    End Class

End Namespace
