' A Windows Forms dialog builds a TWAIN configuration as an XML fragment from a set of combo boxes
' and four numeric margins, shows it in TextBox1 and saves it as TwainConfig.txt in one of three
' folders. Every selection and value change handler calls CreateXmlConfiguration, which rebuilds
' the whole preview and sets the dirty flag. Saving a file or loading one clears that flag, and
' closing the form asks for confirmation while it is set. On load, InitDialog fills the lists,
' then the first existing config file is offered and parsed by ReadXmlFile, which maps stored
' values back to list indexes.
Imports System.IO
Imports System.Xml
Imports System.Text

Public Class Form1
    ''' <summary>
    ''' Unsaved-changes flag: set by every preview rebuild, cleared after a successful save, after a
    ''' file is read and at the end of loading; FormClosing asks before closing while it is true.
    ''' </summary>
    Private m_bDirty As Boolean

    ''' <summary>
    ''' Reports whether the current Windows identity is in the built-in Administrators role;
    ''' InitDialog uses the result to disable the two buttons that save below ProgramData and the
    ''' Windows folder.
    ''' </summary>
    Public Function CheckAdminRights() As Boolean
        Dim bIsAdiminstratorRole As Boolean = False
        Dim win_identity As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
        Dim win_principal As New System.Security.Principal.WindowsPrincipal(win_identity)
        bIsAdiminstratorRole = win_principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
        CheckAdminRights = bIsAdiminstratorRole
    End Function

    ''' <summary>
    ''' Returns the folder for the chosen location and creates it if it is missing; on a creation
    ''' failure it shows the error and returns an empty string, which WriteXmlFile treats as a
    ''' missing folder, so nothing is saved.
    ''' </summary>
    Private Function GetTwainConfigPath(conf_path As TwainConfigPaths) As String
        Dim strPath As String = ""
        Select Case conf_path
            Case TwainConfigPaths.AppData
                ' Verzeichnis %appdata%\SceyeTwain
                strPath = Environment.GetEnvironmentVariable("APPDATA")
                strPath += "\SceyeTwain"
                If Directory.Exists(strPath) = False Then
                    Try
                        Directory.CreateDirectory(strPath)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fehler")
                        ' An empty result makes Directory.Exists in WriteXmlFile false, so the
                        ' save is skipped and the dirty flag stays set.
                        strPath = ""
                    End Try
                End If
                GetTwainConfigPath = strPath
            Case TwainConfigPaths.ProgramData
                ' Verzeichnis %PROGRAMDATA%\SceyeTwain
                strPath = Environment.GetEnvironmentVariable("PROGRAMDATA")
                strPath += "\SceyeTwain"
                If Directory.Exists(strPath) = False Then
                    Try
                        Directory.CreateDirectory(strPath)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fehler")
                        strPath = ""
                    End Try
                End If
                GetTwainConfigPath = strPath
            Case TwainConfigPaths.TwainFolder
                ' Verzeichnis %WINDIR%\twain_32\sceye6_twain
                strPath = Environment.GetEnvironmentVariable("WINDIR")
                strPath += "\twain_32\sceye6_twain"
                If Directory.Exists(strPath) = False Then
                    Try
                        Directory.CreateDirectory(strPath)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fehler")
                        strPath = ""
                    End Try
                End If
                GetTwainConfigPath = strPath
            ' Unreachable with the three enum members, but any other value also yields an empty
            ' path and therefore no save.
            Case Else
                GetTwainConfigPath = ""
        End Select
    End Function

    ''' <summary>
    ''' Fills every list and picks its first entry; each SelectedIndex assignment raises
    ''' SelectedIndexChanged, so the preview is rebuilt many times here and the dirty flag ends up
    ''' true, which is why Form1_Load clears it afterwards.
    ''' </summary>
    Private Sub InitDialog()

        ' Licht
        CB_Light.Items.Add("(Wert nicht gesetzt)")
        CB_Light.Items.Add("Licht aus")
        CB_Light.Items.Add("Licht ein")
        ' For the lists with a leading "(Wert nicht gesetzt)" entry, index 0 means
        ' CreateXmlConfiguration omits the element entirely.
        CB_Light.SelectedIndex = 0

        ' Laser
        CB_Laser.Items.Add("(Wert nicht gesetzt)")
        CB_Laser.Items.Add("Laser aus")
        CB_Laser.Items.Add("Laser ein")
        CB_Laser.SelectedIndex = 0

        ' Farbmodus
        CB_Colormode.Items.Add("(Wert nicht gesetzt)")
        CB_Colormode.Items.Add("Farbe")
        CB_Colormode.Items.Add("Graustufen")
        CB_Colormode.Items.Add("Schwarz-Weiß")
        CB_Colormode.SelectedIndex = 0

        ' Helligkeit
        CB_Brightness.Items.Add("(Wert nicht gesetzt)")
        CB_Brightness.Items.Add("Automatik")
        ' Entries 2 to 29 stand for brightness 0 to 27, so the stored value is the index minus 2;
        ' index 1 is the automatic setting.
        For i = 0 To 27
            CB_Brightness.Items.Add("Helligkeit " & i)
        Next
        CB_Brightness.SelectedIndex = 0

        ' Kontrast
        CB_Contrast.Items.Add("(Wert nicht gesetzt)")
        ' Entries 1 to 11 are labelled 0 to 100 in steps of 10, matching the value
        ' CreateXmlConfiguration derives as (index - 1) * 10.
        For i = 0 To 10
            CB_Contrast.Items.Add("Kontrast " & (i * 10))
        Next
        CB_Contrast.SelectedIndex = 0

        ' Auflösung
        CB_Resolution.Items.Add("(Wert nicht gesetzt)")
        CB_Resolution.Items.Add("100 dpi")
        CB_Resolution.Items.Add("200 dpi")
        CB_Resolution.Items.Add("300 dpi")
        CB_Resolution.Items.Add("400 dpi")
        CB_Resolution.SelectedIndex = 0

        ' Filter
        CB_Filter.Items.Add("(Wert nicht gesetzt)")
        CB_Filter.Items.Add("kein Filter")
        CB_Filter.Items.Add("Textfilter (schnell)")
        CB_Filter.Items.Add("Grafik+Text Filter")
        CB_Filter.SelectedIndex = 0

        ' Anforderung zum Scan ohne Anzeige ignorieren
        CB_IgnoreGuilessParam.Items.Add("(Wert nicht gesetzt)")
        CB_IgnoreGuilessParam.Items.Add("Dialog immer anzeigen")
        CB_IgnoreGuilessParam.SelectedIndex = 0

        ' Autocrop
        CB_Autocrop.Items.Add("(Wert nicht gesetzt)")
        CB_Autocrop.Items.Add("autom. Zuschnitt nicht aktiv")
        CB_Autocrop.Items.Add("autom. Zuschnitt aktiv")
        CB_Autocrop.Items.Add("autom. Zuschnitt mit i. Randentfernung aktiv")
        CB_Autocrop.SelectedIndex = 0

        ' Rotation
        CB_Rotation.Items.Add("(Wert nicht gesetzt)")
        CB_Rotation.Items.Add("keine Rotation")
        CB_Rotation.Items.Add("Drehung um 90°")
        CB_Rotation.Items.Add("Drehung um 180°")
        CB_Rotation.Items.Add("Drehung um 270°")
        CB_Rotation.SelectedIndex = 0

        ' Manuelle Selektion
        CB_ManualSelectionEnabled.Items.Add("(Wert nicht gesetzt)")
        CB_ManualSelectionEnabled.Items.Add("keine manuelle Selektion")
        CB_ManualSelectionEnabled.Items.Add("manuelle Selektion aktiv")
        CB_ManualSelectionEnabled.SelectedIndex = 0

        ' Seitenformat-Korrektur
        CB_PageFormatCorrection.Items.Add("deaktiviert")
        CB_PageFormatCorrection.Items.Add("aktiviert")

        ' Helligkeits-Korrektur
        CB_BrightnessCorrection.Items.Add("deaktiviert")
        CB_BrightnessCorrection.Items.Add("-50")
        CB_BrightnessCorrection.Items.Add("-40")
        CB_BrightnessCorrection.Items.Add("-30")
        CB_BrightnessCorrection.Items.Add("-20")
        CB_BrightnessCorrection.Items.Add("-10")
        CB_BrightnessCorrection.Items.Add("+10")
        CB_BrightnessCorrection.Items.Add("+20")
        CB_BrightnessCorrection.Items.Add("+30")
        CB_BrightnessCorrection.Items.Add("+40")
        CB_BrightnessCorrection.Items.Add("+50")

        ' Kontrast-Korrektur
        CB_ContrastCorrection.Items.Add("deaktiviert")
        CB_ContrastCorrection.Items.Add("0.5")
        CB_ContrastCorrection.Items.Add("0.6")
        CB_ContrastCorrection.Items.Add("0.7")
        CB_ContrastCorrection.Items.Add("0.8")
        CB_ContrastCorrection.Items.Add("0.9")
        CB_ContrastCorrection.Items.Add("1.1")
        CB_ContrastCorrection.Items.Add("1.2")
        CB_ContrastCorrection.Items.Add("1.3")
        CB_ContrastCorrection.Items.Add("1.4")
        CB_ContrastCorrection.Items.Add("1.5")

        ' Rauschunterdrückung
        CB_NoiseRemoval.Items.Add("deaktiviert")
        CB_NoiseRemoval.Items.Add("sanft")
        CB_NoiseRemoval.Items.Add("mittel")
        CB_NoiseRemoval.Items.Add("stark")
        CB_NoiseRemoval.SelectedIndex = 0

        ' Set last, while other lists may still be at -1; CreateXmlConfiguration skips lists at -1
        ' because of its > 0 and >= 0 checks.
        CB_ContrastCorrection.SelectedIndex = 0
        CB_BrightnessCorrection.SelectedIndex = 0
        CB_PageFormatCorrection.SelectedIndex = 0

        ' Admin Rechte
        If CheckAdminRights() = False Then
            Button2.Enabled = False
            Button3.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Only asks when there are unsaved changes; answering No cancels the close and keeps the form
    ''' open.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_bDirty = True Then
            If MsgBox(
                "Änderungen wurden noch nicht gespeichert." + Chr(13) & Chr(10) +
                "Trotzdem beenden ?", MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Programm beenden") = MsgBoxResult.No Then
                ' Abbruch
                e.Cancel = True
            End If
        End If
    End Sub


    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Initialisieren
        InitDialog()
        ' Undoes the dirty flag set by the preview rebuilds that InitDialog triggered, so an
        ' untouched form closes without a prompt.
        m_bDirty = False

        '  %appdata%\SceyeTwain\TwainConfig.txt
        '  %PROGRAMDATA%\SceyeTwain\TwainConfig.txt
        '  %WINDIR%\twain_32\sceye6_twain\TwainConfig.txt
        '  Die dort liegende Datei kann von einem normalem Programmaufruf angepasst werden.
        Dim path_appdata As String = Environment.GetEnvironmentVariable("APPDATA") + "\SceyeTwain\TwainConfig.txt"
        Dim path_programdata As String = Environment.GetEnvironmentVariable("PROGRAMDATA") + "\SceyeTwain\TwainConfig.txt"
        Dim path_twainfolder As String = Environment.GetEnvironmentVariable("WINDIR") + "\twain_32\sceye6_twain\TwainConfig.txt"

        ' Exceptions from ReadXmlFile land here, including load errors, CLng on non-numeric text
        ' and SelectedIndex values outside a list's range.
        Try
            If File.Exists(path_appdata) = True Then
                If MsgBox("Eine Konfigurationsdatei wurde gefunden: " & Chr(13) & Chr(10) & path_appdata & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Möchten Sie die Werte übernehmen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Konfiguration gefunden") = MsgBoxResult.Yes Then
                    ReadXmlFile(path_appdata)
                End If
            ElseIf File.Exists(path_programdata) = True Then
                If MsgBox("Eine Konfigurationsdatei wurde gefunden: " & Chr(13) & Chr(10) & path_programdata & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Möchten Sie die Werte übernehmen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Konfiguration gefunden") = MsgBoxResult.Yes Then
                    ReadXmlFile(path_programdata)
                End If
            ElseIf File.Exists(path_twainfolder) = True Then
                If MsgBox("Eine Konfigurationsdatei wurde gefunden: " & Chr(13) & Chr(10) & path_twainfolder & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Möchten Sie die Werte übernehmen ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Konfiguration gefunden") = MsgBoxResult.Yes Then
                    ReadXmlFile(path_twainfolder)
                End If
            End If
        Catch ex As Exception
            ' A value out of range, not a number or malformed XML: the values read so far stay, as loaded.
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fehler")
            ' ReadXmlFile may have changed lists before failing, and those changes set the flag
            ' through the change handlers; it is cleared here as after a normal load.
            m_bDirty = False
        End Try
    End Sub

    ''' <summary>
    ''' The margin inputs in TableLayoutPanel2 are shown only for index 2 (manual selection active),
    ''' the same case in which CreateXmlConfiguration writes the four margins.
    ''' </summary>
    Private Sub CB_ManualSelectionEnabled_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_ManualSelectionEnabled.SelectedIndexChanged
        If CB_ManualSelectionEnabled.SelectedIndex = 2 Then
            TableLayoutPanel2.Visible = True
        Else
            TableLayoutPanel2.Visible = False
        End If
        CreateXmlConfiguration()
    End Sub

    ''' <summary>
    ''' Rebuilds the complete XML from the current control state on every call, so the preview
    ''' always mirrors all lists; the save buttons write exactly this text, and ReadXmlFile must
    ''' mirror each mapping used here.
    ''' </summary>
    Private Sub CreateXmlConfiguration()
        ' Konfigurationsstring erzeugen und im TextBox anzeigen


        Dim str As New StringBuilder
        Dim writer As XmlWriter

        ' XmlWriter
        Dim settings As XmlWriterSettings = New XmlWriterSettings()
        settings.Indent = True
        settings.IndentChars = Chr(9)
        settings.Encoding = Encoding.UTF8
        ' No XML declaration line, so the saved file starts directly with the TwainConfiguration
        ' element.
        settings.OmitXmlDeclaration = True

        ' Don't write a header.
        settings.ConformanceLevel = ConformanceLevel.Fragment

        ' Writes into the StringBuilder, so the text is only complete after Flush and Close below.
        writer = XmlWriter.Create(str, settings)
        writer.WriteStartElement("TwainConfiguration")

        ' Licht
        If CB_Light.SelectedIndex > 0 Then
            ' Light and Laser store the index minus 1: "Licht aus" at index 1 gives 0, "Licht ein"
            ' at index 2 gives 1.
            writer.WriteElementString("Light", (CB_Light.SelectedIndex - 1))
        End If

        ' Laser
        If CB_Laser.SelectedIndex > 0 Then
            writer.WriteElementString("Laser", (CB_Laser.SelectedIndex - 1))
        End If

        ' Farbmodus
        If CB_Colormode.SelectedIndex > 0 Then
            ' The colour mode index is stored unchanged: Farbe 1, Graustufen 2, Schwarz-Weiß 3.
            writer.WriteElementString("Colormode", CB_Colormode.SelectedIndex)
        End If

        ' Helligkeit
        If CB_Brightness.SelectedIndex > 0 Then
            ' Index 1 (Automatik) is written as 65536; otherwise index 5, labelled "Helligkeit 3",
            ' gives 5 - 2 = 3.
            Dim nBrightness As Integer = 0
            If CB_Brightness.SelectedIndex = 1 Then
                nBrightness = 65536
            Else
                nBrightness = CB_Brightness.SelectedIndex - 2
            End If
            writer.WriteElementString("Brightness", nBrightness)
        End If

        ' Kontrast
        If CB_Contrast.SelectedIndex > 0 Then
            ' Index 4, labelled "Kontrast 30", gives (4 - 1) * 10 = 30.
            writer.WriteElementString("Contrast", ((CB_Contrast.SelectedIndex - 1) * 10))
        End If

        ' Auflösung
        If CB_Resolution.SelectedIndex > 0 Then
            ' The resolution index times 100 gives the dpi, e.g. index 3 gives 300.
            writer.WriteElementString("Resolution", (CB_Resolution.SelectedIndex * 100))
        End If

        ' Filter
        If CB_Filter.SelectedIndex > 0 Then
            ' The filter values are 0, 1 and 3, not the list positions; index 3 is written as "3".
            ' ReadXmlFile accepts exactly these three values.
            Select Case CB_Filter.SelectedIndex
                Case 1
                    writer.WriteElementString("Filter", "0")
                Case 2
                    writer.WriteElementString("Filter", "1")
                Case 3
                    writer.WriteElementString("Filter", "3")
            End Select
        End If

        ' Anforderung zum Scan ohne Anzeige ignorieren
        If CB_IgnoreGuilessParam.SelectedIndex > 0 Then
            ' Nur wenn Index = 1 (Dialog immer anzeigen) ist kommt die Kennung vor.
            If CB_IgnoreGuilessParam.SelectedIndex = 1 Then
                ' Only the one choice exists, so the element appears with "1" or not at all.
                writer.WriteElementString("IgnoreGuilessCommand", "1")
            End If
        End If

        ' Autocrop
        If CB_Autocrop.SelectedIndex > 0 Then
            Select Case CB_Autocrop.SelectedIndex
                Case 1
                    writer.WriteElementString("Autocrop", "0")
                Case 2
                    writer.WriteElementString("Autocrop", "1")
                Case 3
                    writer.WriteElementString("Autocrop", "3")
            End Select
        End If

        ' Rotation
        If CB_Rotation.SelectedIndex > 0 Then
            ' Rotation stores quarter turns: index 3, "Drehung um 180°", gives 2.
            writer.WriteElementString("Rotation", CB_Rotation.SelectedIndex - 1)
        End If

        ' Manuelle Selektion
        If CB_ManualSelectionEnabled.SelectedIndex > 0 Then
            ' Writes 0 or 1; the four margins follow only when manual selection is active (index
            ' 2), so they are absent from the file for index 1.
            writer.WriteElementString("ManualSelectionEnabled", CB_ManualSelectionEnabled.SelectedIndex - 1)
            If CB_ManualSelectionEnabled.SelectedIndex = 2 Then
                writer.WriteElementString("ManualSelection_Left", NumericUpDown1.Value)
                writer.WriteElementString("ManualSelection_Top", NumericUpDown2.Value)
                writer.WriteElementString("ManualSelection_Right", NumericUpDown3.Value)
                writer.WriteElementString("ManualSelection_Bottom", NumericUpDown4.Value)
            End If
        End If

        ' Seitenformat-Korrektur
        If CB_PageFormatCorrection.SelectedIndex >= 0 Then
            writer.WriteElementString("PageFormatCorrection", CB_PageFormatCorrection.SelectedIndex)
        End If

        ' Rausch-Unterdrückung
        If CB_NoiseRemoval.SelectedIndex >= 0 Then
            writer.WriteElementString("NoiseRemoval", CB_NoiseRemoval.SelectedIndex)
        End If

        ' Helligkeits-Korrektur
        If CB_BrightnessCorrection.SelectedIndex >= 0 Then
            writer.WriteElementString("BrightnessCorrection", CB_BrightnessCorrection.SelectedIndex)
        End If

        ' Kontrast-Korrektur
        If CB_ContrastCorrection.SelectedIndex >= 0 Then
            writer.WriteElementString("ContrastCorrection", CB_ContrastCorrection.SelectedIndex)
        End If

        ' Close also ends the still-open TwainConfiguration element before the text is read from
        ' the StringBuilder.
        writer.Flush()
        writer.Close()

        ' Erzeugte XML-Datei im Vorschau-Fenster anzeigen
        TextBox1.Text = str.ToString()
        ' Every rebuild counts as a change, including those caused by InitDialog and ReadXmlFile;
        ' their callers reset the flag afterwards.
        m_bDirty = True
    End Sub

    Private Sub CB_Colormode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_Colormode.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_Brightness_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_Brightness.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_Contrast_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_Contrast.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_Resolution_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_Resolution.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_Filter_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_Filter.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_IgnoreGuilessParam_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_IgnoreGuilessParam.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_Rotation_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_Rotation.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub NumericUpDown2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub NumericUpDown3_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown3.ValueChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub NumericUpDown4_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown4.ValueChanged
        CreateXmlConfiguration()
    End Sub

    ''' <summary>
    ''' The three buttons save the current preview text to AppData, ProgramData or the Windows twain
    ''' folder, each resolved and created by GetTwainConfigPath.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        WriteXmlFile(GetTwainConfigPath(TwainConfigPaths.AppData))
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        WriteXmlFile(GetTwainConfigPath(TwainConfigPaths.ProgramData))
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        WriteXmlFile(GetTwainConfigPath(TwainConfigPaths.TwainFolder))
    End Sub

    ''' <summary>
    ''' Selects one of the three save locations in GetTwainConfigPath.
    ''' </summary>
    Private Enum TwainConfigPaths
        AppData
        ProgramData
        TwainFolder
    End Enum

    ''' <summary>
    ''' Saves only when the folder exists; an empty path from a failed folder creation skips the
    ''' save and keeps the dirty flag.
    ''' </summary>
    Private Sub WriteXmlFile(strTargetPath As String)
        ' Config-Datei angelegt ?
        If Directory.Exists(strTargetPath) Then

            ' Writes the preview text as is, overwriting an existing file; with ASCII encoding any
            ' non-ASCII character becomes "?".
            File.WriteAllText(strTargetPath & "\TwainConfig.txt", TextBox1.Text, Encoding.ASCII)
            m_bDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Reads a saved configuration and sets the controls from it; elements missing from the file
    ''' leave their controls unchanged, and unknown element names are ignored.
    ''' </summary>
    Private Sub ReadXmlFile(strPath As String)
        If File.Exists(strPath) Then
            Dim xmlDoc = New XmlDataDocument()

            ' Die Datei lesen
            xmlDoc.Load(strPath)

            ' Den Root-Element suchen
            Dim elemList As XmlNodeList = xmlDoc.GetElementsByTagName("TwainConfiguration")
            ' Exactly one TwainConfiguration element is required anywhere in the document; with
            ' none or several the file is ignored without any change.
            If elemList Is Nothing OrElse elemList.Count <> 1 Then
                Exit Sub
            End If

            Dim elem As XmlElement = DirectCast(elemList(0), XmlElement)

            ' Alle Property-Knoten scannen
            For Each item As XmlElement In elem.ChildNodes
                Dim strName As String = item.Name

                If strName = "Light" Then
                    ' Inverse of the write side: stored 1 gives index 2. There is no range check,
                    ' so a value outside 0 to 1 raises an exception from SelectedIndex.
                    CB_Light.SelectedIndex = CLng(item.InnerText) + 1
                ElseIf strName = "Laser" Then
                    CB_Laser.SelectedIndex = CLng(item.InnerText) + 1
                ElseIf strName = "Colormode" Then
                    Select Case item.InnerText
                        Case "1"
                            CB_Colormode.SelectedIndex = 1
                        Case "2"
                            CB_Colormode.SelectedIndex = 2
                        Case "3"
                            CB_Colormode.SelectedIndex = 3
                    End Select
                ElseIf strName = "Brightness" Then
                    Select Case item.InnerText
                        Case "65536"
                            CB_Brightness.SelectedIndex = 1
                        ' Only the listed texts are accepted; "3" gives index 3 + 2 = 5
                        ' ("Helligkeit 3"), and anything else leaves the list unchanged.
                        Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27"
                            CB_Brightness.SelectedIndex = CLng(item.InnerText) + 2
                    End Select
                ElseIf strName = "Contrast" Then
                    Select Case item.InnerText
                        Case "0", "10", "20", "30", "40", "50", "60", "70", "80", "90", "100"
                            ' "30" gives 30 / 10 + 1 = 4 ("Kontrast 30"); the division is floating
                            ' point and the result is converted back for SelectedIndex.
                            CB_Contrast.SelectedIndex = (CLng(item.InnerText) / 10) + 1
                    End Select
                ElseIf strName = "Resolution" Then
                    Select Case item.InnerText
                        Case "100"
                            CB_Resolution.SelectedIndex = 1
                        Case "200"
                            CB_Resolution.SelectedIndex = 2
                        Case "300"
                            CB_Resolution.SelectedIndex = 3
                        Case "400"
                            CB_Resolution.SelectedIndex = 4
                    End Select
                ElseIf strName = "Filter" Then
                    Select Case item.InnerText
                        Case "0"
                            CB_Filter.SelectedIndex = 1
                        Case "1"
                            CB_Filter.SelectedIndex = 2
                        Case "3"
                            CB_Filter.SelectedIndex = 3
                    End Select
                ElseIf strName = "IgnoreGuilessCommand" Then
                    If item.InnerText = "1" Then
                        CB_IgnoreGuilessParam.SelectedIndex = 1
                    End If
                ElseIf strName = "Autocrop" Then
                    Select Case item.InnerText
                        Case "0"
                            CB_Autocrop.SelectedIndex = 1
                        Case "1"
                            CB_Autocrop.SelectedIndex = 2
                        Case "3"
                            CB_Autocrop.SelectedIndex = 3
                    End Select
                ElseIf strName = "Rotation" Then
                    ' Stored quarter turns 0 to 3 map to indexes 1 to 4, the inverse of the index
                    ' minus 1 on the write side.
                    Select Case item.InnerText
                        Case "0"
                            CB_Rotation.SelectedIndex = 1
                        Case "1"
                            CB_Rotation.SelectedIndex = 2
                        Case "2"
                            CB_Rotation.SelectedIndex = 3
                        Case "3"
                            CB_Rotation.SelectedIndex = 4
                    End Select
                ElseIf strName = "ManualSelectionEnabled" Then
                    ' Setting index 2 also makes the margin panel visible through its change
                    ' handler.
                    Select Case item.InnerText
                        Case "0"
                            CB_ManualSelectionEnabled.SelectedIndex = 1
                        Case "1"
                            CB_ManualSelectionEnabled.SelectedIndex = 2
                    End Select
                ElseIf strName = "ManualSelection_Left" Then
                    ' Min(), Max() begrenzen
                    NumericUpDown1.Value = Math.Max(0, Math.Min(100, CLng(item.InnerText)))
                ElseIf strName = "ManualSelection_Top" Then
                    ' Each margin is clamped to 0 to 100 before it is assigned, so 150 becomes 100
                    ' and -5 becomes 0.
                    NumericUpDown2.Value = Math.Max(0, Math.Min(100, CLng(item.InnerText)))
                ElseIf strName = "ManualSelection_Right" Then
                    NumericUpDown3.Value = Math.Max(0, Math.Min(100, CLng(item.InnerText)))
                ElseIf strName = "ManualSelection_Bottom" Then
                    NumericUpDown4.Value = Math.Max(0, Math.Min(100, CLng(item.InnerText)))
                ElseIf strName = "PageFormatCorrection" Then
                    ' These four values are list indexes and are used directly; a value outside
                    ' the list's range raises an exception from SelectedIndex.
                    CB_PageFormatCorrection.SelectedIndex = CLng(item.InnerText)
                ElseIf strName = "NoiseRemoval" Then
                    CB_NoiseRemoval.SelectedIndex = CLng(item.InnerText)
                ElseIf strName = "BrightnessCorrection" Then
                    CB_BrightnessCorrection.SelectedIndex = CLng(item.InnerText)
                ElseIf strName = "ContrastCorrection" Then
                    CB_ContrastCorrection.SelectedIndex = CLng(item.InnerText)
                End If

            Next

            ' The change handlers above set the flag while the file was applied; it is cleared
            ' because the controls now match a saved file.
            m_bDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Like the other handlers, it only rebuilds the preview, which also marks the form as changed.
    ''' </summary>
    Private Sub CB_Autocrop_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_Autocrop.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_BrightnessCorrection_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_BrightnessCorrection.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_ContrastCorrection_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_ContrastCorrection.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_PageFormatCorrection_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_PageFormatCorrection.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_NoiseRemoval_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_NoiseRemoval.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_Laser_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_Laser.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

    Private Sub CB_Light_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_Light.SelectedIndexChanged
        CreateXmlConfiguration()
    End Sub

End Class
