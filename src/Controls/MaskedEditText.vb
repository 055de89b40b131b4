' Masked text box that fits the IControlEx contract: its Id is the control Name, its Value is the
' Text, and it stores a group key and guide text for callers. On focus, unless read-only, it
' switches to a focus color and can select all text; on focus loss it restores BgColor. IsRequired
' recolors the box through BgColor and FocusColor, and the Enter character is consumed in
' OnKeyPress.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Controls
    ''' <summary>マスクが付与されたテキストボックス</summary>
    ''' <remarks></remarks>
    Public Class MaskedEditText
        Inherits MaskedTextBox
        Implements IControlEx
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>ID取得</summary>
        ''' <returns>IDを返す</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Id() As String Implements IControlEx.Id
            Get
                Return Name
            End Get
        End Property

        ''' <summary>値の取得</summary>
        ''' <returns>Object:値が返されます</returns>
        ''' <remarks></remarks>
        Public Overridable Property Value() As Object Implements IControlEx.Value
            Get
                Return Me.Text
            End Get
            Set(ByVal Value As Object)
                ' The object is cast with CType, so callers must pass a string or a value
                ' convertible to one.
                Me.Text = CType(Value, String)
            End Set
        End Property

#Region " プロパティ "

        Private m_Group As GroupKey = GroupKey.None
        ''' <summary>グループ取得</summary>
        ''' <value>KeyGroup:グループが渡されます</value>
        ''' <returns>KeyGroup:グル－－プが返されます</returns>
        ''' <remarks></remarks>
        Public Property [Group]() As GroupKey Implements IControlEx.Group
            Get
                Return Me.m_Group
            End Get
            Set(ByVal Value As GroupKey)
                Me.m_Group = Value
            End Set
        End Property

        Private m_GuideText As String
        ''' <summary>ガイド用テキスト設定</summary>
        ''' <returns>String:ガイド用テキストが返されます</returns>
        ''' <remarks>KeyDownイベント内で利用する</remarks>
        Public Property GuideText() As String Implements IControlEx.GuideText
            Get
                Return m_GuideText
            End Get
            Set(ByVal Value As String)
                m_GuideText = Value
            End Set
        End Property

        ''' <summary>フォーカス設定</summary>
        ''' <returns>Boolean:フォーカス成功したかによって返されます</returns>
        ''' <remarks>フォーカス設定する必要のあるコントロールは実装されます</remarks>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            ' Focus is requested only when the control is visible and enabled; True means Focus()
            ' was called, not that focus was gained.
            If CanGotFocus Then
                Focus()
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' フォーカス取得
        ''' </summary>
        ''' <returns>ture:可能　false:不可</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CanGotFocus As Boolean Implements IControlEx.CanGotFocus
            Get
                If Me.Visible And Me.Enabled Then
                    Return True
                End If
                Return False
            End Get
        End Property

        Private m_IsHighLightText As Boolean = True
        ''' <summary>ゲットフォーカス時にテキストを選択状態にするかどうか</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property HighLightText() As Boolean
            Get
                Return m_IsHighLightText
            End Get
            Set(ByVal Value As Boolean)
                m_IsHighLightText = Value
            End Set
        End Property

        ''' <summary>
        ''' Captures the control's back color when the instance is created.
        ''' </summary>
        Private m_FocusColor As Color = Me.BackColor
        ''' <summary>フォーカス切り替わり時の背景色を取得、設定</summary>
        ''' <returns>フォーカス時の背景色を返す</returns>
        ''' <remarks></remarks>
        Public Property FocusColor() As Color
            Get
                ' The getter does not read m_FocusColor: it returns LightBlue in the designer and
                ' otherwise the color named by SystemContext.SysInfo.FocusColor.
                If Me.DesignMode Then
                    Return Color.LightBlue
                Else
                    Return Color.FromName(SystemContext.SysInfo.FocusColor)
                End If
            End Get
            Set(ByVal Value As Color)
                m_FocusColor = Value
            End Set
        End Property

        Private m_BgColor As Color = Me.BackColor
        ''' <summary>背景色を取得、設定</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property BgColor() As Color
            Get
                Return m_BgColor
            End Get
            Set(ByVal Value As Color)
                m_BgColor = Value
                ' Applies the color at once as well as storing it, so OnLostFocus can restore it
                ' later.
                MyBase.BackColor = m_BgColor
            End Set
        End Property

        ''' <summary>
        ''' Shared colors used by IsRequired: yellow for required fields, white otherwise.
        ''' </summary>
        Private Shared REQUIRED_BGCOLOR As Color = Color.Yellow
        Private Shared NORMAL_BGCOLOR As Color = Color.White
        Private m_IsRequired As Boolean = False
        ''' <summary>必須項目かどうかを取得、設定</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property IsRequired() As Boolean
            Get
                Return m_IsRequired
            End Get
            Set(ByVal Value As Boolean)
                m_IsRequired = Value

                '色付けと背景色
                If m_IsRequired Then
                    ' Going through BgColor changes the background immediately; the FocusColor
                    ' assignment only updates the stored field.
                    Me.BgColor = REQUIRED_BGCOLOR
                    Me.FocusColor = REQUIRED_BGCOLOR
                Else
                    Me.BgColor = NORMAL_BGCOLOR
                    Me.FocusColor = NORMAL_BGCOLOR
                End If
            End Set
        End Property

        Private m_CanCustomilze As Boolean = True
        ''' <summary>カスタマイズ禁止ならFalse</summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Property CanCustomilze() As Boolean
            Get
                Return Me.m_CanCustomilze
            End Get

            Set(ByVal value As Boolean)
                Me.m_CanCustomilze = value
            End Set
        End Property

#End Region

#Region " イベント処理 "

        ''' <summary>
        ''' キー入力処理
        ''' </summary>
        ''' <param name="e">イベントクラス</param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)

            ' Character code 13 (carriage return from Enter) is marked handled before the base
            ' call, so it is not processed as input.
            If Asc(e.KeyChar) = 13 Then
                e.Handled = True
            End If

            MyBase.OnKeyPress(e)
        End Sub

        ''' <summary>フォーカス（取得）時</summary>
        ''' <param name="e">イベントクラス</param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            ' Read-only boxes keep their color and selection when focused.
            If Me.ReadOnly = False Then
                Me.BackColor = FocusColor
                If Me.m_IsHighLightText Then
                    ' Selecting from 0 over the full length highlights the whole text, so typing
                    ' replaces it.
                    Me.SelectionStart = 0
                    Me.SelectionLength = Me.Text.Length
                End If
            End If
            MyBase.OnGotFocus(e)
        End Sub

        ''' <summary>フォーカス（喪失）時</summary>
        ''' <param name="e">イベントクラス</param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
            If Me.ReadOnly = False Then
                ' Restores the stored BgColor, undoing the focus color applied in OnGotFocus.
                Me.BackColor = BgColor
            End If

            MyBase.OnLostFocus(e)
        End Sub

#End Region

    End Class
End Namespace
