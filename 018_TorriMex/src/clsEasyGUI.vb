' Controls which GUI elements are shown, through a dictionary of element names to string values
' held in clsEasyGUIData. Load reads that dictionary from EasyGUI.xml, trying the per-user
' application data folder first and the program folder second. It falls back to six built-in keys
' set to "0" when neither file exists or reading fails. Save always writes to the application data
' path. SetElements pushes every stored key to the form through the SetGUIElement event, and
' GetElement answers single lookups; in expert mode both report "1" for every element.
Option Strict On

Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


Public Class clsEasyGUI
#Region "Public Event"
    Public Event SetGUIElement(ByVal strKey As String, ByVal strValue As String)
    Public Event ExpertModeChanged()

#End Region

#Region "Public Properties"

    Public Property ExpertMode() As Boolean
        Get
            Return m_bExpertMode
        End Get
        Set(value As Boolean)
            Dim bCallEvent As Boolean
            bCallEvent = False
            ' The event fires only on an actual change and only after the field is updated, so
            ' handlers that read ExpertMode see the new value.
            If value <> m_bExpertMode Then
                bCallEvent = True
            End If
            m_bExpertMode = value

            If bCallEvent Then
                RaiseEvent ExpertModeChanged()
            End If
        End Set
    End Property
#End Region


#Region "Ctor"

    Public Sub New()
        m_str_EasyGUI_SecondPath = My.Application.Info.DirectoryPath + "\EasyGUI.xml"
        m_str_EasyGUI_FirstPath = My.Application.GetEnvironmentVariable("APPDATA") + "\TorriMex\EasyGUI.xml"
    End Sub

#End Region


#Region "Public Functions"
    ''' <summary>
    ''' Returns 0 only when a file was read. It returns -1 both for a missing file and for a read
    ''' error, and in both cases the defaults from SetDefaultValues are in place.
    ''' </summary>
    Public Function Load() As Integer

        Dim iReturnValue As Integer = -1

        Dim strXMLPath As String = ""
        If File.Exists(m_str_EasyGUI_FirstPath) Then
            strXMLPath = m_str_EasyGUI_FirstPath
        ElseIf File.Exists(m_str_EasyGUI_SecondPath) Then
            strXMLPath = m_str_EasyGUI_SecondPath
        End If

        If strXMLPath.Length > 0 Then
            If File.Exists(strXMLPath) Then
                Try
                    m_data.ListOfEntries.Clear()
                    Using reader As StreamReader = New StreamReader(strXMLPath)
                        Dim new_data As New clsEasyGUIData
                        Dim xs As XmlSerializer = New XmlSerializer(new_data.GetType())
                        new_data = CType(xs.Deserialize(reader), clsEasyGUIData)
                        ' Copies the entries into the existing m_data object rather than replacing
                        ' that object.
                        m_data.CloneFrom(new_data)
                        reader.Close()
                    End Using
                    iReturnValue = 0
                Catch ex As Exception
                    MsgBox("Error reading EasyGUI.xml: " + vbCrLf + ex.Message, MsgBoxStyle.Critical, "Error")
                    SetDefaultValues()
                End Try
            Else
                SetDefaultValues()
            End If
        Else
            SetDefaultValues()
        End If

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Always returns -1. Clearing first is required because Dictionary.Add throws on a key that
    ''' already exists.
    ''' </summary>
    Private Function SetDefaultValues() As Integer
        Dim iReturnValue As Integer = -1

        m_data.ListOfEntries.Clear()
        m_data.ListOfEntries.Add("sceye_autogroup", "0")
        m_data.ListOfEntries.Add("sceye_autoscan", "0")
        m_data.ListOfEntries.Add("sceye_autosave", "0")
        m_data.ListOfEntries.Add("sceye_autoname", "0")
        m_data.ListOfEntries.Add("sceye_filter", "0")
        m_data.ListOfEntries.Add("sceye_autowhitebalance", "0")

        Return iReturnValue
    End Function

    Public Function Save() As Integer
        Dim iReturnValue As Integer = -1

        ' StreamWriter throws if the TorriMex folder under appdata does not exist, and nothing here
        ' catches it.
        Using writer As New StreamWriter(m_str_EasyGUI_FirstPath)
            Dim xs as  new XmlSerializer(m_data.GetType())
            xs.Serialize(writer, m_data)
            writer.Flush()
            writer.Close()
            iReturnValue = 0
        End Using

        Return iReturnValue
    End Function

    Public Function SetElements() As Integer
        If m_bExpertMode Then
            ' Only keys present in the dictionary produce an event; elements not listed are left
            ' as the form has them.
            For Each Entry As String In m_data.ListOfEntries.Keys
                RaiseEvent SetGUIElement(Entry, "1")
            Next
        Else
            For Each Entry As String In m_data.ListOfEntries.Keys
                RaiseEvent SetGUIElement(Entry, m_data.ListOfEntries(Entry))
            Next
        End If

        Return 0
    End Function

    'Normal users are simulating expert users
    Public Function GetElement(ByVal strKey As String) As String
        Dim strReturnValue As String = ""
        If m_bExpertMode Then
            strReturnValue = "1"
            Return strReturnValue
        End If

        ' Example: with expert mode off and "0" stored for "sceye_filter",
        ' GetElement("sceye_filter") returns "0".
        If m_data.ListOfEntries.ContainsKey(strKey) Then
            strReturnValue = m_data.ListOfEntries(strKey)
        Else : strReturnValue = "1" 'Buttons or Menuitems, which do not appear in this list, are assumed as visible and enabled
        End If

        Return strReturnValue
    End Function
#End Region

#Region "Private Properties"

#End Region


#Region "Private Members"

    Private m_str_EasyGUI_SecondPath As String
    Private m_str_EasyGUI_FirstPath As String

    Private m_data As New clsEasyGUIData

    ''' <summary>
    ''' Starts True, so setting ExpertMode to False for the first time raises ExpertModeChanged.
    ''' </summary>
    Private m_bExpertMode As Boolean = True


#End Region

End Class
