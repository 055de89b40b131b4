Namespace Utility
    ''' <summary>
    ''' 郵便運賃Parameter
    ''' </summary>
    Public Class YubinUnchinParameter
        Implements IUnchinParameter

        ''' <summary>
        ''' A plain settable bag with no defaults or checks: a string left unset stays Nothing, and
        ''' nothing here rejects empty or malformed text.
        ''' </summary>
        Public Property hassou_ymd As String
        Public Property com_member_id As String
        Public Property com_pc_id As String
        Public Property login_group_id As String
        Public Property login_user_id As String
        Public Property yubin_sbt As String
        Public Property yumail_spsiyo_kbn As String
        Public Property kakitome_security_sbt As String
        Public Property haitatsushitei_sbt As String
        Public Property daibiki_sbt As String
        Public Property atsusa_sbt As String
        Public Property teikeigaikikakugai_flg As String
        Public Property haiten_area As String
        Public Property haitatsushitei_yobi_sbt As String
        Public Property jigyoshoshishobako_kbn As String
        ''' <summary>
        ''' The three amounts are Integer, so they cannot be Nothing, and an amount left unset reads
        ''' as 0, which cannot be told from an explicit zero.
        ''' </summary>
        Public Property songaiyosyo_amn As Integer
        Public Property shohin_jyuryo_amn As Integer
        Public Property daibiki_shinadai_kingaku As Integer
    End Class
End Namespace
