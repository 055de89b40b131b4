' A label that works as an on/off switch for a group of other input controls. Clicking it flips
' IsTemplateEnable, whose setter recolors the label and enables or disables each control in
' CommandControls, the opposite way, optionally resetting their values. The field m_isValClear
' links the two: it stays True except while the click handler toggles, so values are reset when
' the flag is set from code but kept when the user clicks. It also implements IControlEx as a
' control that never takes focus and exposes its Text as Value, and ISupportInitialize to mark
' initialization.
#Region " Imports "

Imports C1.Win.C1TrueDBGrid
Imports System.ComponentModel.Design
Imports System.Collections.Generic
Imports System.ComponentModel

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
#End Region

Namespace Controls

    <DesignerCategory("code")> _
    Public Class TemplateLabelEx
        Inherits Label
        Implements IControlEx, ISupportInitialize


#Region "Window コード "

        Public Sub New()
            MyBase.New()

            '            <コンポーネント デザイナー のサポートに必要です>
            InitializeComponent()
            '            <コンポーネント デザイナー のサポートに必要です>
            '            InitializeComponent() 呼び出しの後で初期化処理を追加します。


        End Sub
        'コンポーネントは、コンポーネント デザイナーで必要です。
        Private components As System.ComponentModel.IContainer

        'Windows フォー コントロール デザイナーで必要です。
        'Windows フォー コントロール デザイナーを使用して変更できます。  
        'コード エディターを使って変更しないでください。
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub
        'コントロールは、元の状態に戻ります。
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

#Region "フィールド"

        ''' <summary>
        ''' True only between BeginInit and EndInit, and visible to derived classes.
        ''' </summary>
        Protected m_Initing As Boolean = False
        Private m_Group As GroupKey = GroupKey.None
        ''' <summary>
        ''' Decides whether SetCommandControl resets the values of the controls it switches; only
        ''' the click handler lowers it, and only around its own toggle.
        ''' </summary>
        Private m_isValClear As Boolean = True
        Private m_GuideText As String

#End Region

#Region "初期化"

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            m_Initing = True
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            m_Initing = False
            ' Runs after m_Initing is cleared, so the hook sees initialization as finished.
            OnEndedInitialize()
        End Sub

        Public Sub OnEndedInitialize()

        End Sub

#End Region

#Region "グループフィールド"
        Property [Group]() As GroupKey Implements IControlEx.Group

            Get
                Return (m_Group)
            End Get

            Set(ByVal Value As GroupKey)
                m_Group = Value
            End Set

        End Property

#End Region

#Region " IControlEx の実装 "

        Public Property GuideText() As String Implements IControlEx.GuideText
            Get
                Return (m_GuideText)
            End Get

            Set(ByVal Value As String)
                m_GuideText = Value
            End Set
        End Property

        Public ReadOnly Property Id() As String Implements IControlEx.Id
            Get
                Return (Me.Name)
            End Get
        End Property

        ''' <summary>
        ''' A label never accepts focus through IControlEx: SetFocus reports failure and CanGotFocus
        ''' is always False.
        ''' </summary>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            Return False
        End Function

        ''' <summary>
        ''' Value round-trips through Text; the setter converts the object with CType to String, so
        ''' a number such as 5 appears as "5".
        ''' </summary>
        Public Overridable Property Value() As Object Implements IControlEx.Value
            Get
                Return (Me.Text)
            End Get

            Set(ByVal Value As Object)
                Me.Text = CType(Value, String)
            End Set

        End Property

        Public ReadOnly Property CanGotFocus() As Boolean Implements IControlEx.CanGotFocus
            Get
                Return False
            End Get
        End Property

#End Region

#Region " IControlEx の実装 "
        Private m_IsTemplateEnable As Boolean
        ''' <summary>
        ''' True means the template is in force: the label takes the disable color and the command
        ''' controls are disabled; False gives the enable color and enables them. Setting the same
        ''' value again still repeats the recolor and the propagation.
        ''' </summary>
        Property IsTemplateEnable() As Boolean
            Get
                Return m_IsTemplateEnable
            End Get
            Set(ByVal value As Boolean)
                m_IsTemplateEnable = value
                If value = True Then
                    ' In the designer fixed grays are used and SystemContext is not consulted.
                    If (DesignMode = True) Then
                        BackColor = Color.DarkGray
                    Else
                        Dim c As Color
                        c = New Color
                        ' At run time the color name comes from SysInfo; if SysInfo is missing, or
                        ' reading or converting the name throws, DarkGray is the fallback.
                        If SystemContext.SysInfo Is Nothing Then
                            c = Color.DarkGray
                        Else
                            Try

                                c = Color.FromName(SystemContext.SysInfo.TextDisableColor)
                            Catch e As System.Exception

                                c = Color.DarkGray
                            End Try

                        End If
                        BackColor = c
                    End If
                Else
                    If (DesignMode = True) Then
                        BackColor = Color.LightGray
                    Else
                        Dim c As Color
                        c = New Color
                        ' Same lookup as above, with TextEnableColor and a LightGray fallback.
                        If SystemContext.SysInfo Is Nothing Then
                            c = Color.LightGray
                        Else
                            Try

                                c = Color.FromName(SystemContext.SysInfo.TextEnableColor)
                            Catch e As System.Exception

                                c = Color.LightGray
                            End Try
                        End If

                        BackColor = c

                    End If
                End If
                ' The controls get the inverse of the flag: IsTemplateEnable True passes False and
                ' disables them.
                SetCommandControl(Not value)
            End Set
        End Property

        ''' <summary>
        ''' Holds the controls this label switches; entries of any type are accepted, but
        ''' SetCommandControl acts only on the types it tests for.
        ''' </summary>
        Dim m_ControlIDs As New System.Collections.Generic.List(Of Object)
        Property CommandControls() As System.Collections.Generic.List(Of Object)
            Get
                Return m_ControlIDs
            End Get
            Set(ByVal value As System.Collections.Generic.List(Of Object))
                ' The setter stores the given list itself, so later changes the caller makes to
                ' that list change which controls are switched.
                m_ControlIDs = value
            End Set
        End Property

        ''' <summary>
        ''' Each entry is matched by exact runtime type, so a subclass of one of these controls is
        ''' skipped. Apart from nested TemplateLabelEx entries, a control is touched only when its
        ''' CanCustomilze is True. With m_isValClear set, values go back to an empty state:
        ''' checkboxes unchecked, drop-downs to the first item, text controls emptied, the radio
        ''' button tagged "default" checked; FunctionButton only changes Enabled.
        ''' </summary>
        Private Sub SetCommandControl(ByVal IsEnabel As Boolean)
            Dim c As Object
            For Each c In CommandControls
                ' A nested label receives the same flag as this one, because IsEnabel is already
                ' the inverse; for example, this label set True passes False, and the nested label
                ' is set to True. Its own setter then switches its own controls.
                If c.GetType.Equals(GetType(TemplateLabelEx)) = True Then
                    CType(c, TemplateLabelEx).IsTemplateEnable = Not IsEnabel
                End If
                If c.GetType.Equals(GetType(CheckBoxEx)) = True Then
                    If CType(c, CheckBoxEx).CanCustomilze = True Then
                        CType(c, CheckBoxEx).Enabled = IsEnabel
                        If m_isValClear Then CType(c, CheckBoxEx).Checked = False
                    End If
                End If
                If c.GetType.Equals(GetType(DropDown)) = True Then
                    If CType(c, DropDown).CanCustomilze = True Then
                        CType(c, DropDown).Enabled = IsEnabel
                        ' The index is set only when the list has items, since an empty list has
                        ' no index 0.
                        If CType(c, DropDown).Items.Count > 0 Then
                            If m_isValClear Then CType(c, DropDown).SelectedIndex = 0
                        End If
                    End If
                End If
                If c.GetType.Equals(GetType(EditDate)) = True Then
                    If CType(c, EditDate).CanCustomilze = True Then
                        CType(c, EditDate).Enabled = IsEnabel
                        If m_isValClear Then CType(c, EditDate).Text = String.Empty
                    End If
                End If
                If c.GetType.Equals(GetType(EditNumber)) = True Then
                    If CType(c, EditNumber).CanCustomilze = True Then
                        CType(c, EditNumber).Enabled = IsEnabel
                        If m_isValClear Then CType(c, EditNumber).Text = String.Empty
                    End If
                End If
                If c.GetType.Equals(GetType(EditText)) = True Then
                    If CType(c, EditText).CanCustomilze = True Then
                        CType(c, EditText).Enabled = IsEnabel
                        If m_isValClear Then CType(c, EditText).Text = String.Empty
                    End If
                End If
                If c.GetType.Equals(GetType(FunctionButton)) = True Then
                    If CType(c, FunctionButton).CanCustomilze = True Then
                        CType(c, FunctionButton).Enabled = IsEnabel
                    End If
                End If
                If c.GetType.Equals(GetType(MarkEdit)) = True Then
                    If CType(c, MarkEdit).CanCustomilze = True Then
                        CType(c, MarkEdit).Enabled = IsEnabel
                        If m_isValClear Then CType(c, MarkEdit).Text = String.Empty
                    End If
                End If
                If c.GetType.Equals(GetType(MaskedEditText)) = True Then
                    If CType(c, MaskedEditText).CanCustomilze = True Then
                        CType(c, MaskedEditText).Enabled = IsEnabel
                        If m_isValClear Then CType(c, MaskedEditText).Text = String.Empty
                    End If
                End If
                If c.GetType.Equals(GetType(RadioButtonEx)) = True Then
                    If CType(c, RadioButtonEx).CanCustomilze = True Then
                        CType(c, RadioButtonEx).Enabled = IsEnabel
                        If m_isValClear Then

                            ' Only a radio button whose Tag reads "default" is checked; other
                            ' radio buttons in the list are not changed here.
                            If c.Tag IsNot Nothing Then
                                If c.Tag.ToString.Equals("default") Then
                                    CType(c, RadioButtonEx).Checked = True
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Handles this control's own Click, so sender is this label. m_isValClear is lowered only
        ''' for the duration of the toggle, so a click enables or disables the controls without
        ''' wiping what they hold; it is then restored for changes made from code.
        ''' </summary>
        Private Sub TemplateLabelEx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
            Dim c As TemplateLabelEx = CType(sender, TemplateLabelEx)

            If c.IsTemplateEnable = True Then
                m_isValClear = False
                c.IsTemplateEnable = False
                m_isValClear = True
            Else
                m_isValClear = False
                c.IsTemplateEnable = True
                m_isValClear = True
            End If
        End Sub
#End Region


    End Class

End Namespace
