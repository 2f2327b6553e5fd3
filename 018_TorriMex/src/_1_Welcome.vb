' Fills a combo box with the language files found beside the program. When one is picked, the form
' raises UpdateLanguage and then reveals its welcome texts in order: the title label, then two
' text boxes that each fade from white to black, then the link. UpdateTranslation is the public
' entry point for placing translated texts into those controls. The fades run on the UI thread and
' block it.
Imports System.IO


Public Class _1_Welcome

    Private Keyboard_Text As String
    Private Keyboard_Text_Lenght As Integer
    Private Keyboard_Target As TextBox

    Public Event UpdateLanguage(ByVal Lng As String)

    Private Sub _1_Welcome_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Visible = False
        TB2.Visible = False
        TB3.Visible = False
        LinkLabel1.Visible = False

        ComboBox1.Items.Clear()
        ' Only "*.lng" files in the program's directory are listed. Replace strips every ".lng"
        ' from the name, so "en.lng" appears as "en".
        For Each FileName As String In Directory.GetFiles(My.Application.Info.DirectoryPath, "*.lng")

            Dim SubStr As String = Path.GetFileName(FileName)
            ComboBox1.Items.Add(SubStr.Replace(".lng", ""))
        Next
    End Sub

    Public Sub UpdateTranslation(ByRef LngObj As Telratro.ClsLanguage)
        Label1.Text = LngObj.GetText("Intro_Welcome_01", "Welcome to landator Docs&&Pages")
        TB2.Text = LngObj.GetText("Intro_Welcome_03", "This short introduction supports you to setup the initial settings and will give you a short introduction into landator Docs&&Pages.")
        TB3.Text = LngObj.GetText("Intro_Welcome_04", "Beside this you can find further information as well as tips and tricks in our online help under the following link.")
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' The event is raised before anything is shown. A handler that calls UpdateTranslation
        ' synchronously therefore sets the texts before they become visible.
        RaiseEvent UpdateLanguage(ComboBox1.Text)

        TB2.Visible = False
        TB3.Visible = False
        LinkLabel1.Visible = False

        Label1.Visible = True
        ' The label is repainted immediately because the fades below block the message loop.
        Label1.Update()

        PresentTextbox(TB2)
        PresentTextbox(TB3)
        LinkLabel1.Visible = True
    End Sub

    Private Sub PresentTextbox(ByVal TB As TextBox)
        TB.ForeColor = Color.White
        TB.Visible = True
        ' The colour steps 255, 245, … 5 and then is clamped to 0. That is 26 steps of 50 ms,
        ' about 1.3 s per text box.
        Dim cnt As Integer = 255
        While cnt > 0
            cnt -= 10
            If cnt < 0 Then cnt = 0
            TB.ForeColor = Color.FromArgb(cnt, cnt, cnt)
            TB.Update()
            System.Threading.Thread.Sleep(50)
        End While
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The link label's own text is launched, so it must be a URL or path the shell can open.
        System.Diagnostics.Process.Start(LinkLabel1.Text)
    End Sub

End Class
