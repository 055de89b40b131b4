Namespace Configuration

    ''' <summary>
    ''' 会員管理マスタに存在する会員情報を最低限持つクラス
    ''' </summary>
    ''' <remarks>SystemContext.MemberDic として会員台帳の行から設定される</remarks>
    Public Class T070MemberDicSettings
        ''' <summary>
        ''' Each property here is an auto-implemented String with no initializer, so a value that is
        ''' never set stays Nothing rather than String.Empty as in SysSettings. Code that compares
        ''' one with "" must also allow for Nothing.
        ''' </summary>
        Public Property pc_discrm_cd As String
        Public Property com_member_nm As String
        Public Property com_pc_nm As String
        Public Property trd_stop_kbn As String
        Public Property platform_id As String
        Public Property db_sbt As String
        Public Property env_kbn As String
        Public Property acd_status_lbk_xst As String
        Public Property tel_dic_use_kbn As String
        Public Property mlt_add_mode_kbn As String
        Public Property cst_xst As String
        Public Property cst_biko As String
        ''' <summary>
        ''' The members from here down have a different naming style from those above. They are
        ''' still plain strings that hold whatever text they are given, and nothing converts them to
        ''' Boolean.
        ''' </summary>
        Public Property FrzUtlPbyFlg As String
        Public Property ReservOptUtlPbyFlg As String
        Public Property QRCodePriChrUtlPbyFlg As String
        Public Property NumWthYuhMalUtlPbyFlg As String
        Public Property LblLyoutrFncUtlPbyFlg As String
        Public Property ReservLnkageUtlPbyFlg As String
        Public Property FixLnkageUtlPbyFlg As String
    End Class

End Namespace
