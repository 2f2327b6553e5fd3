' Wraps a list of FavData so that XmlSerializer can write and read it as one document. The target
' can be a file, an XML string, or a Base64 string built from that XML. Every load replaces the
' current entries rather than merging with them.
Imports System.IO
Imports System.Xml.Serialization


<Serializable()>
Public Class ListOfFavData
#Region "Public Member"
    ''' <summary>
    ''' A public field, so XmlSerializer writes each FavData as a child element of it.
    ''' </summary>
    Public FavDataList As New List(Of FavData)
#End Region

#Region "Ctor"

    'Only used by Serializer
    Public Sub New()

    End Sub
#End Region

#Region "ReadWrite"
    ''' <summary>
    ''' Reverses SerializeToBase64: Base64 to bytes, bytes to text with Encoding.Default, then the
    ''' XML is parsed. Both ends must use the same system code page for the text to come back
    ''' unchanged.
    ''' </summary>
    Public Sub DeSerializeFromBase64(ByVal strBase64Data As String)
        Dim binData As Byte() = Convert.FromBase64String(strBase64Data)
        Dim strXmlData As String = System.Text.Encoding.Default.GetString(binData)

        DeserializeFromString(strXmlData)
    End Sub

    Public Function SerializeToBase64() As String
        Dim strXmlData As String = SerializeToString()
        Return Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(strXmlData))
    End Function

    Public Function SerializeToString() As String
        Dim strXmlData As String = ""

        ' StringWriter reports UTF-16, so the XML declaration in the returned string names utf-16,
        ' whatever encoding the caller later applies.
        Dim xs As XmlSerializer = New XmlSerializer(GetType(ListOfFavData))
        Dim sb As New System.Text.StringBuilder()
        Using writer As TextWriter = New StringWriter(sb)
            xs.Serialize(writer, Me)
            writer.Flush()
            writer.Close()
            strXmlData = sb.ToString()
        End Using

        Return strXmlData
    End Function

    Public Sub Serialize(ByVal strFavDataPath As String)
        Dim xs As XmlSerializer = New XmlSerializer(GetType(ListOfFavData))


        ' False overwrites any existing file. The file is written as UTF-16 with a byte order
        ' mark, which DeSerialize detects on reading.
        Using writer As TextWriter = New StreamWriter(strFavDataPath, False, System.Text.Encoding.Unicode)
            xs.Serialize(writer, Me)
            writer.Flush()
            writer.Close()
        End Using
    End Sub

    Public Sub DeserializeFromString(strData As String)
        ' An empty string leaves the current entries untouched; otherwise they are cleared first,
        ' so a parse failure leaves the list empty.
        If strData.Length > 0 Then
            FavDataList.Clear()
            Dim xs As XmlSerializer = New XmlSerializer(GetType(ListOfFavData))


            Using reader As TextReader = New StringReader(strData)
                Dim new_data As ListOfFavData = CType(xs.Deserialize(reader), ListOfFavData)

                For Each FavData As FavData In new_data.FavDataList
                    FavDataList.Add(FavData)
                Next
            End Using
        End If
    End Sub

    Public Sub DeSerialize(ByVal strFavDataPath As String)
        ' A missing file is not an error: the current entries are left as they are.
        If File.Exists(strFavDataPath) Then
            FavDataList.Clear()
            Dim xs As XmlSerializer = New XmlSerializer(GetType(ListOfFavData))

            Using reader As TextReader = New StreamReader(strFavDataPath, True)
                Dim new_data As ListOfFavData = CType(xs.Deserialize(reader), ListOfFavData)

                For Each FavData As FavData In new_data.FavDataList
                    FavDataList.Add(FavData)
                Next
            End Using
        End If
    End Sub
#End Region

End Class
