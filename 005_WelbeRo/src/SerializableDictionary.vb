' Extends Dictionary so that XmlSerializer can read and write it through IXmlSerializable. Each
' entry is stored as an item element holding a key element and a value element. The key and value
' are each serialized by an XmlSerializer built for their own type. ReadXml walks the same
' structure back and adds each pair to the dictionary's current contents.
Imports System.Collections.Generic, System.Text
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
<Serializable, XmlRoot("dictionary")>
Public Class SerializableDictionary(Of TKey, TValue)
    Inherits Dictionary(Of TKey, TValue)
    Implements IXmlSerializable

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Keys are compared with comparer, e.g. StringComparer.InvariantCultureIgnoreCase.
    ''' </summary>
    Public Sub New(ByVal comparer As IEqualityComparer(Of TKey))
        MyBase.New(comparer)
    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema _
 Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) _
 Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim keySerializer As New XmlSerializer(GetType(TKey))
        Dim valueSerializer As New XmlSerializer(GetType(TValue))
        ' Read before moving, because a self-closing dictionary element has no end tag for the
        ' final ReadEndElement to consume.
        Dim wasEmpty As Boolean = reader.IsEmptyElement
        reader.Read()
        If wasEmpty Then
            Return
        End If
        Do While reader.NodeType <> System.Xml.XmlNodeType.EndElement
            reader.ReadStartElement("item")
            reader.ReadStartElement("key")
            Dim key As TKey = DirectCast(keySerializer.Deserialize(reader), TKey)
            reader.ReadEndElement()
            reader.ReadStartElement("value")
            Dim value As TValue = DirectCast(valueSerializer.Deserialize(reader), TValue)
            reader.ReadEndElement()
            ' Add throws on a duplicate key, so a repeated key in the XML aborts reading partway
            ' through.
            Me.Add(key, value)
            reader.ReadEndElement()
            ' Skips whitespace so that the loop test sees either the next item or the wrapper's
            ' closing tag.
            reader.MoveToContent()
        Loop
        ' Consumes the wrapper's end tag so that the outer reader continues after the dictionary.
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) _
 Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        Dim keySerializer As New XmlSerializer(GetType(TKey))
        Dim valueSerializer As New XmlSerializer(GetType(TValue))
        ' Only the items are written, because the calling serializer writes the wrapper element
        ' itself; the comparer is not stored, so an instance read back through the parameterless
        ' constructor uses the default comparer.
        For Each key As TKey In Me.Keys
            writer.WriteStartElement("item")
            writer.WriteStartElement("key")
            keySerializer.Serialize(writer, key)
            writer.WriteEndElement()
            writer.WriteStartElement("value")
            Dim value As TValue = Me.Item(key)
            valueSerializer.Serialize(writer, value)
            writer.WriteEndElement()
            writer.WriteEndElement()
        Next
    End Sub

End Class
