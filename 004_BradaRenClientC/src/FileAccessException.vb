' Exception type holding a message and an optional inner exception, with three constructors that
' pass straight to the base Exception.
Imports System.Xml.Serialization
Imports LANTAVIA
Imports System.Drawing.Printing

Public Class FileAccessException
    Inherits Exception
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal exInner As Exception)
        MyBase.New(strMessage, exInner)
    End Sub
End Class
