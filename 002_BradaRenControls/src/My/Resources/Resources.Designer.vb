Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("BradaRen.Controls.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Expand_large() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Expand_large"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Collapse_large() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Collapse_large"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
