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
        
        Private fileNameField As String
        
        ''' <summary>
        ''' A value that has no member in FileTypes makes XmlSerializer throw while reading the
        ''' response.
        ''' </summary>
        Private fileTypeField As FileTypes
        
        Public Property FileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                Me.fileNameField = value
            End Set
        End Property
        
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
        
        Private appointmentSizeField As Integer
        
        Private dataTransferSizeField As Integer
        
        Public Property X12Size() As Integer
            Get
                Return Me.x12SizeField
            End Get
            Set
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
