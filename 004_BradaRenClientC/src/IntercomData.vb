''' <summary>
''' Carries a payload and a channel name, both checked in the constructor and again in the property
''' setters, so neither path can leave an instance with an unserializable payload or a blank name.
''' MessageData is a small serializable command-and-timestamp object that fits the Data slot.
''' </summary>
<Serializable()> Public Class IntercomData
#Region "Properties"
    Protected m_objData As Object
    Protected m_datSent As DateTime
    Protected m_strChannelName As String
#End Region

#Region "Constructor"
    Public Sub New(objData As Object, strChannelName As String)
        ' IsSerializable checks only the runtime type's own attribute, not the types of its
        ' members. A Nothing payload fails at GetType with NullReferenceException, not
        ' ArgumentException.
        If Not objData.GetType.IsSerializable Then Throw New ArgumentException("Data must be serializable.", "objData")
        ' Trim treats Nothing as empty, so null, empty and whitespace-only names such as "  " are
        ' rejected. The untrimmed value is stored.
        If Trim(strChannelName).Length = 0 Then Throw New ArgumentException("ChannelName must at least 1 character.", "strChannelName")
        m_strChannelName = strChannelName
        m_objData = objData
    End Sub
#End Region

#Region "Public Properties"
    Public Property Data As Object
        Get
            Return m_objData
        End Get
        Set(value As Object)
            ' Same check as the constructor, so the serializable rule still holds after
            ' construction.
            If Not value.GetType.IsSerializable Then Throw New ArgumentException("Data must be serializable.", "Data")
            m_objData = value
        End Set
    End Property

    Public Property ChannelName As String
        Get
            Return m_strChannelName
        End Get
        Set(value As String)
            ' Same blank-name rule as the constructor.
            If Trim(value).Length = 0 Then Throw New ArgumentException("ChannelName must at least 1 character.", "ChannelName")
            m_strChannelName = value
        End Set
    End Property

    Public ReadOnly Property Sent As DateTime
        Get
            Return m_datSent
        End Get
    End Property
#End Region
End Class

<Serializable()> Public Class MessageData
    Public Command As String
    ''' <summary>
    ''' Only the constructor sets this private field, but it is still serialized with the object.
    ''' </summary>
    Private TimeStamp As DateTime
    Public Sub New(strCommand As String, datTime As DateTime)
        Me.Command = strCommand
        Me.TimeStamp = datTime
    End Sub
End Class
