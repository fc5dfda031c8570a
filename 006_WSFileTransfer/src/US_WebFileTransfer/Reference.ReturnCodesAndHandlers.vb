Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace US_WebFileTransfer
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>  _
    <System.SerializableAttribute()>  _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://updates.example/")>  _
    Public Enum GetFileInfoReturnCode
        
        '''<remarks/>
        Success
        
        '''<remarks/>
        Failed_File_Does_Not_Exist
        
        '''<remarks/>
        Failed_No_File_In_Queue
        
        '''<remarks/>
        Failed_Expired
        
        '''<remarks/>
        Failed_Reading_File
        
        '''<remarks/>
        Failed_Setting_File_Info
        
        '''<remarks/>
        Failed_Session
        
        '''<remarks/>
        Failed_Hash
        
        '''<remarks/>
        Failed_Unknown_See_Exception
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>  _
    <System.SerializableAttribute()>  _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://updates.example/")>  _
    Public Enum SendFileInfoReturnCode
        
        '''<remarks/>
        Success
        
        '''<remarks/>
        Failed_No_File_In_Queue
        
        '''<remarks/>
        Failed_Expired
        
        '''<remarks/>
        Failed_Creating_File
        
        '''<remarks/>
        Failed_Setting_File_Info
        
        '''<remarks/>
        Failed_Session
        
        '''<remarks/>
        Failed_Unknown_See_Exception
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>  _
    <System.SerializableAttribute()>  _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://updates.example/")>  _
    Public Enum GetBlockReturnCode
        
        '''<remarks/>
        Success
        
        '''<remarks/>
        Failed_File_Is_Null
        
        '''<remarks/>
        Failed_No_File_In_Queue
        
        '''<remarks/>
        Failed_Invalid_File_Info
        
        '''<remarks/>
        Failed_File_Lock
        
        '''<remarks/>
        Failed_Reading_Block
        
        '''<remarks/>
        Failed_Hash
        
        '''<remarks/>
        Failed_Encryption
        
        '''<remarks/>
        Failed_Unknown_See_Exception
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18060")>  _
    <System.SerializableAttribute()>  _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="https://updates.example/")>  _
    Public Enum SendBlockReturnCode
        
        '''<remarks/>
        Success
        
        '''<remarks/>
        Failed_File_Is_Null
        
        '''<remarks/>
        Failed_No_File_In_Queue
        
        '''<remarks/>
        Failed_Invalid_File_Info
        
        '''<remarks/>
        Failed_File_Lock
        
        '''<remarks/>
        Failed_Reading_Block
        
        '''<remarks/>
        Failed_Hash
        
        '''<remarks/>
        Failed_Encryption
        
        '''<remarks/>
        Failed_Unknown_See_Exception
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub GetFileInfoCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileInfoCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub ReleaseSessionCompletedEventHandler(ByVal sender As Object, ByVal e As ReleaseSessionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub SendBlockCompletedEventHandler(ByVal sender As Object, ByVal e As SendBlockCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.17929")>  _
    Public Delegate Sub SendFileInfoCompletedEventHandler(ByVal sender As Object, ByVal e As SendFileInfoCompletedEventArgs)
    
End Namespace
