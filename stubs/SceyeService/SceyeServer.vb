' Stand-in for the camera service's COM server SC_sceye_service.SceyeServer (there is no COM here).
' CreateObject("SC_sceye_service.SceyeServer") finds this class by its ProgId when SC_sceye_service.dll
' lies beside the program. It keeps the service settings as a flat JSON object of string values in
' %PROGRAMDATA%\SC_sceye_service\ServiceSettings.json, shared by every program that creates it.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json.Linq

<ProgId("SC_sceye_service.SceyeServer")>
Public Class SceyeServer

    ''' <summary>The settings file under the service's data folder.</summary>
    Public Shared ReadOnly Property SettingsFile As String
        Get
            Dim data As String = Environment.GetEnvironmentVariable("PROGRAMDATA")
            If String.IsNullOrEmpty(data) Then data = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            Return Path.Combine(data, "SC_sceye_service", "ServiceSettings.json")
        End Get
    End Property

    ''' <summary>name "ServiceSettings": json = the settings, size = its length; returns 0, else -1.</summary>
    Public Function GetJsonInformation(name As String, ByRef json As String, ByRef size As Integer) As Integer
        json = ""
        size = 0
        If name <> "ServiceSettings" Then Return -1
        json = Load().ToString(Newtonsoft.Json.Formatting.None)
        size = json.Length
        Return 0
    End Function

    ''' <summary>
    ''' {"cmd":"setting", name: value, …} stores each value as a string; with "Trapezoid_Data_Ready":"1"
    ''' the service takes each Trapezoid_X over as its current value Trapezoid_Current_X. Returns 0, or
    ''' -1 for another command or text that is no JSON object.
    ''' </summary>
    Public Function SetJsonCommand(json As String, ByRef size As Integer) As Integer
        size = 0
        Dim command As JObject
        Try
            command = JObject.Parse(json)
        Catch ex As Newtonsoft.Json.JsonException
            Return -1
        End Try
        If CStr(command("cmd")) <> "setting" Then Return -1
        Dim settings As JObject = Load()
        For Each p As JProperty In command.Properties()
            If p.Name <> "cmd" Then settings(p.Name) = CStr(p.Value)
        Next
        If CStr(command("Trapezoid_Data_Ready")) = "1" Then
            For Each p As JProperty In settings.Properties().ToList()
                If p.Name.StartsWith("Trapezoid_") AndAlso Not p.Name.StartsWith("Trapezoid_Current_") AndAlso p.Name <> "Trapezoid_Data_Ready" Then
                    settings("Trapezoid_Current_" & p.Name.Substring("Trapezoid_".Length)) = p.Value
                End If
            Next
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        File.WriteAllText(SettingsFile, settings.ToString())
        Return 0
    End Function

    ''' <summary>The stored settings; a service without a file starts with the programs' own defaults.</summary>
    Private Shared Function Load() As JObject
        If File.Exists(SettingsFile) Then Return JObject.Parse(File.ReadAllText(SettingsFile))
        Return New JObject From {
            {"OptimizeWhiteTuning_Param5", "130"},
            {"Binarize_New", "0"},
            {"Binarize_Param2", "145"}
        }
    End Function

End Class
