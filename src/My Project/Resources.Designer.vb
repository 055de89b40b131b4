Namespace My.Resources

    ''' <summary>
    ''' プロジェクトのリソース（My Project\Resources.resx）
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("jp.pelrora.LabelPrintClient.Z01I01V01.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Print() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Print"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Search() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Search"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Calendar() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Calendar"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Column() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Column"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Message() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Message"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Printer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Printer"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Quit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Quit"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
