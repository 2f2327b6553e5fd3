''' <summary>
''' Reads a service's binarize settings through a late-bound object created at load, shows them on a
''' trackbar and status label, and writes changes back as JSON "setting" commands. Load asks for the
''' "ServiceSettings" JSON and falls back to a trackbar value of 145 when the reply is empty or has
''' no Binarize_Param2. The two buttons switch Binarize_New between old and new method, while
''' scrolling sends only the threshold. Every handler after Load uses m_Server, so Load must have
''' created it.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Declared without a type, so it is Object and every call on it is late-bound.
    ''' </summary>
    Public m_Server
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not Me.m_Server Is Nothing Then
            Me.m_Server = Nothing
        End If
    End Sub
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.m_Server = CreateObject("SC_sceye_service.SceyeServer")
        Threading.Thread.Sleep(500)
        Dim mszReturnJson As String = ""
        Dim mReturnLen As Integer = -1
        Dim mjobject As Newtonsoft.Json.Linq.JObject
        Dim mtoken As Newtonsoft.Json.Linq.JToken = Nothing
        ' The reply is read from mszReturnJson after the call; if it is still empty the trackbar
        ' falls back to 145.
        Me.m_Server.GetJsonInformation("ServiceSettings", mszReturnJson, mReturnLen)
        If mszReturnJson.Length > 0 Then
            mjobject = Newtonsoft.Json.Linq.JObject.Parse(mszReturnJson)
            If Not mjobject Is Nothing Then
                If mjobject.TryGetValue("Binarize_Param2", mtoken) Then
                    Try
                        ' Non-numeric text, or a number outside the trackbar's Minimum..Maximum,
                        ' throws here or on the next line; the exception is swallowed and the
                        ' trackbar keeps its previous value.
                        Dim mint As Integer = mtoken.ToString
                        TrackBar1.Value = mint
                    Catch ex As Exception

                    End Try
                Else
                    TrackBar1.Value = 145
                End If
                If mjobject.TryGetValue("Binarize_New", mtoken) Then
                    Try
                        Dim mActive As Integer = mtoken.ToString
                        ' Any value other than 0 counts as the new method, so "2" would also show
                        ' "new method".
                        If mActive = "0" Then
                            ToolStripStatusLabel1.Text = "currently active: old method"
                        Else
                            ToolStripStatusLabel1.Text = "currently active: new method"
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    ToolStripStatusLabel1.Text = "currently active: old method"
                End If
            Else
                TrackBar1.Value = 145
            End If
        Else
            TrackBar1.Value = 145
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        '-------------------------------------------------------------------------
        'set Values in the Service(Binarize_New==0)
        '-------------------------------------------------------------------------
        Dim mszJsonParam As String = "{""cmd"":""setting"",""Binarize_New"":""0""}"
        Dim mParamLen As Integer = -1
        Me.m_Server.SetJsonCommand(mszJsonParam, mParamLen)
        ToolStripStatusLabel1.Text = "currently active: old method"
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        '-------------------------------------------------------------------------
        'set Values in the Service(Binarize_New==1, Binarize_Param2==TrackBar1.value)
        '-------------------------------------------------------------------------
        Dim mszJsonParam As String = "{""cmd"":""setting"",""Binarize_New"":""1"",""Binarize_Param2"":""" & TrackBar1.Value & """}"
        Dim mParamLen As Integer = -1
        Me.m_Server.SetJsonCommand(mszJsonParam, mParamLen)
        ToolStripStatusLabel1.Text = "currently active: new method"
    End Sub
    ''' <summary>
    ''' Scroll fires on user input, not when Load sets Value, so loading sends no command;
    ''' Binarize_New is left unchanged.
    ''' </summary>
    Private Sub TrackBar1_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar1.Scroll
        '-------------------------------------------------------------------------
        'set Values in the Service(Binarize_Param2==TrackBar1.value)
        '-------------------------------------------------------------------------
        Dim mszJsonParam As String = "{""cmd"":""setting"",""Binarize_Param2"":""" & TrackBar1.Value & """}"
        Dim mParamLen As Integer = -1
        Me.m_Server.SetJsonCommand(mszJsonParam, mParamLen)
    End Sub

    Private Sub TrackBar1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TrackBar1.ValueChanged
        ' Unlike Scroll, this also fires on Load's assignments, so the text box always mirrors the
        ' value.
        TextBox1.Text = TrackBar1.Value
    End Sub
End Class
