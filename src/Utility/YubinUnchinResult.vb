Namespace Utility

    ''' <summary>
    ''' 郵便運賃Result
    ''' </summary>
    Public Class YubinUnchinResult
        Implements IUnchinResult

        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly creates results. Each result
        ''' starts with Result False and every amount 0 until that code sets them.
        ''' </summary>
        Friend Sub New()
            _Result = False
        End Sub

        ''' <summary>
        ''' Implements IUnchinResult, so callers holding only the interface can still read success.
        ''' The setter is Protected Friend, open to this assembly and to derived classes, while the
        ''' amount setters below are Friend, open only to this assembly.
        ''' </summary>
        Public Property Result As Boolean Implements IUnchinResult.Result
            Get
                Return _Result
            End Get
            Protected Friend Set(ByVal value As Boolean)
                _Result = value
            End Set
        End Property
        ''' <summary>
        ''' Backing field shared by the constructor and the property; the constructor's explicit
        ''' False equals the Boolean default.
        ''' </summary>
        Private _Result As Boolean

        ''' <summary>
        ''' Every amount below follows this pattern: a public getter, a Friend setter and an Integer
        ''' backing field that starts at 0. No amount is computed from the others, so keeping any
        ''' total consistent with its parts is up to whoever sets them. Nothing checks the sign, and
        ''' a value above Integer.MaxValue (2,147,483,647) cannot be stored.
        ''' </summary>
        Public Property unchin_amn As Integer
            Get
                Return _unchin_amn
            End Get
            Friend Set(ByVal value As Integer)
                _unchin_amn = value
            End Set
        End Property
        Private _unchin_amn As Integer

        Public Property kihonryokin_amn As Integer
            Get
                Return _kihonryokin_amn
            End Get
            Friend Set(ByVal value As Integer)
                _kihonryokin_amn = value
            End Set
        End Property
        Private _kihonryokin_amn As Integer

        Public Property warimashi_amn As Integer
            Get
                Return _warimashi_amn
            End Get
            Friend Set(ByVal value As Integer)
                _warimashi_amn = value
            End Set
        End Property
        Private _warimashi_amn As Integer

        Public Property sokutatsushitei_amn As Integer
            Get
                Return _sokutatsushitei_amn
            End Get
            Friend Set(ByVal value As Integer)
                _sokutatsushitei_amn = value
            End Set
        End Property
        Private _sokutatsushitei_amn As Integer

        Public Property waribiki_amn As Integer
            Get
                Return _waribiki_amn
            End Get
            Friend Set(ByVal value As Integer)
                _waribiki_amn = value
            End Set
        End Property
        Private _waribiki_amn As Integer

        Public Property yuubinsyokei_amn As Integer
            Get
                Return _yuubinsyokei_amn
            End Get
            Friend Set(ByVal value As Integer)
                _yuubinsyokei_amn = value
            End Set
        End Property
        Private _yuubinsyokei_amn As Integer

        Public Property kakitome_amn As Integer
            Get
                Return _kakitome_amn
            End Get
            Friend Set(ByVal value As Integer)
                _kakitome_amn = value
            End Set
        End Property
        Private _kakitome_amn As Integer

        Public Property daibiki_hikikae_amn As Integer
            Get
                Return _daibiki_hikikae_amn
            End Get
            Friend Set(ByVal value As Integer)
                _daibiki_hikikae_amn = value
            End Set
        End Property
        Private _daibiki_hikikae_amn As Integer

        Public Property sonota_amn As Integer
            Get
                Return _sonota_amn
            End Get
            Friend Set(ByVal value As Integer)
                _sonota_amn = value
            End Set
        End Property
        Private _sonota_amn As Integer

        Public Property ryosyu_amn As Integer
            Get
                Return _ryosyu_amn
            End Get
            Friend Set(ByVal value As Integer)
                _ryosyu_amn = value
            End Set
        End Property
        Private _ryosyu_amn As Integer

        Public Property sikichi_jyuryo_amn As Integer
            Get
                Return _sikichi_jyuryo_amn
            End Get
            Friend Set(ByVal value As Integer)
                _sikichi_jyuryo_amn = value
            End Set
        End Property
        Private _sikichi_jyuryo_amn As Integer

    End Class

End Namespace
