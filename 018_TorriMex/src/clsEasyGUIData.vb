' Holds the element-name-to-value dictionary that clsEasyGUI loads and saves with XmlSerializer,
' with helpers to read, write and copy entries.
Imports System.Xml.Serialization


<Serializable()> _
Public Class clsEasyGUIData
#Region "Public Member"
    'Key GUI element name, Value = 0 for invisible and disabled,
    'Value = 1 for Default Elements
    'Value = 2 ... n for Custom Elements. E.g. 3 for canel_button
    Public ListOfEntries As SerializableStringDictionary
#End Region


#Region "Ctor"
    Public Sub New()
        ListOfEntries = New SerializableStringDictionary

    End Sub
#End Region

#Region "Public Functions"

    ''' <summary>
    ''' A missing key yields "", whereas clsEasyGUI.GetElement treats a missing key as "1".
    ''' </summary>
    Public Function GetEntry(ByVal strKey As String) As String
        Dim strReturnValue As String = ""
        If ListOfEntries.ContainsKey(strKey) Then

            strReturnValue = ListOfEntries(strKey)
        End If
        Return strReturnValue
    End Function

    ''' <summary>
    ''' Inserts or overwrites the value; the return value is always -1.
    ''' </summary>
    Public Function SetEntry(ByVal strKey As String, ByVal strValue As String) As Integer
        Dim iReturnvalue As Integer = -1
        If ListOfEntries.ContainsKey(strKey) Then
            ListOfEntries(strKey) = strValue
        Else
            ListOfEntries.Add(strKey, strValue)
        End If
        Return iReturnvalue
    End Function

    ''' <summary>
    ''' Replaces the contents with the other object's pairs. Afterwards the two dictionaries are
    ''' separate objects that share the same string values.
    ''' </summary>
    Public Sub CloneFrom(ByRef aObject As clsEasyGUIData)
        ListOfEntries.Clear()

        For Each Entry As String In aObject.ListOfEntries.Keys
            ListOfEntries.Add(Entry, aObject.ListOfEntries(Entry))
        Next
    End Sub
#End Region
End Class
