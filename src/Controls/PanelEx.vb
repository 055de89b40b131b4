' UserControl that exposes two public collections, an ArrayList and a Hashtable, and paints only
' through its base class.
Namespace Controls
    Public Class PanelEx
        Inherits System.Windows.Forms.UserControl

        Public m_Controls As New ArrayList
        Public m_hsControl As New Hashtable

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
        End Sub
    End Class
End Namespace
