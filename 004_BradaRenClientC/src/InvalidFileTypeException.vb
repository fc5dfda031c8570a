''' <summary>
''' Marks an invalid file type; each constructor passes its arguments unchanged to Exception.
''' </summary>
Public Class InvalidFileTypeException : Inherits Exception
    Sub New()
        MyBase.New()
    End Sub

    Sub New(strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Sub New(strMessage As String, exInner As Exception)
        MyBase.New(strMessage, exInner)
    End Sub
End Class
