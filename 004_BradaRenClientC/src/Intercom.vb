Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Sends serializable data to the window that listens on a channel, in this process or another
''' one on this machine. A channel is a loopback TCP port worked out from its name. The first
''' window that opens a channel listens on it, and DataReceived is raised on that window's thread.
''' </summary>
Public Class Intercom

    Public Event DataReceived(sender As Object, e As IntercomEventArgs)

    Private m_ctlWindow As Control
    Private m_tcpListener As TcpListener

    Public Sub New(hWnd As IntPtr, strChannelName As String)
        m_ctlWindow = Control.FromHandle(hWnd)
        Try
            m_tcpListener = New TcpListener(IPAddress.Loopback, ChannelPort(strChannelName))
            m_tcpListener.Start()
            m_tcpListener.BeginAcceptTcpClient(AddressOf OnAccept, Nothing)
        Catch ex As SocketException
            ' Another window already listens on this channel. This one can still send to it.
            m_tcpListener = Nothing
        End Try
    End Sub

    Public Sub SendData(objData As Object, strChannelName As String)
        Dim icdData As New IntercomData(objData, strChannelName)
        Using tcpClient As New TcpClient()
            tcpClient.Connect(IPAddress.Loopback, ChannelPort(strChannelName))
            Call New BinaryFormatter().Serialize(tcpClient.GetStream(), icdData)
        End Using
    End Sub

    Private Sub OnAccept(ar As IAsyncResult)
        Dim icdData As IntercomData
        Using tcpClient As TcpClient = m_tcpListener.EndAcceptTcpClient(ar)
            ' The next sender is accepted while this one is read.
            m_tcpListener.BeginAcceptTcpClient(AddressOf OnAccept, Nothing)
            icdData = CType(New BinaryFormatter().Deserialize(tcpClient.GetStream()), IntercomData)
        End Using
        m_ctlWindow.BeginInvoke(New Action(Sub() RaiseEvent DataReceived(Me, New IntercomEventArgs(icdData.ChannelName, icdData.Data, icdData.Sent))))
    End Sub

    ''' <summary>
    ''' The same name always gives the same port, from 49152 to 65535, ignoring case.
    ''' </summary>
    Private Shared Function ChannelPort(strChannelName As String) As Integer
        Dim intHash As Integer = 0
        For Each chrName As Char In strChannelName.ToUpper
            intHash = (intHash * 31 + AscW(chrName)) Mod 16384
        Next
        Return 49152 + intHash
    End Function
End Class
