' Declares the Outlook COM interop types used to build an e-mail. An enum lists item kinds, and
' Application.CreateItem takes one of them and returns a plain Object. For a mail kind, the caller
' treats that Object as MailItem, whose members come from _MailItem: subject, recipients, body,
' attachments, display and save. Only _MailItem and Attachments are ComImport interfaces with
' fixed GUIDs and DispIds.
Imports TorriMex
Imports System
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports System.Collections
Imports System.Security
Imports System.ComponentModel

Namespace Global.Microsoft.Office.Interop.Outlook

#Region "Enums"

    ''' <summary>
    ''' The values follow Outlook's item-type constants; 8 to 10 are not listed, so the SMS value is
    ''' 11.
    ''' </summary>
    Public Enum OlItemType
        olMailItem = 0
        olAppointmentItem = 1
        olContactItem = 2
        olTaskItem = 3
        olJournalItem = 4
        olNoteItem = 5
        olPostItem = 6
        olDistributionListItem = 7
        olMobileItemSMS = 11
        olMobileItemMMS = 12
    End Enum

#End Region

#Region "Main Interface"

    ''' <summary>
    ''' Because Attachments inherits IEnumerable, it can be walked with For Each.
    ''' </summary>
    <ComImport>
    <Guid("0006303C-0000-0000-C000-000000000046")>
    Public Interface Attachments
        Inherits IEnumerable

#Region "Public Methods"

        ''' <summary>
        ''' Default property, so attachments(i) reads an item; Outlook collections count from 1, and
        ''' Index travels as a VARIANT.
        ''' </summary>
        <DispId(0)>
        Default ReadOnly Property Item(<[In], MarshalAs(UnmanagedType.Struct)> Index As Object) As <MarshalAs(UnmanagedType.Interface)> Attachment

        ''' <summary>
        ''' Only Source is required; the optional arguments default to Nothing and are passed as
        ''' VARIANTs.
        ''' </summary>
        <DispId(101)>
        Function Add(<[In], MarshalAs(UnmanagedType.Struct)> Source As Object, <[In], MarshalAs(UnmanagedType.Struct)> Optional Type As Object = Nothing, <[In], MarshalAs(UnmanagedType.Struct)> Optional Position As Object = Nothing, <[In], MarshalAs(UnmanagedType.Struct)> Optional DisplayName As Object = Nothing) As <MarshalAs(UnmanagedType.Interface)> Attachment

#End Region

    End Interface
#End Region

    <ComImport>
    <Guid("00063034-0000-0000-C000-000000000046")>
    Public Interface _MailItem

        <DispId(63509)>
        ReadOnly Property Attachments() As <MarshalAs(UnmanagedType.Interface)> Attachments
        <DispId(37120)>
        Property Body() As String
        <DispId(55)>
        Property Subject() As String

        ''' <summary>
        ''' Modal is an optional VARIANT; passing True makes Outlook show the item window modally.
        ''' </summary>
        <DispId(61606)>
        Sub Display(<[In], [Optional], MarshalAs(UnmanagedType.Struct)> Modal As Object)
        <DispId(61512)>
        Sub Save()
        <DispId(3588)>
        Property [To]() As String

    End Interface

    ''' <summary>One attachment of a mail item; the code reaches it only through Attachments.</summary>
    Public Interface Attachment
    End Interface

    ''' <summary>The mail item as the code uses it: the members of _MailItem.</summary>
    Public Interface MailItem
        Inherits _MailItem
    End Interface

    ''' <summary>The Outlook application object: creates the mail item.</summary>
    Public Interface Application
        ''' <summary>
        ''' The result is Object, so callers cast it, for example to MailItem after passing
        ''' olMailItem.
        ''' </summary>
        Function CreateItem(ItemType As OlItemType) As Object
    End Interface

End Namespace
