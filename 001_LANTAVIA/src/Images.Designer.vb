Option Strict On
Option Explicit On

'''<summary>
'''  Toolbar images of the PrintPreview control (Images.resx).
'''</summary>
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend Class Images

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                resourceMan = New Global.System.Resources.ResourceManager("LANTAVIA.Images", GetType(Images).Assembly)
            End If
            Return resourceMan
        End Get
    End Property

    Friend Shared ReadOnly Property tsmSinglePage() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("tsmSinglePage"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property tsmTwoPages() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("tsmTwoPages"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property tsmFourPages() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("tsmFourPages"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property tsbSaveAsPDF() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("tsbSaveAsPDF"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property tsbPrint() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("tsbPrint"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property LeftArrowEHS() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("LeftArrowEHS"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property LeftArrowHS() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("LeftArrowHS"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property RightArrowHS() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("RightArrowHS"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property RightArrowEHS() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("RightArrowEHS"), System.Drawing.Bitmap)
        End Get
    End Property

    Friend Shared ReadOnly Property tsdZoom() As System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("tsdZoom"), System.Drawing.Bitmap)
        End Get
    End Property
End Class
