''' <summary>
''' Carries one Boolean, fixed when the object is built, that tells an event handler whether
''' something is expanded.
''' </summary>
Public Class ExpandEventArgs
    Inherits EventArgs

    Private m_blnExpanded As Boolean

    Public Sub New(ByVal blnExpanded As Boolean)
        m_blnExpanded = blnExpanded
    End Sub

    Public ReadOnly Property Expanded() As Boolean
        Get
            Return Me.m_blnExpanded
        End Get
    End Property
End Class
