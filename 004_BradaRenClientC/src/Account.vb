' Holds one named account, with a flag marking the default, and can be XML-serialized; Path is
' derived from Name and left out of serialization, so Name "Main" gives "\BradaRen.Client\Main\".
' Sorting uses String.CompareTo, which is case- and culture-sensitive, while Equals ignores case
' by comparing upper-cased names.
Imports System.Xml.Serialization

Public Class Account
    Implements IComparable(Of Account)
    Implements IEquatable(Of Account)

    Public Property Name As String
    Public Property [Default] As Boolean

    <XmlIgnore()>
    Public ReadOnly Property Path As String
        Get
            'have to keep the original directory name or the isolated storage
            'will need to be re-written
            Return System.String.Format("{0}{1}\", "\BradaRen.Client\", Name)
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer needs this constructor; Name stays Nothing until it is set, and CompareTo or
    ''' Equals then throw.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(strName As String)
        Name = strName
        [Default] = False
    End Sub

    Public Sub New(strName As String, blnDefault As Boolean)
        Name = strName
        [Default] = blnDefault
    End Sub

    Public Function CompareTo(other As Account) As Integer Implements IComparable(Of Account).CompareTo
        Return Name.CompareTo(other.Name)
    End Function

    Public Overloads Function Equals(other As Account) As Boolean Implements IEquatable(Of Account).Equals
        Return Name.ToUpper() = other.Name.ToUpper()
    End Function

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
