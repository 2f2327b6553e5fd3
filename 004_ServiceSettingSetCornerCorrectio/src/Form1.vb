''' <summary>
''' Reads a corner correction setting from a late-bound service object when the form loads and shows
''' it on a slider and label. Scrolling the slider sends each new position back to the same object.
''' The reference created in Load is shared by Scroll and cleared on FormClosing. If the stored
''' value is missing, not numeric or outside 100 to 200, the form shows 130 (&amp;H82) instead.
''' </summary>
Public Class Form1
    Public m_Server

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_Server IsNot Nothing Then
            m_Server = Nothing
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_Server = CreateObject("SC_sceye_service.SceyeServer")
        System.Threading.Thread.Sleep(500)

        'get param
        Dim jsonString As String = ""
        Dim recvSize As Integer = -1
        ' If this call leaves jsonString empty, the whole block below is skipped, so the label and
        ' slider keep their designer values.
        m_Server.GetJsonInformation("ServiceSettings", jsonString, recvSize)
        If jsonString.Length > 0 Then
            Dim jsonObj As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(jsonString)
            If jsonObj IsNot Nothing Then
                Dim valueJToken As Newtonsoft.Json.Linq.JToken = Nothing
                If jsonObj.TryGetValue("OptimizeWhiteTuning_Param5", valueJToken) Then
                    Try
                        ' Implicit String-to-Integer conversion: text such as "abc" throws, and
                        ' the Catch falls back to 130.
                        Dim value As Integer = valueJToken.ToString()
                        ' Accepts 100 to 200 inclusive (&H64 to &HC8). For example, 150 is shown
                        ' as is, while 250 falls back to 130.
                        If value >= &H64 And value <= &HC8 Then
                            InfoLabel1.Text = "Corner correction value: " & value
                            TrackBar1.Value = value
                        Else
                            InfoLabel1.Text = "Corner correction value: " & &H82
                            TrackBar1.Value = &H82
                        End If
                    Catch ex As Exception
                        InfoLabel1.Text = "Corner correction value: " & &H82
                        TrackBar1.Value = &H82
                    End Try

                Else
                    InfoLabel1.Text = "Corner correction value: " & &H82
                    TrackBar1.Value = &H82
                End If
            Else
                InfoLabel1.Text = "Corner correction value: " & &H82
                TrackBar1.Value = &H82
            End If
        End If
    End Sub


    Private Sub TrackBar1_Scroll(ByVal sender As Object, e As EventArgs) Handles TrackBar1.Scroll
        ' At position 130 this builds {"cmd":"setting","OptimizeWhiteTuning_Param5":"130"}, with
        ' the number quoted as a string.
        Dim msgJson As String = "{" & Chr(34) & "cmd" & Chr(34) & ":" & Chr(34) & "setting" & Chr(34) & "," & Chr(34) & "OptimizeWhiteTuning_Param5" & Chr(34) & ":" & Chr(34) & TrackBar1.Value & Chr(34) & "}"
        Dim recvSize As Integer = -1
        m_Server.SetJsonCommand(msgJson, recvSize)

        InfoLabel1.Text = "Corner correction value: " & TrackBar1.Value
    End Sub

End Class
