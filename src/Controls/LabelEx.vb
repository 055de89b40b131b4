' A label that fits the IControlEx contract: Value reads and writes Text, Id returns the control's
' Name, Group and GuideText are stored as given, and it never takes focus. For ISupportInitialize,
' BeginInit raises m_Initing and EndInit clears it before calling OnEndedInitialize, which is an
' empty hook here.
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.reflection

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility


Namespace Controls

    ''' <summary>
    ''' 親機能を拡張する
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.DesignerCategory("code")> _
    Partial Public Class LabelEx
        Implements IControlEx
        Implements ISupportInitialize

        Public Sub New()
            MyBase.New()
            '初期化
            InitializeComponent()
        End Sub

        '初期化中フラグ：
        ' コントロール初期化中(BeginInit〜EndInit間)にはTrue→EndInitでFalse
        Protected m_Initing As Boolean = False

#Region " ISupportInitialize メンバ "

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            m_Initing = True
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            m_Initing = False
            ' The flag is cleared first, so the hook runs with initialization already over.
            OnEndedInitialize()
        End Sub

#End Region

#Region " 初期化終了 "

        ''' <summary>
        ''' Empty, so the only effect of EndInit is clearing m_Initing.
        ''' </summary>
        Public Sub OnEndedInitialize()

        End Sub

#End Region


#Region " プロパティ "

#Region "データグループ"
        Dim m_Group As GroupKey = GroupKey.None

        ''' <summary>
        ''' データグループ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property [Group]() As GroupKey Implements IControlEx.Group
            Get
                Return m_Group
            End Get
            Set(ByVal Value As GroupKey)
                m_Group = Value
            End Set
        End Property
#End Region
        Dim m_GuideText As String

        Public Property [GuideText]() As String Implements IControlEx.GuideText
            Get
                Return m_GuideText
            End Get
            Set(ByVal value As String)
                m_GuideText = value
            End Set
        End Property

#Region "ID"
        ''' <summary>
        ''' ID
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Id() As String Implements IControlEx.Id
            Get
                Return Me.Name
            End Get
        End Property

#End Region

#End Region

#Region " フォーカス設定 "
        ''' <summary>
        ''' ラベルをフォーカスを設定しない
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            ' Returns False without calling Focus, in line with CanGotFocus.
            Return False
        End Function

#End Region

#Region " 値の設定 "
        ''' <summary>
        ''' 値プロパティを設定する
        ''' </summary>
        ''' <param name="Value"></param>
        ''' <remarks></remarks>
        Public Shadows Overridable Property Value() As Object Implements IControlEx.Value
            Get
                Return Text
            End Get
            Set(ByVal Value As Object)
                ' The value reaches Text through Visual Basic's late conversion, so the number 12
                ' shows as "12".
                Text = CObj(Value)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' ラベルはフォーカスを得ない
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CanGotFocus() As Boolean Implements IControlEx.CanGotFocus
            Get
                ' Always False whatever Visible and Enabled are, unlike FlexGridEx, which checks
                ' both.
                Return False
            End Get
        End Property


    End Class

End Namespace
