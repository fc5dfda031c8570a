Imports Xceed.FileSystem
Imports System.Web.Services
Imports System.Xml.Serialization

Imports System.Net

Namespace net.jalrovel.medxpress
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://service.example/")>
    Public Class WebServiceResult

        Private successField As Boolean

        Private errorMessageField As String

        Private dataField As String

        Public Property Success() As Boolean
            Get
                Return Me.successField
            End Get
            Set
                Me.successField = value
            End Set
        End Property

        Public Property ErrorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set
                Me.errorMessageField = value
            End Set
        End Property

        Public Property Data() As String
            Get
                Return Me.dataField
            End Get
            Set
                Me.dataField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class RecoverCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebServiceResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebServiceResult)
            End Get
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class CreateAccountCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebServiceResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebServiceResult)
            End Get
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class GetAccountStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebServiceResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebServiceResult)
            End Get
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class GetSubmitterListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebServiceResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebServiceResult)
            End Get
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class GetCarrierListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebServiceResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebServiceResult)
            End Get
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class DoVersionCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebServiceResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebServiceResult)
            End Get
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class GetClientSoftwareAndVendorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebServiceResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebServiceResult)
            End Get
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class GetMaintenanceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebServiceResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebServiceResult)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class ResetPasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebServiceResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebServiceResult)
            End Get
        End Property
    End Class

End Namespace


Public Class WebServiceUtility
    Public Shared Function EncryptString(strValue As String) As String
        Using enc As New Encryption.AES128()
            Return enc.EncryptData(strValue, "")
        End Using
    End Function

    Public Shared Function LoadProxy() As System.Net.WebProxy
        Try
            If g_blnUseProxy Then
                If IsNothing(g_pr) Then
                    Dim strProxy, strUsername, strPassword, strDomain As String
                    strProxy = Settings.P0
                    If strProxy.Trim = "" Then Return Nothing
                    strUsername = New EncryptedString(Settings.P1, True).Decrypted
                    strPassword = New EncryptedString(Settings.P2, True).Decrypted
                    strDomain = New EncryptedString(Settings.P3, True).Decrypted
                    Dim wrkCreds As System.Net.NetworkCredential

                    wrkCreds = New System.Net.NetworkCredential(strUsername, strPassword, strDomain)

                    g_pr = New WebProxy(strProxy, 80)
                    If strUsername = "" Then
                        g_pr.UseDefaultCredentials = True
                    Else
                        g_pr.Credentials = wrkCreds
                    End If
                End If
            Else
                g_pr = Nothing
            End If
        Catch ex As Exception
            WriteLog("Error creating proxy:" & ex.ToString)
            g_pr = Nothing
        End Try
        Return g_pr
    End Function


End Class

Public Class [XML]

    Public Shared Function DeSerializeXML(Of T)(ByVal stm As IO.Stream) As T
        Try
            Dim xml As New XmlSerializer(GetType(T))
            Return xml.Deserialize(stm)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Serialize an xml file to the stream provided
    ''' </summary>
    Public Shared Sub SerializeXML(Of T)(ByVal stm As IO.Stream, ByVal cls As T)
        Try
            Dim x As New XmlSerializer(GetType(T))
            x.Serialize(stm, cls)

        Catch ex As Exception
            Throw ex
        End Try   'serialize our data to xml

    End Sub


    ''' <summary>
    ''' Takes a serializable object and datatype. Returns an xml string
    ''' </summary>
    ''' <param name="str">The string containing the Xml created by serializing the object</param>
    ''' <param name="cls">A class to serialize</param>
    Public Shared Sub SerializeXML(Of T)(ByRef str As String, ByVal cls As T)
        Try
            str = Text.Encoding.GetEncoding(1252).GetString(SerializeXML(cls))
        Catch ex As Exception
            str = Nothing
        End Try

    End Sub


    Private Shared Function SerializeXML(Of T)(ByVal obj As T) As Byte()
        Dim res As Byte() = Nothing
        Dim txtWriter As IO.TextWriter = Nothing
        Dim bytesSer As Byte() = New Byte() {}
        Try
            Dim stm As New IO.MemoryStream()
            txtWriter = New IO.StreamWriter(stm, Text.Encoding.GetEncoding(1252))

            Dim xmlSer As New XmlSerializer(GetType(T))
            xmlSer.Serialize(txtWriter, obj) 'serialize

            Dim toGet As Integer = stm.Length

            ReDim Preserve bytesSer(toGet - 1)    'size the ByteArray
            stm.Seek(0, IO.SeekOrigin.Begin)   'reset the lastbyte back to zero
            stm.Read(bytesSer, 0, toGet)   'read the session back into the buffer
            res = bytesSer
        Catch ex As Exception
            res = Nothing
        End Try
        Return res
    End Function


End Class
