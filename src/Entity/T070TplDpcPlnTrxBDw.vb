' Holds one record of T070TplDpcPlnTrxBDw as a structure of String fields, reached through the
' public field m_Detail.
Option Explicit On

Namespace Entity
Public Class T070TplDpcPlnTrxBDw

#Region "内部変数定義"
    '当クラスはT070TplDpcPlnTrxBDwテーブルの１レコードです
    Structure DetailRow
        Dim com_member_id As String
        Dim com_pc_id As String
        Dim tpl_id As String
        Dim tpl_nm As String
        Dim entry_type As String
        Dim meisai_no As String
        Dim shohin_cd As String

        Dim shohin_nm As String       '商品名
        Dim shohin_suryo As String       '商品数量
        Dim shohin_jyuryo As String      '商品重量
        Dim shohin_tanka As String     '商品単価
        Dim shohin_kingaku As String      '商品金額
        Dim shohin_biko01 As String      '商品備考1
        Dim shohin_biko02 As String      '商品備考2
        Dim shohin_biko03 As String      '商品備考3
        Dim shohin_biko04 As String      '商品備考4
        Dim shohin_biko05 As String      '商品備考5
        Dim shohin_biko06 As String      '商品備考6
        Dim shohin_biko07 As String      '商品備考7
        Dim shohin_biko08 As String      '商品備考8
        Dim shohin_biko09 As String      '商品備考9
        Dim shohin_biko10 As String      '商品備考10
        Dim torikomi_syori_kbn As String
        Dim toroku_ymd As String
        Dim koshin_ymd As String
        Dim koshin_login_group_id As String
        Dim koshin_login_user_id As String
        '2015/04/23 要件No.1500 Start
        Dim tax_rate_kbn As String
        '2015/04/23 要件No.1500 End
    End Structure
#End Region

#Region "VB5.0からコンバートされたプロパティー"
    ''' <summary>
    ''' DetailRow is a Structure, so assigning m_Detail to another variable copies it; changing a
    ''' field of the copy leaves m_Detail unchanged.
    ''' </summary>
    Public m_Detail As DetailRow
#End Region
End Class
End Namespace
