Imports System.ComponentModel
Namespace Controls
    ''' <summary>
    ''' 上下キーをイベントで通知するチェックボックス（RadioButtonEx と同じ扱い）
    ''' </summary>
    <DesignerCategory("code")> _
    Public Class CheckBoxEx
        Inherits CheckBox

        Public Event KeyDownDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Public Event KeyDownUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Private Const WM_KEYDOWN As Integer = &H100

        ''' <summary>カスタマイズ禁止ならFalse</summary>
        Public Overridable Property CanCustomilze As Boolean = True

        ''' <summary>
        ''' 上下キーは KeyDownUp / KeyDownDown に渡す
        ''' </summary>
        Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
            If msg.Msg = WM_KEYDOWN Then
                Select Case msg.WParam.ToInt32
                    Case Convert.ToInt32(Keys.Up)
                        RaiseEvent KeyDownUp(Me, New KeyEventArgs(Keys.Up))
                        Return True
                    Case Convert.ToInt32(Keys.Down)
                        RaiseEvent KeyDownDown(Me, New KeyEventArgs(Keys.Down))
                        Return True
                End Select
            End If
            Return MyBase.PreProcessMessage(msg)
        End Function

    End Class
End Namespace
