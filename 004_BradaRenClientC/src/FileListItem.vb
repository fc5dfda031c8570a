''' <summary>
''' Represents an item in a listbox control. Consists of the display name of the item, and the item's value.
''' </summary>
''' <remarks></remarks>
Public Class FileListItem

    ''' <summary>
    ''' The display text shown in a list box through ToString.
    ''' </summary>
    Private m_strText As String
    Public m_intValue As Integer

    ''' <summary>
    ''' Creates an instance of the class.
    ''' </summary>
    ''' <param name="strText">The display name of the item.</param>
    ''' <param name="intValue">The value of the item.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strText As String, ByVal intValue As Integer)
        m_strText = strText
        m_intValue = intValue
    End Sub

    ''' <summary>
    ''' The value of the item.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Value() As Integer
        Get
            Return m_intValue
        End Get
    End Property

    ''' <summary>
    ''' The display name of the item.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' Empty or Nothing text is replaced once by the value, so the item always shows
        ' something.
        If m_strText = "" Then m_strText = m_intValue.ToString
        Return m_strText
    End Function
End Class
