' Declares the COM interfaces for sending mail through MAPI. A session interface signs on and
' exposes an integer session identifier. A messages interface carries subject, note text,
' recipient and attachment properties and has Compose and Send methods. Each IMapiMessages member
' has a fixed DispId, the dispatch number COM uses to find that member on the control.
Imports TorriMex
Namespace Global.MSMAPI
'''<summary>IMapiMessages interface.</summary>
<System.Runtime.InteropServices.ComImportAttribute(),  _
 System.Runtime.InteropServices.GuidAttribute("F49AC0B2-DF74-11cf-8E74-00A0C90F26F8")>  _
Public Interface IMapiMessages
    ''' <summary>
    ''' The DispIds are not consecutive, so each one must stay exactly as it is to reach the right
    ''' member.
    ''' </summary>
    <System.Runtime.InteropServices.DispIdAttribute(7)> _
    Property AttachmentIndex() As System.Int32
    ''' <summary>
    ''' As in the MAPI control, AttachmentIndex selects the attachment slot that AttachmentPathName
    ''' reads or writes.
    ''' </summary>
    <System.Runtime.InteropServices.DispIdAttribute(9)> _
    Property AttachmentPathName() As System.String
    <System.Runtime.InteropServices.DispIdAttribute(20)> _
    Property MsgNoteText() As System.String
    <System.Runtime.InteropServices.DispIdAttribute(28)> _
    Property RecipDisplayName() As System.String
    ''' <summary>
    ''' This SessionID is writable, unlike the read-only one on MAPISession.
    ''' </summary>
    <System.Runtime.InteropServices.DispIdAttribute(31)> _
    Property SessionID() As System.Int32
    <System.Runtime.InteropServices.DispIdAttribute(32)> _
    Property MsgSubject() As System.String
    <System.Runtime.InteropServices.DispIdAttribute(35)> _
    Sub Compose()
    ''' <summary>
    ''' vDialog is marshaled as a VARIANT and may be omitted.
    ''' </summary>
    <System.Runtime.InteropServices.DispIdAttribute(43)> _
    Sub Send(<System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal vDialog As Object)
End Interface
'''<summary>The MAPI messages control as the code uses it.</summary>
Public Interface MAPIMessages
    Inherits IMapiMessages
End Interface
'''<summary>The MAPI session control: signs on and hands its SessionID to MAPIMessages.</summary>
Public Interface MAPISession
    Property DownLoadMail() As Boolean
    Property NewSession() As Boolean
    ReadOnly Property SessionID() As System.Int32
    Sub SignOn()
    Sub SignOff()
End Interface
End Namespace
