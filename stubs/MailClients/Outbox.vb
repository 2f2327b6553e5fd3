' Stand-in for the mail clients that TorriMex hands its mails to (Outlook and the MAPI mail
' control; there is no COM here). Each composed message is written as a .eml file (MIME, the
' attachments base64-encoded) into the outbox folder %USERPROFILE%\Outbox, where a mail program
' can pick it up.
Imports System.IO
Imports System.Text

Public Module Outbox

    ''' <summary>The outbox folder: %USERPROFILE%\Outbox.</summary>
    Public ReadOnly Property Folder As String
        Get
            Dim home As String = Environment.GetEnvironmentVariable("USERPROFILE")
            If String.IsNullOrEmpty(home) Then home = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
            Return Path.Combine(home, "Outbox")
        End Get
    End Property

    ''' <summary>Writes the message as &lt;outbox&gt;\&lt;id&gt;.eml and returns the file.</summary>
    Public Function Write(id As String, recipient As String, subject As String, body As String, attachments As IEnumerable(Of String)) As String
        Directory.CreateDirectory(Folder)
        Dim boundary As String = "----=_Part_" & id
        Dim sb As New StringBuilder()
        sb.Append("To: ").Append(recipient).Append(vbCrLf)
        sb.Append("Subject: ").Append(EncodeHeader(subject)).Append(vbCrLf)
        sb.Append("Date: ").Append(DateTime.Now.ToString("r")).Append(vbCrLf)
        sb.Append("MIME-Version: 1.0").Append(vbCrLf)
        sb.Append("Content-Type: multipart/mixed; boundary=""").Append(boundary).Append("""").Append(vbCrLf).Append(vbCrLf)
        sb.Append("--").Append(boundary).Append(vbCrLf)
        sb.Append("Content-Type: text/plain; charset=utf-8").Append(vbCrLf)
        sb.Append("Content-Transfer-Encoding: base64").Append(vbCrLf).Append(vbCrLf)
        sb.Append(Convert.ToBase64String(Encoding.UTF8.GetBytes(If(body, "")), Base64FormattingOptions.InsertLineBreaks)).Append(vbCrLf)
        For Each file As String In attachments
            Dim name As String = Path.GetFileName(file.Replace("\"c, "/"c))
            sb.Append("--").Append(boundary).Append(vbCrLf)
            sb.Append("Content-Type: application/octet-stream; name=""").Append(name).Append("""").Append(vbCrLf)
            sb.Append("Content-Disposition: attachment; filename=""").Append(name).Append("""").Append(vbCrLf)
            sb.Append("Content-Transfer-Encoding: base64").Append(vbCrLf).Append(vbCrLf)
            sb.Append(Convert.ToBase64String(IO.File.ReadAllBytes(file), Base64FormattingOptions.InsertLineBreaks)).Append(vbCrLf)
        Next
        sb.Append("--").Append(boundary).Append("--").Append(vbCrLf)
        Dim target As String = Path.Combine(Folder, id & ".eml")
        IO.File.WriteAllText(target, sb.ToString(), New UTF8Encoding(False))
        Return target
    End Function

    Private Function EncodeHeader(text As String) As String
        If text Is Nothing Then Return ""
        If text.All(Function(c) AscW(c) < 128) Then Return text
        Return "=?utf-8?B?" & Convert.ToBase64String(Encoding.UTF8.GetBytes(text)) & "?="
    End Function

End Module
