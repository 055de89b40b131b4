' Carries the input for a fare calculation as a plain data object that can be passed wherever
' IUnchinParameter is expected. Every member is an auto-property with no validation, so string
' members stay Nothing until assigned and Integer members start at 0.
Namespace Utility
    ''' <summary>
    ''' ゆうパック運賃Parameter
    ''' </summary>
    Public Class YuPackUnchinParameter
        Implements IUnchinParameter

#Region "Prop yuPack 運賃計算 必須."
        ''' <summary>
        ''' Kept as a String, so no date format is checked here; the consumer receives whatever text
        ''' was stored.
        ''' </summary>
        Public Property hassou_ymd As String
        Public Property EntCod As String
        Public Property BEsCod As String
        Public Property Dep001Cod As String
        Public Property Dep002Cod As String
        Public Property sashidashi_ken_jis As String
        Public Property sashidashi_shiku_jis As String
        Public Property todoke_jis_cd As String
        Public Property kamotsushohin_cd As String
        Public Property motochaku_sbt As String
        Public Property oufuku_sbt As String
        Public Property daibiki_sbt As String
        Public Property tudodai_sbt As String
        Public Property horei_sbt As String
        Public Property kukoriyo_kbn As String
        Public Property leisure_kbn As String
        Public Property kakitome_security_sbt As String
        Public Property honnin_sbt As String
        Public Property over_25kg_kbn As String
        Public Property size_kbn As String
        ''' <summary>
        ''' Counts and amounts are Integer and default to 0, so an omitted value cannot be told
        ''' apart from an explicit zero.
        ''' </summary>
        Public Property yuso_kosu As Integer
        Public Property daibiki_shinadai_kingaku As Integer
        Public Property daibiki_shinashohizei_kingaku As Integer
        Public Property sashidashi_kbn As String
        Public Property yupack_oufukuwari_kbn As String
        Public Property yupack_suryowari_kbn As String
        Public Property yupack_fukusuwari_kbn As String
        Public Property yupack_doitsuwari_kbn As String
        Public Property yupack_seisakuwari_kbn As String
#End Region

    End Class

End Namespace
