' Wraps a native library of documents, pages, archives, a trash box and a clipboard area, giving
' each export an instance method that returns its Integer status. An instance owns one native
' session: Init writes the handle into m_handle and sets m_bInitialized, every other public method
' returns -3 without any native call until that flag is set, and FreeToolbox clears it on success.
' Text results arrive in StringBuilder buffers whose capacity is passed beside them and, in most
' methods only after a status test, are copied into ByRef strings. Image methods lock a
' caller-supplied Bitmap and let native code write its pixels.
Imports System.Text
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Nothing here is Shared except the P/Invoke declarations, so each instance keeps its own handle
''' and flag, and a session belongs to the instance whose Init call created it.
''' </summary>
Public Class SceyeSphereToolboxNET

    ''' <summary>
    ''' ByRef pHandle passes the address of the caller's IntPtr, so native code can write the new
    ''' session handle straight into it; Init passes m_handle here. This is the only declaration
    ''' with ExactSpelling set, so the runtime looks the export up by exactly the name given.
    ''' CharSet.Unicode marshals the unlock code and settings strings as UTF-16, matching the
    ''' wchar_t prototypes quoted further down.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="InitToolbox", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_InitToolbox(ByRef pHandle As IntPtr, _
        strUnlockCode As String, strApiSettings As String) As Integer
    End Function

    ''' <summary>
    ''' Also takes the handle ByRef, so the native release can overwrite m_handle; FreeToolbox
    ''' decides whether a session is live from m_bInitialized, not from the handle's value.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="FreeToolbox", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_FreeToolbox(ByRef pHandle As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' This and every declaration after it take the session handle by value as first argument and
    ''' return an Integer status. StringBuilder parameters are output buffers that native code
    ''' fills; each is paired with an Integer size, and the wrappers always pass the same constant
    ''' they used as the StringBuilder's capacity. SetLastError records the thread's last Win32
    ''' error after each call, but no wrapper here reads it.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ArchiveCleanup", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ArchiveCleanup(pHandle As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Archives are addressed by an integer index; ArchiveCreate reports the index of a new archive
    ''' through its ByRef argument.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ArchiveOpen", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ArchiveOpen(pHandle As IntPtr, iArchiveIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Takes only the handle, so which archive it acts on is state held by the native session.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ArchiveClose", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ArchiveClose(pHandle As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' iReadOnly is an Integer flag rather than a Boolean, and iCreatedArchiveIndex is written by
    ''' native code through its reference.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ArchiveCreate", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ArchiveCreate(pHandle As IntPtr, strName As String, iReadOnly As Integer, ByRef iCreatedArchiveIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Pass-through by index; only a status comes back.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ArchiveDelete", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ArchiveDelete(pHandle As IntPtr, iArchiveIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' ByRef iArchiveCount receives the count directly in the caller's variable.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ArchiveGetCount", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ArchiveGetCount(pHandle As IntPtr, ByRef iArchiveCount As Integer) As Integer
    End Function

    ''' <summary>
    ''' Index selects the archive and strNewArchiveName goes in as a UTF-16 input string.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ArchiveRename", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ArchiveRename(pHandle As IntPtr, iArchiveIndex As Integer, strNewArchiveName As String) As Integer
    End Function

    ''' <summary>
    ''' Three text outputs, each directly followed by its capacity in characters, plus iReadOnly and
    ''' iDocCount written through their references. The wrapper gives the name MAX_PATH_LENGTH
    ''' characters and the two timestamps MAX_GUID_LENGTH.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ArchiveGetInfo", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ArchiveGetInfo(pHandle As IntPtr, iArchiveIndex As Integer, _
         strArchiveName As System.Text.StringBuilder, iMaxBufferSize_Name As Integer, ByRef iReadOnly As Integer, ByRef iDocCount As Integer, _
         strArchiveCreated As System.Text.StringBuilder, iMaxBufferSize_Created As Integer, _
         strArchiveModified As System.Text.StringBuilder, iMaxBufferSize_Modified As Integer) As Integer
    End Function

    ''' <summary>
    ''' strDocIdentifier is filled by native code up to iBufferSize_DocID characters; iAsynchronous
    ''' is passed as a plain Integer, and the wrapper adds no waiting or polling of its own.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="AddSinglePageDocument", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_AddSinglePageDocument(pHandle As IntPtr, strImagePath As String, strDocType As String, _
        strDocIdentifier As StringBuilder, iBufferSize_DocID As Integer, iAsynchronous As Integer) As Integer
    End Function


    ''' <summary>
    ''' Workspace header: four text buffers, each with its capacity, then the read-only flag and
    ''' document count by reference.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="WorkspaceGetInfo", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_WorkspaceGetInfo(pHandle As IntPtr, strName As System.Text.StringBuilder, iMaxBufferSize_Name As Integer, _
         strVersion As System.Text.StringBuilder, iMaxBufferSize_Version As Integer, _
         strCreated As System.Text.StringBuilder, iMaxBufferSize_Created As Integer, _
         strModified As System.Text.StringBuilder, iMaxBufferSize_Modified As Integer, ByRef iReadOnly As Integer, _
         ByRef iDoCount As Integer) As Integer
    End Function


    ''' <summary>
    ''' Five ByRef Integers receive width, height, size, resolution and rotation for the image named
    ''' by strPageIdentifier and strImageType; no buffers are involved.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetImageInfo", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetImageInfo(pHandle As IntPtr, strPageIdentifier As String, strImageType As String, ByRef iWidth As Integer, ByRef iHeight As Integer, _
        ByRef iImageSize As Integer, ByRef iResolution As Integer, ByRef iRotationAngle As Integer) As Integer
    End Function

    ''' <summary>
    ''' Same argument list as GetImageInfo with a trailing ByRef colour mode, bound to a separate
    ''' export.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetImageInfo2", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetImageInfo2(pHandle As IntPtr, strPageIdentifier As String, strImageType As String, ByRef iWidth As Integer, ByRef iHeight As Integer, _
        ByRef iImageSize As Integer, ByRef iResolution As Integer, ByRef iRotationAngle As Integer, _
        ByRef iColormode As Integer) As Integer
    End Function


    ''' <summary>
    ''' Workspace summary: document count by reference plus version and two timestamps into sized
    ''' buffers.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetWorkspaceInfo_Base", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetWorkspaceInfo_Base(pHandle As IntPtr, ByRef iDocCount As Integer, strVersion As System.Text.StringBuilder, iBufferSize_Version As Integer, _
         strCreatedTimestamp As System.Text.StringBuilder, iBufferSize_CreatedTimestamp As Integer, _
         strModifiedTimestamp As System.Text.StringBuilder, iBufferSize_ModifiedTimestamp As Integer) As Integer
    End Function

    ''' <summary>
    ''' Document at position iDocIndex: page count and read-only flag by reference, and six text
    ''' fields, each buffer followed by its size.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetWorkspaceInfo_Document", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetWorkspaceInfo_Document(pHandle As IntPtr, iDocIndex As Integer, ByRef iPageCount As Integer, strDocIdentifier As System.Text.StringBuilder, iBufferSize_DocID As Integer, _
        strVersion As System.Text.StringBuilder, iBufferSize_Version As Integer, strDocType As System.Text.StringBuilder, iBufferSize_DocType As Integer, _
        strDocName As System.Text.StringBuilder, iBufferSize_DocName As Integer, _
        strCreatedTimestamp As System.Text.StringBuilder, iBufferSize_CreatedTimestamp As Integer, _
        strModifiedTimestamp As System.Text.StringBuilder, iBufferSize_ModifiedTimestamp As Integer, _
        ByRef iReadOnly As Integer) As Integer
    End Function

    ''' <summary>
    ''' Page iPageIndex of document iDocIndex; unlike the ByDocIdentifier page export below, this
    ''' one returns no rotation angle.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetWorkspaceInfo_Page", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetWorkspaceInfo_Page(pHandle As IntPtr, iDocIndex As Integer, iPageIndex As Integer, strPageIdentifier As System.Text.StringBuilder, iBufferSize_PageID As Integer, _
        strPageSource As System.Text.StringBuilder, iBufferSize_Source As Integer, _
        strCreatedTimestamp As System.Text.StringBuilder, iBufferSize_CreatedTimestamp As Integer, _
        strModifiedTimestamp As System.Text.StringBuilder, iBufferSize_ModifiedTimestamp As Integer) As Integer
    End Function


    ''' <summary>
    ''' Fills strIdentifier with a new identifier of at most iBufferSize_Identifier characters.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="CreateIdentifier", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_CreateIdentifier(pHandle As IntPtr, strIdentifier As System.Text.StringBuilder, iBufferSize_Identifier As Integer) As Integer
    End Function


    ''' <summary>
    ''' Session settings are keyed by name; the string getter writes into a sized buffer, while the
    ''' Long getter and setter move a 32-bit VB Integer.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetSetting_String", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetSetting_String(pHandle As IntPtr, strSettingName As String, strSettingValue As System.Text.StringBuilder, iBufferSize_SettingValue As Integer) As Integer
    End Function

    ''' <summary>
    ''' Both name and value go in as UTF-16 input strings.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="SetSetting_String", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_SetSetting_String(pHandle As IntPtr, strSettingName As String, strSettingValue As String) As Integer
    End Function

    ''' <summary>
    ''' The value is written through the reference; the return is only the status.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetSetting_Long", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetSetting_Long(pHandle As IntPtr, strSettingName As String, ByRef iSettingValue As Integer) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="SetSetting_Long", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_SetSetting_Long(pHandle As IntPtr, strSettingName As String, iSettingValue As Integer) As Integer
    End Function

    ''' <summary>
    ''' iRetVal receives the task's state, separate from the function's own status result.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IsAsyncTaskReady", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IsAsyncTaskReady(pHandle As IntPtr, strTaskIdentifier As String, ByRef iRetVal As Integer) As Integer
    End Function


    ''' <summary>
    ''' Starts watching strMonitorFolderPath; StopHotFolderMonitor takes only the handle.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="StartHotFolderMonitor", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_StartHotFolderMonitor(pHandle As IntPtr, strMonitorFolderPath As String) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="StopHotFolderMonitor", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_StopHotFolderMonitor(pHandle As IntPtr) As Integer
    End Function


    ''' <summary>
    ''' Writes the identifier of a found page into the buffer; the wrapper treats a positive return
    ''' as meaning an identifier is present.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="HotFolderFileFound", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_HotFolderFileFound(pHandle As IntPtr, strPageIdentifier As StringBuilder, iBufferSize_PageIdentifier As Integer) As Integer
    End Function

    ''' <summary>
    ''' Builds a new document from a page already known by identifier and returns the new document
    ''' identifier in a sized buffer.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="AddSinglePageDocumentFromExistingPage", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_AddSinglePageDocumentFromExistingPage(pHandle As IntPtr, strPageIdentifier As String, _
        strDocIdentifier As StringBuilder, iBufferSize_DocIdentifier As Integer) As Integer
    End Function

    ''' <summary>
    ''' Both identifiers are inputs; nothing but the status comes back.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="AppendPageToDocumentFromExistingPage", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_AppendPageToDocumentFromExistingPage(pHandle As IntPtr, strPageIdentifier As String, strDocIdentifier As String) As Integer
    End Function

    ''' <summary>
    ''' Imports pixels from a named shared-memory block whose width, height and colour mode the
    ''' caller states; the new page identifier comes back in a sized buffer.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ImportSinglePageFromExternalSharedMem", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ImportSinglePageFromExternalSharedMem(pHandle As IntPtr, strSharedMemName As String, iWidth As Integer, iHeight As Integer, iColormode As Integer, _
        strPageIdentifier As StringBuilder, iBufferSize_PageIdentifier As Integer) As Integer
    End Function

    ''' <summary>
    ''' Same as the previous import with iResolution inserted before the output buffer.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ImportSinglePageFromExternalSharedMem2", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ImportSinglePageFromExternalSharedMem2(pHandle As IntPtr, strSharedMemName As String, iWidth As Integer, iHeight As Integer, iColormode As Integer, _
        iResolution As Integer, _
        strPageIdentifier As StringBuilder, iBufferSize_PageIdentifier As Integer) As Integer
    End Function


    ''' <summary>
    ''' Polled like HotFolderFileFound: the wrapper reads a page identifier from it only when the
    ''' status is positive.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ExternalSharedMemSnapshotReady", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ExternalSharedMemSnapshotReady(pHandle As IntPtr, strPageIdentifier As StringBuilder, iBufferSize_PageIdentifier As Integer) As Integer
    End Function

    ''' <summary>
    ''' iExportFormat is an Integer code passed through unchanged; GetExportProgress reports on
    ''' exports by index.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ExportDocument", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ExportDocument(pHandle As IntPtr, strDocIdentifier As String, strTargetPath As String, iExportFormat As Integer) As Integer
    End Function

    ''' <summary>
    ''' Opens an update given a type and an index; SetDocInfo and AddPage that follow pass only
    ''' input strings.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="WSUpdate_Begin", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_WSUpdate_Begin(pHandle As IntPtr, iUpdateType As Integer, iUpdateIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Six input strings describing a document; nothing is returned but the status.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="WSUpdate_SetDocInfo", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_WSUpdate_SetDocInfo(pHandle As IntPtr, strDocIdentifier As String, strVersion As String, strDocType As String, strDocName As String, _
        strCreatedTimestamp As String, strModifiedTimestamp As String) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="WSUpdate_AddPage", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_WSUpdate_AddPage(pHandle As IntPtr, strPageIdentifier As String, strSource As String, _
        strCreatedTimestamp As String, strModifiedTimestamp As String) As Integer
    End Function

    ''' <summary>
    ''' The only WSUpdate export with an output buffer; the wrapper copies its document identifier
    ''' only on a status of exactly 0.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="WSUpdate_Commit", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_WSUpdate_Commit(pHandle As IntPtr, strDocIdentifier As StringBuilder, _
         iBufferSize_DocIdentifier As Integer) As Integer
    End Function


    ''' <summary>
    ''' Takes only the handle.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="WSUpdate_Abort", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_WSUpdate_Abort(pHandle As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Reports on export iExportIndex: document identifier and final filename into sized buffers,
    ''' four progress and result Integers by reference.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetExportProgress", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetExportProgress(pHandle As IntPtr, iExportIndex As Integer, strDocIdentifier As System.Text.StringBuilder, iBufferSize_DocIdentifier As Integer, _
        ByRef iPageProgress As Integer, ByRef iCurrentPageIndex As Integer, ByRef iPageCount As Integer, ByRef iExportResult As Integer, _
        strFinalFilename As System.Text.StringBuilder, iMaxBufferSize_FinalFilename As Integer) As Integer
    End Function

    ''' <summary>
    ''' Sets the rotation of one page inside one document; both are identified by string.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="UpdatePageRotation", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_UpdatePageRotation(pHandle As IntPtr, strDocIdentifier As String, strPageIdentifier As String, iRotationAngle As Integer) As Integer
    End Function

    ''' <summary>
    ''' Global settings mirror the session settings above with the same parameter shapes, bound to
    ''' separate exports.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetGlobalSetting_String", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetGlobalSetting_String(pHandle As IntPtr, strGlobalSettingName As String, strGlobalSettingValue As System.Text.StringBuilder, iBufferSize_GlobalSettingValue As Integer) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="SetGlobalSetting_String", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_SetGlobalSetting_String(pHandle As IntPtr, strGlobalSettingName As String, strGlobalSettingValue As String) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetGlobalSetting_Long", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetGlobalSetting_Long(pHandle As IntPtr, strGlobalSettingName As String, ByRef iGlobalSettingValue As Integer) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="SetGlobalSetting_Long", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_SetGlobalSetting_Long(pHandle As IntPtr, strGlobalSettingName As String, iGlobalSettingValue As Integer) As Integer
    End Function


    ''' <summary>
    ''' pImageData is a raw pointer rather than a managed array, so the memory behind it must stay
    ''' fixed for the whole call; the wrappers pass the Scan0 of a locked bitmap and its byte count
    ''' as iMaxBufferSize.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetImageData", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetImageData(pHandle As IntPtr, strImageIdentifier As String, strImageType As String, _
         pImageData As IntPtr, iMaxBufferSize As Integer) As Integer
    End Function

    ''' <summary>
    ''' Trash box operations identify documents and pages by string, while the GetInfo exports below
    ''' enumerate trash contents by index in the same shape as the workspace ones.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_CopyDocumentToTrash", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_CopyDocumentToTrash(pHandle As IntPtr, strDocIdentifier As String) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_CopyPageToTrash", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_CopyPageToTrash(pHandle As IntPtr, strPageIdentifier As String) As Integer
    End Function

    ''' <summary>
    ''' Same shape as GetWorkspaceInfo_Base, for the trash box.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_GetInfo_Base", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_GetInfo_Base(pHandle As IntPtr, ByRef iDocCount As Integer, strVersion As System.Text.StringBuilder, iBufferSize_Version As Integer, _
         strCreatedTimestamp As System.Text.StringBuilder, iBufferSize_CreatedTimestamp As Integer, _
         strModifiedTimestamp As System.Text.StringBuilder, iBufferSize_ModifiedTimestamp As Integer) As Integer
    End Function

    ''' <summary>
    ''' Same shape as GetWorkspaceInfo_Document but without the read-only flag.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_GetInfo_Document", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_GetInfo_Document(pHandle As IntPtr, iDocIndex As Integer, ByRef iPageCount As Integer, strDocIdentifier As System.Text.StringBuilder, iBufferSize_DocID As Integer, _
        strVersion As System.Text.StringBuilder, iBufferSize_Version As Integer, strDocType As System.Text.StringBuilder, iBufferSize_DocType As Integer, _
        strDocName As System.Text.StringBuilder, iBufferSize_DocName As Integer, _
        strCreatedTimestamp As System.Text.StringBuilder, iBufferSize_CreatedTimestamp As Integer, _
        strModifiedTimestamp As System.Text.StringBuilder, iBufferSize_ModifiedTimestamp As Integer) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_GetInfo_Page", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_GetInfo_Page(pHandle As IntPtr, iDocIndex As Integer, iPageIndex As Integer, strPageIdentifier As System.Text.StringBuilder, iBufferSize_PageID As Integer, _
        strPageSource As System.Text.StringBuilder, iBufferSize_Source As Integer, _
        strCreatedTimestamp As System.Text.StringBuilder, iBufferSize_CreatedTimestamp As Integer, _
        strModifiedTimestamp As System.Text.StringBuilder, iBufferSize_ModifiedTimestamp As Integer) As Integer
    End Function


    ''' <summary>
    ''' Same pointer-and-size contract as GetImageData, for images held in the trash box.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_GetImageData", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_GetImageData(pHandle As IntPtr, strImageIdentifier As String, strImageType As String, _
         pImageData As IntPtr, iMaxBufferSize As Integer) As Integer
    End Function

    ''' <summary>
    ''' Same pointer-and-size contract as GetImageData, for images held in the clipboard area.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntClipboard_GetImageData", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntClipboard_GetImageData(pHandle As IntPtr, strImageIdentifier As String, strImageType As String, _
         pImageData As IntPtr, iMaxBufferSize As Integer) As Integer
    End Function

    ''' <summary>
    ''' Returns a document identifier in strNewDocIdentifier, a buffer separate from the identifier
    ''' passed in.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_RestoreDocumentFromTrash", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_RestoreDocumentFromTrash(pHandle As IntPtr, strDocIdentifier As String, strNewDocIdentifier As System.Text.StringBuilder, iBufferSize_NewDocID As Integer) As Integer
    End Function

    ''' <summary>
    ''' The page restore also answers with a document identifier, not a page identifier.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_RestorePageFromTrash", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_RestorePageFromTrash(pHandle As IntPtr, strPageIdentifier As String, strNewDocIdentifier As System.Text.StringBuilder, iBufferSize_NewDocID As Integer) As Integer
    End Function


    ''' <summary>
    ''' ByRef iDiskSpace receives the figure as a 32-bit Integer.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_GetUsedDiskSpace", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_GetUsedDiskSpace(pHandle As IntPtr, ByRef iDiskSpace As Integer) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_ClearTrash", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_ClearTrash(pHandle As IntPtr) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_ClearDocument", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_ClearDocument(pHandle As IntPtr, strDocIdentifier As String) As Integer
    End Function

    ''' <summary>
    ''' Same output set as GetImageInfo, for a page in the trash box.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_GetImageInfo", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_GetImageInfo(pHandle As IntPtr, strPageIdentifier As String, strImageType As String, ByRef iWidth As Integer, ByRef iHeight As Integer, _
        ByRef iImageSize As Integer, ByRef iResolution As Integer, ByRef iRotationAngle As Integer) As Integer
    End Function


    ''' <summary>
    ''' Looks a document up by identifier instead of index, so it has no document-identifier output;
    ''' page count and read-only flag come back by reference.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetWorkspaceInfo_Document_ByDocIdentifier", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetWorkspaceInfo_Document_ByDocIdentifier(pHandle As IntPtr, strDocIdentifier As String, ByRef iPageCount As Integer, strVersion As System.Text.StringBuilder, iBufferSize_Version As Integer, _
        strDocType As System.Text.StringBuilder, iBufferSize_DocType As Integer, _
        strDocName As System.Text.StringBuilder, iBufferSize_DocName As Integer, _
        strCreatedTimestamp As System.Text.StringBuilder, iBufferSize_Created As Integer, _
        strModifiedTimestamp As System.Text.StringBuilder, _
        iBufferSize_Modified As Integer, ByRef iReadOnly As Integer) As Integer
    End Function

    ''' <summary>
    ''' Page iPageIndex of the document named by strDocIdentifier; it is the only page-info export
    ''' that also returns a rotation angle.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetWorkspaceInfo_Page_ByDocIdentifier", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetWorkspaceInfo_Page_ByDocIdentifier(pHandle As IntPtr, strDocIdentifier As String, iPageIndex As Integer, _
        strPageIdentifier As System.Text.StringBuilder, iBufferSize_PageIdentifier As Integer, _
        strPageSource As System.Text.StringBuilder, iBufferSize_PageSource As Integer, _
        strCreatedTimestamp As System.Text.StringBuilder, iBufferSize_CreatedTimestamp As Integer, _
        strModifiedTimestamp As System.Text.StringBuilder, iBufferSize_ModifiedTimestamp As Integer, _
        ByRef iRotationAngle As Integer) As Integer
    End Function

    ''' <summary>
    ''' Clipboard area operations mirror the trash box ones: copy in, paste back with a new
    ''' identifier, enumerate by index, read images and clear.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntClipboard_CopyDocumentToClipboard", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntClipboard_CopyDocumentToClipboard(pHandle As IntPtr, strDocIdentifier As String) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntClipboard_CopyPageToClipboard", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntClipboard_CopyPageToClipboard(pHandle As IntPtr, strPageIdentifier As String) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntClipboard_PasteDocumentFromClipboard", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntClipboard_PasteDocumentFromClipboard(pHandle As IntPtr, strDocIdentifier As String, strNewDocIdentifier As System.Text.StringBuilder, iBufferSize_NewDocID As Integer) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntClipboard_PastePageFromClipboard", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntClipboard_PastePageFromClipboard(pHandle As IntPtr, strPageIdentifier As String, strNewDocIdentifier As System.Text.StringBuilder, iBufferSize_NewDocID As Integer) As Integer
    End Function


    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntClipboard_GetInfo_Base", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntClipboard_GetInfo_Base(pHandle As IntPtr, ByRef iDocCount As Integer, strVersion As System.Text.StringBuilder, iBufferSize_Version As Integer, _
         strCreatedTimestamp As System.Text.StringBuilder, iBufferSize_CreatedTimestamp As Integer, _
         strModifiedTimestamp As System.Text.StringBuilder, iBufferSize_ModifiedTimestamp As Integer) As Integer
    End Function

    ''' <summary>
    ''' Same six buffers in the same order as IntTrashbox_GetInfo_Document.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntClipboard_GetInfo_Document", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntClipboard_GetInfo_Document(pHandle As IntPtr, iDocIndex As Integer, ByRef iPageCount As Integer, strDocIdentifier As System.Text.StringBuilder, iBufferSize_DocID As Integer, _
        strVersion As System.Text.StringBuilder, iBufferSize_Version As Integer, strDocType As System.Text.StringBuilder, iBufferSize_DocType As Integer, _
        strDocName As System.Text.StringBuilder, iBufferSize_DocName As Integer, _
        strCreatedTimestamp As System.Text.StringBuilder, iBufferSize_CreatedTimestamp As Integer, _
        strModifiedTimestamp As System.Text.StringBuilder, iBufferSize_ModifiedTimestamp As Integer) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntClipboard_GetInfo_Page", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntClipboard_GetInfo_Page(pHandle As IntPtr, iDocIndex As Integer, iPageIndex As Integer, strPageIdentifier As System.Text.StringBuilder, iBufferSize_PageID As Integer, _
        strPageSource As System.Text.StringBuilder, iBufferSize_Source As Integer, _
        strCreatedTimestamp As System.Text.StringBuilder, iBufferSize_CreatedTimestamp As Integer, _
        strModifiedTimestamp As System.Text.StringBuilder, iBufferSize_ModifiedTimestamp As Integer) As Integer
    End Function


    ''' <summary>
    ''' Same output set as GetImageInfo, for a page in the clipboard area.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntClipboard_GetImageInfo", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntClipboard_GetImageInfo(pHandle As IntPtr, strPageIdentifier As String, strImageType As String, ByRef iWidth As Integer, ByRef iHeight As Integer, _
        ByRef iImageSize As Integer, ByRef iResolution As Integer, ByRef iRotationAngle As Integer) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntClipboard_ClearClipboard", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntClipboard_ClearClipboard(pHandle As IntPtr) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntClipboard_ClearDocument", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntClipboard_ClearDocument(pHandle As IntPtr, strDocIdentifier As String) As Integer
    End Function

    ''' <summary>
    ''' Unlike StartHotFolderMonitor, the Twain start export takes no folder path.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="Twain_StartHotFolderMonitor", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_Twain_StartHotFolderMonitor(pHandle As IntPtr) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="Twain_StopHotFolderMonitor", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_Twain_StopHotFolderMonitor(pHandle As IntPtr) As Integer
    End Function


    ''' <summary>
    ''' Same output contract as HotFolderFileFound.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="Twain_HotFolderFileFound", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_Twain_HotFolderFileFound(pHandle As IntPtr, strPageIdentifier As StringBuilder, iBufferSize_PageIdentifier As Integer) As Integer
    End Function


    ''' <summary>
    ''' Takes the licence name as input and returns status, source and validity text in three sized
    ''' buffers.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="License_Query", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_License_Query(pHandle As IntPtr, strLicense As String, strStatus As System.Text.StringBuilder, iMaxBufferSize_Status As Integer, _
         strSource As System.Text.StringBuilder, iMaxBufferSize_Source As Integer, _
         strValidUntil As System.Text.StringBuilder, iMaxBufferSize_Valid As Integer) As Integer
    End Function
    'DLL_API int License_Query(void* pHandle, wchar_t* strLicense,
    ' wchar_t* strStatus, int iMaxBufferSize_Status, wchar_t* strSource, int iMaxBufferSize_Source,
    ' wchar_t* strValidUntil, int iMaxBufferSize_Valid);

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="License_CreateOrUpdate", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_License_CreateOrUpdate(pHandle As IntPtr, _
         iLicenseType As Integer, strSerialNumber As String, strRegistrationName As String, strFeature As String, _
         iActivationState As Integer) As Integer
    End Function
    'DLL_API int License_CreateOrUpdate(void* pHandle, int iLicenseType, wchar_t* strSerialNumber,
    '   wchar_t* strRegistrationName, wchar_t* strFeature, int iActivationState);

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetInputProgress", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetInputProgress(pHandle As IntPtr, iInputIndex As Integer, _
         strDocIdentifier As System.Text.StringBuilder, iBufferSize_DocIdentifier As Integer, _
         strFilePath As System.Text.StringBuilder, iBufferSize_Filepath As Integer, _
         strDocType As System.Text.StringBuilder, iBufferSize_DocType As Integer, _
         ByRef iProgress As Integer, ByRef iResultCode As Integer, _
         strErrorDescription As System.Text.StringBuilder, iBufferSize_ErrorDescription As Integer) As Integer
    End Function


    ''' <summary>
    ''' EntryPoint binds this declaration to the export License_GetHashLock, so the managed name and
    ''' the native export name differ; searching for either name alone finds only one side.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="License_GetHashLock", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_License_GetHashcode(pHandle As IntPtr, strHashCode As System.Text.StringBuilder, iBufferSize_Hashcode As Integer) As Integer
    End Function

    ''' <summary>
    ''' Reads one detail field, chosen by iDetailIndex, of a document into a buffer; the wrapper
    ''' sizes it at 65536 characters.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetDocumentDetails", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetDocumentDetails(pHandle As IntPtr, strDocIdentifier As String, iDetailIndex As Integer, _
        strDetailContent As System.Text.StringBuilder, iBufferSize_DetailContent As Integer) As Integer
    End Function
    'DLL_API int GetDocumentDetails(void* pHandle, wchar_t* strDocIdentifier, int iDetailIndex,
    '   wchar_t* strDetailContent, int iBufferSize_DetailContent);


    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetPageDetails", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetPageDetails(pHandle As IntPtr, strPageIdentifier As String, iDetailIndex As Integer, _
        strDetailContent As System.Text.StringBuilder, iBufferSize_DetailContent As Integer) As Integer
    End Function
    'DLL_API int GetPageDetails(void* pHandle, wchar_t* strPageIdentifier, int iDetailIndex,
    '    wchar_t* strDetailContent, int iBufferSize_DetailContent);

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="SetDocumentDetails", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_SetDocumentDetails(pHandle As IntPtr, strDocIdentifier As String, iDetailIndex As Integer, _
        strDetailContent As String) As Integer
    End Function
    'DLL_API int SetDocumentDetails(void* pHandle, wchar_t* strDocIdentifier, int iDetailIndex,
    '   wchar_t* strDetailContent);

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="SetPageDetails", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_SetPageDetails(pHandle As IntPtr, strPageIdentifier As String, iDetailIndex As Integer, _
        strDetailContent As String) As Integer
    End Function
    'DLL_API int SetPageDetails(void* pHandle, wchar_t* strPageIdentifier, int iDetailIndex,
    '   wchar_t* strDetailContent);

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="PrintDocument", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_PrintDocument(pHandle As IntPtr, strDocIdentifier As String, strPrinterName As String, _
         iPrintCount As Integer, iFromPage As Integer, iToPage As Integer) As Integer
    End Function

    ''' <summary>
    ''' Takes a document identifier and a target folder; only the status comes back.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="ExtractDocument", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ExtractDocument(pHandle As IntPtr, strDocIdentifier As String, strTargetFolder As String) As Integer
    End Function

    ''' <summary>
    ''' Unlike GetImageData this takes the image by file path and is told the buffer's width and
    ''' height as unsigned values; the image's own width and height come back in separate ByRef
    ''' arguments.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="GetImageDirect", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetImageDirect(pHandle As IntPtr, strImagePath As String, pImageData As IntPtr, _
        iBufferWidth As UInt32, iBufferHeight As UInt32, _
        iMaxBufferSize As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
    End Function

    ''' <summary>
    ''' Trash box counterpart of GetDocumentDetails.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_GetDocumentDetails", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_GetDocumentDetails(pHandle As IntPtr, strDocIdentifier As String, iDetailIndex As Integer, _
        strDetailContent As System.Text.StringBuilder, iBufferSize_DetailContent As Integer) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_SetDocumentDetails", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_SetDocumentDetails(pHandle As IntPtr, strDocIdentifier As String, iDetailIndex As Integer, _
         strDetailContent As String) As Integer
    End Function

    ''' <summary>
    ''' Variant of CopyDocumentToTrash that also returns the identifier the document has inside the
    ''' trash box.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_CopyDocumentToTrash2", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_CopyDocumentToTrash2(pHandle As IntPtr, strDocIdentifier As String, _
        strTrashboxIdentifier As System.Text.StringBuilder, iBufferSize_TrashDocIdentifier As Integer _
        ) As Integer
    End Function

    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntTrashbox_GetPageDetails", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntTrashbox_GetPageDetails(pHandle As IntPtr, strPageIdentifier As String, iDetailIndex As Integer, _
        strDetailContent As System.Text.StringBuilder, iBufferSize_DetailContent As Integer) As Integer
    End Function

    ''' <summary>
    ''' Takes a source file and a target directory; only the status comes back.
    ''' </summary>
    <DllImport("SceyeSphereToolbox.dll", EntryPoint:="IntSplitTiffFile", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_IntSplitTiffFile(pHandle As IntPtr, _
        strSourceFilename As String, strTargetDirectory As String) As Integer
    End Function

    ''' <summary>
    ''' Native session handle, written by DLL_InitToolbox through a reference and passed to every
    ''' later native call; its value means nothing unless m_bInitialized is True.
    ''' </summary>
    Private m_handle As IntPtr
    ''' <summary>
    ''' Gate for every wrapper except Init: while False they return -3 at once. Set only when
    ''' InitToolbox returns 0 and cleared only when FreeToolbox returns 0.
    ''' </summary>
    Private m_bInitialized As Boolean = False
    ''' <summary>
    ''' Capacity, in characters, of identifier buffers and of the timestamp buffers in
    ''' ArchiveGetInfo and WorkspaceGetInfo. Each use passes this same constant to the StringBuilder
    ''' constructor and to the native size argument, so changing it keeps the two in step.
    ''' </summary>
    Const MAX_GUID_LENGTH As Integer = 40
    ''' <summary>
    ''' Capacity, in characters, of the other text buffers: names, versions, sources, timestamps,
    ''' settings, file paths and licence fields. The native side is told that no more than this many
    ''' characters fit.
    ''' </summary>
    Const MAX_PATH_LENGTH As Integer = 260



    ''' <summary>
    ''' Starts the session and is the only public method without the initialization check. Status 0
    ''' sets the flag; any other status leaves it as it was, so on a first failed attempt every
    ''' other wrapper keeps returning -3. The unlock code and API settings strings are forwarded
    ''' untouched.
    ''' </summary>
    Function Init(strUnlockCode As String, strApiSettings As String) As Integer
        Dim iRes As Integer = DLL_InitToolbox(m_handle, strUnlockCode, strApiSettings)
        If iRes = 0 Then
            m_bInitialized = True
        End If
        Return iRes
    End Function

    ''' <summary>
    ''' Ends the session. Without a prior successful Init it returns -3 and makes no native call, so
    ''' two calls in a row give the native status first and, if that was 0, -3 the second time.
    ''' </summary>
    Public Function FreeToolbox() As Integer
        If m_bInitialized = False Then
            FreeToolbox = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_FreeToolbox(m_handle)

        ' Cleared only on 0, so after a failed release the instance still counts as initialized
        ' and FreeToolbox can be called again.
        If iRes = 0 Then
            m_bInitialized = False
        End If
        FreeToolbox = iRes
    End Function

    ''' <summary>
    ''' Adds a one-page document from an image file; strDocType and iAsynchronous are forwarded, and
    ''' the identifier buffer holds up to MAX_GUID_LENGTH (40) characters.
    ''' </summary>
    Public Function AddSinglePageDocument(strImagePath As String, strDocType As String, ByRef strDocIdentifier As String, iAsynchronous As Integer) As Integer

        If m_bInitialized = False Then
            AddSinglePageDocument = -3
            Exit Function
        End If

        Dim psDocIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer

        iRes = DLL_AddSinglePageDocument(m_handle, strImagePath, strDocType, psDocIdentifier, MAX_GUID_LENGTH, iAsynchronous)

        ' Copied only on exactly 0: a positive status leaves strDocIdentifier as the caller passed
        ' it, unlike most wrappers here, which accept any non-negative status.
        If iRes = 0 Then
            strDocIdentifier = psDocIdentifier.ToString
        End If

        AddSinglePageDocument = iRes
    End Function


    ''' <summary>
    ''' No buffers to copy: the five ByRef Integers are handed straight to native code, so whatever
    ''' it writes lands in the caller's variables even when the status is an error. Only the -3 path
    ''' leaves them untouched for certain.
    ''' </summary>
    Public Function GetImageInfo(strPageIdentifier As String, strImageType As String, ByRef iWidth As Integer, ByRef iHeight As Integer,
     ByRef iImageSize As Integer, ByRef iResolution As Integer, ByRef iRotationAngle As Integer) As Integer
        If m_bInitialized = False Then
            GetImageInfo = -3
            Exit Function
        End If
        GetImageInfo = DLL_GetImageInfo(m_handle, strPageIdentifier, strImageType, iWidth, iHeight, iImageSize, iResolution, iRotationAngle)
    End Function

    ''' <summary>
    ''' Same pass-through pattern as GetImageInfo, with iColormode as a sixth output written
    ''' directly by native code.
    ''' </summary>
    Public Function GetImageInfo2(strPageIdentifier As String, strImageType As String,
    ByRef iWidth As Integer, ByRef iHeight As Integer,
     ByRef iImageSize As Integer, ByRef iResolution As Integer, ByRef iRotationAngle As Integer,
     ByRef iColormode As Integer) As Integer

        If m_bInitialized = False Then
            GetImageInfo2 = -3
            Exit Function
        End If

        GetImageInfo2 = DLL_GetImageInfo2(m_handle, strPageIdentifier, strImageType, iWidth, iHeight, iImageSize, iResolution, iRotationAngle, iColormode)
    End Function

    ''' <summary>
    ''' Summary of the workspace. iDocCount is written directly by native code, whatever the status;
    ''' the version and two timestamps are read from MAX_PATH_LENGTH buffers.
    ''' </summary>
    Public Function GetWorkspaceInfo_Base(ByRef iDocCount As Integer,
         ByRef strVersion As String,
         ByRef strCreatedTimestamp As String,
         ByRef strModifiedTimestamp As String) As Integer

        If m_bInitialized = False Then
            GetWorkspaceInfo_Base = -3
            Exit Function
        End If

        Dim psVersion As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psCreatedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psModifiedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim iRes As Integer

        iRes = DLL_GetWorkspaceInfo_Base(m_handle, iDocCount, psVersion, MAX_PATH_LENGTH,
             psCreatedTimestamp, MAX_PATH_LENGTH,
             psModifiedTimestamp, MAX_PATH_LENGTH)

        ' Any status of 0 or above counts as success, so positive statuses also deliver the
        ' strings; on a negative status the ByRef strings keep the caller's values.
        If iRes >= 0 Then
            strVersion = psVersion.ToString
            strCreatedTimestamp = psCreatedTimestamp.ToString
            strModifiedTimestamp = psModifiedTimestamp.ToString
        End If

        GetWorkspaceInfo_Base = iRes
    End Function

    ''' <summary>
    ''' Describes the document at iDocIndex. The identifier buffer is MAX_GUID_LENGTH characters,
    ''' while version, type, name and timestamps get MAX_PATH_LENGTH; page count and read-only flag
    ''' are written directly by native code.
    ''' </summary>
    Public Function GetWorkspaceInfo_Document(iDocIndex As Integer, ByRef iPageCount As Integer,
         ByRef strDocIdentifier As String, ByRef strVersion As String, ByRef strDocType As String,
         ByRef strDocName As String,
         ByRef strCreatedTimestamp As String,
         ByRef strModifiedTimestamp As String, ByRef iReadOnly As Integer) As Integer

        If m_bInitialized = False Then
            GetWorkspaceInfo_Document = -3
            Exit Function
        End If

        Dim psDocIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim psVersion As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psCreatedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psModifiedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim psDocType As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psDocName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim iRes As Integer

        ' The buffer order (identifier, version, type, name, created, modified) must follow the
        ' native parameter order exactly; all six are StringBuilders, so a swap would still
        ' compile and simply put text in the wrong field.
        iRes = DLL_GetWorkspaceInfo_Document(m_handle, iDocIndex, iPageCount, psDocIdentifier, MAX_GUID_LENGTH,
            psVersion, MAX_PATH_LENGTH,
            psDocType, MAX_PATH_LENGTH,
            psDocName, MAX_PATH_LENGTH,
             psCreatedTimestamp, MAX_PATH_LENGTH,
             psModifiedTimestamp, MAX_PATH_LENGTH,
             iReadOnly)

        ' All six strings are copied together on a non-negative status, so the caller never sees a
        ' mix of new and stale fields.
        If iRes >= 0 Then
            strDocIdentifier = psDocIdentifier.ToString
            strVersion = psVersion.ToString
            strDocType = psDocType.ToString
            strDocName = psDocName.ToString
            strCreatedTimestamp = psCreatedTimestamp.ToString
            strModifiedTimestamp = psModifiedTimestamp.ToString
        End If

        GetWorkspaceInfo_Document = iRes
    End Function

    ''' <summary>
    ''' Describes page iPageIndex of document iDocIndex, copying identifier, source and two
    ''' timestamps on a non-negative status.
    ''' </summary>
    Public Function GetWorkspaceInfo_Page(iDocIndex As Integer, iPageIndex As Integer,
         ByRef strPageIdentifier As String,
         ByRef strSource As String,
         ByRef strCreatedTimestamp As String,
         ByRef strModifiedTimestamp As String) As Integer

        If m_bInitialized = False Then
            GetWorkspaceInfo_Page = -3
            Exit Function
        End If

        Dim psPageIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim psSource As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psCreatedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psModifiedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim iRes As Integer

        iRes = DLL_GetWorkspaceInfo_Page(m_handle, iDocIndex, iPageIndex, psPageIdentifier, MAX_GUID_LENGTH,
            psSource, MAX_PATH_LENGTH,
             psCreatedTimestamp, MAX_PATH_LENGTH,
             psModifiedTimestamp, MAX_PATH_LENGTH)

        If iRes >= 0 Then
            strPageIdentifier = psPageIdentifier.ToString
            strSource = psSource.ToString
            strCreatedTimestamp = psCreatedTimestamp.ToString
            strModifiedTimestamp = psModifiedTimestamp.ToString
        End If

        GetWorkspaceInfo_Page = iRes
    End Function

    ''' <summary>
    ''' Asks native code for a new identifier of up to 40 characters and copies it out on a
    ''' non-negative status.
    ''' </summary>
    Public Function CreateIdentifier(ByRef strIdentifier As String) As Integer
        If m_bInitialized = False Then
            CreateIdentifier = -3
            Exit Function
        End If

        Dim psIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer

        iRes = DLL_CreateIdentifier(m_handle, psIdentifier, MAX_GUID_LENGTH)

        If iRes >= 0 Then
            strIdentifier = psIdentifier.ToString
        End If

        CreateIdentifier = iRes
    End Function

    ''' <summary>
    ''' Reads a named session setting as text into a MAX_PATH_LENGTH buffer; the caller's string is
    ''' replaced only on a non-negative status.
    ''' </summary>
    Public Function GetSetting_String(strSettingName As String, ByRef strSettingValue As String) As Integer
        If m_bInitialized = False Then
            GetSetting_String = -3
            Exit Function
        End If

        Dim psSettingValue As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim iRes As Integer
        iRes = DLL_GetSetting_String(m_handle, strSettingName, psSettingValue, MAX_PATH_LENGTH)

        If iRes >= 0 Then
            strSettingValue = psSettingValue.ToString
        End If

        GetSetting_String = iRes
    End Function

    ''' <summary>
    ''' Direct pass-through; name and value both go to native code as UTF-16.
    ''' </summary>
    Public Function SetSetting_String(strSettingName As String, strSettingValue As String) As Integer
        If m_bInitialized = False Then
            SetSetting_String = -3
            Exit Function
        End If

        SetSetting_String = DLL_SetSetting_String(m_handle, strSettingName, strSettingValue)
    End Function

    ''' <summary>
    ''' The value is written straight into the caller's Integer by native code, with no status test
    ''' in between.
    ''' </summary>
    Public Function GetSetting_Long(strSettingName As String, ByRef iSettingValue As Integer) As Integer
        If m_bInitialized = False Then
            GetSetting_Long = -3
            Exit Function
        End If

        GetSetting_Long = DLL_GetSetting_Long(m_handle, strSettingName, iSettingValue)
    End Function

    ''' <summary>
    ''' Direct pass-through of a 32-bit value under a setting name.
    ''' </summary>
    Public Function SetSetting_Long(strSettingName As String, iSettingValue As Integer) As Integer
        If m_bInitialized = False Then
            SetSetting_Long = -3
            Exit Function
        End If

        SetSetting_Long = DLL_SetSetting_Long(m_handle, strSettingName, iSettingValue)
    End Function

    ''' <summary>
    ''' Two results: the return value is the call's status, and iRetValue, written directly by
    ''' native code, carries the task's state. Check the status before trusting iRetValue, since the
    ''' wrapper does not.
    ''' </summary>
    Public Function IsAsyncTaskReady(strTaskIdentifier As String, ByRef iRetValue As Integer) As Integer
        If m_bInitialized = False Then
            IsAsyncTaskReady = -3
            Exit Function
        End If

        IsAsyncTaskReady = DLL_IsAsyncTaskReady(m_handle, strTaskIdentifier, iRetValue)
    End Function

    ''' <summary>
    ''' Pass-through of the folder path; the wrapper keeps no record that monitoring is running.
    ''' </summary>
    Public Function StartHotFolderMonitor(strMonitorFolderPath As String) As Integer
        If m_bInitialized = False Then
            StartHotFolderMonitor = -3
            Exit Function
        End If

        StartHotFolderMonitor = DLL_StartHotFolderMonitor(m_handle, strMonitorFolderPath)
    End Function

    ''' <summary>
    ''' Pass-through with only the handle.
    ''' </summary>
    Public Function StopHotFolderMonitor() As Integer
        If m_bInitialized = False Then
            StopHotFolderMonitor = -3
            Exit Function
        End If

        StopHotFolderMonitor = DLL_StopHotFolderMonitor(m_handle)
    End Function

    ''' <summary>
    ''' Polling call. A positive status means an identifier was written, and it is copied out; zero
    ''' or a negative native status sets strPageIdentifier to "". The -3 gate returns before this,
    ''' so when not initialized the caller's string is left as it was. Example: status 2 copies the
    ''' buffer text; status 0 or -1 from native code yields ""; -3 leaves the old value.
    ''' </summary>
    Public Function HotFolderFileFound(ByRef strPageIdentifier As String) As Integer
        If m_bInitialized = False Then
            HotFolderFileFound = -3
            Exit Function
        End If

        Dim psPageIdentifier As StringBuilder = New StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer = DLL_HotFolderFileFound(m_handle, psPageIdentifier, MAX_GUID_LENGTH)

        If iRes > 0 Then
            strPageIdentifier = psPageIdentifier.ToString
        Else
            strPageIdentifier = ""
        End If

        HotFolderFileFound = iRes
    End Function


    ''' <summary>
    ''' Wraps an existing page in a new single-page document; the new identifier is copied on a
    ''' non-negative status, whereas AddSinglePageDocument needs exactly 0.
    ''' </summary>
    Public Function AddSinglePageDocumentFromExistingPage(strPageIdentifier As String, ByRef strDocIdentifier As String) As Integer

        If m_bInitialized = False Then
            AddSinglePageDocumentFromExistingPage = -3
            Exit Function
        End If

        Dim psDocIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer

        iRes = DLL_AddSinglePageDocumentFromExistingPage(m_handle, strPageIdentifier, psDocIdentifier, MAX_GUID_LENGTH)

        If iRes >= 0 Then
            strDocIdentifier = psDocIdentifier.ToString
        End If

        AddSinglePageDocumentFromExistingPage = iRes
    End Function

    ''' <summary>
    ''' Pure pass-through: both identifiers are inputs and only the status returns.
    ''' </summary>
    Public Function AppendPageToDocumentFromExistingPage(strPageIdentifier As String, strDocIdentifier As String) As Integer

        If m_bInitialized = False Then
            AppendPageToDocumentFromExistingPage = -3
            Exit Function
        End If

        AppendPageToDocumentFromExistingPage = DLL_AppendPageToDocumentFromExistingPage(m_handle, strPageIdentifier, strDocIdentifier)
    End Function

    ''' <summary>
    ''' Imports one page from a named shared-memory block; width, height and colour mode describe
    ''' that block and are passed unchecked. The new page identifier is copied on a non-negative
    ''' status.
    ''' </summary>
    Public Function ImportSinglePageFromExternalSharedMem(strSharedMemName As String,
     iWidth As Integer, iHeight As Integer, iColormode As Integer,
    ByRef strPageIdentifier As String) As Integer

        If m_bInitialized = False Then
            ImportSinglePageFromExternalSharedMem = -3
            Exit Function
        End If

        Dim psPageIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer
        iRes = DLL_ImportSinglePageFromExternalSharedMem(m_handle, strSharedMemName,
        iWidth, iHeight, iColormode, psPageIdentifier, MAX_GUID_LENGTH)

        If iRes >= 0 Then
            strPageIdentifier = psPageIdentifier.ToString
        End If

        ImportSinglePageFromExternalSharedMem = iRes
    End Function

    ''' <summary>
    ''' Same as ImportSinglePageFromExternalSharedMem with iResolution forwarded too; the two
    ''' wrappers are otherwise alike line for line, so a change to the buffer handling has to be
    ''' made in both.
    ''' </summary>
    Public Function ImportSinglePageFromExternalSharedMem2(strSharedMemName As String,
     iWidth As Integer, iHeight As Integer, iColormode As Integer, iResolution As Integer,
    ByRef strPageIdentifier As String) As Integer

        If m_bInitialized = False Then
            ImportSinglePageFromExternalSharedMem2 = -3
            Exit Function
        End If

        Dim psPageIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer
        iRes = DLL_ImportSinglePageFromExternalSharedMem2(m_handle, strSharedMemName,
        iWidth, iHeight, iColormode, iResolution, psPageIdentifier, MAX_GUID_LENGTH)

        If iRes >= 0 Then
            strPageIdentifier = psPageIdentifier.ToString
        End If

        ImportSinglePageFromExternalSharedMem2 = iRes
    End Function

    ''' <summary>
    ''' Same positive-status rule as HotFolderFileFound: above 0 copies the identifier, 0 or below
    ''' from native code clears it to "".
    ''' </summary>
    Public Function ExternalSharedMemSnapshotReady(ByRef strPageIdentifier As String) As Integer
        If m_bInitialized = False Then
            ExternalSharedMemSnapshotReady = -3
            Exit Function
        End If

        Dim psPageIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer = DLL_ExternalSharedMemSnapshotReady(m_handle, psPageIdentifier, MAX_GUID_LENGTH)

        If iRes > 0 Then
            strPageIdentifier = psPageIdentifier.ToString
        Else
            strPageIdentifier = ""
        End If

        ExternalSharedMemSnapshotReady = iRes
    End Function

    ''' <summary>
    ''' Exports a document to strTargetPath in the numeric format iExportFormat; no buffer work,
    ''' only the status.
    ''' </summary>
    Public Function ExportDocument(strDocIdentifier As String, strTargetPath As String, iExportFormat As Integer) As Integer
        If m_bInitialized = False Then
            ExportDocument = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_ExportDocument(m_handle, strDocIdentifier, strTargetPath, iExportFormat)
        ExportDocument = iRes
    End Function

    ''' <summary>
    ''' The wrapper keeps no record of an open update, so any sequencing with SetDocInfo, AddPage,
    ''' Commit or Abort is tracked, if at all, on the native side.
    ''' </summary>
    Public Function WSUpdate_Begin(iUpdateType As Integer, iUpdateIndex As Integer) As Integer
        If m_bInitialized = False Then
            WSUpdate_Begin = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_WSUpdate_Begin(m_handle, iUpdateType, iUpdateIndex)
        WSUpdate_Begin = iRes
    End Function

    ''' <summary>
    ''' Forwards six document strings as inputs and returns the status.
    ''' </summary>
    Public Function WSUpdate_SetDocInfo(strDocIdentifier As String, strVersion As String, strDocType As String, strDocName As String,
     strCreatedTimestamp As String, strModifiedTimestamp As String) As Integer

        If m_bInitialized = False Then
            WSUpdate_SetDocInfo = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_WSUpdate_SetDocInfo(m_handle, strDocIdentifier, strVersion, strDocType, strDocName, strCreatedTimestamp, strModifiedTimestamp)
        WSUpdate_SetDocInfo = iRes
    End Function

    ''' <summary>
    ''' Forwards a page identifier, source and two timestamps as inputs.
    ''' </summary>
    Public Function WSUpdate_AddPage(strPageIdentifier As String, strSource As String, strCreatedTimestamp As String, strModifiedTimestamp As String) As Integer

        If m_bInitialized = False Then
            WSUpdate_AddPage = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_WSUpdate_AddPage(m_handle, strPageIdentifier, strSource, strCreatedTimestamp, strModifiedTimestamp)
        WSUpdate_AddPage = iRes
    End Function

    ''' <summary>
    ''' Receives a document identifier up to 40 characters long, copied only when the status is
    ''' exactly 0; any other status leaves strDocIdentifier unchanged.
    ''' </summary>
    Public Function WSUpdate_Commit(ByRef strDocIdentifier As String) As Integer

        If m_bInitialized = False Then
            WSUpdate_Commit = -3
            Exit Function
        End If

        Dim psDocIdentifier As StringBuilder = New StringBuilder(MAX_GUID_LENGTH)

        Dim iRes As Integer = DLL_WSUpdate_Commit(m_handle, psDocIdentifier, MAX_GUID_LENGTH)

        If iRes = 0 Then
            strDocIdentifier = psDocIdentifier.ToString
        End If

        WSUpdate_Commit = iRes
    End Function

    ''' <summary>
    ''' Pass-through with only the handle.
    ''' </summary>
    Public Function WSUpdate_Abort() As Integer
        If m_bInitialized = False Then
            WSUpdate_Abort = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_WSUpdate_Abort(m_handle)
        WSUpdate_Abort = iRes
    End Function

    ''' <summary>
    ''' Queries export iExportIndex. The four progress Integers are written directly by native code
    ''' whatever the status; the document identifier (40 characters) and final filename (260
    ''' characters) are copied only on status 0.
    ''' </summary>
    Public Function GetExportProgress(iExportIndex As Integer,
         ByRef strDocIdentifier As String, ByRef iPageProgress As Integer,
         ByRef iCurrentPageIndex As Integer, ByRef iPageCount As Integer, ByRef iExportResult As Integer,
         ByRef strFinalFilename As String) As Integer

        If m_bInitialized = False Then
            GetExportProgress = -3
            Exit Function
        End If

        Dim psDocIdentifier As StringBuilder = New StringBuilder(MAX_GUID_LENGTH)
        Dim psFinalFilename As StringBuilder = New StringBuilder(MAX_PATH_LENGTH)

        Dim iRes As Integer = DLL_GetExportProgress(m_handle, iExportIndex, psDocIdentifier, MAX_GUID_LENGTH,
        iPageProgress, iCurrentPageIndex, iPageCount, iExportResult,
        psFinalFilename, MAX_PATH_LENGTH)

        If iRes = 0 Then
            strDocIdentifier = psDocIdentifier.ToString
            strFinalFilename = psFinalFilename.ToString
        End If

        GetExportProgress = iRes
    End Function

    ''' <summary>
    ''' Pass-through; iRotationAngle is forwarded as given, with no range check on this side.
    ''' </summary>
    Public Function UpdatePageRotation(strDocIdentifier As String, strPageIdentifier As String, iRotationAngle As Integer) As Integer
        If m_bInitialized = False Then
            UpdatePageRotation = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_UpdatePageRotation(m_handle, strDocIdentifier, strPageIdentifier, iRotationAngle)
        UpdatePageRotation = iRes
    End Function

    ''' <summary>
    ''' Global counterpart of GetSetting_String with the same MAX_PATH_LENGTH buffer and
    ''' non-negative success test.
    ''' </summary>
    Public Function GetGlobalSetting_String(strSettingName As String, ByRef strSettingValue As String) As Integer
        If m_bInitialized = False Then
            GetGlobalSetting_String = -3
            Exit Function
        End If

        Dim psSettingValue As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim iRes As Integer
        iRes = DLL_GetGlobalSetting_String(m_handle, strSettingName, psSettingValue, MAX_PATH_LENGTH)

        If iRes >= 0 Then
            strSettingValue = psSettingValue.ToString
        End If

        GetGlobalSetting_String = iRes
    End Function

    ''' <summary>
    ''' Global counterpart of SetSetting_String; a direct pass-through.
    ''' </summary>
    Public Function SetGlobalSetting_String(strSettingName As String, strSettingValue As String) As Integer
        If m_bInitialized = False Then
            SetGlobalSetting_String = -3
            Exit Function
        End If

        SetGlobalSetting_String = DLL_SetGlobalSetting_String(m_handle, strSettingName, strSettingValue)
    End Function

    ''' <summary>
    ''' Global counterpart of GetSetting_Long: native code writes into iSettingValue directly.
    ''' </summary>
    Public Function GetGlobalSetting_Long(strSettingName As String, ByRef iSettingValue As Integer) As Integer
        If m_bInitialized = False Then
            GetGlobalSetting_Long = -3
            Exit Function
        End If

        GetGlobalSetting_Long = DLL_GetGlobalSetting_Long(m_handle, strSettingName, iSettingValue)
    End Function

    ''' <summary>
    ''' Global counterpart of SetSetting_Long.
    ''' </summary>
    Public Function SetGlobalSetting_Long(strSettingName As String, iSettingValue As Integer) As Integer
        If m_bInitialized = False Then
            SetGlobalSetting_Long = -3
            Exit Function
        End If

        SetGlobalSetting_Long = DLL_SetGlobalSetting_Long(m_handle, strSettingName, iSettingValue)
    End Function

    ''' <summary>
    ''' Fills an existing Bitmap in place with the pixels of the named image; the Bitmap object is
    ''' written, and the reference itself is never replaced. Native code receives only a pointer and
    ''' a byte count, so the bitmap's current width and height decide how much it may write; the
    ''' caller sizes the bitmap beforehand, for example from GetImageInfo's width and height.
    ''' </summary>
    Public Function GetImageData(strImageIdentifier As String, strImageType As String, ByRef aBitmap As System.Drawing.Bitmap) As Integer
        If m_bInitialized = False Then
            GetImageData = -3
            Exit Function
        End If

        Dim iWidth As Integer = aBitmap.Width
        Dim iHeight As Integer = aBitmap.Height
        ' Three bytes per pixel to match Format24bppRgb. Example: an 800 x 600 bitmap gives 800 *
        ' 600 * 3 = 1,440,000 bytes as the limit. With VB's default integer checks, a product
        ' above 2,147,483,647 (for instance 30000 x 30000 x 3) raises OverflowException before
        ' anything is locked.
        Dim iBufferSize As System.Int32 = aBitmap.Width * aBitmap.Height * 3
        ' LockBits fixes the pixel memory and exposes it as 24bpp; in ReadWrite mode the bytes
        ' written through Scan0 are carried back into the bitmap by UnlockBits, converted if the
        ' bitmap's own format differs.
        Dim BMData As BitmapData = aBitmap.LockBits(New Rectangle(0, 0,
        iWidth, iHeight),
        System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        ' Scan0 is the address of the first locked scan line; native code writes through it while
        ' the lock holds.
        Dim iRes As Integer = DLL_GetImageData(m_handle, strImageIdentifier, strImageType, BMData.Scan0, iBufferSize)

        ' Unlocking comes after the native call has returned, since the pointer is valid only
        ' while locked; the bitmap cannot be drawn or locked again until this runs.
        aBitmap.UnlockBits(BMData)

        GetImageData = iRes
    End Function

    ''' <summary>
    ''' Same locking sequence as GetImageData, reading the image from the trash box through its own
    ''' export.
    ''' </summary>
    Public Function IntTrashbox_GetImageData(strImageIdentifier As String, strImageType As String, ByRef aBitmap As System.Drawing.Bitmap) As Integer
        If m_bInitialized = False Then
            IntTrashbox_GetImageData = -3
            Exit Function
        End If

        Dim iWidth As Integer = aBitmap.Width
        Dim iHeight As Integer = aBitmap.Height
        Dim iBufferSize As System.Int32 = aBitmap.Width * aBitmap.Height * 3
        Dim BMData As BitmapData = aBitmap.LockBits(New Rectangle(0, 0,
        iWidth, iHeight),
        System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        Dim iRes As Integer = DLL_IntTrashbox_GetImageData(m_handle, strImageIdentifier, strImageType, BMData.Scan0, iBufferSize)

        aBitmap.UnlockBits(BMData)

        IntTrashbox_GetImageData = iRes
    End Function

    ''' <summary>
    ''' Same locking sequence again, reading the image from the clipboard area; the three
    ''' pixel-buffer wrappers differ only in the export they call.
    ''' </summary>
    Public Function IntClipboard_GetImageData(strImageIdentifier As String, strImageType As String, ByRef aBitmap As System.Drawing.Bitmap) As Integer
        If m_bInitialized = False Then
            IntClipboard_GetImageData = -3
            Exit Function
        End If

        Dim iWidth As Integer = aBitmap.Width
        Dim iHeight As Integer = aBitmap.Height
        Dim iBufferSize As System.Int32 = aBitmap.Width * aBitmap.Height * 3
        Dim BMData As BitmapData = aBitmap.LockBits(New Rectangle(0, 0,
        iWidth, iHeight),
        System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        Dim iRes As Integer = DLL_IntClipboard_GetImageData(m_handle, strImageIdentifier, strImageType, BMData.Scan0, iBufferSize)

        aBitmap.UnlockBits(BMData)

        IntClipboard_GetImageData = iRes
    End Function


    ''' <summary>
    ''' Pass-through returning only the status; IntTrashbox_CopyDocumentToTrash2 also returns the
    ''' trash-side identifier.
    ''' </summary>
    Public Function IntTrashbox_CopyDocumentToTrash(strDocIdentifier As String) As Integer
        If m_bInitialized = False Then
            IntTrashbox_CopyDocumentToTrash = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_IntTrashbox_CopyDocumentToTrash(m_handle, strDocIdentifier)
        IntTrashbox_CopyDocumentToTrash = iRes
    End Function

    ''' <summary>
    ''' Page counterpart of the document copy; only the status comes back.
    ''' </summary>
    Public Function IntTrashbox_CopyPageToTrash(strPageIdentifier As String) As Integer
        If m_bInitialized = False Then
            IntTrashbox_CopyPageToTrash = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_IntTrashbox_CopyPageToTrash(m_handle, strPageIdentifier)
        IntTrashbox_CopyPageToTrash = iRes
    End Function

    ''' <summary>
    ''' Trash box summary with the same buffers and non-negative test as GetWorkspaceInfo_Base.
    ''' </summary>
    Public Function IntTrashbox_GetInfo_Base(ByRef iDocCount As Integer,
     ByRef strVersion As String,
     ByRef strCreatedTimestamp As String,
     ByRef strModifiedTimestamp As String) As Integer

        If m_bInitialized = False Then
            IntTrashbox_GetInfo_Base = -3
            Exit Function
        End If

        Dim psVersion As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psCreatedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psModifiedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim iRes As Integer

        iRes = DLL_IntTrashbox_GetInfo_Base(m_handle, iDocCount, psVersion, MAX_PATH_LENGTH,
        psCreatedTimestamp, MAX_PATH_LENGTH,
            psModifiedTimestamp, MAX_PATH_LENGTH)

        If iRes >= 0 Then
            strVersion = psVersion.ToString
            strCreatedTimestamp = psCreatedTimestamp.ToString
            strModifiedTimestamp = psModifiedTimestamp.ToString
        End If

        IntTrashbox_GetInfo_Base = iRes
    End Function

    ''' <summary>
    ''' Trash counterpart of GetWorkspaceInfo_Document without the read-only flag; the buffer order
    ''' again has to follow the native parameter order.
    ''' </summary>
    Public Function IntTrashbox_GetInfo_Document(iDocIndex As Integer, ByRef iPageCount As Integer,
     ByRef strDocIdentifier As String, ByRef strVersion As String, ByRef strDocType As String,
     ByRef strDocName As String,
     ByRef strCreatedTimestamp As String,
     ByRef strModifiedTimestamp As String) As Integer

        If m_bInitialized = False Then
            IntTrashbox_GetInfo_Document = -3
            Exit Function
        End If

        Dim psDocIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim psVersion As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psCreatedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psModifiedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim psDocType As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psDocName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim iRes As Integer

        iRes = DLL_IntTrashbox_GetInfo_Document(m_handle, iDocIndex, iPageCount, psDocIdentifier, MAX_GUID_LENGTH,
            psVersion, MAX_PATH_LENGTH,
            psDocType, MAX_PATH_LENGTH,
            psDocName, MAX_PATH_LENGTH,
             psCreatedTimestamp, MAX_PATH_LENGTH,
             psModifiedTimestamp, MAX_PATH_LENGTH)

        If iRes >= 0 Then
            strDocIdentifier = psDocIdentifier.ToString
            strVersion = psVersion.ToString
            strDocType = psDocType.ToString
            strDocName = psDocName.ToString
            strCreatedTimestamp = psCreatedTimestamp.ToString
            strModifiedTimestamp = psModifiedTimestamp.ToString
        End If

        IntTrashbox_GetInfo_Document = iRes
    End Function

    ''' <summary>
    ''' Trash counterpart of GetWorkspaceInfo_Page, with the same four strings copied on a
    ''' non-negative status.
    ''' </summary>
    Public Function IntTrashbox_GetInfo_Page(iDocIndex As Integer, iPageIndex As Integer,
     ByRef strPageIdentifier As String,
     ByRef strSource As String,
     ByRef strCreatedTimestamp As String,
     ByRef strModifiedTimestamp As String) As Integer

        If m_bInitialized = False Then
            IntTrashbox_GetInfo_Page = -3
            Exit Function
        End If

        Dim psPageIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim psSource As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psCreatedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psModifiedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim iRes As Integer

        iRes = DLL_IntTrashbox_GetInfo_Page(m_handle, iDocIndex, iPageIndex, psPageIdentifier, MAX_GUID_LENGTH,
            psSource, MAX_PATH_LENGTH,
             psCreatedTimestamp, MAX_PATH_LENGTH,
             psModifiedTimestamp, MAX_PATH_LENGTH)

        If iRes >= 0 Then
            strPageIdentifier = psPageIdentifier.ToString
            strSource = psSource.ToString
            strCreatedTimestamp = psCreatedTimestamp.ToString
            strModifiedTimestamp = psModifiedTimestamp.ToString
        End If

        IntTrashbox_GetInfo_Page = iRes
    End Function

    ''' <summary>
    ''' Restores a trashed document; the identifier it gets back is copied only on status 0, so any
    ''' other status leaves strNewDocIdentifier with the caller's value.
    ''' </summary>
    Public Function IntTrashbox_RestoreDocumentFromTrash(strDocIdentifier As String, ByRef strNewDocIdentifier As String) As Integer
        If m_bInitialized = False Then
            IntTrashbox_RestoreDocumentFromTrash = -3
            Exit Function
        End If

        Dim psNewDocIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer = DLL_IntTrashbox_RestoreDocumentFromTrash(m_handle, strDocIdentifier, psNewDocIdentifier, MAX_GUID_LENGTH)

        If iRes = 0 Then
            strNewDocIdentifier = psNewDocIdentifier.ToString
        End If

        IntTrashbox_RestoreDocumentFromTrash = iRes
    End Function

    ''' <summary>
    ''' Page version of the restore; its output is still a document identifier, copied only on
    ''' status 0.
    ''' </summary>
    Public Function IntTrashbox_RestorePageFromTrash(strPageIdentifier As String, ByRef strNewDocIdentifier As String) As Integer
        If m_bInitialized = False Then
            IntTrashbox_RestorePageFromTrash = -3
            Exit Function
        End If

        Dim psNewDocIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer = DLL_IntTrashbox_RestorePageFromTrash(m_handle, strPageIdentifier, psNewDocIdentifier, MAX_GUID_LENGTH)

        If iRes = 0 Then
            strNewDocIdentifier = psNewDocIdentifier.ToString
        End If

        IntTrashbox_RestorePageFromTrash = iRes
    End Function

    ''' <summary>
    ''' Native code writes the used space into iDiskSpace directly; as a 32-bit Integer it cannot
    ''' exceed 2,147,483,647.
    ''' </summary>
    Public Function IntTrashbox_GetUsedDiskSpace(ByRef iDiskSpace As Integer) As Integer
        If m_bInitialized = False Then
            IntTrashbox_GetUsedDiskSpace = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_IntTrashbox_GetUsedDiskSpace(m_handle, iDiskSpace)
        IntTrashbox_GetUsedDiskSpace = iRes
    End Function

    ''' <summary>
    ''' Pass-through with only the handle.
    ''' </summary>
    Public Function IntTrashbox_ClearTrash() As Integer
        If m_bInitialized = False Then
            IntTrashbox_ClearTrash = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_IntTrashbox_ClearTrash(m_handle)
        IntTrashbox_ClearTrash = iRes
    End Function

    ''' <summary>
    ''' Pass-through removing one document from the trash box by identifier.
    ''' </summary>
    Public Function IntTrashbox_ClearDocument(strDocIdentifier As String) As Integer
        If m_bInitialized = False Then
            IntTrashbox_ClearDocument = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_IntTrashbox_ClearDocument(m_handle, strDocIdentifier)
        IntTrashbox_ClearDocument = iRes
    End Function

    ''' <summary>
    ''' Trash counterpart of GetImageInfo; the five outputs are written directly by native code.
    ''' </summary>
    Public Function IntTrashbox_GetImageInfo(strPageIdentifier As String, strImageType As String, ByRef iWidth As Integer, ByRef iHeight As Integer,
     ByRef iImageSize As Integer, ByRef iResolution As Integer, ByRef iRotationAngle As Integer) As Integer
        If m_bInitialized = False Then
            IntTrashbox_GetImageInfo = -3
            Exit Function
        End If
        IntTrashbox_GetImageInfo = DLL_IntTrashbox_GetImageInfo(m_handle, strPageIdentifier, strImageType, iWidth,
         iHeight, iImageSize, iResolution, iRotationAngle)
    End Function

    ''' <summary>
    ''' Document lookup by identifier rather than index. Five text fields are copied on a
    ''' non-negative status; page count and read-only flag are written directly by native code,
    ''' whatever the status.
    ''' </summary>
    Public Function GetWorkspaceInfo_Document_ByDocIdentifier(strDocIdentifier As String, ByRef iPageCount As Integer,
         ByRef strVersion As String, ByRef strDocType As String,
         ByRef strDocName As String,
         ByRef strCreatedTimestamp As String,
         ByRef strModifiedTimestamp As String, ByRef iReadOnly As Integer) As Integer

        If m_bInitialized = False Then
            GetWorkspaceInfo_Document_ByDocIdentifier = -3
            Exit Function
        End If

        Dim psVersion As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psCreatedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psModifiedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psDocType As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psDocName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim iRes As Integer = DLL_GetWorkspaceInfo_Document_ByDocIdentifier(m_handle, strDocIdentifier, iPageCount,
         psVersion, MAX_PATH_LENGTH,
            psDocType, MAX_PATH_LENGTH,
            psDocName, MAX_PATH_LENGTH,
                         psCreatedTimestamp, MAX_PATH_LENGTH,
             psModifiedTimestamp, MAX_PATH_LENGTH,
             iReadOnly)

        If iRes >= 0 Then
            strVersion = psVersion.ToString
            strDocType = psDocType.ToString
            strDocName = psDocName.ToString
            strCreatedTimestamp = psCreatedTimestamp.ToString
            strModifiedTimestamp = psModifiedTimestamp.ToString
        End If

        GetWorkspaceInfo_Document_ByDocIdentifier = iRes
    End Function

    ''' <summary>
    ''' Unlike the index-based page wrappers, this one also returns a rotation angle, staged in a
    ''' local and copied out together with the strings.
    ''' </summary>
    Public Function GetWorkspaceInfo_Page_ByDocIdentifier(strDocIdentifier As String, iPageIndex As Integer, ByRef strPageIdentifier As String,
                                                 ByRef strSource As String,
                                                 ByRef strCreatedTimestamp As String,
                                                 ByRef strModifiedTimestamp As String,
                                                 ByRef iRotationAngle As Integer) As Integer
        If m_bInitialized = False Then
            GetWorkspaceInfo_Page_ByDocIdentifier = -3
            Exit Function
        End If


        Dim psPageIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim psSource As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psCreatedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psModifiedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        ' Staged locally so a failed call leaves the caller's iRotationAngle unchanged, in
        ' contrast to GetImageInfo, which hands its angle reference straight to native code.
        Dim iRotAngle As Integer = 0

        Dim iRes As Integer = DLL_GetWorkspaceInfo_Page_ByDocIdentifier(m_handle, strDocIdentifier, iPageIndex,
         psPageIdentifier, MAX_GUID_LENGTH,
       psSource, MAX_PATH_LENGTH,
         psCreatedTimestamp, MAX_PATH_LENGTH,
         psModifiedTimestamp, MAX_PATH_LENGTH,
         iRotAngle)

        If iRes >= 0 Then
            strPageIdentifier = psPageIdentifier.ToString
            strSource = psSource.ToString
            strCreatedTimestamp = psCreatedTimestamp.ToString
            strModifiedTimestamp = psModifiedTimestamp.ToString
            iRotationAngle = iRotAngle
        End If

        GetWorkspaceInfo_Page_ByDocIdentifier = iRes
    End Function

    ''' <summary>
    ''' Pass-through copying a document into the clipboard area.
    ''' </summary>
    Public Function IntClipboard_CopyDocumentToClipboard(strDocIdentifier As String) As Integer
        If m_bInitialized = False Then
            IntClipboard_CopyDocumentToClipboard = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_IntClipboard_CopyDocumentToClipboard(m_handle, strDocIdentifier)
        IntClipboard_CopyDocumentToClipboard = iRes
    End Function

    ''' <summary>
    ''' Page counterpart of the clipboard document copy.
    ''' </summary>
    Public Function IntClipboard_CopyPageToClipboard(strPageIdentifier As String) As Integer
        If m_bInitialized = False Then
            IntClipboard_CopyPageToClipboard = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_IntClipboard_CopyPageToClipboard(m_handle, strPageIdentifier)
        IntClipboard_CopyPageToClipboard = iRes
    End Function

    ''' <summary>
    ''' Clipboard summary with the same pattern as IntTrashbox_GetInfo_Base.
    ''' </summary>
    Public Function IntClipboard_GetInfo_Base(ByRef iDocCount As Integer,
     ByRef strVersion As String,
     ByRef strCreatedTimestamp As String,
     ByRef strModifiedTimestamp As String) As Integer

        If m_bInitialized = False Then
            IntClipboard_GetInfo_Base = -3
            Exit Function
        End If

        Dim psVersion As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psCreatedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psModifiedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim iRes As Integer

        iRes = DLL_IntClipboard_GetInfo_Base(m_handle, iDocCount, psVersion, MAX_PATH_LENGTH,
        psCreatedTimestamp, MAX_PATH_LENGTH,
            psModifiedTimestamp, MAX_PATH_LENGTH)

        If iRes >= 0 Then
            strVersion = psVersion.ToString
            strCreatedTimestamp = psCreatedTimestamp.ToString
            strModifiedTimestamp = psModifiedTimestamp.ToString
        End If

        IntClipboard_GetInfo_Base = iRes
    End Function

    ''' <summary>
    ''' Clipboard counterpart of IntTrashbox_GetInfo_Document with the same six buffers in the same
    ''' order.
    ''' </summary>
    Public Function IntClipboard_GetInfo_Document(iDocIndex As Integer, ByRef iPageCount As Integer,
     ByRef strDocIdentifier As String, ByRef strVersion As String, ByRef strDocType As String,
     ByRef strDocName As String,
     ByRef strCreatedTimestamp As String,
     ByRef strModifiedTimestamp As String) As Integer

        If m_bInitialized = False Then
            IntClipboard_GetInfo_Document = -3
            Exit Function
        End If

        'DLL_API int IntClipboard_GetInfo_Document(void* pHandle, int iDocIndex, int* iPageCount,
        'wchar_t* strDocIdentifier, int iBufferSize_DocID,
        'wchar_t* strVersion, int iBufferSize_Version,
        'wchar_t* strDocType, int iBufferSize_DocType,
        'wchar_t* strDocName, int iBufferSize_DocName,
        'wchar_t* strCreatedTimestamp, int iBufferSize_CreatedTimestamp,
        'wchar_t* strModifiedTimestamp, int iBufferSize_ModifiedTimestamp);

        Dim psDocIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim psVersion As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psCreatedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psModifiedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim psDocType As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psDocName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim iRes As Integer

        iRes = DLL_IntClipboard_GetInfo_Document(m_handle, iDocIndex, iPageCount, psDocIdentifier, MAX_GUID_LENGTH,
            psVersion, MAX_PATH_LENGTH,
            psDocType, MAX_PATH_LENGTH,
            psDocName, MAX_PATH_LENGTH,
             psCreatedTimestamp, MAX_PATH_LENGTH,
             psModifiedTimestamp, MAX_PATH_LENGTH)

        If iRes >= 0 Then
            strDocIdentifier = psDocIdentifier.ToString
            strVersion = psVersion.ToString
            strDocType = psDocType.ToString
            strDocName = psDocName.ToString
            strCreatedTimestamp = psCreatedTimestamp.ToString
            strModifiedTimestamp = psModifiedTimestamp.ToString
        End If

        IntClipboard_GetInfo_Document = iRes
    End Function

    ''' <summary>
    ''' Clipboard counterpart of IntTrashbox_GetInfo_Page.
    ''' </summary>
    Public Function IntClipboard_GetInfo_Page(iDocIndex As Integer, iPageIndex As Integer,
     ByRef strPageIdentifier As String,
     ByRef strSource As String,
     ByRef strCreatedTimestamp As String,
     ByRef strModifiedTimestamp As String) As Integer

        If m_bInitialized = False Then
            IntClipboard_GetInfo_Page = -3
            Exit Function
        End If

        Dim psPageIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim psSource As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psCreatedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)
        Dim psModifiedTimestamp As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH_LENGTH)

        Dim iRes As Integer

        iRes = DLL_IntClipboard_GetInfo_Page(m_handle, iDocIndex, iPageIndex, psPageIdentifier, MAX_GUID_LENGTH,
            psSource, MAX_PATH_LENGTH,
             psCreatedTimestamp, MAX_PATH_LENGTH,
             psModifiedTimestamp, MAX_PATH_LENGTH)

        If iRes >= 0 Then
            strPageIdentifier = psPageIdentifier.ToString
            strSource = psSource.ToString
            strCreatedTimestamp = psCreatedTimestamp.ToString
            strModifiedTimestamp = psModifiedTimestamp.ToString
        End If

        IntClipboard_GetInfo_Page = iRes
    End Function

    ''' <summary>
    ''' Pastes a clipboard document back and copies the new identifier only on status 0.
    ''' </summary>
    Public Function IntClipboard_PasteDocumentFromClipboard(strDocIdentifier As String, ByRef strNewDocIdentifier As String) As Integer

        If m_bInitialized = False Then
            IntClipboard_PasteDocumentFromClipboard = -3
            Exit Function
        End If

        Dim psNewDocIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer = DLL_IntClipboard_PasteDocumentFromClipboard(m_handle, strDocIdentifier, psNewDocIdentifier, MAX_GUID_LENGTH)

        If iRes = 0 Then
            strNewDocIdentifier = psNewDocIdentifier.ToString
        End If

        IntClipboard_PasteDocumentFromClipboard = iRes
    End Function

    ''' <summary>
    ''' Page paste; like the trash page restore, the output is a document identifier copied only on
    ''' status 0.
    ''' </summary>
    Public Function IntClipboard_PastePageFromClipboard(strPageIdentifier As String, ByRef strNewDocIdentifier As String) As Integer
        If m_bInitialized = False Then
            IntClipboard_PastePageFromClipboard = -3
            Exit Function
        End If

        Dim psNewDocIdentifier As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer = DLL_IntClipboard_PastePageFromClipboard(m_handle, strPageIdentifier, psNewDocIdentifier, MAX_GUID_LENGTH)

        If iRes = 0 Then
            strNewDocIdentifier = psNewDocIdentifier.ToString
        End If

        IntClipboard_PastePageFromClipboard = iRes
    End Function


    ''' <summary>
    ''' Pass-through with only the handle.
    ''' </summary>
    Public Function IntClipboard_ClearClipboard() As Integer
        If m_bInitialized = False Then
            IntClipboard_ClearClipboard = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_IntClipboard_ClearClipboard(m_handle)
        IntClipboard_ClearClipboard = iRes
    End Function

    ''' <summary>
    ''' Pass-through removing one document from the clipboard area by identifier.
    ''' </summary>
    Public Function IntClipboard_ClearDocument(strDocIdentifier As String) As Integer
        If m_bInitialized = False Then
            IntClipboard_ClearDocument = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_IntClipboard_ClearDocument(m_handle, strDocIdentifier)
        IntClipboard_ClearDocument = iRes
    End Function

    ''' <summary>
    ''' Clipboard counterpart of GetImageInfo with direct ByRef outputs.
    ''' </summary>
    Public Function IntClipboard_GetImageInfo(strPageIdentifier As String, strImageType As String, ByRef iWidth As Integer, ByRef iHeight As Integer,
     ByRef iImageSize As Integer, ByRef iResolution As Integer, ByRef iRotationAngle As Integer) As Integer
        If m_bInitialized = False Then
            IntClipboard_GetImageInfo = -3
            Exit Function
        End If
        IntClipboard_GetImageInfo = DLL_IntClipboard_GetImageInfo(m_handle, strPageIdentifier, strImageType, iWidth,
         iHeight, iImageSize, iResolution, iRotationAngle)
    End Function

    ''' <summary>
    ''' Starts the Twain hot-folder monitor without a folder path. The public names of this start
    ''' wrapper and of TwainHotFolderFileFound lack the underscore that Twain_StopHotFolderMonitor
    ''' has, so callers must use each name as spelled.
    ''' </summary>
    Public Function TwainStartHotFolderMonitor() As Integer
        If m_bInitialized = False Then
            TwainStartHotFolderMonitor = -3
            Exit Function
        End If

        TwainStartHotFolderMonitor = DLL_Twain_StartHotFolderMonitor(m_handle)
    End Function

    ''' <summary>
    ''' Pass-through with only the handle.
    ''' </summary>
    Public Function Twain_StopHotFolderMonitor() As Integer
        If m_bInitialized = False Then
            Twain_StopHotFolderMonitor = -3
            Exit Function
        End If

        Twain_StopHotFolderMonitor = DLL_Twain_StopHotFolderMonitor(m_handle)
    End Function

    ''' <summary>
    ''' Same positive-status rule as HotFolderFileFound, against the Twain export: above 0 copies
    ''' the identifier, 0 or below from native code gives "".
    ''' </summary>
    Public Function TwainHotFolderFileFound(ByRef strPageIdentifier As String) As Integer
        If m_bInitialized = False Then
            TwainHotFolderFileFound = -3
            Exit Function
        End If

        Dim psPageIdentifier As StringBuilder = New StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer = DLL_Twain_HotFolderFileFound(m_handle, psPageIdentifier, MAX_GUID_LENGTH)

        If iRes > 0 Then
            strPageIdentifier = psPageIdentifier.ToString
        Else
            strPageIdentifier = ""
        End If

        TwainHotFolderFileFound = iRes
    End Function

    ''' <summary>
    ''' Pass-through opening the archive at iArchiveIndex.
    ''' </summary>
    Public Function ArchiveOpen(iArchiveIndex As Integer) As Integer
        If m_bInitialized = False Then
            ArchiveOpen = -3
            Exit Function
        End If

        ArchiveOpen = DLL_ArchiveOpen(m_handle, iArchiveIndex)
    End Function

    ''' <summary>
    ''' Pass-through with only the handle.
    ''' </summary>
    Public Function ArchiveClose() As Integer
        If m_bInitialized = False Then
            ArchiveClose = -3
            Exit Function
        End If

        ArchiveClose = DLL_ArchiveClose(m_handle)
    End Function

    ''' <summary>
    ''' iCreatedArchiveIndex is written directly by native code; iReadOnly is forwarded as an
    ''' Integer flag.
    ''' </summary>
    Public Function ArchiveCreate(strName As String, iReadOnly As Integer, ByRef iCreatedArchiveIndex As Integer) As Integer
        If m_bInitialized = False Then
            ArchiveCreate = -3
            Exit Function
        End If

        ArchiveCreate = DLL_ArchiveCreate(m_handle, strName, iReadOnly, iCreatedArchiveIndex)
    End Function

    ''' <summary>
    ''' Pass-through deleting the archive at iArchiveIndex.
    ''' </summary>
    Public Function ArchiveDelete(iArchiveIndex As Integer) As Integer
        If m_bInitialized = False Then
            ArchiveDelete = -3
            Exit Function
        End If

        ArchiveDelete = DLL_ArchiveDelete(m_handle, iArchiveIndex)
    End Function

    ''' <summary>
    ''' The count lands directly in the caller's variable, with no status test in between.
    ''' </summary>
    Public Function ArchiveGetCount(ByRef iArchiveCount As Integer) As Integer
        If m_bInitialized = False Then
            ArchiveGetCount = -3
            Exit Function
        End If

        ArchiveGetCount = DLL_ArchiveGetCount(m_handle, iArchiveCount)
    End Function

    ''' <summary>
    ''' Pass-through renaming the archive at iArchiveIndex.
    ''' </summary>
    Public Function ArchiveRename(iArchiveIndex As Integer, strNewArchiveName As String) As Integer
        If m_bInitialized = False Then
            ArchiveRename = -3
            Exit Function
        End If

        ArchiveRename = DLL_ArchiveRename(m_handle, iArchiveIndex, strNewArchiveName)
    End Function

    ''' <summary>
    ''' Describes archive iArchiveIndex; the strings are copied on a non-negative status, while flag
    ''' and count are written directly.
    ''' </summary>
    Public Function ArchiveGetInfo(iArchiveIndex As Integer, ByRef strArchiveName As String,
     ByRef iReadOnly As Integer, ByRef iDocCount As Integer,
     ByRef strArchiveCreated As String,
     ByRef strArchiveModified As String) As Integer
        If m_bInitialized = False Then
            ArchiveGetInfo = -3
            Exit Function
        End If

        ' The name gets MAX_PATH_LENGTH characters and the two timestamps MAX_GUID_LENGTH, and the
        ' same constants are passed as sizes in the call.
        Dim psArchiveName As StringBuilder = New StringBuilder(MAX_PATH_LENGTH)
        Dim psArchiveCreated As StringBuilder = New StringBuilder(MAX_GUID_LENGTH)
        Dim psArchiveModified As StringBuilder = New StringBuilder(MAX_GUID_LENGTH)

        'DLL_API int DLL_ArchiveGetInfo(void* pHandle, int iArchiveIndex,
        ' wchar_t* strArchiveName, int iMaxBufferSize_Name, int* iReadOnly, int* iDocCount,
        ' wchar_t* strArchiveCreated, int iMaxBufferSize_Created, wchar_t* strArchiveModified,
        ' int iMaxBufferSize_Modified);

        Dim iRes As Integer = DLL_ArchiveGetInfo(m_handle, iArchiveIndex, psArchiveName, MAX_PATH_LENGTH,
         iReadOnly, iDocCount, psArchiveCreated, MAX_GUID_LENGTH, psArchiveModified, MAX_GUID_LENGTH)

        If iRes >= 0 Then
            strArchiveName = psArchiveName.ToString
            strArchiveCreated = psArchiveCreated.ToString
            strArchiveModified = psArchiveModified.ToString
        End If

        ArchiveGetInfo = iRes
    End Function

    ''' <summary>
    ''' Workspace header: name and version in MAX_PATH_LENGTH buffers, created and modified in
    ''' MAX_GUID_LENGTH buffers, read-only flag and count written directly; strings copied on a
    ''' non-negative status.
    ''' </summary>
    Public Function WorkspaceGetInfo(ByRef strName As String, ByRef strVersion As String,
            ByRef strCreated As String, ByRef strModified As String,
            ByRef iReadOnly As Integer, ByRef iDocCount As Integer)
        If m_bInitialized = False Then
            WorkspaceGetInfo = -3
            Exit Function
        End If

        Dim psName As StringBuilder = New StringBuilder(MAX_PATH_LENGTH)
        Dim psVersion As StringBuilder = New StringBuilder(MAX_PATH_LENGTH)
        Dim psCreated As StringBuilder = New StringBuilder(MAX_GUID_LENGTH)
        Dim psModified As StringBuilder = New StringBuilder(MAX_GUID_LENGTH)
        Dim iRes As Integer = DLL_WorkspaceGetInfo(m_handle, psName, MAX_PATH_LENGTH,
                psVersion, MAX_PATH_LENGTH,
                psCreated, MAX_GUID_LENGTH,
                psModified, MAX_GUID_LENGTH, iReadOnly, iDocCount)

        If iRes >= 0 Then
            strName = psName.ToString
            strVersion = psVersion.ToString
            strCreated = psCreated.ToString
            strModified = psModified.ToString
        End If

        WorkspaceGetInfo = iRes
    End Function

    ''' <summary>
    ''' Pass-through with only the handle.
    ''' </summary>
    Public Function ArchiveCleanup()
        If m_bInitialized = False Then
            ArchiveCleanup = -3
            Exit Function
        End If

        ArchiveCleanup = DLL_ArchiveCleanup(m_handle)
    End Function

    ''' <summary>
    ''' Forwards licence type, serial number, registration name, feature and activation state
    ''' unchanged; only the status comes back.
    ''' </summary>
    Public Function License_CreateOrUpdate(
                             iLicenseType As Integer, strSerialNumber As String, strRegistrationName As String, strFeature As String,
                             iActivationState As Integer) As Integer
        If m_bInitialized = False Then
            License_CreateOrUpdate = -3
            Exit Function
        End If

        License_CreateOrUpdate = DLL_License_CreateOrUpdate(m_handle,
                                        iLicenseType, strSerialNumber, strRegistrationName, strFeature,
                             iActivationState)
    End Function

    ''' <summary>
    ''' Queries one licence into three MAX_PATH_LENGTH buffers.
    ''' </summary>
    Public Function License_Query(strLicense As String, ByRef strStatus As String,
     ByRef strSource As String, ByRef strValidUntil As String) As Integer

        If m_bInitialized = False Then
            License_Query = -3
            Exit Function
        End If

        Dim psStatus As StringBuilder = New StringBuilder(MAX_PATH_LENGTH)
        Dim psSource As StringBuilder = New StringBuilder(MAX_PATH_LENGTH)
        Dim psValidUntil As StringBuilder = New StringBuilder(MAX_PATH_LENGTH)
        Dim iRes As Integer = DLL_License_Query(m_handle, strLicense, psStatus, MAX_PATH_LENGTH, psSource, MAX_PATH_LENGTH, psValidUntil, MAX_PATH_LENGTH)

        ' Copied whatever the status, so after a failed call the ByRef strings hold the buffers'
        ' contents rather than the caller's earlier values.
        strStatus = psStatus.ToString
        strSource = psSource.ToString
        strValidUntil = psValidUntil.ToString

        License_Query = iRes
    End Function

    ''' <summary>
    ''' Reports on input iInputIndex: identifier (40 characters) plus file path, type and error
    ''' description (260 each) as text, with progress and result code written directly by native
    ''' code.
    ''' </summary>
    Public Function GetInputProgress(iInputIndex As Integer, ByRef strDocIdentifier As String,
                      ByRef strFilePath As String, ByRef strDocType As String,
                      ByRef iProgress As Integer,
                      ByRef iResultCode As Integer, ByRef strErrorDescription As String) As Integer

        If m_bInitialized = False Then
            GetInputProgress = -3
            Exit Function
        End If

        Dim psDocIdentifier As StringBuilder = New StringBuilder(MAX_GUID_LENGTH)
        Dim psFilePath As StringBuilder = New StringBuilder(MAX_PATH_LENGTH)
        Dim psDocType As StringBuilder = New StringBuilder(MAX_PATH_LENGTH)
        Dim psErrorDescription As StringBuilder = New StringBuilder(MAX_PATH_LENGTH)


        Dim iRes As Integer = DLL_GetInputProgress(m_handle, iInputIndex, psDocIdentifier, MAX_GUID_LENGTH,
        psFilePath, MAX_PATH_LENGTH, psDocType, MAX_PATH_LENGTH,
        iProgress, iResultCode, psErrorDescription, MAX_PATH_LENGTH)

        ' All four strings are copied regardless of status, unlike the workspace getters; check
        ' the returned status before relying on them.
        strDocIdentifier = psDocIdentifier.ToString
        strFilePath = psFilePath.ToString
        strDocType = psDocType.ToString
        strErrorDescription = psErrorDescription.ToString

        GetInputProgress = iRes
    End Function

    ''' <summary>
    ''' Reads the licence hash text into a MAX_PATH_LENGTH buffer and copies it out regardless of
    ''' status.
    ''' </summary>
    Public Function License_GetHashCode(ByRef strHashcode As String) As Integer
        If m_bInitialized = False Then
            License_GetHashCode = -3
            Exit Function
        End If

        Dim psHashCode As StringBuilder = New StringBuilder(MAX_PATH_LENGTH)
        Dim iRes As Integer = DLL_License_GetHashcode(m_handle, psHashCode, MAX_PATH_LENGTH)
        strHashcode = psHashCode.ToString

        License_GetHashCode = iRes
    End Function

    ''' <summary>
    ''' Reads detail field iDetailIndex of a document. The buffer is 65536 characters, far larger
    ''' than any other here, and the text is copied regardless of status.
    ''' </summary>
    Public Function GetDocumentDetails(strDocIdentifier As String, iDetailIndex As Integer, ByRef strDetailContent As String) As Integer
        If m_bInitialized = False Then
            GetDocumentDetails = -3
            Exit Function
        End If

        ' The literal 65536 appears twice, as capacity and as size argument; both must change
        ' together.
        Dim psDetailContet As StringBuilder = New StringBuilder(65536)
        Dim iRes As Integer = DLL_GetDocumentDetails(m_handle, strDocIdentifier, iDetailIndex, psDetailContet, 65536)
        strDetailContent = psDetailContet.ToString

        GetDocumentDetails = iRes
    End Function

    ''' <summary>
    ''' Page counterpart of GetDocumentDetails, with the same 65536-character buffer and
    ''' unconditional copy.
    ''' </summary>
    Public Function GetPageDetails(strPageIdentifier As String, iDetailIndex As Integer, ByRef strDetailContent As String) As Integer
        If m_bInitialized = False Then
            GetPageDetails = -3
            Exit Function
        End If

        If m_bInitialized = False Then
            GetPageDetails = -3
            Exit Function
        End If

        Dim psDetailContet As StringBuilder = New StringBuilder(65536)
        Dim iRes As Integer = DLL_GetPageDetails(m_handle, strPageIdentifier, iDetailIndex, psDetailContet, 65536)
        strDetailContent = psDetailContet.ToString

        GetPageDetails = iRes
    End Function

    ''' <summary>
    ''' Writes detail field iDetailIndex of a document from strDetailContent; no length limit is
    ''' applied on this side.
    ''' </summary>
    Public Function SetDocumentDetails(strDocIdentifier As String, iDetailIndex As Integer, strDetailContent As String) As Integer
        If m_bInitialized = False Then
            SetDocumentDetails = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_SetDocumentDetails(m_handle, strDocIdentifier, iDetailIndex, strDetailContent)
        SetDocumentDetails = iRes
    End Function

    ''' <summary>
    ''' Page counterpart of SetDocumentDetails.
    ''' </summary>
    Public Function SetPageDetails(strPageIdentifier As String, iDetailIndex As Integer, strDetailContent As String) As Integer
        If m_bInitialized = False Then
            SetPageDetails = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_SetPageDetails(m_handle, strPageIdentifier, iDetailIndex, strDetailContent)
        SetPageDetails = iRes
    End Function

    ''' <summary>
    ''' Forwards printer name, copy count and page range unchanged; no range checking happens on
    ''' this side.
    ''' </summary>
    Public Function PrintDocument(strDocIdentifier As String, strPrinterName As String, iPrintCount As Integer,
                                 iFromPage As Integer, iToPage As Integer) As Integer
        If m_bInitialized = False Then
            PrintDocument = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_PrintDocument(m_handle, strDocIdentifier, strPrinterName, iPrintCount,
                                iFromPage, iToPage)
        PrintDocument = iRes
    End Function

    ''' <summary>
    ''' Pass-through taking a document identifier and a target folder.
    ''' </summary>
    Public Function ExtractDocument(strDocIdentifier As String, strTargetFolder As String) As Integer
        If m_bInitialized = False Then
            ExtractDocument = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_ExtractDocument(m_handle, strDocIdentifier, strTargetFolder)
        ExtractDocument = iRes
    End Function

    ''' <summary>
    ''' Loads an image by file path straight into a caller-supplied Bitmap. The bitmap's width and
    ''' height are sent as UInt32 and its 24bpp byte size as the limit; the image's own width and
    ''' height come back through iWidth and iHeight.
    ''' </summary>
    Public Function GetImageDirect(strImagePath As String, ByRef aBitmap As System.Drawing.Bitmap,
                                   ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer

        If m_bInitialized = False Then
            GetImageDirect = -3
            Exit Function
        End If

        Dim iBitmapWidth As Integer = aBitmap.Width
        Dim iBitmapHeight As Integer = aBitmap.Height
        ' Same three-bytes-per-pixel size as GetImageData; for example a 1024 x 768 bitmap gives
        ' 1024 * 768 * 3 = 2,359,296 bytes.
        Dim iBufferSize As System.Int32 = aBitmap.Width * aBitmap.Height * 3
        Dim BMData As BitmapData = aBitmap.LockBits(New Rectangle(0, 0,
        iBitmapWidth, iBitmapHeight),
        System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        ' CUInt converts the bitmap dimensions, which are never negative, to the unsigned type the
        ' declaration expects.
        Dim iRes As Integer = DLL_GetImageDirect(m_handle, strImagePath, BMData.Scan0,
            CUInt(iBitmapWidth), CUInt(iBitmapHeight), iBufferSize, iWidth, iHeight)

        aBitmap.UnlockBits(BMData)

        GetImageDirect = iRes
    End Function

    ''' <summary>
    ''' Trash counterpart of GetDocumentDetails: 65536-character buffer, copied regardless of
    ''' status.
    ''' </summary>
    Public Function IntTrashbox_GetDocumentDetails(strDocIdentifier As String, iDetailIndex As Integer, ByRef strDetailContent As String) As Integer
        If m_bInitialized = False Then
            IntTrashbox_GetDocumentDetails = -3
            Exit Function
        End If

        Dim psDetailContet As StringBuilder = New StringBuilder(65536)
        Dim iRes As Integer = DLL_IntTrashbox_GetDocumentDetails(m_handle, strDocIdentifier, iDetailIndex, psDetailContet, 65536)
        strDetailContent = psDetailContet.ToString

        IntTrashbox_GetDocumentDetails = iRes
    End Function

    ''' <summary>
    ''' Trash counterpart of SetDocumentDetails.
    ''' </summary>
    Public Function IntTrashbox_SetDocumentDetails(strDocIdentifier As String, iDetailIndex As Integer, strDetailContent As String) As Integer
        If m_bInitialized = False Then
            IntTrashbox_SetDocumentDetails = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_IntTrashbox_SetDocumentDetails(m_handle, strDocIdentifier, iDetailIndex, strDetailContent)
        IntTrashbox_SetDocumentDetails = iRes
    End Function


    ''' <summary>
    ''' Copies a document to the trash box and returns the identifier it has there, copied
    ''' regardless of status; the plain IntTrashbox_CopyDocumentToTrash returns no identifier.
    ''' </summary>
    Public Function IntTrashbox_CopyDocumentToTrash2(strDocIdentifier As String, ByRef strTrashboxDocIdentifier As String) As Integer
        If m_bInitialized = False Then
            IntTrashbox_CopyDocumentToTrash2 = -3
            Exit Function
        End If

        Dim psTrashDocIdentifier As StringBuilder = New StringBuilder(MAX_GUID_LENGTH)

        Dim iRes As Integer = DLL_IntTrashbox_CopyDocumentToTrash2(m_handle, strDocIdentifier, psTrashDocIdentifier, MAX_GUID_LENGTH)
        strTrashboxDocIdentifier = psTrashDocIdentifier.ToString

        IntTrashbox_CopyDocumentToTrash2 = iRes
    End Function

    ''' <summary>
    ''' Trash counterpart of GetPageDetails with the same 65536-character buffer and unconditional
    ''' copy.
    ''' </summary>
    Public Function IntTrashbox_GetPageDetails(strPageIdentifier As String, iDetailIndex As Integer, ByRef strDetailContent As String) As Integer
        If m_bInitialized = False Then
            IntTrashbox_GetPageDetails = -3
            Exit Function
        End If

        If m_bInitialized = False Then
            IntTrashbox_GetPageDetails = -3
            Exit Function
        End If

        Dim psDetailContet As StringBuilder = New StringBuilder(65536)
        Dim iRes As Integer = DLL_IntTrashbox_GetPageDetails(m_handle, strPageIdentifier, iDetailIndex, psDetailContet, 65536)
        strDetailContent = psDetailContet.ToString

        IntTrashbox_GetPageDetails = iRes
    End Function


    ''' <summary>
    ''' Pass-through taking a source file and a target directory.
    ''' </summary>
    Public Function IntSplitTiffFile(strSourceFilename As String, strTargetDirectory As String) As Integer
        If m_bInitialized = False Then
            IntSplitTiffFile = -3
            Exit Function
        End If

        Dim iRes As Integer = DLL_IntSplitTiffFile(m_handle, strSourceFilename, strTargetDirectory)
        IntSplitTiffFile = iRes
    End Function
End Class
