''' <summary>
''' Caches two upload limits that GetSettings fetches from the server and converts them on read,
''' treating the stored values as megabytes: a stored 5 reads as 5 MB, 5120 KB or 5242880 bytes.
''' Both read as zero until GetSettings runs, and a stored 2048 or more overflows Integer when
''' requested in bytes.
''' </summary>
Public Class FileUploadSizeSettings
    Public Enum SizeTypes
        [Byte]
        KB
        MB
    End Enum

    Private Shared m_intX12Size As Integer
    Private Shared m_intDataTransferSize As Integer

    Public Shared ReadOnly Property X12Size(SizeType As SizeTypes) As Integer
        Get
            Return GetSizeIn(m_intX12Size, SizeType)
        End Get
    End Property

    Public Shared ReadOnly Property DataTransferSize(SizeType As SizeTypes) As Integer
        Get
            Return GetSizeIn(m_intDataTransferSize, SizeType)
        End Get
    End Property

    ''' <summary>
    ''' Gets data from the server
    ''' </summary>
    Public Shared Sub GetSettings()
        Dim o = BradaRenClientC.GetFileUploadSizes()
        m_intX12Size = o.X12Size
        m_intDataTransferSize = o.DataTransferSize
    End Sub

    Private Shared Function GetSizeIn(ByVal intSize As Integer, ByVal SizeType As SizeTypes) As Integer
        Select Case SizeType
            Case SizeTypes.Byte
                Return intSize * 1024 * 1024
            Case SizeTypes.KB
                Return intSize * 1024
            Case SizeTypes.MB
                Return intSize
            Case Else
                Return intSize * 1024 * 1024
        End Select
    End Function

End Class
