' STAND-IN (clearinghouse services): the SOAP 1.1 plumbing every service of the stand-in uses.
Imports System.Net
Imports System.Xml.Linq

''' <summary>
''' One service of the stand-in: answers the operations of the .asmx files named in Paths.
''' </summary>
Public MustInherit Class SoapService
    Public Property Data As DataFolder
    Public MustOverride ReadOnly Property Paths As String()
    ''' <summary>
    ''' Answers c.Operation with c.Respond (or c.Fault). An exception becomes a SOAP fault.
    ''' </summary>
    Public MustOverride Sub Handle(ByVal c As SoapCall)
End Class

''' <summary>
''' One SOAP request (document/literal, wrapped): the operation element of the envelope's body and its
''' parameters; and its answer, OpResponse in the operation's namespace.
''' </summary>
Public Class SoapCall
    Private Shared ReadOnly nsSoap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly m_ctx As HttpListenerContext
    Private ReadOnly m_xeOperation As XElement

    Public Sub New(ByVal ctx As HttpListenerContext)
        m_ctx = ctx
        m_xeOperation = XDocument.Load(ctx.Request.InputStream).Root.Element(nsSoap + "Body").Elements().First()
    End Sub

    Public ReadOnly Property Operation As String
        Get
            Return m_xeOperation.Name.LocalName
        End Get
    End Property

    Public ReadOnly Property [Namespace] As XNamespace
        Get
            Return m_xeOperation.Name.Namespace
        End Get
    End Property

    Public ReadOnly Property Request As HttpListenerRequest
        Get
            Return m_ctx.Request
        End Get
    End Property

    Public ReadOnly Property Response As HttpListenerResponse
        Get
            Return m_ctx.Response
        End Get
    End Property

    ''' <summary>
    ''' The parameter's element, or Nothing when the caller left it out.
    ''' </summary>
    Public Function Element(ByVal strName As String) As XElement
        Return m_xeOperation.Element(Me.Namespace + strName)
    End Function

    ''' <summary>
    ''' The parameter's text, or Nothing when the caller left it out.
    ''' </summary>
    Public Function Param(ByVal strName As String) As String
        Dim xe As XElement = Element(strName)
        Return If(xe Is Nothing, Nothing, xe.Value)
    End Function

    ''' <summary>
    ''' An output element: Nothing is left out, Byte() goes as base64, Boolean as true/false, an
    ''' XElement or a list of them as children, anything else as its text.
    ''' </summary>
    Public Function Out(ByVal strName As String, ByVal objValue As Object) As XElement
        If objValue Is Nothing Then Return Nothing
        If TypeOf objValue Is Byte() Then objValue = Convert.ToBase64String(CType(objValue, Byte()))
        If TypeOf objValue Is Boolean Then objValue = If(CBool(objValue), "true", "false")
        If TypeOf objValue Is XElement OrElse TypeOf objValue Is IEnumerable(Of XElement) Then Return New XElement(Me.Namespace + strName, objValue)
        Return New XElement(Me.Namespace + strName, objValue.ToString())
    End Function

    ''' <summary>
    ''' Writes &lt;OpResponse&gt; holding the given elements (Nothing ones left out), in order.
    ''' </summary>
    Public Sub Respond(ByVal ParamArray xeParts() As XElement)
        Write(200, New XElement(Me.Namespace + (Operation & "Response"), xeParts.Where(Function(x) x IsNot Nothing)))
    End Sub

    Public Sub Fault(ByVal strMessage As String)
        Write(500, New XElement(nsSoap + "Fault", New XElement("faultcode", "soap:Server"), New XElement("faultstring", strMessage)))
    End Sub

    Private Sub Write(ByVal intStatus As Integer, ByVal xeBody As XElement)
        Dim xd As New XDocument(New XDeclaration("1.0", "utf-8", Nothing),
            New XElement(nsSoap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", nsSoap.NamespaceName), New XElement(nsSoap + "Body", xeBody)))
        Dim bytData As Byte() = Text.Encoding.UTF8.GetBytes(xd.Declaration.ToString() & xd.ToString(SaveOptions.DisableFormatting))
        m_ctx.Response.StatusCode = intStatus
        m_ctx.Response.ContentType = "text/xml; charset=utf-8"
        m_ctx.Response.ContentLength64 = bytData.Length
        m_ctx.Response.OutputStream.Write(bytData, 0, bytData.Length)
        m_ctx.Response.Close()
    End Sub
End Class
