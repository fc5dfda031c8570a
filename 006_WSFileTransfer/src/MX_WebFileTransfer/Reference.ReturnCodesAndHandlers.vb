' Declares the completion-handler delegates and the status enums for five file-transfer web
' service operations. Each delegate fixes the signature of one operation's Completed event
' handler: the raising object and that operation's completion arguments. The four enums hold the
' status values that GetFileInfo, GetBlock, SendFileInfo and SendBlock return, serialized as XML
' in the service's namespace.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MX_WebFileTransfer
    
    ''' <summary>
    ''' Handlers for these delegates get the proxy that raised the event as sender and the typed
    ''' completion arguments as e.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub GetFileInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub GetBlockCompletedEventHandler(ByVal sender As Object, ByVal e As GetBlockCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub SendFileInfoCompletedEventHandler(ByVal sender As Object, ByVal e As SendFileInfoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub SendBlockCompletedEventHandler(ByVal sender As Object, ByVal e As SendBlockCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub ReleaseSessionCompletedEventHandler(ByVal sender As Object, ByVal e As ReleaseSessionCompletedEventArgs)
    
    ''' <summary>
    ''' XmlSerializer reads and writes these members by name, so each name must match the text the
    ''' service sends, and renaming one breaks deserialization. The implicit values (Success = 0,
    ''' Failed_Session = 6, Failed_Unknown_See_Exception = 8) matter only to code that casts to a
    ''' number.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://medxpress.vendor.example/")>  _
    Public Enum GetFileInfoReturnCode
        
        Success
        
        Failed_File_Does_Not_Exist
        
        Failed_No_File_In_Queue
        
        Failed_Expired
        
        Failed_Reading_File
        
        Failed_Setting_File_Info
        
        Failed_Session
        
        Failed_Hash
        
        Failed_Unknown_See_Exception
    End Enum
    
    ''' <summary>
    ''' Success is the only member without the Failed_ prefix, so it is the only code that marks a
    ''' good block.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://medxpress.vendor.example/")>  _
    Public Enum GetBlockReturnCode
        
        Success
        
        Failed_File_Is_Null
        
        Failed_No_File_In_Queue
        
        Failed_Invalid_File_Info
        
        Failed_File_Lock
        
        Failed_Reading_Block
        
        Failed_Hash
        
        Failed_Encryption
        
        Failed_Unknown_See_Exception
    End Enum
    
    ''' <summary>
    ''' Seven members, from Success = 0 to Failed_Unknown_See_Exception = 6, matched by name like
    ''' the others.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://medxpress.vendor.example/")>  _
    Public Enum SendFileInfoReturnCode
        
        Success
        
        Failed_No_File_In_Queue
        
        Failed_Expired
        
        Failed_Creating_File
        
        Failed_Setting_File_Info
        
        Failed_Session
        
        Failed_Unknown_See_Exception
    End Enum
    
    ''' <summary>
    ''' The members and their order are the same as in GetBlockReturnCode, so equal names have equal
    ''' numbers. They are still separate types, so converting between them needs an explicit cast.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://medxpress.vendor.example/")>  _
    Public Enum SendBlockReturnCode
        
        Success
        
        Failed_File_Is_Null
        
        Failed_No_File_In_Queue
        
        Failed_Invalid_File_Info
        
        Failed_File_Lock
        
        Failed_Reading_Block
        
        Failed_Hash
        
        Failed_Encryption
        
        Failed_Unknown_See_Exception
    End Enum
End Namespace
