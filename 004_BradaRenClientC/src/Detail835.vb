' Keeps one 835 detail: a header and a growable array of claim entries, all sharing the
' ControlSegmentsX12 instance passed in. Callers add claims with ClaimPaymentInfo_CreateNew and
' read them through the default indexer.
Imports BradaRen.ClientC.Common
Public Class Detail835
    Friend Property ControlSegments As ControlSegmentsX12

    Public Sub New(ByVal xControlSegments As ControlSegmentsX12)
        ' This is assigned first so that HeaderNumber835 receives the caller's segments, not
        ' Nothing.
        ControlSegments = xControlSegments
        m_HeaderNumber = New HeaderNumber835(ControlSegments)
    End Sub

#Region "Payer"


#End Region

#Region "HeaderNumber"
    Private m_HeaderNumber As HeaderNumber835
    Public Property HeaderNumber() As HeaderNumber835
        Get
            Return m_HeaderNumber
        End Get
        Set(ByVal Value As HeaderNumber835)
            m_HeaderNumber = Value
        End Set
    End Property

#End Region

#Region "ClaimPaymentInfo"
    ''' <summary>
    ''' Both start empty at -1, so ClaimPaymentInfo_Index returns -1 until the first claim and the
    ''' claim count is Index + 1.
    ''' </summary>
    Private m_ClaimPaymentInfo(-1) As ClaimPaymentInfo835
    Private m_ClaimCnt As Integer = -1
    Default ReadOnly Property ClaimPaymentInfo(ByVal intIndex As Integer) As ClaimPaymentInfo835
        Get
            Return m_ClaimPaymentInfo(intIndex)
        End Get
    End Property
    Public Sub ClaimPaymentInfo_CreateNew()
        m_ClaimCnt += 1
        ' The array grows by one slot per call: after three calls m_ClaimCnt is 2 and there are
        ' three entries.
        ReDim Preserve m_ClaimPaymentInfo(m_ClaimCnt)
        m_ClaimPaymentInfo(m_ClaimCnt) = New ClaimPaymentInfo835(ControlSegments)
    End Sub
    Public Function ClaimPaymentInfo_Index() As Integer
        Return m_ClaimCnt
    End Function


#End Region


End Class
