' Serves as a base form that, on load outside the designer, runs Initialize, then walks m_Controls
' and attaches shared keyboard, grid-navigation and text-change handlers chosen by each control's
' runtime type, and finally calls InitializeForm. A hashtable exposed as RetVal carries results
' out of the form.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Namespace Forms
Public Class BaseSubForm

#Region "Member"
    Private m_TextControlName As String
    Private m_TextControlValue As String
    ''' <summary>
    ''' Backing field for RetVal; it stays Nothing until something assigns the property.
    ''' </summary>
    Private m_RetVal As Hashtable

    ''' <summary>
    ''' 戻り値
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RetVal() As Hashtable
        Get
            Return m_RetVal
        End Get
        Set(ByVal Value As Hashtable)
            m_RetVal = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' フォームがロードされた
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BaseSubForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Skipped in the designer, so initialization and handler wiring happen only at run time.
        If (Me.DesignMode = False) Then
            ' 初期処理
            Initialize()

            ' 自動ジャンプ設定
            For Each ctl As System.Windows.Forms.Control In m_Controls

                ' Matches only the exact FlexGridEx type, so a class derived from it falls to the
                ' Else branch and gets the generic handlers instead.
                If ctl.GetType() Is GetType(FlexGridEx) Then

                    AddHandler ctl.KeyDown, AddressOf C1FlexGrid_GateWay_KeyDown
                    AddHandler CType(ctl, FlexGridEx).KeyDownEdit, AddressOf C1FlexGrid_GateWay_KeyDownEdit
                    AddHandler CType(ctl, FlexGridEx).BeforeRowColChange, AddressOf C1FlexGrid_GateWay_BeforeRowColChange
                    AddHandler CType(ctl, FlexGridEx).RowColChange, AddressOf C1FlexGrid_GateWay_RowColChange
                    AddHandler ctl.Enter, AddressOf C1FlexGrid_GateWay_Enter

                Else
                    ' BaseType compares only the immediate parent, so a control two levels below
                    ' EditBase gets no TextChanged handler, and the cast requires matching
                    ' controls to be TextBoxes.
                    If ctl.GetType().BaseType Is GetType(EditBase) Then
                        ' テキスト変更イベント
                        AddHandler CType(ctl, System.Windows.Forms.TextBox).TextChanged, AddressOf Edit_GateWay_TextChanged
                    End If
                    ' Every non-grid control gets Control_KeyDown; DropDown, CheckBoxEx and
                    ' RadioButtonEx also route their own KeyDownDown and KeyDownUp events to this
                    ' same handler.
                    AddHandler ctl.KeyDown, AddressOf Control_KeyDown
                    If ctl.GetType() Is GetType(DropDown) Then
                        AddHandler CType(ctl, DropDown).KeyDownDown, AddressOf Control_KeyDown
                        AddHandler CType(ctl, DropDown).KeyDownUp, AddressOf Control_KeyDown
                        ' ドロップダウン変更イベント
                        AddHandler CType(ctl, DropDown).TextChanged, AddressOf Edit_GateWay_DropDownChanged
                    End If
                    If ctl.GetType() Is GetType(CheckBoxEx) Then

                        AddHandler CType(ctl, CheckBoxEx).KeyDownDown, AddressOf Control_KeyDown
                        AddHandler CType(ctl, CheckBoxEx).KeyDownUp, AddressOf Control_KeyDown

                    End If
                    If ctl.GetType() Is GetType(RadioButtonEx) Then
                        AddHandler CType(ctl, RadioButtonEx).KeyDownDown, AddressOf Control_KeyDown
                        AddHandler CType(ctl, RadioButtonEx).KeyDownUp, AddressOf Control_KeyDown
                    End If
                End If

            Next

            ' フォーム初期設定
            InitializeForm()

        End If
    End Sub
End Class
End Namespace
