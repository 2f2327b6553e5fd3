' Lets a string-to-string Dictionary pass through XmlSerializer, which cannot handle dictionaries
' directly. Each pair becomes an item element holding key and value elements, and each of those
' wraps a serialized string. For example ("sceye_autoscan", "0") becomes
' <item><key><string>sceye_autoscan</string></key><value><string>0</string></value></item>.
Imports System.Xml
Imports System.Xml.Serialization


Public Class SerializableStringDictionary
    Inherits Dictionary(Of String, String)
    Implements System.Xml.Serialization.IXmlSerializable

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim keySerializer As New XmlSerializer(GetType(String))
        Dim valueSerializer As New XmlSerializer(GetType(String))

        ' An empty wrapper element has no end tag. The flag must therefore be read before Read
        ' moves past it, and the method returns without calling ReadEndElement.
        Dim wasEmpty As Boolean = reader.IsEmptyElement
        reader.Read()
        If wasEmpty Then Return

        While reader.NodeType <> XmlNodeType.EndElement
            reader.ReadStartElement("item")

            reader.ReadStartElement("key")
            Dim key As String = CStr(keySerializer.Deserialize(reader))
            reader.ReadEndElement()

            reader.ReadStartElement("value")
            Dim value As String = CStr(valueSerializer.Deserialize(reader))
            reader.ReadEndElement()

            ' Add throws on a repeated key, so a file with duplicate keys fails to load.
            Me.Add(key, value)

            reader.ReadEndElement()
            ' Skips whitespace between items, so the loop test sees either the next item or the
            ' wrapper's end tag.
            reader.MoveToContent()
        End While
        ' Consumes the wrapper's end tag so the outer serializer carries on with the following
        ' element.
        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        Dim keySerializer As New XmlSerializer(GetType(String))
        Dim valueSerializer As New XmlSerializer(GetType(String))

        For Each key As String In Me.Keys
            writer.WriteStartElement("item")

            writer.WriteStartElement("key")
            keySerializer.Serialize(writer, key)
            writer.WriteEndElement()

            writer.WriteStartElement("value")
            Dim value As String = Me(key)
            valueSerializer.Serialize(writer, value)
            writer.WriteEndElement()

            writer.WriteEndElement()
        Next
    End Sub
End Class
