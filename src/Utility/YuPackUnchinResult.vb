' Holds the amounts returned by a fare calculation together with a success flag. Public code can
' only read the values: every setter is Friend or Protected Friend, so they are filled by code in
' the same assembly. The constructor is Friend as well, so instances are created there too,
' starting with Result False and every amount at 0. No property derives one amount from another,
' so the totals described in the summaries stay consistent only if the filling code sets them that
' way.
Namespace Utility

    ''' <summary>
    ''' ゆうパック運賃Result（Call to YuPack.dll)
    ''' </summary>
    Public Class YuPackUnchinResult
        Implements IUnchinResult

        ''' <summary>
        ''' Only code in this assembly can construct a result; Result starts False, so an object
        ''' that is never filled reads as a failed calculation.
        ''' </summary>
        Friend Sub New()
            _Result = False
        End Sub

        Public Property Result As Boolean Implements IUnchinResult.Result
            Get
                Return _Result
            End Get
            Protected Friend Set(ByVal value As Boolean)
                _Result = value
            End Set
        End Property
        Private _Result As Boolean

        ''' <summary>
        ''' 運賃 （fumei_sonota + kihonryokin + warimashing + horei + waribiki 運賃計）
        ''' </summary>
        Public Property Unchin_amn As Integer
            Get
                ' Returns the stored total as set; it is not recomputed from Kihonryokin_amn,
                ' Warimashi_amn or the other parts.
                Return _Unchin_amn 'yuubin_unchin
            End Get
            Friend Set(ByVal value As Integer)
                _Unchin_amn = value
            End Set
        End Property
        Private _Unchin_amn As Integer

        ''' <summary>
        '''  深夜割増運賃
        ''' </summary>
        Public Property fukurounchin_amn As Integer
            Get
                Return _fukurounchin_amn ' yuubin_Shinya + yuubin_Shinya_2 + yuubin_Shinya_3 = 深夜割増運賃（運賃計） + 消費税（合計） 
            End Get
            Friend Set(ByVal value As Integer)
                _fukurounchin_amn = value
            End Set
        End Property
        Private _fukurounchin_amn As Integer

        ''' <summary>
        ''' 基本料金
        ''' </summary>
        Public Property Kihonryokin_amn As Integer
            Get
                Return _Kihonryokin_amn
            End Get
            Friend Set(ByVal value As Integer)
                _Kihonryokin_amn = value
            End Set
        End Property
        Private _Kihonryokin_amn As Integer  'yuubin_kihonryo

        ''' <summary>
        ''' 割増料金
        ''' </summary>
        Public Property Warimashi_amn As Integer
            Get
                Return _Warimashi_amn
            End Get
            Friend Set(ByVal value As Integer)
                _Warimashi_amn = value
            End Set
        End Property
        Private _Warimashi_amn As Integer  'yuubin_warimashi

        ''' <summary>
        ''' 包装料計
        ''' </summary>
        Public Property horei_amn As Integer
            Get
                Return _horei_amn
            End Get
            Friend Set(ByVal value As Integer)
                _horei_amn = value
            End Set
        End Property
        Private _horei_amn As Integer   'yuubin_horei + yuubin_horei2

        ''' <summary>
        ''' 割引額
        ''' </summary>
        Public Property Waribiki_amn As Integer
            Get
                Return _Waribiki_amn
            End Get
            Friend Set(ByVal value As Integer)
                _Waribiki_amn = value
            End Set
        End Property
        Private _Waribiki_amn As Integer    ' yuubin_waribiki（税抜き）

        ''' <summary>
        ''' 郵便物の運賃　（基本料金 + 割増料料金 + 包装料計 割引額）
        ''' </summary>
        Public Property Yuubinsyokei_amn As Integer
            Get
                ' Stored, not summed here: the pre-tax subtotal is whatever the filling code
                ' assigned, so changing one component does not update it.
                Return _Yuubinsyokei_amn ' yuubin_syokei（税抜き）
            End Get
            Friend Set(ByVal value As Integer)
                _Yuubinsyokei_amn = value
            End Set
        End Property
        Private _Yuubinsyokei_amn As Integer

        ''' <summary>
        ''' 代引手数料
        ''' </summary>
        Public Property Daibiki_hikikae_amn As Integer
            Get
                Return _Daibiki_hikikae_amn ' Daibiki_hikikae
            End Get
            Friend Set(ByVal value As Integer)
                _Daibiki_hikikae_amn = value
            End Set
        End Property
        Private _Daibiki_hikikae_amn As Integer

        ''' <summary>
        ''' 割引対象外額
        ''' </summary>
        Public Property chosei_amn As Integer
            Get
                Return _chosei_amn
            End Get
            Friend Set(ByVal value As Integer)
                _chosei_amn = value
            End Set
        End Property
        Private _chosei_amn As Integer   'yuubin_chosei

        ''' <summary>
        ''' その他
        ''' </summary>
        Public Property Sonota_amn As Integer
            Get
                Return _Sonota_amn   ' sonota
            End Get
            Friend Set(ByVal value As Integer)
                _Sonota_amn = value
            End Set
        End Property
        Private _Sonota_amn As Integer

        ''' <summary>
        ''' 消費税　（本商品の消費税　＋その他の消費税）
        ''' </summary>
        Public Property unchinshohizei_amn As Integer
            Get
                ' Holds one combined tax figure; this class has no separate members for the two
                ' tax parts named in the summary, so callers cannot split them back out.
                Return _unchinshohizei_amn 'yuubin_syohi + syohi_sonota
            End Get
            Friend Set(ByVal value As Integer)
                _unchinshohizei_amn = value
            End Set
        End Property
        Private _unchinshohizei_amn As Integer

        ''' <summary>
        ''' 料金料
        ''' </summary>
        Public Property Ryosyu_amn As Integer
            Get
                ' Like every amount here, reading it before the calculation code assigns it yields
                ' 0.
                Return _Ryosyu_amn 'syokei
            End Get
            Friend Set(ByVal value As Integer)
                _Ryosyu_amn = value
            End Set
        End Property
        Private _Ryosyu_amn As Integer

    End Class
End Namespace
