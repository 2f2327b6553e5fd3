' Stand-ins for the MAPI mail controls (ProgIds MSMAPI.MAPISession and MSMAPI.MAPIMessages): a session
' that signs on without a mail server, and a message that Send writes into the outbox (Outbox.vb).
Imports System.Runtime.InteropServices

Namespace MSMAPI

    <ProgId("MSMAPI.MAPISession")>
    Public Class MAPISession
        Implements Global.MSMAPI.MAPISession

        Private Shared s_next As Integer = 1000
        Private m_session As Integer

        Public Property DownLoadMail As Boolean = True Implements Global.MSMAPI.MAPISession.DownLoadMail
        Public Property NewSession As Boolean Implements Global.MSMAPI.MAPISession.NewSession

        Public ReadOnly Property SessionID As Integer Implements Global.MSMAPI.MAPISession.SessionID
            Get
                Return m_session
            End Get
        End Property

        ''' <summary>
        ''' Unlike the real control, which logs on to the mail system, this SignOn only takes the
        ''' next number from a shared counter as SessionID (1001, 1002, ...).
        ''' </summary>
        Public Sub SignOn() Implements Global.MSMAPI.MAPISession.SignOn
            s_next += 1
            m_session = s_next
        End Sub

        Public Sub SignOff() Implements Global.MSMAPI.MAPISession.SignOff
            If m_session = 0 Then Throw New COMException("Not signed on")
            m_session = 0
        End Sub
    End Class

    <ProgId("MSMAPI.MAPIMessages")>
    Public Class MAPIMessages
        Implements Global.MSMAPI.MAPIMessages

        Private m_files As New List(Of String)
        Private m_composing As Boolean

        Public Property SessionID As Integer Implements Global.MSMAPI.IMapiMessages.SessionID
        Public Property RecipDisplayName As String = "" Implements Global.MSMAPI.IMapiMessages.RecipDisplayName
        Public Property MsgSubject As String = "" Implements Global.MSMAPI.IMapiMessages.MsgSubject
        Public Property MsgNoteText As String = "" Implements Global.MSMAPI.IMapiMessages.MsgNoteText
        Public Property AttachmentIndex As Integer Implements Global.MSMAPI.IMapiMessages.AttachmentIndex

        ''' <summary>The file of the attachment at AttachmentIndex.</summary>
        Public Property AttachmentPathName As String Implements Global.MSMAPI.IMapiMessages.AttachmentPathName
            Get
                Return If(AttachmentIndex < m_files.Count, m_files(AttachmentIndex), "")
            End Get
            Set(value As String)
                If Not m_composing Then Throw New COMException("No message is being composed")
                While m_files.Count <= AttachmentIndex
                    m_files.Add("")
                End While
                m_files(AttachmentIndex) = value
            End Set
        End Property

        Public Sub Compose() Implements Global.MSMAPI.IMapiMessages.Compose
            If SessionID = 0 Then Throw New COMException("No session")
            m_composing = True
            m_files.Clear()
            RecipDisplayName = "" : MsgSubject = "" : MsgNoteText = ""
        End Sub

        ''' <summary>
        ''' vDialog is ignored here. The real control shows its send dialog when vDialog is True,
        ''' but this Send never shows one and writes the message to the outbox instead.
        ''' </summary>
        Public Sub Send(Optional vDialog As Object = Nothing) Implements Global.MSMAPI.IMapiMessages.Send
            If Not m_composing Then Throw New COMException("No message is being composed")
            For Each f As String In m_files
                If Not IO.File.Exists(f) Then Throw New COMException("Attachment not found: " & f)
            Next
            Outbox.Write(Guid.NewGuid().ToString("N"), RecipDisplayName, MsgSubject, MsgNoteText, m_files)
            m_composing = False
        End Sub
    End Class

End Namespace
