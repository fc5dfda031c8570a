''' <summary>
''' A string-keyed serializable dictionary that gives its base an invariant-culture,
''' case-insensitive key comparer.
''' </summary>
Public Class SerializableStringDictionary(Of TValue)
    Inherits SerializableDictionary(Of String, TValue)

    Public Sub New()
        MyBase.New(StringComparer.InvariantCultureIgnoreCase)
    End Sub

End Class
