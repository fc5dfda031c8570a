' Keeps per-account file locations: a list of claims folders with filename filters, a default
' report path group and per-submitter report path groups. PathSettings controls its own XML
' through IXmlSerializable, so ReadXml must consume child elements in exactly the order WriteXml
' emits them. Load reads PathSettings.xml from user isolated storage, or starts fresh on any
' failure, and then seeds an empty claims list and an unset default report path from
' ALMEDOR.Settings. Save writes the file and copies the first claims path back into those
' settings. ReportPathsGroup maps keys to ReportPathItem entries, with a separate default item and
' a flag recording whether it is set.
Imports System.Xml.Serialization

Public Class PathSettings : Implements IXmlSerializable

    <Obsolete>
    Protected m_DefaultClaimsPath As ClaimsPathItem

    ''' <summary>
    ''' Initialized so that a fresh or fallback instance already has a list for Load to add to.
    ''' </summary>
    Protected m_ClaimsPaths As List(Of ClaimsPathItem) = New List(Of ClaimsPathItem)
    Protected m_DefaultReportsPathGroup As ReportPathsGroup = New ReportPathsGroup()
    ''' <summary>
    ''' Per-submitter groups keyed by the string passed to the indexer; the default group is held
    ''' separately in m_DefaultReportsPathGroup.
    ''' </summary>
    Protected m_ReportPathsGroups As New SerializableDictionary(Of String, ReportPathsGroup)

    'Need this for serialization
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The True argument makes every call to this constructor a compile error. Only the
    ''' parameterless constructor is usable, and XmlSerializer needs it.
    ''' </summary>
    <Obsolete("Default Claims Path is decrecated", True)>
    Public Sub New(ByVal cpiDefaultClaimsPath As ClaimsPathItem, ByVal rpiDefaultReportsPath As ReportPathItem)

        m_DefaultClaimsPath = cpiDefaultClaimsPath
        m_DefaultReportsPathGroup = New ReportPathsGroup()
        m_DefaultReportsPathGroup.DefaultReportPath = rpiDefaultReportsPath

    End Sub

    ''' <summary>
    ''' Neither WriteXml nor ReadXml handles this property, so its value is not carried through a
    ''' save and load.
    ''' </summary>
    Property Version As Integer
    ' retired
    <Obsolete("Do not use", True)>
    Property DefaultClaimsPath() As ClaimsPathItem
        Get
            DefaultClaimsPath = m_DefaultClaimsPath
        End Get
        Set(ByVal value As ClaimsPathItem)
            m_DefaultClaimsPath = value
        End Set
    End Property


    Property ClaimPaths() As List(Of ClaimsPathItem)
        Get
            ClaimPaths = m_ClaimsPaths
        End Get
        Set(ByVal value As List(Of ClaimsPathItem))
            m_ClaimsPaths = value
        End Set
    End Property

    Property DefaultReportPathsGroup() As ReportPathsGroup
        Get
            Return m_DefaultReportsPathGroup
        End Get
        Set(ByVal Value As ReportPathsGroup)
            m_DefaultReportsPathGroup = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live dictionary, so changes made through it alter these settings directly.
    ''' </summary>
    ReadOnly Property GetReportPathsGroups() As SerializableDictionary(Of String, ReportPathsGroup)
        Get
            Return m_ReportPathsGroups
        End Get
    End Property

    ''' <summary>
    ''' Any key starting with DEFAULT in any letter case, such as 'default' or 'DefaultX', returns
    ''' the shared default group itself. For another key not yet present, the lookup throws; the
    ''' Catch then stores a copy of the default group under that key and returns it, so reading an
    ''' unknown submitter adds an entry. A Nothing key throws from ToUpper.
    ''' </summary>
    Default Property ReportPathsGroups(strSubmitter As String) As ReportPathsGroup
        Get
            If strSubmitter.ToUpper().StartsWith("DEFAULT") Then
                Return m_DefaultReportsPathGroup
            End If

            Try
                Return m_ReportPathsGroups(strSubmitter)
            Catch ex As Exception
                ' The copy constructor builds new ReportPathItem objects, so later edits to this
                ' submitter's paths leave the default group unchanged.
                m_ReportPathsGroups.Add(strSubmitter, New ReportPathsGroup(strSubmitter, m_DefaultReportsPathGroup))
                Return m_ReportPathsGroups(strSubmitter)
            End Try
        End Get
        Set(ByVal value As ReportPathsGroup)
            ' When the key and the group's Submitter differ other than by letter case, the passed
            ' group is renamed to the key, which changes the caller's object.
            If (strSubmitter.ToUpper() <> value.Submitter.ToUpper()) Then
                value.Submitter = strSubmitter
            End If

            ' A key equal to DEFAULT in any case also replaces the default group. The dictionary
            ' assignment below still runs, so that key is stored in the dictionary as well.
            If strSubmitter.ToUpper() = "DEFAULT" Then
                m_DefaultReportsPathGroup = value
            End If
            Try
                m_ReportPathsGroups(strSubmitter) = value
            Catch ex As Exception
                m_ReportPathsGroups.Add(strSubmitter, value)
            End Try
        End Set
    End Property

    'This was required for serialization
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return (Nothing)
    End Function

    ''' <summary>
    ''' Each ReadStartElement throws an XmlException when the element name differs, so the four
    ''' children must appear in the same order WriteXml writes them.
    ''' </summary>
    Public Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

        Dim xsClaimsPath As XmlSerializer = New XmlSerializer(GetType(ClaimsPathItem))
        Dim xsListClaimsPaths As XmlSerializer = New XmlSerializer(GetType(List(Of ClaimsPathItem)))
        Dim xsDefaultReportsPaths As XmlSerializer = New XmlSerializer(GetType(ReportPathsGroup))
        Dim xsReportsPathsGroups As XmlSerializer = New XmlSerializer(GetType(SerializableDictionary(Of String, ReportPathsGroup)))

        ' An empty wrapper element has no end tag, so once Read consumes it there is nothing left
        ' to read and the fields keep their initial values.
        Dim wasEmpty As Boolean = reader.IsEmptyElement

        reader.Read()
        If wasEmpty Then
            Return
        End If

        If reader.NodeType = System.Xml.XmlNodeType.EndElement Then
            reader.ReadEndElement()
            Return
        End If

        ' The deserialized claims path is discarded; this element is read only to move the reader
        ' past it.
        reader.ReadStartElement("DefaultClaimsPath")
        xsClaimsPath.Deserialize(reader)

        reader.ReadEndElement()
        reader.ReadStartElement("ClaimsPaths")
        m_ClaimsPaths = CType(xsListClaimsPaths.Deserialize(reader), List(Of ClaimsPathItem))

        reader.ReadEndElement()
        reader.ReadStartElement("DefaultReportsPaths")
        m_DefaultReportsPathGroup = CType(xsDefaultReportsPaths.Deserialize(reader), ReportPathsGroup)

        reader.ReadEndElement()
        reader.ReadStartElement("ReportsPaths")
        m_ReportPathsGroups = CType(xsReportsPathsGroups.Deserialize(reader), SerializableDictionary(Of String, ReportPathsGroup))

        reader.ReadEndElement()

        ' Consumes the end tag of the PathSettings wrapper itself, leaving the reader positioned
        ' after this object.
        reader.ReadEndElement()

    End Sub

    ''' <summary>
    ''' The caller has already written the wrapper start element; this method writes four child
    ''' elements in the order ReadXml expects.
    ''' </summary>
    Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        Dim xsClaimsPath As XmlSerializer = New XmlSerializer(GetType(ClaimsPathItem))
        Dim xsListClaimsPaths As XmlSerializer = New XmlSerializer(GetType(List(Of ClaimsPathItem)))
        Dim xsDefaultReportsPaths As XmlSerializer = New XmlSerializer(GetType(ReportPathsGroup))
        Dim xsReportsPathsGroups As XmlSerializer = New XmlSerializer(GetType(SerializableDictionary(Of String, ReportPathsGroup)))

        writer.WriteStartElement("DefaultClaimsPath")
        ' Writes an empty placeholder under DefaultClaimsPath so the element that ReadXml requires
        ' is always present.
        xsClaimsPath.Serialize(writer, Nothing)

        writer.WriteEndElement()
        writer.WriteStartElement("ClaimsPaths")
        xsListClaimsPaths.Serialize(writer, m_ClaimsPaths)

        writer.WriteEndElement()
        writer.WriteStartElement("DefaultReportsPaths")
        xsDefaultReportsPaths.Serialize(writer, m_DefaultReportsPathGroup)

        writer.WriteEndElement()
        writer.WriteStartElement("ReportsPaths")
        xsReportsPathsGroups.Serialize(writer, m_ReportPathsGroups)

        writer.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Reads the current account's PathSettings.xml from user isolated storage. Any exception,
    ''' including a missing file under FileMode.Open or malformed XML, is caught and replaced by a
    ''' new instance, so the seeding below always has an object to work on.
    ''' </summary>
    Public Shared Function Load() As PathSettings
        Dim xsSubmit As XmlSerializer
        Dim ps As PathSettings
        Dim IsoStor As LANTAVIA.Storage

        Try
            xsSubmit = New XmlSerializer(GetType(PathSettings))    'Force a compile
            IsoStor = New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.User)
            Using (IsoStor)

                Using stream As System.IO.IsolatedStorage.IsolatedStorageFileStream = IsoStor.GetStream(ALMEDOR.CurrentAccount.Path + "PathSettings.xml", IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
                    ps = CType(xsSubmit.Deserialize(stream), PathSettings)
                End Using
            End Using

        Catch ex As Exception
            ps = New PathSettings()
        End Try

        ' Seeds one claims path from the application settings when the list is empty.
        If (ps.ClaimPaths Is Nothing OrElse ps.ClaimPaths.Count < 1) Then
            ps.ClaimPaths.Add(New ClaimsPathItem(ALMEDOR.Settings.ClaimsPath, ALMEDOR.Settings.ClaimFileNameFilter))
        End If

        ' Assigning through DefaultReportPath sets DefaultReportPathIsSet to True, so this default
        ' is seeded only on a load that found none. Path and FileType are then filled in on that
        ' same item.
        If (Not ps.DefaultReportPathsGroup.DefaultReportPathIsSet) Then
            ps.DefaultReportPathsGroup.DefaultReportPath = New ReportPathItem()
            ps.DefaultReportPathsGroup.DefaultReportPath.Path = ALMEDOR.Settings.ReportsPath
            ps.DefaultReportPathsGroup.DefaultReportPath.FileType = CType("DEFAULT", FileTypeItem)
        End If

        Return ps

    End Function


    ''' <summary>
    ''' FileMode.Create replaces any existing file. Any exception makes the method return False
    ''' instead of propagating.
    ''' </summary>
    Public Shared Function Save(ps As PathSettings) As Boolean
        Dim xsSubmit As XmlSerializer
        Dim IsoStor As LANTAVIA.Storage

        Try
            'Serialize object to a file
            xsSubmit = New XmlSerializer(GetType(PathSettings))
            IsoStor = New LANTAVIA.Storage(LANTAVIA.Storage.StorageLocations.User)
            Using (IsoStor)
                Using stream As System.IO.IsolatedStorage.IsolatedStorageFileStream = IsoStor.GetStream(ALMEDOR.CurrentAccount.Path + "PathSettings.xml", IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
                    xsSubmit.Serialize(stream, ps)
                End Using
            End Using

            ' Runs only after the write succeeds. It copies the first claims path back to the
            ' settings that Load uses when it seeds an empty list.
            If (ps.ClaimPaths.Count > 0) Then
                ALMEDOR.Settings.ClaimsPath = ps.ClaimPaths(0).Path
                ALMEDOR.Settings.ClaimFileNameFilter = ps.ClaimPaths(0).Filter
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

End Class

<Serializable()> Public Class ReportPathsGroup

    Public Property Submitter As String = "DEFAULT"
    Protected m_ReportPaths As SerializableDictionary(Of String, ReportPathItem)
    Protected m_DefaultReportPath As ReportPathItem = Nothing
    ''' <summary>
    ''' XmlSerializer writes only public read-write properties, so this flag is not stored. On
    ''' deserialization it is recomputed when the DefaultReportPath setter runs.
    ''' </summary>
    Protected m_DefaultReportPathIsSet As Boolean = False

    Public ReadOnly Property DefaultReportPathIsSet() As Boolean
        Get
            Return (m_DefaultReportPathIsSet)
        End Get
    End Property
    'With No Constructor arguments
    Public Sub New()
        m_ReportPaths = New SerializableDictionary(Of String, ReportPathItem)
    End Sub

    'With One Constructor argument
    Public Sub New(strSubmitter As String)
        Me.Submitter = strSubmitter
        m_ReportPaths = New SerializableDictionary(Of String, ReportPathItem)
    End Sub

    'Adding a copy constructor
    Public Sub New(strSubmitter As String, rpg As ReportPathsGroup)
        Me.Submitter = strSubmitter

        If rpg.m_DefaultReportPathIsSet Then
            m_DefaultReportPath = New ReportPathItem(rpg.m_DefaultReportPath.FileType, rpg.m_DefaultReportPath.Path)
        Else
            m_DefaultReportPath = Nothing
        End If

        m_DefaultReportPathIsSet = rpg.m_DefaultReportPathIsSet

        m_ReportPaths = New SerializableDictionary(Of String, ReportPathItem)

        For Each kvp As KeyValuePair(Of String, ReportPathItem) In rpg.m_ReportPaths
            m_ReportPaths.Add(kvp.Key, New ReportPathItem(kvp.Value.FileType, kvp.Value.Path))
        Next
    End Sub

    Public Property DefaultReportPath() As ReportPathItem   'as a ReportPathItem instead  So we can flag when it has been set
        Get
            DefaultReportPath = m_DefaultReportPath
        End Get
        Set(ByVal Value As ReportPathItem)
            m_DefaultReportPath = Value
            ' The flag follows the value, so assigning Nothing clears it.
            m_DefaultReportPathIsSet = (Not m_DefaultReportPath Is Nothing)
        End Set
    End Property

    Public Property ReportPaths() As SerializableDictionary(Of String, ReportPathItem)
        Get
            ReportPaths = m_ReportPaths
        End Get
        Set(ByVal value As SerializableDictionary(Of String, ReportPathItem))
            m_ReportPaths = value
        End Set
    End Property

End Class

<Serializable()> Public Class ReportPathItem

    Public Property Path() As String
    Public Property FileType() As FileTypeItem

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor; it starts with an empty path and a
    ''' DEFAULT file type.
    ''' </summary>
    Public Sub New()
        Me.Path = ""
        Me.FileType = New FileTypeItem("DEFAULT")
    End Sub

    Public Sub New(ByVal ftFileType As FileTypeItem, ByVal strPath As String)
        Me.Path = strPath
        Me.FileType = ftFileType
    End Sub

    Public Overrides Function ToString() As String
        ' The FileType text is padded to 10 characters and followed by the path. PadRight never
        ' truncates, so longer text pushes the path to the right. Example: a type whose text is
        ' 'PDF' gives 'PDF', seven spaces, then the path.
        Return (Me.FileType.ToString.PadRight(10) + Me.Path)
    End Function
End Class

<Serializable()> Public Class ClaimsPathItem
    Public Property Path() As String
    Public Property Filter() As String

    ''' <summary>
    ''' Parameterless constructor for XmlSerializer; Path and Filter stay Nothing until set, and
    ''' ToString needs Filter to be set.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal strPath As String, ByVal strFilter As String)
        Me.Path = strPath
        Me.Filter = strFilter
    End Sub

    Public Overrides Function ToString() As String
        ' Filter is padded to 20 characters, then one space is added. Example: '*.txt' gets 15
        ' padding spaces plus the separator, so the path starts at the 22nd character.
        Return (Me.Filter.PadRight(20) + " " + Me.Path)
    End Function
End Class
