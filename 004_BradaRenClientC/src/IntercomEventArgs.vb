''' <summary>
''' Packages one received intercom item for event handlers. Channel name, payload and send time come
''' from the caller, while the receive time is stamped at construction. All four values are exposed
''' read-only.
''' </summary>
Public Class IntercomEventArgs
    Public Sub New(ByVal strChannelName As String, ByVal icdData As Object, ByVal datSent As DateTime)
        m_strChannelName = strChannelName
        m_icdData = icdData
        m_datSent = datSent
        ' Now gives local time when these args are created, not when handlers run.
        m_datReceived = Now
    End Sub

    Protected m_strChannelName As String
    ReadOnly Property ChannelName As String
        Get
            Return m_strChannelName
        End Get
    End Property

    Protected m_icdData As Object = Nothing
    ReadOnly Property Data As Object
        Get
            Return m_icdData
        End Get
    End Property

    Protected m_datSent As DateTime
    ReadOnly Property Sent As DateTime
        Get
            Return m_datSent
        End Get
    End Property

    Protected m_datReceived As DateTime
    ReadOnly Property Received As DateTime
        Get
            Return m_datReceived
        End Get
    End Property
End Class
