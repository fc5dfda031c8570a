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
            Dim objValue As Object
            Try
                objValue = y.GetType.GetProperty(pi.Name, BindingFlags.Public Or BindingFlags.Instance).GetValue(y, Nothing)
            Catch ex As TargetInvocationException
                ' A failed call's proxy args throw when their results are read. Those stay at their
                ' defaults, so the handler sees Error.
                Continue For
            End Try
            ' Mono does not convert a proxy enum into FileTransfer's enum of another type. The member
            ' numbers match pairwise, so the number is carried over.
            If pi.PropertyType.IsEnum AndAlso objValue IsNot Nothing Then objValue = [Enum].ToObject(pi.PropertyType, Convert.ToInt32(objValue))
            pi.SetValue(x, objValue, Nothing)
        Next
    End Sub
End Class
