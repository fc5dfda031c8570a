''' <summary>
''' A report type that a folder is set for (DEFAULT, 835, 277, 997, 999, TA1, TRN, VAL, GEN,
''' RPT), kept in PathSettings.xml by its Code. A String converts to it, so "835" can stand for
''' the 835 type.
''' </summary>
<Serializable()> Public Class FileTypeItem

    Public Property Code As String

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal strCode As String)
        Me.Code = strCode
    End Sub

    ''' <summary>
    ''' The text shown for the type: its code, or "Default" for the folder of every other type.
    ''' </summary>
    Public ReadOnly Property Name As String
        Get
            Return If(Code = "DEFAULT", "Default", Code)
        End Get
    End Property

    ''' <summary>
    ''' The combo box's DisplayMember and ValueMember (frmPathDetail).
    ''' </summary>
    Public ReadOnly Property FileTypeName As String
        Get
            Return Name
        End Get
    End Property

    Public ReadOnly Property FileType As String
        Get
            Return Code
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Code
    End Function

    Public Shared Widening Operator CType(ByVal strCode As String) As FileTypeItem
        Return New FileTypeItem(strCode)
    End Operator
End Class
