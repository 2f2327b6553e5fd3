' Stand-in for Outlook's application object (ProgId Outlook.Application): it creates mail items
' whose Save and Display write the message into the outbox (see Outbox.vb).
Imports System.Runtime.InteropServices
Imports OL = Microsoft.Office.Interop.Outlook

Namespace Outlook

    <ProgId("Outlook.Application")>
    Public Class Application
        Implements OL.Application

        Public Function CreateItem(ItemType As OL.OlItemType) As Object Implements OL.Application.CreateItem
            If ItemType <> OL.OlItemType.olMailItem Then Throw New COMException("Only mail items are supported.")
            Return New MailItem()
        End Function
    End Class

    Public Class MailItem
        Implements OL.MailItem

        Private ReadOnly m_id As String = Guid.NewGuid().ToString("N")
        Private ReadOnly m_attachments As New AttachmentList()

        Public Property [To] As String = "" Implements OL._MailItem.To
        Public Property Subject As String = "" Implements OL._MailItem.Subject
        Public Property Body As String = "" Implements OL._MailItem.Body

        Public ReadOnly Property Attachments As OL.Attachments Implements OL._MailItem.Attachments
            Get
                Return m_attachments
            End Get
        End Property

        ''' <summary>Saves the draft: the message in the outbox.</summary>
        Public Sub Save() Implements OL._MailItem.Save
            Outbox.Write(m_id, [To], Subject, Body, m_attachments.Files)
        End Sub

        ''' <summary>Shows the message to the user: here it is the outbox file, written again.</summary>
        Public Sub Display(Optional Modal As Object = Nothing) Implements OL._MailItem.Display
            ' Outlook's Display opens the message in a window, but here Display only writes the
            ' outbox file again.
            Save()
        End Sub
    End Class

    Public Class AttachmentList
        Implements OL.Attachments

        Public ReadOnly Files As New List(Of String)

        Public Function Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing) As OL.Attachment Implements OL.Attachments.Add
            Dim file As String = CStr(Source)
            If Not IO.File.Exists(file) Then Throw New COMException("Cannot find the file " & file)
            Files.Add(file)
            Return New Attachment()
        End Function

        Default Public ReadOnly Property Item(Index As Object) As OL.Attachment Implements OL.Attachments.Item
            Get
                If CInt(Index) < 1 OrElse CInt(Index) > Files.Count Then Throw New COMException("Index out of range")
                ' Outlook returns the attachment at that index, but this stub returns a new empty
                ' Attachment. The enumerator below does the same.
                Return New Attachment()
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Files.Select(Function(f) CType(New Attachment(), OL.Attachment)).GetEnumerator()
        End Function
    End Class

    Public Class Attachment
        Implements OL.Attachment
    End Class

End Namespace
