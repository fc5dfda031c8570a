''' <summary>
''' Holds the LX header number of one 835 detail group with its TS3 and TS2 provider summary lines.
''' A line never read returns "".
''' </summary>
Public Class HeaderNumber835
    Friend Property ControlSegments As ControlSegmentsX12

    Private strLXLine As String = ""
    Private strTS3Line As String = ""
    Private strTS2Line As String = ""

    Property LX_Line As String
        Get
            LX_Line = strLXLine
        End Get
        Set(ByVal value As String)
            strLXLine = value
        End Set
    End Property

    Property TS3_Line As String
        Get
            TS3_Line = strTS3Line
        End Get
        Set(ByVal value As String)
            strTS3Line = value
        End Set
    End Property

    Property TS2_Line As String
        Get
            TS2_Line = strTS2Line
        End Get
        Set(ByVal value As String)
            strTS2Line = value
        End Set
    End Property

    Public Sub New(ByVal xControlSegments As ControlSegmentsX12)
        ControlSegments = xControlSegments
    End Sub

End Class
