Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace WebMedXpressV2
    
    ''' <summary>
    ''' Proxy for the file service: upload and download tickets, the download list and the upload
    ''' limits. Account and serial travel encrypted, each in its own parameter.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="MedXpressV2Soap", [Namespace]:="https://medxpress.example/")>  _
    Public Class MedXpressV2
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Sub New()
            ' MyBase.New gives the protocol its default settings, and the Url assigned next then
            ' applies to every call on this instance.
            MyBase.New
            ' Invoke reads Url on each call, so a caller that needs a different server can assign
            ' Url after construction, as long as it does so before the first call.
            Me.Url = "http://service.example/Client/WebServices/MedXpressV2.asmx"
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://medxpress.example/GetDownloadList", RequestNamespace:="https://medxpress.example/", ResponseNamespace:="https://medxpress.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDownloadList(ByVal strMedAccount As String, ByVal strMedSerial As String, ByVal FileType As FileTypes, ByRef FileListArray() As FileListItem, ByRef strResponse As String) As Boolean
            ' Invoke sends the array in order as the wrapped request elements, so the order must
            ' match the parameter list. The ByRef arguments go out as in-out values. The returned
            ' array holds the function result at index 0, followed by each ByRef value in
            ' declaration order. A SOAP fault makes Invoke throw, which leaves both ByRef
            ' arguments unchanged.
            Dim results() As Object = Me.Invoke("GetDownloadList", New Object() {strMedAccount, strMedSerial, FileType, FileListArray, strResponse})
            ' Whatever array the caller passed in is replaced by the list decoded from the
            ' response. Passing an empty or existing array therefore has no effect on the result.
            FileListArray = CType(results(1),FileListItem())
            ' strResponse is also overwritten from the response. The caller should read it along
            ' with the Boolean, because the Boolean carries no reason of its own.
            strResponse = CType(results(2),String)
            ' Because FileTypes is a flags enum, a caller may pass X12 Or Lab (value 3).
            ' XmlSerializer writes that value as the two names separated by a space.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://medxpress.example/GetFileUploadSizes", RequestNamespace:="https://medxpress.example/", ResponseNamespace:="https://medxpress.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileUploadSizes(ByVal strMedAccount As String, ByVal strMedSerial As String, ByRef strResp As String) As FileUploadSize
            ' The layout matches GetDownloadList: results(0) is the decoded FileUploadSize and
            ' results(1) is the strResp value.
            Dim results() As Object = Me.Invoke("GetFileUploadSizes", New Object() {strMedAccount, strMedSerial, strResp})
            strResp = CType(results(1),String)
            ' The object is built by XmlSerializer from the response elements, using the property
            ' setters of FileUploadSize.
            Return CType(results(0),FileUploadSize)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://medxpress.example/GetUploadFileID", RequestNamespace:="https://medxpress.example/", ResponseNamespace:="https://medxpress.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUploadFileID(ByVal encUser As String, ByVal encSerial As String, ByVal strFileName As String, ByRef strResponse As String) As System.Guid
            ' The only plain-text argument here is strFileName. encUser and encSerial are passed
            ' through exactly as the caller supplies them, with no encoding done in this method.
            Dim results() As Object = Me.Invoke("GetUploadFileID", New Object() {encUser, encSerial, strFileName, strResponse})
            strResponse = CType(results(1),String)
            ' results(0) is cast to System.Guid. That is the same type that ConfirmUpload and
            ' ConfirmDownload take as their guid argument.
            Return CType(results(0),System.Guid)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://medxpress.example/ConfirmUpload", RequestNamespace:="https://medxpress.example/", ResponseNamespace:="https://medxpress.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConfirmUpload(ByVal encUser As String, ByVal encSerial As String, ByVal guid As System.Guid, ByRef strResponse As String) As Boolean
            ' The guid is serialized as a string element in the request. results(0) holds the
            ' Boolean outcome and results(1) holds the text response.
            Dim results() As Object = Me.Invoke("ConfirmUpload", New Object() {encUser, encSerial, guid, strResponse})
            strResponse = CType(results(1),String)
            ' A False result is an answer from the service, not an exception. Only faults and
            ' transport errors throw, and they do so inside Invoke.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://medxpress.example/GetDownloadFileID", RequestNamespace:="https://medxpress.example/", ResponseNamespace:="https://medxpress.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDownloadFileID(ByVal encUser As String, ByVal encSerial As String, ByVal strFileName As String, ByVal FileType As FileTypes, ByRef strResponse As String) As System.Guid
            ' FileType follows the same flags rule as in GetDownloadList, so a combined value is
            ' sent as a list of names.
            Dim results() As Object = Me.Invoke("GetDownloadFileID", New Object() {encUser, encSerial, strFileName, FileType, strResponse})
            strResponse = CType(results(1),String)
            ' The Guid comes back as results(0), in the same way as in GetUploadFileID.
            Return CType(results(0),System.Guid)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://medxpress.example/ConfirmDownload", RequestNamespace:="https://medxpress.example/", ResponseNamespace:="https://medxpress.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConfirmDownload(ByVal encUser As String, ByVal encSerial As String, ByVal guid As System.Guid, ByRef strResponse As String) As Boolean
            ' The argument layout is identical to ConfirmUpload: credentials first, then the Guid,
            ' then the in-out response string.
            Dim results() As Object = Me.Invoke("ConfirmDownload", New Object() {encUser, encSerial, guid, strResponse})
            strResponse = CType(results(1),String)
            ' The Boolean at index 0 is the call's outcome, and strResponse, read just before it,
            ' carries the text that goes with it.
            Return CType(results(0),Boolean)
        End Function
    End Class
    
    '''<remarks/>
    <System.FlagsAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://medxpress.example/")>  _
    Public Enum FileTypes
        
        '''<remarks/>
        X12 = 1
        
        '''<remarks/>
        Lab = 2
    End Enum
    
    ''' <summary>
    ''' An XML-serialized type used by the web service. The XmlType namespace must match the
    ''' service's, or elements are not mapped when reading responses. Regenerating the service
    ''' reference replaces this file.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://medxpress.example/")>  _
    Public Class FileListItem
        
        ''' <summary>
        ''' XmlSerializer fills this field through the public FileName property. The element name is
        ''' taken from the property name, not from the field.
        ''' </summary>
        Private fileNameField As String
        
        ''' <summary>
        ''' A value that has no member in FileTypes makes XmlSerializer throw while reading the
        ''' response.
        ''' </summary>
        Private fileTypeField As FileTypes
        
        ''' <summary>
        ''' The serializer maps only public read/write properties. Renaming FileName would stop the
        ''' matching element from being read.
        ''' </summary>
        Public Property FileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                ' The setter stores the value unchecked, so any string the service sends,
                ' including an empty one, is kept as is.
                Me.fileNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' FileType is exposed as the enum itself, so the serializer reads the element's text as
        ''' one or more enum member names.
        ''' </summary>
        Public Property FileType() As FileTypes
            Get
                Return Me.fileTypeField
            End Get
            Set
                Me.fileTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Upload limits the service reports, one for each kind of upload.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://medxpress.example/")>  _
    Public Class FileUploadSize
        
        ''' <summary>
        ''' An element absent from the XML leaves its field at 0. A 0 can therefore mean either "not
        ''' sent" or a real limit of zero.
        ''' </summary>
        Private x12SizeField As Integer
        
        ''' <summary>
        ''' appointmentSizeField holds the limit for appointment uploads. The code gives it no unit
        ''' and no range check.
        ''' </summary>
        Private appointmentSizeField As Integer
        
        ''' <summary>
        ''' dataTransferSizeField holds the limit for data transfer uploads, kept as the raw integer
        ''' the service reports.
        ''' </summary>
        Private dataTransferSizeField As Integer
        
        Public Property X12Size() As Integer
            Get
                Return Me.x12SizeField
            End Get
            Set
                ' No setter here validates its value. A negative number from the service reaches
                ' callers unchanged.
                Me.x12SizeField = value
            End Set
        End Property
        
        Public Property AppointmentSize() As Integer
            Get
                Return Me.appointmentSizeField
            End Get
            Set
                Me.appointmentSizeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each of the three limits is independent, so a caller must choose the one that matches
        ''' the kind of upload it is making.
        ''' </summary>
        Public Property DataTransferSize() As Integer
            Get
                Return Me.dataTransferSizeField
            End Get
            Set
                Me.dataTransferSizeField = value
            End Set
        End Property
    End Class
    
End Namespace
