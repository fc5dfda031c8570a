Imports System.Reflection

''' <summary>
''' Shared reflection helper for copying property values between objects.
''' </summary>
Class FT_UTIL
    ''' <summary>
    ''' Copy properties from one class to a class of the same interface
    ''' </summary>
    ''' <param name="x">Copy properties to this object</param>
    ''' <param name="y">Copy properties from this object</param>
    Public Shared Sub CopyProperties(ByVal x As Object, ByVal y As Object)
        Dim pi As PropertyInfo
        For Each pi In x.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            ' Every public instance property of x must be writable and have a readable property of
            ' the same name on y, or this call throws.
            pi.SetValue(x, y.GetType.GetProperty(pi.Name, BindingFlags.Public Or BindingFlags.Instance).GetValue(y, Nothing), Nothing)
        Next
    End Sub
End Class
