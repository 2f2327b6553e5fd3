' Wraps one toolbox instance that holds an on-disk archive of multi-page documents, a trash area
' and a clipboard. Reads treat negative result codes as failure; merges, splits, renames, reorders
' and pastes rebuild a document with WSUpdate_Begin, WSUpdate_SetDocInfo, one WSUpdate_AddPage per
' page in order, then WSUpdate_Commit. m_objLock serialises most toolbox calls; SyncLock is
' re-entrant, so locking helpers may run inside another locked block on the same thread. Names and
' some paths pass through modGlobals' Base64 helpers, switched by the UseBase64 setting, and
' rendered thumbnails are cached in m_mapThumbnailCache. The constructor must run first.
Option Explicit On
Option Infer Off

Imports SceyeSphereToolboxNET
Imports System.IO
Imports log4net
Imports System.ComponentModel
Imports System.Xml
Imports System.Diagnostics
Imports System.Drawing.Imaging


Public Class ToolboxHelper
    ''' <summary>
    ''' Monitor object for every SyncLock in this class. It is assigned in the constructor after the
    ''' toolbox is initialised, so no locked method may run before construction finishes.
    ''' </summary>
    Private m_objLock As Object
    ''' <summary>
    ''' Created when the instance is created, but usable only after the constructor has called Init
    ''' and opened an archive.
    ''' </summary>
    Private m_toolbox As New SceyeSphereToolboxNET.SceyeSphereToolboxNET
    ''' <summary>
    ''' Either the alternative path given to the constructor or the application-data folder plus the
    ''' application identifier; it is also where CheckForOldArchiveAndDoConvert looks for
    ''' Archive_000\Settings.xml.
    ''' </summary>
    Private m_strArchivePath As String
    Private m_MainForm As Form1
    ''' <summary>
    ''' Rendered non-FULL page images keyed as pageId_imageType_backColour_rotation. The cache owns
    ''' the bitmaps it stores; callers only ever receive a drawn copy. RemovePageFromCache and
    ''' RemoveItemFromImageCache drop entries by page identifier.
    ''' </summary>
    Private m_mapThumbnailCache As Dictionary(Of String, Bitmap)

    ''' <summary>
    ''' Number of documents in the archive, or -1 when the base query fails. Callers loop 0 To count
    ''' - 1, so -1 simply yields an empty loop. Date, application and user outputs are discarded.
    ''' </summary>
    Public Function GetDocCount_Archive() As Integer
        Dim aReturnValue As Integer = (-1)
        Dim iDocCount As Integer = 0
        Dim strDate As String = ""
        Dim strApplication As String = ""
        Dim strUsername As String = ""

        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            iResult = m_toolbox.GetWorkspaceInfo_Base(iDocCount, strDate, strApplication, strUsername)
        End SyncLock

        ' Zero and positive codes both count as success; only negative codes mean failure.
        If iResult >= 0 Then aReturnValue = iDocCount
        Return aReturnValue
    End Function

    ''' <summary>
    ''' Same as GetDocCount_Archive but for the trash area; -1 on failure.
    ''' </summary>
    Public Function GetDocCount_Trashbox() As Integer
        Dim aReturnValue As Integer = (-1)
        Dim iDocCount As Integer = 0
        Dim strDate As String = ""
        Dim strApplication As String = ""
        Dim strUsername As String = ""

        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            iResult = m_toolbox.IntTrashbox_GetInfo_Base(iDocCount, strDate, strApplication, strUsername)
        End SyncLock

        If iResult >= 0 Then aReturnValue = iDocCount
        Return aReturnValue
    End Function

    ''' <summary>
    ''' Page count of an archive document looked up by identifier. The second output of the
    ''' by-identifier query is taken as the page count; the final output is filled but not used.
    ''' Returns -1 if the identifier is unknown or the query fails.
    ''' </summary>
    Public Function GetPageCount_Archive(ByVal strDocIdentifier As String) As Integer
        Dim aReturnValue As Integer = (-1)
        Dim iPageCount As Integer = 0
        Dim strDate As String = ""
        Dim strUserName As String = ""
        Dim strDocumentName As String = ""
        Dim strCreatedTimestamp As String = ""
        Dim strModifiedTimestamp As String = ""
        Dim iPages As Integer = 0

        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            iResult = m_toolbox.GetWorkspaceInfo_Document_ByDocIdentifier(strDocIdentifier, iPageCount, strDate, strUserName, strDocumentName, strCreatedTimestamp, strModifiedTimestamp, iPages)
        End SyncLock

        If iResult >= 0 Then aReturnValue = iPageCount
        Return aReturnValue
    End Function

    ''' <summary>
    ''' Trash documents can only be read by index, so this scans them in order and compares
    ''' identifiers; -1 when no document matches.
    ''' </summary>
    Public Function GetPageCount_Trashbox(ByVal strDocIdentifier As String) As Integer
        Dim aReturnValue As Integer = (-1)
        Dim iPageCount As Integer = 0
        Dim strDate As String = ""
        Dim strUserName As String = ""
        Dim strDocumentName As String = ""
        Dim strCreatedTimestamp As String = ""
        Dim strModifiedTimestamp As String = ""

        SyncLock m_objLock
            ' GetDocCount_Trashbox takes m_objLock again while this method already holds it;
            ' Monitor re-entry by the same thread does not block. The loop bound is evaluated
            ' once, and a -1 count gives no iterations.
            For iDoc As Integer = 0 To GetDocCount_Trashbox() - 1
                Dim strDocIdentifier_Current As String = ""
                Dim iResult As Integer = m_toolbox.IntTrashbox_GetInfo_Document(iDoc, iPageCount, strDocIdentifier_Current, strDate, strUserName, _
                                                                                strDocumentName, strCreatedTimestamp, strModifiedTimestamp)


                ' Entries whose query fails are skipped rather than ending the scan, so a later
                ' match can still be found.
                If iResult >= 0 Then
                    If strDocIdentifier_Current = strDocIdentifier Then
                        aReturnValue = iPageCount
                        Exit For
                    End If
                End If
            Next
        End SyncLock


        Return aReturnValue
    End Function

    ''' <summary>
    ''' Direct index lookup in the trash area; -1 when the index is invalid or the query fails.
    ''' </summary>
    Public Function GetPageCount_Trashbox(ByVal iDocIndex As Integer) As Integer
        Dim aReturnValue As Integer = (-1)
        Dim iPageCount As Integer = 0
        Dim strDate As String = ""
        Dim strUserName As String = ""
        Dim strDocumentName As String = ""
        Dim strCreatedTimestamp As String = ""
        Dim strModifiedTimestamp As String = ""

        SyncLock m_objLock
            Dim strDocIdentifier As String = ""
            Dim iResult As Integer = m_toolbox.IntTrashbox_GetInfo_Document(iDocIndex, iPageCount, strDocIdentifier, strDate, strUserName, _
                                                                            strDocumentName, strCreatedTimestamp, strModifiedTimestamp)
            If iResult >= 0 Then
                aReturnValue = iPageCount
            End If
        End SyncLock

        Return aReturnValue
    End Function


    ''' <summary>
    ''' Page count of the archive document at an index, or -1 on failure. The name is decoded inside
    ''' the lock, but only the count is returned.
    ''' </summary>
    Public Function GetPageCount_Archive(ByVal iDocIndex As Integer) As Integer
        Dim aReturnValue As Integer = (-1)
        Dim iPageCount As Integer = 0
        Dim strDate As String = ""
        Dim strDocIdentifier As String = ""
        Dim strUserName As String = ""
        Dim strDocumentName As String = ""
        Dim strCreatedTimestamp As String = ""
        Dim strModifiedTimestamp As String = ""
        Dim iPages As Integer = 0

        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            iResult = m_toolbox.GetWorkspaceInfo_Document(iDocIndex, iPageCount, strDocIdentifier, strDate, strUserName, _
                                                          strDocumentName, strCreatedTimestamp, strModifiedTimestamp, iPages)
            If iResult >= 0 Then
                strDocumentName = modGlobals.DeSerializeFromBase64(strDocumentName, GetSetting("UseBase64", "0"))
            End If
        End SyncLock

        If iResult >= 0 Then
            aReturnValue = iPageCount
        End If

        Return aReturnValue
    End Function

    ''' <summary>
    ''' Builds one PageInformation per page of the document at an index. Pages whose query fails are
    ''' left out, so the list can be shorter than the count. The lock is taken per page, so other
    ''' threads may change the archive between pages.
    ''' </summary>
    Public Function GetPageIds(ByVal iDocIndex As Integer) As List(Of PageInformation)
        Dim aPagesList As New List(Of PageInformation)


        ' The page count is read once when the loop starts; a failed count (-1) produces an empty
        ' list.
        For iPage As Integer = 0 To GetPageCount_Archive(iDocIndex) - 1
            Dim strPageIdentifier As String = ""
            Dim strSource As String = ""
            Dim strCreated As String = ""
            Dim strModified As String = ""


            Dim iResult As Integer = (-1)

            SyncLock m_objLock
                iResult = m_toolbox.GetWorkspaceInfo_Page(iDocIndex, iPage, strPageIdentifier, strSource, strCreated, strModified)
            End SyncLock

            If iResult >= 0 Then
                Dim aPI As New PageInformation
                aPI.strPageIdentifier = strPageIdentifier
                aPI.strSource = strSource
                aPI.strCreated = strCreated
                aPI.strModified = strModified
                ' This page query reports no rotation, so rotation is recorded as 0; use
                ' GetPageIds_Archive when rotation matters.
                aPI.iRotation = 0

                aPagesList.Add(aPI)
            End If
        Next

        Return aPagesList
    End Function

    ''' <summary>
    ''' Same as GetPageIds but addressed by document identifier, and each page carries the rotation
    ''' the toolbox reports for it.
    ''' </summary>
    Public Function GetPageIds_Archive(ByVal strDocidentifier As String) As List(Of PageInformation)
        Dim aPagesList As New List(Of PageInformation)


        For iPage As Integer = 0 To GetPageCount_Archive(strDocidentifier) - 1
            Dim strPageIdentifier As String = ""
            Dim strSource As String = ""
            Dim strCreated As String = ""
            Dim strModified As String = ""
            Dim iRotation As Integer = 0

            Dim iResult As Integer = (-1)

            SyncLock m_objLock
                iResult = m_toolbox.GetWorkspaceInfo_Page_ByDocIdentifier(strDocidentifier, iPage, strPageIdentifier, strSource, strCreated, strModified, iRotation)
            End SyncLock


            If iResult >= 0 Then
                Dim aPI As New PageInformation
                aPI.strPageIdentifier = strPageIdentifier
                aPI.strSource = strSource
                aPI.strCreated = strCreated
                aPI.strModified = strModified
                aPI.iRotation = iRotation
                aPagesList.Add(aPI)
            End If
        Next

        Return aPagesList
    End Function

    ''' <summary>
    ''' Page list of a trash document. The document search and all page reads run inside one lock,
    ''' so the trash cannot change between finding the document and reading its pages.
    ''' </summary>
    Public Function GetPageIds_Trashbox(ByVal strDocidentifier As String) As List(Of PageInformation)
        Dim aPagesList As New List(Of PageInformation)
        Dim iDoc As Integer = (-1)
        Dim iResult As Integer = (-1)
        Dim iPageCount As Integer = (-1)


        SyncLock m_objLock
            ' Linear search by identifier; when Exit For fires, iPageCount still holds the matched
            ' document's page count, which the page loop below relies on.
            For iDocument As Integer = 0 To GetDocCount_Trashbox() - 1
                Dim strDocIdentifier_Current As String = ""
                Dim strDate As String = ""
                Dim strUserName As String = ""
                Dim strDocumentName As String = ""
                Dim strCreatedTimestamp As String = ""
                Dim strModifiedTimestamp As String = ""
                iResult = m_toolbox.IntTrashbox_GetInfo_Document(iDocument, iPageCount, strDocIdentifier_Current, strDate, strUserName, strDocumentName, strCreatedTimestamp, strModifiedTimestamp)
                If iResult >= 0 Then
                    If strDocidentifier = strDocIdentifier_Current Then
                        iDoc = iDocument
                        Exit For
                    End If
                End If
            Next

            ' iDoc stays -1 when no trash document matches, and the method then returns an empty
            ' list.
            If iDoc >= 0 Then
                For iPage As Integer = 0 To iPageCount - 1
                    Dim strPageIdentifier As String = ""
                    Dim strSource As String = ""
                    Dim strCreated As String = ""
                    Dim strModified As String = ""
                    Dim iRotation As Integer = 0


                    iResult = m_toolbox.IntTrashbox_GetInfo_Page(iDoc, iPage, strPageIdentifier, strSource, strCreated, strModified)

                    If iResult >= 0 Then
                        Dim aPI As New PageInformation
                        aPI.strPageIdentifier = strPageIdentifier
                        aPI.strSource = strSource
                        aPI.strCreated = strCreated
                        aPI.strModified = strModified

                        Dim iWidth As Integer = (-1)
                        Dim iHeight As Integer = (-1)
                        Dim iResolution As Integer = (-1)
                        Dim iColorMode As Integer = (-1)

                        ' The trash page query gives no rotation, so it is read from the PREVIEW8
                        ' image info. The result code is ignored, so on failure the rotation stays
                        ' at its initial 0.
                        m_toolbox.IntTrashbox_GetImageInfo(strPageIdentifier, "PREVIEW8", iWidth, iHeight, iResolution, iColorMode, iRotation)


                        aPI.iRotation = iRotation

                        aPagesList.Add(aPI)
                    End If

                Next
            End If
        End SyncLock


        Return aPagesList
    End Function

    ''' <summary>
    ''' Rewrites the archive document at iFirstSelectedIndex so that it holds exactly aPagesList, in
    ''' list order, under its existing identifier and name. fnCallback may be Nothing; otherwise it
    ''' receives 0 at the start, a percentage after each page and -1 at the end. Returns the commit
    ''' result, or -1 when WSUpdate_Begin fails.
    ''' </summary>
    Public Function MergePagesToDocument(ByVal aPagesList As List(Of PageInformation), _
                                         ByVal iFirstSelectedIndex As Integer, _
                                         ByVal fnCallback As Action(Of Integer) _
                                         ) As Integer
        Dim iReturnValue As Integer = (-1)
        Dim strDocumentIdentifier As String = ""
        ' Name and identifier are taken from the index, not from the pages; if the index lookup
        ' fails both stay empty and are still passed on to WSUpdate_SetDocInfo.
        Dim strDocumentName As String = GetDocumentName_Archive(iFirstSelectedIndex, strDocumentIdentifier)

        If Not fnCallback Is Nothing Then fnCallback(0)


        SyncLock m_objLock

            ' Mode 1 is used here with the document's existing identifier, as in the other mode-1
            ' calls of this class.
            Dim iResult As Integer = m_toolbox.WSUpdate_Begin(1, iFirstSelectedIndex)
            If iResult >= 0 Then
                m_toolbox.WSUpdate_SetDocInfo(strDocumentIdentifier, "1", "sceye", modGlobals.SerializeToBase64(strDocumentName, GetSetting("UseBase64", "0")), "", "")

                Dim iCount As Integer = 0
                For Each aPI As PageInformation In aPagesList
                    m_toolbox.WSUpdate_AddPage(aPI.strPageIdentifier, "", "", "")
                    iCount += 1
                    ' The division is floating point before CInt rounds. With 3 pages the calls
                    ' are 33, 67 and 100. An empty list never enters the loop, so there is no
                    ' division by zero.
                    If Not fnCallback Is Nothing Then fnCallback(Math.Min(100, CInt((iCount * 100) / aPagesList.Count)))
                Next

                Dim strDocID_new As String = ""
                iReturnValue = m_toolbox.WSUpdate_Commit(strDocID_new)
            End If
        End SyncLock

        ' -1 tells the caller the operation is over, whether it succeeded or not.
        If Not fnCallback Is Nothing Then fnCallback(-1)

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Rewrites a document under its own identifier and the given name with every current page
    ''' except those listed in lstPages. Returns the commit result, or -1 when WSUpdate_Begin fails.
    ''' </summary>
    Public Function DeletePages(ByVal strDocIdentifier As String, ByVal strDocumentName As String, ByVal lstPages As List(Of PageInformation)) As Integer
        Dim iReturnValue As Integer = (-1)

        ' Pages are read before the lock is taken; GetPageIds_Archive locks per page on its own.
        Dim lstAllPages As List(Of PageInformation) = GetPageIds_Archive(strDocIdentifier)

        SyncLock m_objLock

            Dim iResult As Integer = m_toolbox.WSUpdate_Begin(1, (-1))
            If iResult >= 0 Then
                m_toolbox.WSUpdate_SetDocInfo(strDocIdentifier, "1", "sceye", modGlobals.SerializeToBase64(strDocumentName, GetSetting("UseBase64", "0")), "", "")

                Dim iCount As Integer = 0
                For Each aPI As PageInformation In lstAllPages
                    ' List.Contains compares PageInformation values by that type's equality, not
                    ' by page identifier alone.
                    If Not lstPages.Contains(aPI) Then m_toolbox.WSUpdate_AddPage(aPI.strPageIdentifier, "", "", "")
                    iCount += 1
                Next

                Dim strDocID_new As String = ""
                iReturnValue = m_toolbox.WSUpdate_Commit(strDocID_new)

            End If
        End SyncLock
        Return iReturnValue
    End Function



    ''' <summary>
    ''' Writes a document under a freshly created identifier, named after the document at
    ''' iFirstSelectedIndex, holding aPagesList in order, using mode 4 at that index. callback
    ''' receives the 0-based index of each page as it is added, then -1 just before the commit and
    ''' -2 after it.
    ''' </summary>
    Public Function UpdateDocumentFromPagesList(ByVal aPagesList As List(Of PageInformation),
                                                ByVal iFirstSelectedIndex As Integer,
                                                ByVal callback As Action(Of Integer)) As Integer
        Dim iReturnValue As Integer = (-1)
        Dim strDocumentName As String = GetDocumentName(iFirstSelectedIndex)
        Dim strDocumentIdentifier As String = ""
        ' The identifier is created outside the lock, before WSUpdate_Begin.
        m_toolbox.CreateIdentifier(strDocumentIdentifier)

        SyncLock m_objLock

            Dim iResult As Integer = m_toolbox.WSUpdate_Begin(4, iFirstSelectedIndex)
            If iResult >= 0 Then
                m_toolbox.WSUpdate_SetDocInfo(strDocumentIdentifier, "1", "sceye", modGlobals.SerializeToBase64(strDocumentName, GetSetting("UseBase64", "0")), "", "")

                Dim iCount As Integer = 0
                For Each aPI As PageInformation In aPagesList
                    m_toolbox.WSUpdate_AddPage(aPI.strPageIdentifier, "", "", "")
                    If Not callback Is Nothing Then callback(iCount)
                    iCount += 1
                Next

                Dim strDocID_new As String = ""
                If Not callback Is Nothing Then callback(-1)
                iReturnValue = m_toolbox.WSUpdate_Commit(strDocID_new)
                If Not callback Is Nothing Then callback(-2)
            End If
        End SyncLock
        Return iReturnValue

    End Function

    ''' <summary>
    ''' Stores the source file path in document detail slot 51, encoded according to UseBase64, so
    ''' LoadImportPathFromDocumentDetails can read it back. The toolbox result is not returned.
    ''' </summary>
    Public Sub StoreImportPathInDocumentDetails(ByVal strDocIdentifier As String, ByVal strFilepath As String)
        strFilepath = modGlobals.SerializeToBase64(strFilepath, GetSetting("UseBase64", "0"))
        m_toolbox.SetDocumentDetails(strDocIdentifier, 51, strFilepath)

    End Sub

    ''' <summary>
    ''' Returns the decoded import path from detail slot 51. It returns an empty string when the
    ''' read fails or the stored value is empty, and never decodes an empty value.
    ''' </summary>
    Public Function LoadImportPathFromDocumentDetails(ByVal strDocIdentifier As String) As String
        Dim strValue As String = ""
        Dim strTempString As String = ""

        If m_toolbox.GetDocumentDetails(strDocIdentifier, 51, strTempString) >= 0 Then
            If Len(strTempString) > 0 Then
                strValue = modGlobals.DeSerializeFromBase64(strTempString, GetSetting("UseBase64", "0"))
            Else
                strValue = ""
            End If
        End If

        Return strValue
    End Function

    ''' <summary>
    ''' Writes reason, timestamp and target path into trash detail slots 10, 11 and 12; only the
    ''' path is encoded. The function has no As clause, so its Integer result reaches callers as
    ''' Object. It returns 0 for any non-empty identifier, whatever the three writes return, and -1
    ''' for an empty one.
    ''' </summary>
    Public Function TrashboxSetDeletionInformation(ByVal strDocIdentifier As String, ByVal strReason As String, ByVal strTimestamp As String, ByVal strTargetPath As String)
        Dim iReturnValue As Integer = (-1)

        If strDocIdentifier.Length > 0 Then
            m_toolbox.IntTrashbox_SetDocumentDetails(strDocIdentifier, 10, strReason)
            m_toolbox.IntTrashbox_SetDocumentDetails(strDocIdentifier, 11, strTimestamp)
            m_toolbox.IntTrashbox_SetDocumentDetails(strDocIdentifier, 12, modGlobals.SerializeToBase64(strTargetPath, GetSetting("UseBase64", "0")))
            iReturnValue = 0
        End If

        Return iReturnValue

    End Function

    ''' <summary>
    ''' Reads back what TrashboxSetDeletionInformation wrote; only the target path is decoded,
    ''' matching the one field that was encoded. It returns 0 for any non-empty identifier, and the
    ''' ByRef arguments are left untouched for an empty one.
    ''' </summary>
    Public Function TrashboxGetDeletionInformation(ByVal strDocIdentifier As String, _
                                                   ByRef strReason As String, _
                                                   ByRef strTimestamp As String, _
                                                   ByRef strTargetPath As String)
        Dim iReturnValue As Integer = (-1)
        If strDocIdentifier.Length > 0 Then

            m_toolbox.IntTrashbox_GetDocumentDetails(strDocIdentifier, 10, strReason)
            m_toolbox.IntTrashbox_GetDocumentDetails(strDocIdentifier, 11, strTimestamp)
            m_toolbox.IntTrashbox_GetDocumentDetails(strDocIdentifier, 12, strTargetPath)

            strTargetPath = modGlobals.DeSerializeFromBase64(strTargetPath, GetSetting("UseBase64", "0"))

            iReturnValue = 0
        End If
        Return iReturnValue
    End Function

    ''' <summary>
    ''' Copies a document with pages into the trash, records why, when and where on the trash copy,
    ''' and then deletes the original. Documents with no pages, or an unknown identifier (count -1),
    ''' are deleted without a trash copy. Returns 0 only when the final delete succeeds.
    ''' </summary>
    Public Function MoveToTrash(ByVal strDocIdentifier As String, ByVal strReason As String, ByVal strTargetPath As String) As Integer

        Dim iReturnValue As Integer = (-1)
        If GetPageCount_Archive(strDocIdentifier) > 0 Then
            Dim strDocIdentifier_new As String = ""
            Dim iResult As Integer = m_toolbox.IntTrashbox_CopyDocumentToTrash2(strDocIdentifier, strDocIdentifier_new)
            If iResult >= 0 Then
                ' The timestamp is Date.Now as Windows file time, the count of 100-nanosecond
                ' intervals since 1601 UTC, written as a decimal string. It goes on the new trash
                ' identifier, not the original one.
                TrashboxSetDeletionInformation(strDocIdentifier_new, strReason, Date.Now.ToFileTime.ToString, strTargetPath)
                ' The original is removed only after the trash copy succeeded; if the copy fails,
                ' the original stays and -1 is returned.
                iResult = DeleteDocument(strDocIdentifier)
                If iResult >= 0 Then
                    iReturnValue = 0
                End If
            End If
        Else
            If DeleteDocument(strDocIdentifier) >= 0 Then
                iReturnValue = 0
            End If
        End If
        Return iReturnValue
    End Function

    ''' <summary>
    ''' Removes an archive document with a mode-2 update that names only its identifier and adds no
    ''' pages. The result of WSUpdate_Begin is not checked; the commit result is returned.
    ''' </summary>
    Public Function DeleteDocument(ByVal strDocIdentifier As String) As Integer
        Dim iReturnValue As Integer = (-1)

        SyncLock m_objLock
            m_toolbox.WSUpdate_Begin(2, 0)
            m_toolbox.WSUpdate_SetDocInfo(strDocIdentifier, "", "", "", "", "")
            Dim strIdentifier As String = ""
            iReturnValue = m_toolbox.WSUpdate_Commit(strIdentifier)
        End SyncLock
        Return iReturnValue
    End Function

    ''' <summary>
    ''' Applies MoveToTrash or DeleteDocument to each identifier in turn. Individual results are
    ''' ignored and the method returns 0 unconditionally, so one failure does not stop the rest.
    ''' </summary>
    Public Function DeleteDocuments(ByVal aDocList As List(Of String), ByVal bMoveToTrash As Boolean, ByVal strReason As String, ByVal strTargetPath As String) As Integer

        For Each strDoc As String In aDocList
            If bMoveToTrash Then
                MoveToTrash(strDoc, strReason, strTargetPath)
            Else
                DeleteDocument(strDoc)
            End If
        Next

        Return 0
    End Function


    ''' <summary>
    ''' Turns every page into its own document named "&lt;name&gt;_NNN" with the 1-based page
    ''' number. Example: page index 2 becomes "&lt;name&gt;_003". The original document is deleted
    ''' only after the loop, once each page has been placed in a new document; if one could not be,
    ''' the original stays and -1 is returned. callback must not be Nothing, because it is called
    ''' without a check.
    ''' </summary>
    Public Function SplitDocumentToSinglePages(ByVal strDocID As String, ByVal iSelectedPosition As Integer, _
                                             ByVal callback As Action(Of Integer)) As Integer
        Dim aPagesList As List(Of PageInformation) = GetPageIds_Archive(strDocID)
        Dim strDocName As String = GetDocumentName(strDocID)
        Dim iReturnValue As Integer = 0

        Dim iProgress As Integer = 0
        Dim iAllPages As Integer = aPagesList.Count
        Dim strUseBase64 As String = "0"
        ' Read once before the loop, directly from the toolbox, rather than through GetSetting.
        m_toolbox.GetSetting_String("UseBase64", strUseBase64)

        ' Pages are processed from last to first, while every new document is committed with the
        ' same iSelectedPosition. With 3 pages the documents are created as _003, _002 and _001,
        ' and progress is reported as 0, 33 and 67.
        For iPage As Integer = (aPagesList.Count - 1) To 0 Step -1
            Dim aPageInfo As PageInformation = CType(aPagesList.Item(iPage), PageInformation)
            SyncLock m_objLock
                Dim iResult As Integer = (-1)

                iResult = m_toolbox.WSUpdate_Begin(4, iSelectedPosition)
                If iResult >= 0 Then
                    ' Progress is based on pages already finished and is sent before this page's
                    ' commit, so 100 is never reported; -1 follows after the loop.
                    callback(CInt(iProgress * 100 / iAllPages))

                    Dim strDocIdentifier_new As String = ""
                    m_toolbox.CreateIdentifier(strDocIdentifier_new)
                    ' The page number is formatted to three digits with {0:000}, so page index 9
                    ' gives the suffix _010, and numbers above 999 simply grow longer.
                    m_toolbox.WSUpdate_SetDocInfo(strDocIdentifier_new, "1", "sceye", modGlobals.SerializeToBase64(strDocName & "_" & String.Format("{0:000}", iPage + 1), strUseBase64), "", "")

                    m_toolbox.WSUpdate_AddPage(aPageInfo.strPageIdentifier, "", "", "")


                    Dim strDocIDNew As String = ""
                    iResult = m_toolbox.WSUpdate_Commit(strDocIDNew)

                    iProgress += 1

                End If
                ' A failed Begin or Commit marks the whole split as failed, but the loop still
                ' goes on with the remaining pages.
                If iResult < 0 Then iReturnValue = (-1)
            End SyncLock

        Next

        ' The result of the delete does not change the return value.
        If iReturnValue = 0 Then DeleteDocument(strDocID)
        callback(-1)
        Return iReturnValue
    End Function

    ''' <summary>
    ''' Splits a document at page index iSelectedPosition. Pages before it stay in the original
    ''' document; the rest go to a new document named with "-2" appended, placed after the original.
    ''' It returns the new identifier, or an empty string when either commit does not return exactly
    ''' 0. With 5 pages and position 2, the original keeps pages 0 and 1 and the new document gets
    ''' 2, 3 and 4.
    ''' </summary>
    Public Function SplitDocumentTwoParts(ByVal strDocID As String, _
                                          ByVal iSelectedPosition As Integer, _
                                          ByVal fnCallback As Action(Of Integer)) As String


        Dim strReturnValue As String = ""
        Dim iResult As Integer = (-1)
        Dim iIndex As Integer = (-1)
        ' The archive index of the document is needed for WSUpdate_Begin and is found by scanning
        ' identifiers. iIndex stays -1 when there is no match.
        For iDoc As Integer = 0 To GetDocCount_Archive() - 1
            Dim strDocID_Current As String = ""
            GetDocumentName_Archive(iDoc, strDocID_Current)
            If strDocID_Current = strDocID Then
                iIndex = iDoc
                Exit For
            End If
        Next

        Dim aPagesList As List(Of PageInformation) = GetPageIds_Archive(strDocID)
        Dim strDocName As String = GetDocumentName(strDocID)
        Dim strUseBase64 As String = "0"
        m_toolbox.GetSetting_String("UseBase64", strUseBase64)

        SyncLock m_objLock

            ' First part: the original identifier and name are rewritten with only the leading
            ' pages, keeping each page's source and timestamps.
            Dim iResult1 As Integer = m_toolbox.WSUpdate_Begin(1, iIndex)
            If iResult1 >= 0 Then
                m_toolbox.WSUpdate_SetDocInfo(strDocID, "1", "sceye", modGlobals.SerializeToBase64(strDocName, strUseBase64), "", "")

                For iPage As Integer = 0 To aPagesList.Count - 1
                    Dim aPageInfo As PageInformation = CType(aPagesList.Item(iPage), PageInformation)
                    ' With iSelectedPosition 0 the first part gets no pages; with it at or beyond
                    ' the page count the second part gets none.
                    If iPage < iSelectedPosition Then
                        m_toolbox.WSUpdate_AddPage(aPageInfo.strPageIdentifier, aPageInfo.strSource, aPageInfo.strCreated, aPageInfo.strModified)
                        ' Progress uses the page index before it is added, so with 5 pages the
                        ' calls across both parts are 0, 20, 40, 60 and 80.
                        If Not fnCallback Is Nothing Then fnCallback(CInt(iPage * 100 / aPagesList.Count))
                    End If
                Next

                Dim strDocIdentifier As String = ""
                iResult = m_toolbox.WSUpdate_Commit(strDocIdentifier)

            End If

            ' Only exactly 0 counts as success here, whereas most other methods accept any
            ' non-negative result. iResult is still -1 when the first WSUpdate_Begin failed, which
            ' skips the second part.
            If iResult = 0 Then
                Dim iIndex_new As Integer = iIndex + 1
                ' One past the original's index, or -1 when that would lie beyond the last
                ' document. With 5 documents and iIndex 4, 5 > 4 gives -1. GetDocCount_Archive
                ' re-enters the lock that is already held.
                If iIndex_new > GetDocCount_Archive() - 1 Then iIndex_new = (-1)

                If m_toolbox.WSUpdate_Begin(4, iIndex_new) >= 0 Then

                    ' The new identifier is written straight into the return value, which is why
                    ' it is blanked again below when the commit does not return 0.
                    m_toolbox.CreateIdentifier(strReturnValue)
                    m_toolbox.WSUpdate_SetDocInfo(strReturnValue, "1", "sceye", modGlobals.SerializeToBase64(strDocName & "-2", strUseBase64), "", "")

                    For iPage As Integer = 0 To aPagesList.Count - 1
                        Dim aPageInfo As PageInformation = CType(aPagesList.Item(iPage), PageInformation)
                        If iPage >= iSelectedPosition Then
                            m_toolbox.WSUpdate_AddPage(aPageInfo.strPageIdentifier, aPageInfo.strSource, aPageInfo.strCreated, aPageInfo.strModified)
                            If Not fnCallback Is Nothing Then fnCallback(CInt(iPage * 100 / aPagesList.Count))
                        End If
                    Next

                    Dim strDocIdentifier As String = ""
                    iResult = m_toolbox.WSUpdate_Commit(strDocIdentifier)

                End If
            End If
        End SyncLock

        If iResult <> 0 Then strReturnValue = ""
        If Not fnCallback Is Nothing Then fnCallback(-1)


        Return strReturnValue
    End Function

    ''' <summary>
    ''' Renames a document by rewriting it under its own identifier with the new name encoded per
    ''' UseBase64. Date, user and both timestamps are kept, and all pages are added back with their
    ''' metadata. Documents without pages are not touched and the method returns -1.
    ''' </summary>
    Public Function RenameDocument(ByVal strDocID As String, ByVal strNewName As String) As Integer
        Dim iReturnValue As Integer = (-1)

        Dim iDocCount As Integer = 0
        Dim strDate As String = ""
        Dim strUsername As String = ""
        Dim strDocumentName As String = ""
        Dim strCreatedTimestamp As String = ""
        Dim strModifiedTimestamp As String = ""
        Dim iPageCount As Integer = 0
        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            ' Only the success of this lookup is used to decide whether to go on; the page list is
            ' read separately below.
            iResult = m_toolbox.GetWorkspaceInfo_Document_ByDocIdentifier(strDocID, iDocCount, strDate, strUsername, strDocumentName, strCreatedTimestamp, strModifiedTimestamp, iPageCount)
        End SyncLock

        If iResult >= 0 Then
            Dim aPagesList As List(Of PageInformation) = GetPageIds_Archive(strDocID)
            If aPagesList.Count > 0 Then
                Dim strUseBase64 As String = "0"
                m_toolbox.GetSetting_String("UseBase64", strUseBase64)

                SyncLock m_objLock

                    Dim iResult1 As Integer = m_toolbox.WSUpdate_Begin(1, (-1))
                    If iResult1 >= 0 Then
                        ' The stored date, user and timestamps are passed back unchanged, so only
                        ' the name differs after the commit.
                        Dim iResult2 As Integer = m_toolbox.WSUpdate_SetDocInfo(strDocID, strDate, strUsername, modGlobals.SerializeToBase64(strNewName, strUseBase64), strCreatedTimestamp, strModifiedTimestamp)
                        If iResult2 >= 0 Then

                            For Each aPI As PageInformation In aPagesList
                                m_toolbox.WSUpdate_AddPage(aPI.strPageIdentifier, aPI.strSource, aPI.strCreated, aPI.strModified)
                            Next

                            Dim strDocID_new As String = ""
                            iReturnValue = m_toolbox.WSUpdate_Commit(strDocID_new)


                        End If
                    End If

                End SyncLock


            End If
        End If
        Return iReturnValue
    End Function

    ''' <summary>
    ''' Decoded name of the archive document at an index, or an empty string on failure. GetSetting
    ''' is called inside the lock but takes no lock of its own.
    ''' </summary>
    Public Function GetDocumentName(ByVal iDocIndex As Integer) As String
        Dim strReturnValue As String = ""
        Dim iDocCount As Integer = 0
        Dim strDocID As String = ""
        Dim strDate As String = ""
        Dim strUsername As String = ""
        Dim strDocumentName As String = ""
        Dim strCreatedTimestamp As String = ""
        Dim strModifiedTimestamp As String = ""
        Dim iPageCount As Integer = 0
        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            iResult = m_toolbox.GetWorkspaceInfo_Document(iDocIndex, iDocCount, strDocID, strDate, strUsername, strDocumentName, strCreatedTimestamp, strModifiedTimestamp, iPageCount)
            If iResult >= 0 Then
                strDocumentName = modGlobals.DeSerializeFromBase64(strDocumentName, GetSetting("UseBase64", "0"))
            End If
        End SyncLock
        If iResult >= 0 Then strReturnValue = strDocumentName


        Return strReturnValue
    End Function

    ''' <summary>
    ''' Name of the archive document at an index, with its identifier returned through
    ''' strDocIdentifier. Several methods use it to map an identifier to an index. The name is
    ''' decoded even when the query fails, but an empty string is still returned in that case.
    ''' </summary>
    Public Function GetDocumentName_Archive(ByVal iDocIndex As Integer, ByRef strDocIdentifier As String) As String
        Dim strReturnValue As String = ""
        Dim iDocCount As Integer = 0
        Dim strDate As String = ""
        Dim strUsername As String = ""
        Dim strDocumentName As String = ""
        Dim strCreatedTimestamp As String = ""
        Dim strModifiedTimestamp As String = ""
        Dim iPageCount As Integer = 0
        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            iResult = m_toolbox.GetWorkspaceInfo_Document(iDocIndex, iDocCount, strDocIdentifier, strDate, strUsername, strDocumentName, strCreatedTimestamp, strModifiedTimestamp, iPageCount)
            strDocumentName = modGlobals.DeSerializeFromBase64(strDocumentName, GetSetting("UseBase64", "0"))
        End SyncLock
        If iResult >= 0 Then strReturnValue = strDocumentName

        Return strReturnValue
    End Function

    ''' <summary>
    ''' Trash counterpart of GetDocumentName_Archive: decoded name, with the identifier returned by
    ''' reference; empty string on failure.
    ''' </summary>
    Public Function GetDocumentName_Trashbox(ByVal iDocIndex As Integer, ByRef strDocIdentifier As String) As String
        Dim strReturnValue As String = ""
        Dim iDocCount As Integer = 0
        Dim strDate As String = ""
        Dim strUsername As String = ""
        Dim strDocumentName As String = ""
        Dim strCreatedTimestamp As String = ""
        Dim strModifiedTimestamp As String = ""
        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            iResult = m_toolbox.IntTrashbox_GetInfo_Document(iDocIndex, iDocCount, strDocIdentifier, strDate, strUsername, strDocumentName, strCreatedTimestamp, strModifiedTimestamp)
            If iResult >= 0 Then strDocumentName = modGlobals.DeSerializeFromBase64(strDocumentName, GetSetting("UseBase64", "0"))
        End SyncLock

        If iResult >= 0 Then strReturnValue = strDocumentName

        Return strReturnValue
    End Function

    ''' <summary>
    ''' Decoded name of the archive document with this identifier, or an empty string when the
    ''' lookup fails.
    ''' </summary>
    Public Function GetDocumentName(ByVal strDocumentIdentifier As String) As String
        Dim strReturnValue As String = ""
        Dim iDocCount As Integer = 0
        Dim strDate As String = ""
        Dim strUsername As String = ""
        Dim strDocumentName As String = ""
        Dim strCreatedTimestamp As String = ""
        Dim strModifiedTimestamp As String = ""
        Dim iPageCount As Integer = 0
        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            iResult = m_toolbox.GetWorkspaceInfo_Document_ByDocIdentifier(strDocumentIdentifier, iDocCount, strDate, strUsername, strDocumentName, strCreatedTimestamp, strModifiedTimestamp, iPageCount)
            If iResult >= 0 Then
                strDocumentName = modGlobals.DeSerializeFromBase64(strDocumentName, GetSetting("UseBase64", "0"))
            End If
        End SyncLock
        If iResult >= 0 Then strReturnValue = strDocumentName
        Return strReturnValue
    End Function

    'Phase 2: Import
    Public Function GetInputProgress(ByVal strDocIdentifier As String) As Integer
        ' Walks the toolbox's import-progress list from index 0 until a read fails, and returns
        ' the progress of the matching document, or -1 when no entry matches. If several entries
        ' match, the last one wins. Each entry is read under a separate lock, so the list may
        ' change between reads.
        Dim iReturnValue As Integer = (-1)

        Dim iLast As Integer = 0
        Dim strDocIdentifierWS As String = ""
        Dim strPDFFileName As String = ""
        Dim strUsername As String = ""
        Dim iProgress As Integer = 0
        Dim iResult As Integer = 0
        Dim strError As String = ""

        Dim iResult_GetInput As Integer = (-1)
        Dim bContinue As Boolean = True
        While bContinue
            SyncLock m_objLock
                iResult_GetInput = m_toolbox.GetInputProgress(iLast, strDocIdentifierWS, strPDFFileName, strUsername, iProgress, iResult, strError)
            End SyncLock

            If iResult_GetInput >= 0 Then
                If strDocIdentifierWS = strDocIdentifier Then iReturnValue = iProgress
                iLast += 1
            Else
                bContinue = False
            End If
        End While

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Walks the export-progress list until a read fails. Entries whose result is 0 are returned as
    ''' finished; positive results are counted in iDocumentsRemaining; negative results go into
    ''' neither.
    ''' </summary>
    Public Function GetListOfExportFinished(ByRef iDocumentsRemaining As Integer) As List(Of String)
        Dim aExportList As New List(Of String)

        Dim iLast As Integer = 0
        Dim strDocID As String = ""
        Dim iCurrentPageIndex As Integer = 0
        Dim iCurrentPageNumber As Integer = 0
        Dim iPageCount As Integer = 0
        Dim iResult As Integer = 0
        Dim strExportFilename As String = ""

        ' Reset first, so the ByRef counter reports only this walk.
        iDocumentsRemaining = 0

        Dim bContinue As Boolean = True
        While bContinue
            Dim iResult_GetInput As Integer = (-1)

            SyncLock m_objLock
                iResult_GetInput = m_toolbox.GetExportProgress(iLast, strDocID, iCurrentPageIndex, iCurrentPageNumber, iPageCount, iResult, strExportFilename)
            End SyncLock
            If iResult_GetInput >= 0 Then
                If iResult = 0 Then
                    aExportList.Add(strDocID)
                ElseIf iResult > 0 Then
                    iDocumentsRemaining += 1
                End If
                iLast += 1
            Else
                bContinue = False
            End If
        End While

        Return aExportList
    End Function

    ''' <summary>
    ''' Decides whether the existing archive still needs Base64 conversion and, if so, runs
    ''' ConvertArchiveBase64.exe from the application folder with /convert and waits for it to exit.
    ''' Conversion is needed when Settings.xml exists but has no UseBase64 node, or its text is
    ''' anything but "1". If the file is missing, nothing happens and False is returned.
    ''' </summary>
    Private Function CheckForOldArchiveAndDoConvert(ByVal strArchivePath As String) As Boolean
        Dim bReturnValue As Boolean = False

        Dim strSettingsPath As String = strArchivePath & "\Archive_000\Settings.xml"
        If File.Exists(strSettingsPath) Then
            Dim xmlDoc As New System.Xml.XmlDocument
            ' With no resolver, Load does not fetch external DTDs or entities while reading the
            ' settings file.
            xmlDoc.XmlResolver = Nothing

            ' An unreadable or malformed file makes Load throw; this method does not catch it, so
            ' the exception reaches the constructor.
            xmlDoc.Load(strSettingsPath)

            Dim aNode As XmlNode = xmlDoc.SelectSingleNode("WorkspaceSettings/Settings/UseBase64")

            If Not aNode Is Nothing Then
                'check value
                If aNode.InnerText <> "1" Then
                    bReturnValue = True
                Else
                    bReturnValue = False
                End If
            Else
                bReturnValue = True
            End If


        End If

        ' Returns True after the converter has finished, so the caller can record UseBase64 = 1.
        ' Process.Start throws if the executable cannot be started, and that exception is not
        ' caught here.
        If bReturnValue Then
            Dim psi As New ProcessStartInfo With {
                .FileName = My.Application.Info.DirectoryPath & "\ConvertArchiveBase64.exe",
                .Arguments = "/convert",
                .CreateNoWindow = True,
                .UseShellExecute = False,
                .WindowStyle = ProcessWindowStyle.Hidden
            }
            Dim createBackupProcess As Process = Process.Start(psi)
            createBackupProcess.WaitForExit()
            createBackupProcess.Dispose()
        End If


        Return bReturnValue
    End Function

    ''' <summary>
    ''' The order matters: the archive folder is resolved and created, then the toolbox is
    ''' initialised on it, then the lock is created, and then an archive is opened or created before
    ''' any settings are written. A fresh installation creates a "Default" archive and marks it
    ''' UseBase64 = 1; an existing one is checked and converted first.
    ''' </summary>
    Public Sub New(ByVal strApplicationIdentifier As String, _
                   ByVal strAlternativeArchivePath As String, _
                   ByRef aMainForm As Form1)

        m_MainForm = aMainForm
        m_mapThumbnailCache = New Dictionary(Of String, Bitmap)

        If strAlternativeArchivePath.Length > 0 Then
            m_strArchivePath = strAlternativeArchivePath
        Else
            ' Without an alternative path the archive lives in the roaming application-data folder
            ' under strApplicationIdentifier.
            m_strArchivePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & strApplicationIdentifier
        End If

        If Directory.Exists(m_strArchivePath) = False Then
            ' Creation errors are swallowed; the toolbox is still initialised with this path and
            ' any failure shows up in later toolbox calls.
            Try
                Directory.CreateDirectory(m_strArchivePath)
            Catch ex As Exception

            End Try
        End If


        'Init and License
        m_toolbox.Init("YOUR-LICENSE-KEY", "@" & m_strArchivePath & "@")

        'Archive
        m_objLock = New Object

        Dim iCount As Integer = 0
        Dim iID As Integer = 0

        ' If ArchiveGetCount fails, no archive is opened or created, and the settings calls below
        ' run anyway.
        If m_toolbox.ArchiveGetCount(iCount) >= 0 Then
            If iCount = 0 Then
                If m_toolbox.ArchiveCreate("Default", 0, iID) >= 0 Then
                    m_toolbox.ArchiveOpen(iID)
                    m_toolbox.SetSetting_Long("UseBase64", "1")
                End If
            Else
                ' The check and any conversion run before ArchiveOpen(0) is called on the existing
                ' archive.
                Dim bConvertBase64 As Boolean = CheckForOldArchiveAndDoConvert(m_strArchivePath)

                m_toolbox.ArchiveOpen(0)
                If bConvertBase64 Then m_toolbox.SetSetting_Long("UseBase64", "1")
            End If
        End If

        ' These preview sizes and the global PDF/A export flag are written on each construction,
        ' replacing whatever was stored before.
        m_toolbox.SetSetting_String("Workspace|PreviewSizes|Size2", "2048")
        m_toolbox.SetSetting_String("Workspace|PreviewSizes|Size4", "240")
        m_toolbox.SetSetting_String("Workspace|PreviewSizes|Size8", "240")

        m_toolbox.SetGlobalSetting_String("Workspace|Export|PDFA", "1")

        m_toolbox.ArchiveCleanup()


        ' Routes Debug output to the console. Each construction adds another listener, so a second
        ' instance would duplicate every line.
        Debug.Listeners.Add(New TextWriterTraceListener(Console.Out))
        Debug.AutoFlush = True
    End Sub

    ''' <summary>
    ''' Returns the stored setting, or strDefaultValue when the read fails or the value is empty.
    ''' Autoname is decoded per UseBase64; the nested GetSetting("UseBase64") call is not for
    ''' Autoname, so it does not recurse further.
    ''' </summary>
    Public Function GetSetting(ByVal strSettingPath As String, ByVal strDefaultValue As String) As String
        Dim strReturnValue As String = ""
        Dim strTemp As String = ""

        If m_toolbox.GetSetting_String(strSettingPath, strTemp) >= 0 Then
            If strTemp.Length > 0 Then
                strReturnValue = strTemp
            Else
                strReturnValue = strDefaultValue
            End If
        Else
            strReturnValue = strDefaultValue
        End If

        If strSettingPath = "Autoname" Then
            strReturnValue = modGlobals.DeSerializeFromBase64(strReturnValue, GetSetting("UseBase64", "0"))
        End If


        Return strReturnValue
    End Function

    ''' <summary>
    ''' Mirror of GetSetting: Autoname is encoded per UseBase64 before storing, and other settings
    ''' are stored as given. Returns the toolbox result.
    ''' </summary>
    Public Function SetSetting(ByVal strSettingPath As String, ByVal strSettingValue As String) As Integer
        If strSettingPath = "Autoname" Then
            strSettingValue = modGlobals.SerializeToBase64(strSettingValue, GetSetting("UseBase64", "0"))
        End If


        Return m_toolbox.SetSetting_String(strSettingPath, strSettingValue)
    End Function

    Public Function SetGlobalSetting(ByVal strSettingPath As String, ByVal strSettingValue As String) As Integer
        Return m_toolbox.SetGlobalSetting_String(strSettingPath, strSettingValue)
    End Function

    ''' <summary>
    ''' The toolbox result code is ignored; an empty value, whether from failure or from storage,
    ''' yields strDefaultValue.
    ''' </summary>
    Public Function GetGlobalSetting(ByVal strSettingPath As String, ByVal strDefaultValue As String) As String
        Dim strReturnValue As String = ""
        m_toolbox.GetGlobalSetting_String(strSettingPath, strReturnValue)
        If strReturnValue.Length = 0 Then strReturnValue = strDefaultValue
        Return strReturnValue
    End Function

    ''' <summary>
    ''' Fills the caller's outputs with the first page of the document at iIndex: its decoded name,
    ''' document and page identifiers, page count and a PREVIEW8 rendering drawn into aBitmap, which
    ''' must already exist. Returns 0 only when the document, its first page and its image info are
    ''' all found.
    ''' </summary>
    Public Function GetFirstPageImage(ByVal iIndex As Integer,
                                      ByRef strName As String,
                                      ByRef strDocID As String,
                                      ByRef strPageID As String,
                                      ByRef aBitmap As Bitmap,
                                      ByRef iPageCount As Integer) As Integer
        Dim iReturnValue As Integer = (-1)


        Dim iDocumentCount As Integer = 0
        Dim strDocIdentifier As String = ""
        Dim strPageIdentifier As String = ""
        Dim strDate As String = ""
        Dim strUsername As String = ""
        Dim strDocumentName As String = ""
        Dim strCreatedTimestamp As String = ""
        Dim strModifiedTimestamp As String = ""
        Dim iPages As Integer = 0
        Dim strSource1 As String = ""
        Dim strCreated As String = ""
        Dim strModified As String = ""
        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            iResult = m_toolbox.GetWorkspaceInfo_Document(iIndex, iDocumentCount, strDocIdentifier, strDate, strUsername, strDocumentName, strCreatedTimestamp, strModifiedTimestamp, iPages)
            If iResult >= 0 Then
                strDocumentName = modGlobals.DeSerializeFromBase64(strDocumentName, GetSetting("UseBase64", "0"))
            End If
        End SyncLock

        If iResult >= 0 Then
            ' The second output of the document query is the page count; documents without pages
            ' return -1.
            If iDocumentCount > 0 Then
                SyncLock m_objLock
                    iResult = m_toolbox.GetWorkspaceInfo_Page(iIndex, 0, strPageIdentifier, strSource1, strCreated, strModified)
                End SyncLock

                If iResult >= 0 Then

                    ' strName is set as soon as the first page is found, so it can change even
                    ' when the image-info check below fails.
                    strName = strDocumentName

                    Dim iWidth As Integer = 0
                    Dim iHeight As Integer = 0
                    Dim iResolution As Integer = 0
                    Dim iColorMode As Integer = 0
                    Dim iRotation As Integer = 0

                    SyncLock m_objLock
                        iResult = m_toolbox.GetImageInfo(strPageIdentifier, "PREVIEW8", iWidth, iHeight, iColorMode, iResolution, iRotation)
                    End SyncLock

                    If iResult >= 0 Then
                        ' The rendering result is not checked; 0 is returned once the image info
                        ' was found.
                        GetPageImage(strPageIdentifier, "PREVIEW8", aBitmap)
                        strName = strDocumentName
                        strDocID = strDocIdentifier
                        iPageCount = iDocumentCount
                        strPageID = strPageIdentifier
                        iReturnValue = 0
                    End If
                End If
            End If
        End If

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Pass-through to GetImageInfo without locking; the colour mode is read and discarded.
    ''' </summary>
    Public Function GetPageImageInfo(ByVal strPageID As String, ByVal strImageType As String, ByRef iWidth As Integer, ByRef iHeight As Integer, ByRef iResolution As Integer, ByRef iRotation As Integer) As Integer
        Dim icolormode As Integer = 0
        Return m_toolbox.GetImageInfo(strPageID, strImageType, iWidth, iHeight, icolormode, iResolution, iRotation)
    End Function

    ''' <summary>
    ''' Pass-through to GetImageInfo2 without locking; the fifth toolbox output is discarded and the
    ''' colour mode is returned last.
    ''' </summary>
    Public Function GetPageImageInfo2(ByVal strPageID As String, ByVal strImageType As String, ByRef iWidth As Integer, ByRef iHeight As Integer, ByRef iResolution As Integer, ByRef iRotation As Integer, ByRef icolormode As Integer) As Integer
        Dim iUnused As Integer = 0
        Return m_toolbox.GetImageInfo2(strPageID, strImageType, iWidth, iHeight, iUnused, iResolution, iRotation, icolormode)
    End Function

    ''' <summary>
    ''' Removes every cache entry whose key contains strPageIdentifier anywhere, unlike
    ''' RemovePageFromCache, which matches only at the start. Returns 0 unconditionally.
    ''' </summary>
    Public Function RemoveItemFromImageCache(ByVal strPageIdentifier As String) As Integer

        Dim iReturnValue As Integer = 0

        Dim lstKeysForRemoval As New List(Of String)

        ' Keys are collected first because removing from a Dictionary while enumerating its keys
        ' throws.
        For Each strKey As String In m_mapThumbnailCache.Keys
            If strKey.Contains(strPageIdentifier) Then
                lstKeysForRemoval.Add(strKey)
            End If
        Next

        For Each strKey As String In lstKeysForRemoval
            m_mapThumbnailCache.Remove(strKey)
        Next

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Renders a page into aBitmap. FULL images are copied at native size, either drawn at the
    ''' origin or, with bCloneImage, returned as a new bitmap. Other types are scaled to fit
    ''' aBitmap, centred on aBackColor, and cached. Returns 0 on success, or -1 when the image info
    ''' cannot be read, in which case aBitmap is left untouched.
    ''' </summary>
    Public Function GetPageImage_Archive(ByVal strPageID As String,
                                 ByVal strImageType As String,
                                 ByRef aBitmap As Bitmap,
                                 ByVal aBackColor As Color,
                                 Optional ByVal bCloneImage As Boolean = False) As Integer
        Dim iReturnValue As Integer = (-1)
        Dim iWidth As Integer = 0
        Dim iHeight As Integer = 0
        Dim iColorMode As Integer = 0
        Dim iResolution As Integer = 0
        Dim iRotation As Integer = 0

        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            iResult = m_toolbox.GetImageInfo(strPageID, strImageType, iWidth, iHeight, iColorMode, iResolution, iRotation)
        End SyncLock

        ' Example key: "P1_PREVIEW8_Color [A=255, R=223, G=223, B=223]_90". Because rotation is
        ' part of the key, rotating a page misses the old entry instead of returning a stale
        ' image.
        Dim strCacheKey As String = strPageID & "_" & strImageType & "_" & aBackColor.ToString & "_" & iRotation
        If iResult >= 0 Then

            Dim bCacheImage As Boolean = False
            ' Decided before any drawing: only non-FULL images not yet cached are stored after
            ' rendering.
            If Not m_mapThumbnailCache.ContainsKey(strCacheKey) And Not strImageType = "FULL" Then bCacheImage = True


            ' This reduces to a non-FULL type that is already cached. The cached bitmap is drawn
            ' unscaled at the origin without clearing first, so it fits only a target of the size
            ' it was cached from; target size is not part of the key.
            If Not strImageType = "FULL" And m_mapThumbnailCache.ContainsKey(strCacheKey) And bCacheImage = False Then
                'just retrieve thumbnail from m_mapThumbnailCache
                Try
                    Using aCacheBMP As Bitmap = CType(m_mapThumbnailCache.Item(strCacheKey).Clone, Bitmap)
                        Graphics.FromImage(aBitmap).DrawImage(aCacheBMP, New Point(0, 0))
                    End Using
                    iReturnValue = 0
                Catch ex As Exception
                    ' On failure a message box is shown and -1 is returned.
                    MsgBox(ex.Message)

                End Try
            Else
                ' Requires the toolbox to report a positive width and height; the Bitmap
                ' constructor throws otherwise.
                Using aBitmapBuffer As New Bitmap(iWidth, iHeight, Imaging.PixelFormat.Format24bppRgb)

                    SyncLock m_objLock
                        m_toolbox.GetImageData(strPageID, strImageType, aBitmapBuffer)
                    End SyncLock

                    ' The toolbox fills the buffer in the opposite channel order to what GDI+
                    ' expects, so red and blue are swapped before any drawing.
                    BGRtoRGB(aBitmapBuffer)

                    ' RotateFlip turns clockwise, so a stored rotation of 90 is shown by turning
                    ' 270 clockwise, which is 90 counter-clockwise; 270 is shown with a 90-degree
                    ' clockwise turn.
                    If iRotation = 90 Then
                        aBitmapBuffer.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    ElseIf iRotation = 180 Then
                        aBitmapBuffer.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    ElseIf iRotation = 270 Then
                        aBitmapBuffer.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    End If

                    ' FULL is matched here as a substring, while the cache decision above compares
                    ' the type for equality.
                    If strImageType.Contains("FULL") Then
                        If bCloneImage Then
                            ' The caller's reference is replaced by a new bitmap; the bitmap it
                            ' pointed to before is not disposed here.
                            aBitmap = CType(aBitmapBuffer.Clone, Bitmap)
                        Else
                            Using g As Graphics = Graphics.FromImage(aBitmap)
                                g.DrawImage(aBitmapBuffer, New Point(0, 0))
                            End Using
                        End If
                    Else
                        ' The target is cleared to the background colour so the letterbox bars
                        ' around the scaled image get that colour.
                        Dim g As Graphics = Graphics.FromImage(aBitmap)
                        g.Clear(aBackColor)

                        'Draw with correct aspect ratio
                        If aBitmapBuffer.Width > aBitmapBuffer.Height Then
                            Dim iNewWidth As Integer = aBitmap.Width
                            Dim iNewHeight As Integer = CInt(aBitmapBuffer.Height * (iNewWidth / aBitmapBuffer.Width))
                            g.DrawImage(aBitmapBuffer, New Rectangle(0, CInt((aBitmap.Height - iNewHeight) / 2.0R), iNewWidth, iNewHeight), New Rectangle(0, 0, aBitmapBuffer.Width, aBitmapBuffer.Height), GraphicsUnit.Pixel)
                        Else
                            Dim iNewHeight As Integer = aBitmap.Height
                            Dim iNewWidth As Integer = CInt(aBitmapBuffer.Width * (iNewHeight / aBitmapBuffer.Height))
                            g.DrawImage(aBitmapBuffer, New Rectangle(CInt((aBitmap.Width - iNewWidth) / 2.0R), 0, iNewWidth, iNewHeight), New Rectangle(0, 0, aBitmapBuffer.Width, aBitmapBuffer.Height), GraphicsUnit.Pixel)
                        End If

                    End If

                    ' A same-size copy of the finished target is drawn, and its clone is what the
                    ' cache keeps; the Using block disposes only the temporary copy.
                    If bCacheImage = True Then
                        Using aCacheBMP As New Bitmap(aBitmap.Width, aBitmap.Height, aBitmap.PixelFormat), g As Graphics = Graphics.FromImage(aCacheBMP)
                            g.DrawImage(aBitmap, New Point(0, 0))
                            m_mapThumbnailCache.Add(strCacheKey, CType(aCacheBMP.Clone, Bitmap))
                        End Using
                    End If

                    iReturnValue = 0
                End Using
            End If
        End If

        Return iReturnValue
    End Function
    ''' <summary>
    ''' Trash counterpart of GetPageImage_Archive with the same rotation, FULL and fit-to-target
    ''' rules, but without caching. It returns -1 unless the info call succeeds and reports a
    ''' positive width and height, which guards the Bitmap constructor.
    ''' </summary>
    Public Function GetPageImage_Trashbox(ByVal strPageID As String,
                                          ByVal strImageType As String,
                                          ByRef aBitmap As Bitmap,
                                          ByVal aBackColor As Color,
                                          Optional ByVal bCloneImage As Boolean = False) As Integer
        Dim iReturnValue As Integer = (-1)
        Dim iWidth As Integer = 0
        Dim iHeight As Integer = 0
        Dim iColorMode As Integer = 0
        Dim iResolution As Integer = 0
        Dim iRotation As Integer = 0

        Dim iResult As Integer = (-1)

        SyncLock m_objLock
            iResult = m_toolbox.IntTrashbox_GetImageInfo(strPageID, strImageType, iWidth, iHeight, iColorMode, iResolution, iRotation)
        End SyncLock

        If iResult >= 0 And iWidth > 0 And iHeight > 0 Then
            Using aBitmapBuffer As New Bitmap(iWidth, iHeight, Imaging.PixelFormat.Format24bppRgb)

                SyncLock m_objLock
                    ' The image-data result is stored but not checked; the buffer is drawn either
                    ' way.
                    iResult = m_toolbox.IntTrashbox_GetImageData(strPageID, strImageType, aBitmapBuffer)
                End SyncLock

                BGRtoRGB(aBitmapBuffer)

                If iRotation = 90 Then
                    aBitmapBuffer.RotateFlip(RotateFlipType.Rotate270FlipNone)
                ElseIf iRotation = 180 Then
                    aBitmapBuffer.RotateFlip(RotateFlipType.Rotate180FlipNone)
                ElseIf iRotation = 270 Then
                    aBitmapBuffer.RotateFlip(RotateFlipType.Rotate90FlipNone)
                End If

                If strImageType.Contains("FULL") Then
                    If bCloneImage Then
                        aBitmap = CType(aBitmapBuffer.Clone, Bitmap)
                    Else
                        Using g As Graphics = Graphics.FromImage(aBitmap)
                            g.DrawImage(aBitmapBuffer, New Point(0, 0))
                        End Using
                    End If


                Else
                    Dim g As Graphics = Graphics.FromImage(aBitmap)
                    g.Clear(aBackColor)

                    'Draw with correct aspect ratio
                    If aBitmapBuffer.Width > aBitmapBuffer.Height Then
                        Dim iNewWidth As Integer = aBitmap.Width
                        Dim iNewHeight As Integer = CInt(aBitmapBuffer.Height * (iNewWidth / aBitmapBuffer.Width))
                        g.DrawImage(aBitmapBuffer, New Rectangle(0, CInt((aBitmap.Height - iNewHeight) / 2.0R), iNewWidth, iNewHeight), New Rectangle(0, 0, aBitmapBuffer.Width, aBitmapBuffer.Height), GraphicsUnit.Pixel)
                    Else
                        Dim iNewHeight As Integer = aBitmap.Height
                        Dim iNewWidth As Integer = CInt(aBitmapBuffer.Width * (iNewHeight / aBitmapBuffer.Height))
                        g.DrawImage(aBitmapBuffer, New Rectangle(CInt((aBitmap.Width - iNewWidth) / 2.0R), 0, iNewWidth, iNewHeight), New Rectangle(0, 0, aBitmapBuffer.Width, aBitmapBuffer.Height), GraphicsUnit.Pixel)
                    End If

                End If

                iReturnValue = 0
            End Using
        End If

        Return iReturnValue
    End Function


    ''' <summary>
    ''' Archive rendering on a light-grey background (RGB 223, 223, 223), drawing into the caller's
    ''' existing bitmap.
    ''' </summary>
    Public Function GetPageImage(ByVal strPageID As String,
                                 ByVal strImageType As String,
                                 ByRef aBitmap As Bitmap) As Integer
        Return GetPageImage_Archive(strPageID, strImageType, aBitmap, Color.FromArgb(&HDF, &HDF, &HDF), False)
    End Function


    ''' <summary>
    ''' Swaps the first and third byte of each 3-byte pixel in place, which exchanges red and blue;
    ''' applying it twice restores the original. Rows are addressed through the stride, so padding
    ''' at row ends is skipped. Example: width 10 gives 30 bytes per row, padded to a stride of 32,
    ''' so pixel (row 1, column 2) starts at byte 1*32 + 6 = 38.
    ''' </summary>
    Public Sub BGRtoRGB(ByRef aBitmap As Bitmap)
        ' Locked as 24bpp whatever the bitmap's own format, so the 3-byte pixel arithmetic below
        ' always matches the buffer layout.
        Dim aData As BitmapData = aBitmap.LockBits(New Rectangle(0, 0, aBitmap.Width, aBitmap.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim iStride As Integer = aData.Stride
        Dim iImageSizeInBytes As Integer = Math.Abs(aData.Stride) * aBitmap.Height
        Dim pData As IntPtr = aData.Scan0
        Dim aBuffer(iImageSizeInBytes - 1) As Byte
        ' The whole image is copied into a managed array, edited there, and copied back before
        ' UnlockBits writes it into the bitmap.
        Runtime.InteropServices.Marshal.Copy(pData, aBuffer, 0, iImageSizeInBytes)


        For iRow As Integer = 0 To aBitmap.Height - 1
            For iColomn As Integer = 0 To aBitmap.Width - 1
                Dim iIndex As Integer = iRow * aData.Stride + iColomn * 3


                Dim bytR As Byte = aBuffer(iIndex)
                aBuffer(iIndex) = aBuffer(iIndex + 2)


                aBuffer(iIndex + 2) = bytR
            Next
        Next

        Runtime.InteropServices.Marshal.Copy(aBuffer, 0, pData, iImageSizeInBytes)
        aBitmap.UnlockBits(aData)
    End Sub

    ''' <summary>
    ''' Appends the image file as a new last page of a document. The file is imported as a temporary
    ''' single-page document, the existing pages plus the new ones are written into the document at
    ''' iSelectedDocumentIndex, and the temporary document is deleted. Returns 0 only when import,
    ''' merge and delete all succeed; if the merge fails, the temporary document is left in the
    ''' archive.
    ''' </summary>
    Public Function AppendPageToDocument(ByVal strFilename As String, ByVal strDocIdentifier As String, ByVal iSelectedDocumentIndex As Integer) As Integer
        Dim iReturnValue As Integer = (-1)

        ' The page list comes from strDocIdentifier, but MergePagesToDocument takes the target's
        ' identifier and name from iSelectedDocumentIndex, so the caller must pass an index that
        ' points to the same document.
        Dim aMergePagesList As List(Of PageInformation) = GetPageIds_Archive(strDocIdentifier)
        Dim aMergedList As New List(Of PageInformation)
        'add new page to document

        Dim strDocIdentifier_New As String = ""
        Dim bResult_AddPageSync As Boolean = False
        Dim bResult_MergeToTargetDocument As Boolean = False
        Dim bResult_DeleteTempDoc As Boolean = False
        Dim bResult_Complete As Boolean = False

        SyncLock m_objLock
            Dim iResult_AddPageSync As Integer = m_toolbox.AddSinglePageDocument(strFilename, "Sceye", strDocIdentifier_New, 0)

            If iResult_AddPageSync >= 0 Then bResult_AddPageSync = True
        End SyncLock


        If bResult_AddPageSync Then
            Dim lstNewPages As List(Of PageInformation) = GetPageIds_Archive(strDocIdentifier_New)

            'add pages to new list
            For Each aPageInfo As PageInformation In aMergePagesList
                aMergedList.Add(aPageInfo)
            Next
            For Each aPageInfo As PageInformation In lstNewPages
                aMergedList.Add(aPageInfo)
            Next

            bResult_MergeToTargetDocument = True
        End If

        If bResult_MergeToTargetDocument Then
            ' Without a callback, MergePagesToDocument reports no progress.
            If MergePagesToDocument(aMergedList, iSelectedDocumentIndex, Nothing) >= 0 Then bResult_DeleteTempDoc = True
        End If

        If bResult_DeleteTempDoc Then
            If DeleteDocument(strDocIdentifier_New) >= 0 Then bResult_Complete = True
        End If

        If bResult_Complete Then iReturnValue = 0

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Imports a file as a new one-page document and renames it to strDocumentName, or, when that
    ''' is empty, to the file name without its folder and extension ("C:\scan\invoice.pdf" gives
    ''' "invoice"). The final result is the rename's, which is -1 when the new document has no
    ''' pages.
    ''' </summary>
    Public Function AddPageSync(ByVal strFilename As String, ByRef strDocIdentifier As String,
                                Optional ByVal strDocumentName As String = "") As Integer
        Dim iReturnValue As Integer = (-1)
        strDocIdentifier = ""

        SyncLock m_objLock
            ' Differs from AddPageAsync only in the last argument: 0 here and 1 there.
            iReturnValue = m_toolbox.AddSinglePageDocument(strFilename, "Sceye", strDocIdentifier, 0)
        End SyncLock

        If iReturnValue >= 0 Then
            If strDocumentName.Length > 0 Then
                iReturnValue = RenameDocument(strDocIdentifier, strDocumentName)
            Else
                Dim strDocName As String = GetFilenameWithoutExtension(strFilename)
                iReturnValue = RenameDocument(strDocIdentifier, strDocName)
            End If
        End If


        Return iReturnValue
    End Function

    ''' <summary>
    ''' Imports a file with the last argument set to 1 and returns the toolbox result directly; no
    ''' rename follows.
    ''' </summary>
    Public Function AddPageAsync(ByVal strFilename As String, ByRef strDocIdentifier As String) As Integer
        Dim iReturnValue As Integer = (-1)

        SyncLock m_objLock
            iReturnValue = m_toolbox.AddSinglePageDocument(strFilename, "Sceye", strDocIdentifier, 1)
        End SyncLock

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Returns the part between the last backslash and the last dot, or an empty string when there
    ''' is no dot after the last backslash or the dot is the final character. "C:\a\b.tif" gives
    ''' "b"; "x.pdf" gives "x", since LastIndexOf returns -1 for a missing backslash; "C:\a\b" gives
    ''' "".
    ''' </summary>
    Private Function GetFilenameWithoutExtension(ByVal strFilename As String) As String
        Dim strReturnValue As String = ""
        Dim iExtensionIndex As Integer = strFilename.LastIndexOf(".")
        Dim iFilenameStartIndex As Integer = strFilename.LastIndexOf("\")

        If iFilenameStartIndex < strFilename.Length - 1 And iExtensionIndex < strFilename.Length - 1 And iFilenameStartIndex < iExtensionIndex Then
            strReturnValue = strFilename.Substring(iFilenameStartIndex + 1, iExtensionIndex - iFilenameStartIndex - 1)
        End If

        Return strReturnValue
    End Function


    ''' <summary>
    ''' Snapshot of the whole import-progress list, read entry by entry until a read fails. The
    ''' output variables are reused, and each entry gets its own object.
    ''' </summary>
    Public Function GetInputProgress() As List(Of InputProgess)
        Dim strPDFFileName As String = ""
        Dim strDocIdentifier As String = ""
        Dim strUsername As String = ""
        Dim iProgress As Integer = 0
        Dim iResult As Integer = 0
        Dim strError As String = ""

        Dim iLast As Integer = 0
        Dim aReturnValue As New List(Of InputProgess)
        Dim bContinue As Boolean = True
        While bContinue
            Dim iResult_GetInput As Integer = (-1)
            SyncLock m_objLock
                iResult_GetInput = m_toolbox.GetInputProgress(iLast, strDocIdentifier, strPDFFileName, strUsername, iProgress, iResult, strError)
            End SyncLock
            If iResult_GetInput >= 0 Then
                Dim iP As New InputProgess
                iP.iResult = iResult
                iP.strFilepath = strPDFFileName
                iP.strDocIdentifier = strDocIdentifier
                iP.strError = strError
                iP.iProgress = iProgress
                aReturnValue.Add(iP)
                iLast += 1
            Else
                bContinue = False
            End If
        End While

        Return aReturnValue
    End Function

    ''' <summary>
    ''' Stores the OCR language for PDF export globally; an empty language leaves the setting
    ''' untouched and returns -1.
    ''' </summary>
    Public Function SetOCRLanguage(ByVal strOcrLanguage As String) As Integer
        Dim iReturnValue As Integer = (-1)
        SyncLock m_objLock
            If strOcrLanguage.Length > 0 Then
                iReturnValue = m_toolbox.SetGlobalSetting_String("Workspace|ExportPDF|Language", strOcrLanguage)
            End If
        End SyncLock

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Exports one document to strTargetFilenameWithoutExtension plus an extension chosen by
    ''' format. Format values 100 to 110 carry an all-pages flag that is stripped before the Select.
    ''' Toolbox export modes are 0 for TIF, 1 for JPG, 2 for PNG, 3 for PDFPlus and 4 for PDF, each
    ''' plus 100 when the flag was set. Unknown formats return -1.
    ''' </summary>
    Public Function ExportDocument(ByVal strDocIdentifier As String, _
                                   ByVal strTargetFilenameWithoutExtension As String, _
                                   ByVal eExportFormat As MultiDok.ExportFormat) As Integer
        Dim iReturnValue As Integer = (-1)

        Dim bExportFromAllPages As Boolean = False
        If CInt(eExportFormat) >= 100 And CInt(eExportFormat) <= 110 Then
            bExportFromAllPages = True
            ' Requires Option Strict Off, since an Integer is subtracted from an enum variable.
            eExportFormat -= 100    'remove all-page-flag
        End If

        SyncLock m_objLock
            Select Case eExportFormat
                Case MultiDok.ExportFormat.TIF
                    If bExportFromAllPages = True Then
                        iReturnValue = m_toolbox.ExportDocument(strDocIdentifier, strTargetFilenameWithoutExtension & ".tif", 100)
                    Else
                        iReturnValue = m_toolbox.ExportDocument(strDocIdentifier, strTargetFilenameWithoutExtension & ".tif", 0)
                    End If
                Case MultiDok.ExportFormat.PDF
                    If bExportFromAllPages = True Then
                        iReturnValue = m_toolbox.ExportDocument(strDocIdentifier, strTargetFilenameWithoutExtension & ".pdf", 104)
                    Else
                        iReturnValue = m_toolbox.ExportDocument(strDocIdentifier, strTargetFilenameWithoutExtension & ".pdf", 4)
                    End If
                Case MultiDok.ExportFormat.PDFPlus
                    If bExportFromAllPages = True Then
                        iReturnValue = m_toolbox.ExportDocument(strDocIdentifier, strTargetFilenameWithoutExtension & ".pdf", 103)
                    Else
                        iReturnValue = m_toolbox.ExportDocument(strDocIdentifier, strTargetFilenameWithoutExtension & ".pdf", 3)
                    End If

                Case MultiDok.ExportFormat.JPG
                    If bExportFromAllPages = True Then
                        iReturnValue = m_toolbox.ExportDocument(strDocIdentifier, strTargetFilenameWithoutExtension & ".jpg", 101)
                    Else
                        iReturnValue = m_toolbox.ExportDocument(strDocIdentifier, strTargetFilenameWithoutExtension & ".jpg", 1)
                    End If
                Case MultiDok.ExportFormat.PNG
                    If bExportFromAllPages = True Then
                        iReturnValue = m_toolbox.ExportDocument(strDocIdentifier, strTargetFilenameWithoutExtension & ".png", 102)
                    Else
                        iReturnValue = m_toolbox.ExportDocument(strDocIdentifier, strTargetFilenameWithoutExtension & ".png", 2)
                    End If
                Case Else

            End Select
        End SyncLock


        Return iReturnValue
    End Function

    ''' <summary>
    ''' Pass-through without locking; returns the toolbox result.
    ''' </summary>
    Public Function SplitTiffFile(ByVal strSourceFilename As String, ByVal strTargetDirectory As String) As Integer
        Return m_toolbox.IntSplitTiffFile(strSourceFilename, strTargetDirectory)
    End Function

    ''' <summary>
    ''' Queries export progress with index -1 and discards every output and the result code.
    ''' </summary>
    Public Sub ClearExportProgress()
        Dim strDocIdentifier As String = ""
        Dim iCurrentPageIndex As Integer = 0
        Dim iCurrentPageNumber As Integer = 0
        Dim iPageCount As Integer = 0
        Dim iResult As Integer = 0
        Dim strExportFilename As String = ""
        m_toolbox.GetExportProgress(-1, strDocIdentifier, iCurrentPageIndex, iCurrentPageNumber, iPageCount, iResult, strExportFilename)
    End Sub

    ''' <summary>
    ''' Snapshot of the export-progress list, read until a read fails. iLast is advanced after the
    ''' failing read too, which has no effect because the loop then ends.
    ''' </summary>
    Public Function GetExportProgress() As List(Of ExportProgress)
        Dim aReturnValue As New List(Of ExportProgress)
        Dim strDocIdentifier As String = ""
        Dim iCurrentPageIndex As Integer = 0
        Dim iCurrentPageNumber As Integer = 0
        Dim iPageCount As Integer = 0
        Dim iResult As Integer = 0
        Dim strExportFilename As String = ""

        Dim iLast As Integer = 0
        Dim bContinue As Boolean = True
        While bContinue
            Dim iResult_GetExport As Integer = (-1)

            SyncLock m_objLock
                iResult_GetExport = m_toolbox.GetExportProgress(iLast, strDocIdentifier, iCurrentPageNumber, iCurrentPageIndex, iPageCount, iResult, strExportFilename)
            End SyncLock

            If iResult_GetExport >= 0 Then
                Dim eP As New ExportProgress
                eP.strDocIdentifier = strDocIdentifier
                eP.iCurrentPageIndex = iCurrentPageIndex
                eP.iPageCount = iPageCount
                eP.iResult = iResult
                eP.strExportFilename = strExportFilename
                aReturnValue.Add(eP)
            Else
                bContinue = False
            End If
            iLast += 1
        End While

        Return aReturnValue
    End Function

    ''' <summary>
    ''' Runs ArchiveCleanup without taking the lock and returns 0 unconditionally.
    ''' </summary>
    Public Function Cleanup() As Integer
        m_toolbox.ArchiveCleanup()
        Return 0
    End Function

    ''' <summary>
    ''' Moves the selected pages before or after a target page, or to the end when the target
    ''' identifier is empty, and rewrites the document under its own identifier. Returns -2 when the
    ''' target is itself selected, -1 when the document is not found, and otherwise the commit
    ''' result. The return type is undeclared, so callers receive Object.
    ''' </summary>
    Public Function DragDropPages(ByVal strDocIdentifier As String, ByVal strTargetPageIdentifier As String, ByVal lstSelectedPages As List(Of PageInformation), ByVal iInsertPosition As Integer)
        'determine iFirstSelectedIndex, check if strTargetPageIdentifier is in lstSelectedPages, calculate new order of pages  
        'move pages and recreate new document (type=1)

        Dim iReturnValue As Integer = (-1)

        For Each aPageInfo As PageInformation In lstSelectedPages
            If aPageInfo.strPageIdentifier = strTargetPageIdentifier Then
                Return (-2)
            End If
        Next

        Dim strDocumentName As String = ""
        Dim iDocumentIndex As Integer = (-1)
        For iIndex As Integer = 0 To GetDocCount_Archive() - 1
            Dim strCurrentDocIdentifier As String = ""
            ' After Exit For, strDocumentName holds the matching document's name, which is
            ' rewritten unchanged below.
            strDocumentName = GetDocumentName_Archive(iIndex, strCurrentDocIdentifier)
            If strCurrentDocIdentifier = strDocIdentifier Then
                iDocumentIndex = iIndex
                Exit For
            End If
        Next

        If iDocumentIndex >= 0 Then
            'get document index by doc identifier

            Dim lstPages As List(Of PageInformation) = GetPageIds(iDocumentIndex)

            Dim lstPages_filtered As New List(Of PageInformation)

            'add all pages to new list except selected pages
            For Each aPI As PageInformation In lstPages
                ' Selected pages are removed by List.Contains, so the match depends on
                ' PageInformation equality.
                If Not lstSelectedPages.Contains(aPI) Then
                    lstPages_filtered.Add(aPI)
                End If
            Next

            Dim lstPages_Dest As New List(Of PageInformation)
            If strTargetPageIdentifier.Length = 0 Then
                'at end

                For Each aPI As PageInformation In lstPages_filtered
                    lstPages_Dest.Add(aPI)
                Next

                ' Selected pages are re-inserted in the order of lstSelectedPages, not in their
                ' original document order.
                For Each aPI As PageInformation In lstSelectedPages
                    lstPages_Dest.Add(aPI)
                Next

            Else
                ' Example: pages A B C D E, selection [B, D], target E. Filtered this is A C E;
                ' inserting before gives A C B D E, after gives A C E B D. If no remaining page
                ' has the target identifier, the selection is not added back at all.
                For Each aPI As PageInformation In lstPages_filtered
                    If aPI.strPageIdentifier = strTargetPageIdentifier Then
                        If iInsertPosition < 0 Then
                            'Insert BEFORE target page
                            For Each aPI_selected As PageInformation In lstSelectedPages
                                lstPages_Dest.Add(aPI_selected)
                            Next
                            lstPages_Dest.Add(aPI)

                        Else
                            'Insert AFTER target page
                            lstPages_Dest.Add(aPI)
                            For Each aPI_selected As PageInformation In lstSelectedPages
                                lstPages_Dest.Add(aPI_selected)
                            Next
                        End If
                    Else
                        'add
                        lstPages_Dest.Add(aPI)
                    End If
                Next

            End If

            Dim strUseBase64 As String = "0"
            m_toolbox.GetSetting_String("UseBase64", strUseBase64)

            'move pages
            Dim strDocIdentifier_New As String = ""
            ' This rewrite runs outside m_objLock, and the result of WSUpdate_Begin is not
            ' checked.
            m_toolbox.WSUpdate_Begin(1, iDocumentIndex)
            m_toolbox.WSUpdate_SetDocInfo(strDocIdentifier, "1", "Sceye", modGlobals.SerializeToBase64(strDocumentName, strUseBase64), "", "")


            For Each aPI As PageInformation In lstPages_Dest
                ' The source of each page is rewritten as "Sceye"; created and modified values
                ' come from the page list.
                m_toolbox.WSUpdate_AddPage(aPI.strPageIdentifier, "Sceye", aPI.strCreated, aPI.strModified)
            Next
            iReturnValue = m_toolbox.WSUpdate_Commit(strDocIdentifier_New)
        End If

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Creates a document with no pages under a new identifier, using mode 0 and index -1. Returns
    ''' that identifier, or an empty string when the commit fails.
    ''' </summary>
    Public Function CreateEmptyDocument(ByVal strDocumentName As String) As String
        Dim iReturnValue As Integer = (-1)
        Dim strDocIdentifier_New As String = ""
        Dim strUseBase64 As String = "0"
        m_toolbox.GetSetting_String("UseBase64", strUseBase64)

        SyncLock m_objLock

            m_toolbox.WSUpdate_Begin(0, (-1))
            Dim strNewID As String = ""
            m_toolbox.CreateIdentifier(strNewID)
            m_toolbox.WSUpdate_SetDocInfo(strNewID, "1", "Sceye", modGlobals.SerializeToBase64(strDocumentName, strUseBase64), "", "")

            Dim strDocIDNew As String = ""
            iReturnValue = m_toolbox.WSUpdate_Commit(strDocIDNew)
            If iReturnValue >= 0 Then strDocIdentifier_New = strNewID
        End SyncLock


        Return strDocIdentifier_New
    End Function

    ''' <summary>
    ''' Loads an image file straight into the caller's bitmap, which must already exist because
    ''' BGRtoRGB locks its bits. The channel swap runs whatever the toolbox returned.
    ''' </summary>
    Public Function GetImageDirect(ByVal strFilename As String, ByRef aBitmapBuffer As Bitmap, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Dim aReturnValue As Integer = m_toolbox.GetImageDirect(strFilename, aBitmapBuffer, iWidth, iHeight)

        BGRtoRGB(aBitmapBuffer)

        Return aReturnValue
    End Function

    Public Sub Clipboard_Clear()
        m_toolbox.IntClipboard_ClearClipboard()
    End Sub

    Public Function Clipboard_CopyPagesToClipboard(ByVal aListOfPages As List(Of PageInformation))
        Dim iReturnValue As Integer = (-1)

        For Each aPI As PageInformation In aListOfPages
            ' Each page is copied on its own and the individual results are ignored.
            m_toolbox.IntClipboard_CopyPageToClipboard(aPI.strPageIdentifier)
        Next

        Return iReturnValue


    End Function

    ''' <summary>
    ''' Pastes every clipboard document into the archive as a temporary document, takes the first
    ''' page of each, and writes them into the target. iPosition &gt;= 0 inserts them after the page
    ''' at that index; a negative value appends them. Returns the commit result, or -1 if nothing
    ''' could be pasted.
    ''' </summary>
    Public Function Clipboard_Paste(ByVal strDocIdentifier As String, ByVal iPosition As Integer) As Integer
        Dim iReturnValue As Integer = (-1)

        Dim aTempDocList As New List(Of String)
        Dim strDocumentName As String = ""
        Dim iDocumentIndex As Integer = (-1)
        For iIndex As Integer = 0 To GetDocCount_Archive() - 1
            Dim strCurrentDocIdentifier As String = ""
            strDocumentName = GetDocumentName_Archive(iIndex, strCurrentDocIdentifier)
            If strCurrentDocIdentifier = strDocIdentifier Then
                iDocumentIndex = iIndex
                Exit For
            End If
        Next
        ' Clipboard_GetDocCount returns -1 on failure, which makes this loop empty.
        For iIndex As Integer = 0 To Clipboard_GetDocCount() - 1
            Dim strCurrentDocIdentifier As String = Clipboard_GetDocIdentifier(iIndex)
            Dim strDocIdentifier_clipboard As String = ""
            Dim iResult As Integer = m_toolbox.IntClipboard_PasteDocumentFromClipboard(strCurrentDocIdentifier, strDocIdentifier_clipboard)

            If iResult >= 0 Then
                aTempDocList.Add(strDocIdentifier_clipboard)
            End If
        Next

        'create list of pages from each: aTempDocList and migrate date to local variables
        Dim lstTempPages As New List(Of PageInformation)

        For Each strTempDoc As String In aTempDocList
            Dim strTempPageIdentifier As String = ""
            Dim strTempSource As String = ""
            Dim strTempCreated As String = ""
            Dim strTempModified As String = ""
            Dim iTempRotation As Integer = 0

            ' Only page 0 of each pasted document is used.
            If m_toolbox.GetWorkspaceInfo_Page_ByDocIdentifier(strTempDoc, 0, strTempPageIdentifier, strTempSource, strTempCreated, strTempModified, iTempRotation) >= 0 Then
                Dim aPI As New PageInformation
                aPI.strPageIdentifier = strTempPageIdentifier
                aPI.strSource = strTempSource
                aPI.strCreated = strTempCreated
                aPI.strModified = strTempModified
                aPI.iRotation = iTempRotation
                lstTempPages.Add(aPI)
            End If

        Next

        If lstTempPages.Count > 0 Then
            Dim strDocIdentifier_New As String = ""

            Dim aPagesList As List(Of PageInformation) = GetPageIds_Archive(strDocIdentifier)
            Dim iCount As Integer = 0
            Dim strUseBase64 As String = "0"
            m_toolbox.GetSetting_String("UseBase64", strUseBase64)


            ' This rewrite runs outside m_objLock, and the result of WSUpdate_Begin is not
            ' checked.
            m_toolbox.WSUpdate_Begin(1, iDocumentIndex)
            m_toolbox.WSUpdate_SetDocInfo(strDocIdentifier, "1", "Sceye", modGlobals.SerializeToBase64(strDocumentName, strUseBase64), "", "")

            ' Example: pages A B C, pasted X Y, iPosition 1 gives A B X Y C; iPosition 0 gives A X
            ' Y B C. With iPosition at or beyond the page count, iCount never equals it and the
            ' pasted pages are not added.
            If iPosition >= 0 Then
                'insert at selected position

                For Each aPI As PageInformation In aPagesList
                    m_toolbox.WSUpdate_AddPage(aPI.strPageIdentifier, "Sceye", aPI.strCreated, aPI.strModified)
                    If iCount = iPosition Then
                        'insert all from list
                        For Each aPI1 As PageInformation In lstTempPages
                            m_toolbox.WSUpdate_AddPage(aPI1.strPageIdentifier, "Sceye", aPI1.strCreated, aPI1.strModified)
                            iCount += 1
                        Next
                    Else
                        iCount += 1
                    End If
                Next
            Else
                'append to end
                For Each aPI As PageInformation In aPagesList
                    m_toolbox.WSUpdate_AddPage(aPI.strPageIdentifier, "Sceye", aPI.strCreated, aPI.strModified)
                Next

                For Each aPI As PageInformation In lstTempPages
                    m_toolbox.WSUpdate_AddPage(aPI.strPageIdentifier, "Sceye", aPI.strCreated, aPI.strModified)
                    iCount += 1
                Next

            End If


            iReturnValue = m_toolbox.WSUpdate_Commit(strDocIdentifier_New)
        End If

        ' The temporary documents go; their pages stay in the target document.
        For Each strTempDoc As String In aTempDocList
            ' Runs even when the commit failed or was skipped; delete results are not checked.
            DeleteDocument(strTempDoc)
        Next

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Number of documents on the toolbox clipboard, or -1 when the query fails.
    ''' </summary>
    Private Function Clipboard_GetDocCount() As Integer
        Dim aReturnValue As Integer = (-1)
        Dim iDocCount As Integer = 0
        Dim strDate As String = ""
        Dim strApplication As String = ""
        Dim strUsername As String = ""

        If m_toolbox.IntClipboard_GetInfo_Base(iDocCount, strDate, strApplication, strUsername) >= 0 Then
            aReturnValue = iDocCount
        End If

        Return aReturnValue
    End Function

    ''' <summary>
    ''' Identifier of the clipboard document at an index, or an empty string when the query fails.
    ''' </summary>
    Private Function Clipboard_GetDocIdentifier(ByVal iDocIndex As Integer) As String
        Dim strReturnValue As String = ""
        Dim iDocCount As Integer = 0
        Dim strDocIdentifier As String = ""
        Dim strDate As String = ""
        Dim strUsername As String = ""
        Dim strDocumentName As String = ""
        Dim strCreatedTimestamp As String = ""
        Dim strModifiedTimestamp As String = ""

        If m_toolbox.IntClipboard_GetInfo_Document(iDocIndex, iDocCount, strDocIdentifier, strDate, strUsername, _
                                                    strDocumentName, strCreatedTimestamp, strModifiedTimestamp) >= 0 Then

            strReturnValue = strDocIdentifier
        End If

        Return strReturnValue
    End Function

    ''' <summary>
    ''' Imports the scan from the shared memory "TorriMex_Scan" and appends it as the last
    ''' page. Integer.MinValue in aOptions means no default, the same marker GetPageDetail returns
    ''' for unset values. Defaults are written to the new page even when the commit fails.
    ''' </summary>
    Public Function AppendScanToDocument_SharedMemory(ByVal strDocumentIdentifier As String,
                                                      ByVal strDocumentName As String,
                                                      ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal iColormode As Integer, ByVal iResolution As Integer, ByRef aOptions As clsOptions) As Integer

        Dim iReturnValue As Integer = (-1)
        Dim strNewPageIdentifier As String = ""

        ' Reads one page image of the given size, colour mode and resolution from the named
        ' shared-memory block and receives the new page's identifier. Nothing else happens if this
        ' fails.
        If m_toolbox.ImportSinglePageFromExternalSharedMem2("TorriMex_Scan", iWidth, iHeight, iColormode, iResolution, strNewPageIdentifier) >= 0 Then

            Dim lstAll As List(Of PageInformation) = GetPageIds_Archive(strDocumentIdentifier)


            Dim strUseBase64 As String = "0"
            m_toolbox.GetSetting_String("UseBase64", strUseBase64)

            ' Begins with index 0, whatever the document's actual position, and then adds all
            ' existing pages followed by the new page.
            Dim iResult As Integer = m_toolbox.WSUpdate_Begin(1, 0)
            If iResult >= 0 Then
                m_toolbox.WSUpdate_SetDocInfo(strDocumentIdentifier, "1", "sceye", modGlobals.SerializeToBase64(strDocumentName, strUseBase64), "", "")
                For Each aPI As PageInformation In lstAll
                    ' Existing pages are added back with empty source and timestamps; only the new
                    ' page gets the source "Sceye".
                    m_toolbox.WSUpdate_AddPage(aPI.strPageIdentifier, "", "", "")
                Next

                m_toolbox.WSUpdate_AddPage(strNewPageIdentifier, "Sceye", "", "")
                Dim stRDocID_new As String = ""
                iReturnValue = m_toolbox.WSUpdate_Commit(stRDocID_new)
            End If

            'set information for granularDescaw
            RemovePageFromCache(strNewPageIdentifier)
            ' Slots 2, 3 and 4 are the border-removal, gamma and saturation details used by the
            ' Get/Set methods below. These writes bypass the clamping in BorderRemovalSet,
            ' GammaCorrectionSet and SaturationSet.
            If aOptions.BorderRemovalDefault > Integer.MinValue Then m_toolbox.SetPageDetails(strNewPageIdentifier, 2, CStr(aOptions.BorderRemovalDefault))
            If aOptions.PostProcessingGammaDefault > Integer.MinValue Then m_toolbox.SetPageDetails(strNewPageIdentifier, 3, CStr(aOptions.PostProcessingGammaDefault))
            If aOptions.PostProcessingSaturationDefault > Integer.MinValue Then m_toolbox.SetPageDetails(strNewPageIdentifier, 4, CStr(aOptions.PostProcessingSaturationDefault))

        End If

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Stores a cut rectangle for a page in detail slot 7 as "angle#x#y#width#height" in unrotated
    ''' full-image coordinates. aRectangle is in the displayed orientation, measured on an image of
    ''' iImageWidth x iImageHeight. A rectangle of all zeros stores "0#0#0#0#0", which clears the
    ''' region. Returns the result of SetPageDetails.
    ''' </summary>
    Public Function SetCutRegion(ByVal strPageIdentifier As String, ByVal iImageWidth As Integer, ByVal iImageHeight As Integer, ByVal aRectangle As Rectangle) As Integer
        Dim iReturnValue As Integer = 0

        Dim iOrigWidth As Integer = 0
        Dim iOrigHeight As Integer = 0
        Dim iColorMode As Integer = 0
        Dim iResolution As Integer = 0
        Dim iOrigRotation As Integer = 0

        SyncLock m_objLock
            ' Stored full-image size and rotation; they drive the back-rotation below. The result
            ' is not checked, so on failure all values stay 0.
            m_toolbox.GetImageInfo(strPageIdentifier, "FULL", iOrigWidth, iOrigHeight, iColorMode, iResolution, iOrigRotation)
        End SyncLock

        'check for existing rotation
        Dim strResult As String = GetPageDetailString(MultiDokType.Archive, 7, strPageIdentifier)
        ' With a region already set, the new rectangle is treated as relative to it. At rotation 0
        ' the stored offset is added; at 180 the rectangle is mirrored within the displayed image
        ' and the offset subtracted. Rotations of 90 and 270 get no adjustment here.
        If strResult.Length > 0 AndAlso strResult.Contains("0#0#0#0#0") = False AndAlso aRectangle.Width > 0 And aRectangle.Height > 0 Then
            Dim strParts() As String = strResult.Split(CChar("#"))
            If strParts.GetLength(0) = 5 Then
                ' CInt throws InvalidCastException if a stored field is not numeric.
                Dim iCutRegionRotationAngle As Integer = CInt(strParts(0))
                Dim iOffsetX As Integer = CInt(strParts(1))
                Dim iOffsetY As Integer = CInt(strParts(2))
                Dim iCutRegionWidth As Integer = CInt(strParts(3))
                Dim iCutRegionHeight As Integer = CInt(strParts(4))


                If iOrigRotation = 0 Then
                    'no rotation required
                    aRectangle = New Rectangle(New Point(aRectangle.X + iOffsetX, aRectangle.Y + iOffsetY), New Size(aRectangle.Width, aRectangle.Height))

                ElseIf iOrigRotation = 180 Then
                    Dim aRectX As Integer = iImageWidth - aRectangle.X - aRectangle.Width
                    Dim aRectY As Integer = iImageHeight - aRectangle.Y - aRectangle.Height
                    aRectangle = New Rectangle(New Point(aRectX - iOffsetX, aRectY - iOffsetY), New Size(aRectangle.Width, aRectangle.Height))
                End If
            End If
        End If

        'keep additional cut region information for granularDescrew
        Dim strPageDetailString As String = ""
        ' Each branch below writes 0 as the first field, so an angle stored by
        ' SetCutRegionFineRotationAngleDelta is reset by any new cut.
        If aRectangle.X = 0 And aRectangle.Y = 0 And aRectangle.Width = 0 And aRectangle.Height = 0 Then
            strPageDetailString = "0#0#0#0#0"
        Else
            'rotate back
            If iOrigRotation = 0 Then
                strPageDetailString = CStr(iOrigRotation) & "#" & CStr(aRectangle.X) & "#" & CStr(aRectangle.Y) & "#" & CStr(aRectangle.Width) & "#" & CStr(aRectangle.Height)
            ElseIf iOrigRotation = 90 Then
                ' Both corners are rotated back and re-ordered with Min and Max. Example: stored
                ' 1000x2000 at rotation 90, displayed rectangle (100, 200, 300, 100). Corner (100,
                ' 200) maps to (800, 100) and (400, 300) to (700, 400), giving
                ' "0#700#100#100#300".
                Dim p1 As Point = RotatePointBy90DegreeSteps_Right(90, New Point(aRectangle.X, aRectangle.Y), iOrigHeight, iOrigWidth)
                Dim p2 As Point = RotatePointBy90DegreeSteps_Right(90, New Point(aRectangle.X + aRectangle.Width, aRectangle.Y + aRectangle.Height), iOrigHeight, iOrigWidth)

                Dim p1_x As Integer = Math.Min(p1.X, p2.X)
                Dim p1_y As Integer = Math.Min(p1.Y, p2.Y)
                Dim p2_x As Integer = Math.Max(p1.X, p2.X)
                Dim p2_y As Integer = Math.Max(p1.Y, p2.Y)
                Dim aRect As New Rectangle(New Point(p1_x, p1_y), New Size(p2_x - p1_x, p2_y - p1_y))

                ' If any coordinate is negative the string stays empty, and that empty string is
                ' what gets stored.
                If aRect.X >= 0 And aRect.Y >= 0 And aRect.Width >= 0 And aRect.Height >= 0 Then strPageDetailString = "0#" & CStr(aRect.X) & "#" & CStr(aRect.Y) & "#" & CStr(aRect.Width) & "#" & CStr(aRect.Height)

            ElseIf iOrigRotation = 180 Then
                Dim p1 As Point = RotatePointBy90DegreeSteps_Right(180, New Point(aRectangle.X, aRectangle.Y), iOrigWidth, iOrigHeight)
                Dim p2 As Point = RotatePointBy90DegreeSteps_Right(180, New Point(aRectangle.X + aRectangle.Width, aRectangle.Y + aRectangle.Height), iOrigWidth, iOrigHeight)

                Dim p1_x As Integer = Math.Min(p1.X, p2.X)
                Dim p1_y As Integer = Math.Min(p1.Y, p2.Y)
                Dim p2_x As Integer = Math.Max(p1.X, p2.X)
                Dim p2_y As Integer = Math.Max(p1.Y, p2.Y)
                Dim aRect As New Rectangle(New Point(p1_x, p1_y), New Size(p2_x - p1_x, p2_y - p1_y))


                If aRect.X >= 0 And aRect.Y >= 0 And aRect.Width >= 0 And aRect.Height >= 0 Then strPageDetailString = "0#" & CStr(aRect.X) & "#" & CStr(aRect.Y) & "#" & CStr(aRect.Width) & "#" & CStr(aRect.Height)

            ElseIf iOrigRotation = 270 Then
                Dim p1 As Point = RotatePointBy90DegreeSteps_Right(270, New Point(aRectangle.X, aRectangle.Y), iOrigHeight, iOrigWidth)
                Dim p2 As Point = RotatePointBy90DegreeSteps_Right(270, New Point(aRectangle.X + aRectangle.Width, aRectangle.Y + aRectangle.Height), iOrigHeight, iOrigWidth)

                Dim p1_x As Integer = Math.Min(p1.X, p2.X)
                Dim p1_y As Integer = Math.Min(p1.Y, p2.Y)
                Dim p2_x As Integer = Math.Max(p1.X, p2.X)
                Dim p2_y As Integer = Math.Max(p1.Y, p2.Y)
                Dim aRect As New Rectangle(New Point(p1_x, p1_y), New Size(p2_x - p1_x, p2_y - p1_y))

                If aRect.X >= 0 And aRect.Y >= 0 And aRect.Width >= 0 And aRect.Height >= 0 Then strPageDetailString = "0#" & CStr(aRect.X) & "#" & CStr(aRect.Y) & "#" & CStr(aRect.Width) & "#" & CStr(aRect.Height)
            End If
        End If

        iReturnValue = m_toolbox.SetPageDetails(strPageIdentifier, 7, strPageDetailString)

        If m_mapThumbnailCache.ContainsKey(strPageIdentifier) Then
            m_mapThumbnailCache.Remove(strPageIdentifier)
        End If


        Return iReturnValue
    End Function

    ''' <summary>
    ''' Rotates a point about the centre of an iImageWidth x iImageHeight frame, then shifts it into
    ''' the rotated frame. For 90 and 270 the centre's axes are swapped because width and height
    ''' trade places. CInt rounding removes the tiny cosine residue at right angles. Angles outside
    ''' 90, 180 and 270 (plus or minus one) return the point relative to the centre, not shifted
    ''' back.
    ''' </summary>
    Private Function RotatePointBy90DegreeSteps_Right(ByVal dAngle As Double, ByVal aPoint As Point, ByVal iImageWidth As Integer, ByVal iImageHeight As Integer) As Point
        ' The centre uses CInt, which rounds halves to even, so a width of 5 gives a centre x of
        ' 2.
        Dim aRotationCenter As Point = New Point(CInt(iImageWidth / 2.0R), CInt(iImageHeight / 2.0R))

        Dim X As Integer = aPoint.X
        Dim Y As Integer = aPoint.Y


        X = X - aRotationCenter.X
        Y = Y - aRotationCenter.Y

        Dim rad As Double = dAngle * Math.PI / 180.0R

        Dim iRotX As Integer = CInt(X * Math.Cos(rad) - Y * Math.Sin(rad))
        Dim iRotY As Integer = CInt(X * Math.Sin(rad) + Y * Math.Cos(rad))
        'normalize to win coordinates
        If dAngle > 89.0R And dAngle < 91.0R Then
            X = iRotX + aRotationCenter.Y
            Y = iRotY + aRotationCenter.X
        ElseIf dAngle > 179.0R And dAngle < 181.0R Then
            X = iRotX + aRotationCenter.X
            Y = iRotY + aRotationCenter.Y
        ElseIf dAngle > 269.0R And dAngle < 271.0R Then
            X = iRotX + aRotationCenter.Y
            Y = iRotY + aRotationCenter.X
        End If


        Return New Point(X, Y)
    End Function

    ''' <summary>
    ''' A delta of +90 or -90 changes the page's main rotation. Any other delta adjusts a fine
    ''' angle: detail slot 5 when no cut region exists, otherwise the cut region's own angle.
    ''' Returns 0 on success and -1 on any failure. Returning from inside SyncLock still releases
    ''' the lock.
    ''' </summary>
    Public Function SetRotation(ByVal strDocIdentifier As String, _
                                ByVal iPageIndex As Integer, _
                                ByVal strPageIdentifier As String, _
                                ByVal iRotationAngleDelta As Integer) As Integer

        Dim iReturnValue As Integer = (-1)
        SyncLock m_objLock


            Dim iRotation As Integer = 0
            Dim iDimX As Integer = 0
            Dim iDimY As Integer = 0
            Dim iResolution As Integer = 0
            Dim iColormode As Integer = 0


            If iRotationAngleDelta = 90 Or iRotationAngleDelta = -90 Then

                If m_toolbox.GetImageInfo(strPageIdentifier, "FULL", iDimX, iDimY, iResolution, iColormode, iRotation) < 0 Then
                    Return iReturnValue
                End If

                'change main rotation
                iRotation += iRotationAngleDelta
                ' Wraps into 0 to 359: 0 - 90 gives 270 and 270 + 90 gives 360, which becomes 0.
                If iRotation < 0 Then
                    iRotation += 360
                ElseIf iRotation >= 360 Then
                    iRotation -= 360
                End If
                If m_toolbox.UpdatePageRotation(strDocIdentifier, strPageIdentifier, iRotation) < 0 Then
                    Return iReturnValue
                End If

                iReturnValue = 0
            Else
                'change cut region rotation

                If Not IsCutRegionSet(strPageIdentifier) Then


                    Dim strResult As String = ""
                    If m_toolbox.GetPageDetails(strPageIdentifier, 5, strResult) < 0 Then Return iReturnValue

                    Dim iPreviousRotation As Integer = 0
                    ' A missing fine angle counts as 0; a non-numeric value makes the method
                    ' return -1 without writing.
                    If strResult.Length = 0 Then
                        strResult = "0"
                    End If
                    If Integer.TryParse(strResult, iPreviousRotation) = False Then Return iReturnValue


                    ' Clamped to the range -45 to 45: a stored 44 plus 3 gives 45.
                    iPreviousRotation = Math.Min(45, Math.Max(-45, iPreviousRotation + iRotationAngleDelta))
                    If m_toolbox.SetPageDetails(strPageIdentifier, 5, CStr(iPreviousRotation)) < 0 Then Return iReturnValue
                    iReturnValue = 0

                Else
                    ' Callers get -1 from this branch, and the result of
                    ' SetCutRegionFineRotationAngleDelta is discarded.
                    SetCutRegionFineRotationAngleDelta(strPageIdentifier, iRotationAngleDelta)
                    Return iReturnValue
                End If
            End If
        End SyncLock


        Return iReturnValue
    End Function

    ''' <summary>
    ''' Raises border removal by 5 through BorderRemovalSet, which clamps to 0 to 100; an unset
    ''' value becomes 1 and a negative one counts as 0. Example: 98 + 5 gives 103, stored as 100. A
    ''' value that passes IsNumeric but not Integer.TryParse, such as "1.5", returns -1. The return
    ''' type is undeclared, so callers receive Object.
    ''' </summary>
    Public Function BorderRemovalInc(ByVal strPageIdentifier As String)
        Dim iReturnValue As Integer = (-1)

        Dim strResult As String = ""

        ' Cached renderings of this page are dropped first, so the next request re-renders with
        ' the new value.
        RemovePageFromCache(strPageIdentifier)
        If m_toolbox.GetPageDetails(strPageIdentifier, 2, strResult) >= 0 Then
            If strResult.Length = 0 Then
                iReturnValue = BorderRemovalSet(strPageIdentifier, 1)
            Else
                If IsNumeric(strResult) Then
                    Dim iBorderRemoval As Integer = (-1)
                    If Integer.TryParse(strResult, iBorderRemoval) Then
                        If iBorderRemoval < 0 Then iBorderRemoval = 0
                        iBorderRemoval += 5
                        iReturnValue = BorderRemovalSet(strPageIdentifier, iBorderRemoval)
                    End If
                End If
            End If
        End If

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Raises saturation by 1 with no clamping, unlike SaturationSet, so 10 becomes 11. An unset
    ''' value becomes 1. Returns 0 on a successful write, otherwise -1.
    ''' </summary>
    Public Function SaturationInc(ByVal strPageIdentifier As String)
        Dim iReturnValue As Integer = (-1)

        Dim strResult As String = ""
        RemovePageFromCache(strPageIdentifier)
        If m_toolbox.GetPageDetails(strPageIdentifier, 4, strResult) >= 0 Then
            If strResult.Length = 0 Then
                If m_toolbox.SetPageDetails(strPageIdentifier, 4, CStr(1)) >= 0 Then
                    iReturnValue = 0
                End If
            Else
                If IsNumeric(strResult) Then
                    Dim iSaturationCorr As Integer = (-1)
                    If Integer.TryParse(strResult, iSaturationCorr) Then
                        If m_toolbox.SetPageDetails(strPageIdentifier, 4, CStr(iSaturationCorr + 1)) >= 0 Then
                            iReturnValue = 0
                        End If
                    End If
                End If

            End If
        End If

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Raises gamma by 1 with no clamping, unlike GammaCorrectionSet; an unset value becomes 1.
    ''' Returns 0 on a successful write, otherwise -1.
    ''' </summary>
    Public Function GammaCorrectionInc(ByVal strPageIdentifier As String)
        Dim iReturnValue As Integer = (-1)

        Dim strResult As String = ""
        RemovePageFromCache(strPageIdentifier)
        If m_toolbox.GetPageDetails(strPageIdentifier, 3, strResult) >= 0 Then
            If strResult.Length = 0 Then
                If m_toolbox.SetPageDetails(strPageIdentifier, 3, CStr(1)) >= 0 Then
                    iReturnValue = 0
                End If
            Else
                If IsNumeric(strResult) Then
                    Dim iGammaCorrection As Integer = (-1)
                    If Integer.TryParse(strResult, iGammaCorrection) Then

                        If m_toolbox.SetPageDetails(strPageIdentifier, 3, CStr(iGammaCorrection + 1)) >= 0 Then
                            iReturnValue = 0
                        End If
                    End If
                End If

            End If
        End If

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Drops every cached rendering whose key starts with the page identifier: all image types,
    ''' background colours and rotations of that page, and any other page whose identifier begins
    ''' with the same text.
    ''' </summary>
    Private Sub RemovePageFromCache(ByVal strPageIdentifier As String)
        Dim lstKeys As New List(Of String)

        For Each strKey As String In m_mapThumbnailCache.Keys
            If strKey.StartsWith(strPageIdentifier) Then
                lstKeys.Add(strKey)
            End If
        Next

        For Each strKey As String In lstKeys
            m_mapThumbnailCache.Remove(strKey)
        Next
    End Sub

    ''' <summary>
    ''' Lowers saturation by 1 with no clamping; an unset value becomes 0, not -1.
    ''' </summary>
    Public Function SaturationDec(ByVal strPageIdentifier As String)
        Dim iReturnValue As Integer = (-1)

        Dim strResult As String = ""
        RemovePageFromCache(strPageIdentifier)
        If m_toolbox.GetPageDetails(strPageIdentifier, 4, strResult) >= 0 Then
            If strResult.Length = 0 Then
                If m_toolbox.SetPageDetails(strPageIdentifier, 4, CStr(0)) >= 0 Then
                    iReturnValue = 0
                End If
            Else
                If IsNumeric(strResult) Then
                    Dim iSaturationCorr As Integer = (-1)
                    If Integer.TryParse(strResult, iSaturationCorr) Then
                        If m_toolbox.SetPageDetails(strPageIdentifier, 4, CStr(iSaturationCorr - 1)) >= 0 Then
                            iReturnValue = 0
                        End If
                    End If
                End If

            End If
        End If

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Lowers gamma by 1 with no clamping; an unset value becomes 0, not -1.
    ''' </summary>
    Public Function GammaCorrectionDec(ByVal strPageIdentifier As String)
        Dim iReturnValue As Integer = (-1)

        Dim strResult As String = ""
        RemovePageFromCache(strPageIdentifier)
        If m_toolbox.GetPageDetails(strPageIdentifier, 3, strResult) >= 0 Then
            If strResult.Length = 0 Then
                If m_toolbox.SetPageDetails(strPageIdentifier, 3, CStr(0)) >= 0 Then
                    iReturnValue = 0
                End If
            Else
                If IsNumeric(strResult) Then
                    Dim iGammaCorrection As Integer = (-1)
                    If Integer.TryParse(strResult, iGammaCorrection) Then

                        If m_toolbox.SetPageDetails(strPageIdentifier, 3, CStr(iGammaCorrection - 1)) >= 0 Then
                            iReturnValue = 0
                        End If
                    End If
                End If

            End If
        End If

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Lowers border removal by 5 when it is positive and sets a negative value to 0;
    ''' BorderRemovalSet then clamps the result to 0 to 100, so 3 gives -2, stored as 0. An unset
    ''' value becomes 0.
    ''' </summary>
    Public Function BorderRemovalDec(ByVal strPageIdentifier As String)
        Dim iReturnValue As Integer = (-1)

        Dim strResult As String = ""
        RemovePageFromCache(strPageIdentifier)
        If m_toolbox.GetPageDetails(strPageIdentifier, 2, strResult) >= 0 Then
            If strResult.Length = 0 Then
                iReturnValue = BorderRemovalSet(strPageIdentifier, 0)
            Else
                If IsNumeric(strResult) Then
                    Dim iBorderRemoval As Integer = (-1)
                    If Integer.TryParse(strResult, iBorderRemoval) Then
                        If iBorderRemoval > 0 Then
                            iBorderRemoval -= 5
                        ElseIf iBorderRemoval < 0 Then
                            iBorderRemoval = 0
                        End If
                        iReturnValue = BorderRemovalSet(strPageIdentifier, iBorderRemoval)
                    End If
                End If
            End If

        End If

        Return iReturnValue

    End Function

    ''' <summary>
    ''' Border-removal detail (slot 2) as an integer, or Integer.MinValue when unset or not numeric.
    ''' </summary>
    Public Function BorderRemovalGet(ByVal aMultiDokType As MultiDokType, ByVal strPageIdentifier As String) As Integer
        Return GetPageDetail(aMultiDokType, 2, strPageIdentifier)
    End Function

    Public Function GammaCorrectionGet(ByVal aMultiDokType As MultiDokType, ByVal strPageIdentifier As String) As Integer
        Return GetPageDetail(aMultiDokType, 3, strPageIdentifier)
    End Function

    Public Function SaturationGet(ByVal aMultiDokType As MultiDokType, ByVal strPageIdentifier As String) As Integer
        Return GetPageDetail(aMultiDokType, 4, strPageIdentifier)
    End Function

    ''' <summary>
    ''' Reads an integer page detail from the archive when aMultiDokType is Archive, and from the
    ''' trash for any other value. Integer.MinValue marks a failed read, an empty value or text that
    ''' does not parse as an integer.
    ''' </summary>
    Public Function GetPageDetail(ByVal aMultiDokType As MultiDokType, ByVal iDetailIndex As Integer, ByVal strPageIdentifier As String) As Integer
        Dim iReturnValue As Integer = Integer.MinValue 'sets invalid value


        Dim strValue As String = ""
        Dim iResult As Integer = (-1)
        Select Case aMultiDokType
            Case MultiDokType.Archive
                iResult = m_toolbox.GetPageDetails(strPageIdentifier, iDetailIndex, strValue)
            Case Else
                iResult = m_toolbox.IntTrashbox_GetPageDetails(strPageIdentifier, iDetailIndex, strValue)
        End Select

        If iResult >= 0 Then
            Dim iRequestValue As Integer = Integer.MinValue 'sets invalid value
            If Integer.TryParse(strValue, iRequestValue) Then
                iReturnValue = iRequestValue
            End If
        End If


        Return iReturnValue
    End Function

    ''' <summary>
    ''' True when detail slot 7 is non-empty and does not contain "0#0#0#0#0". The angle output is
    ''' written only when the string has exactly five fields; otherwise it keeps the caller's value
    ''' while True is still returned. CInt throws on a non-numeric first field.
    ''' </summary>
    Public Function IsCutRegionSet(ByVal strPageIdentifier As String, ByRef aCutRegionRotationAngle As Integer) As Boolean
        Dim bReturnValue As Boolean = False

        Dim strResult As String = GetPageDetailString(MultiDokType.Archive, 7, strPageIdentifier)
        If strResult.Length > 0 AndAlso strResult.Contains("0#0#0#0#0") = False Then
            Dim strParts() As String = strResult.Split(CChar("#"))
            If strParts.GetLength(0) = 5 Then
                aCutRegionRotationAngle = CInt(strParts(0))
            End If

            bReturnValue = True
        End If

        Return bReturnValue
    End Function

    Public Function IsCutRegionSet(ByVal strPageIdentifier As String) As Boolean

        Dim aCutRegionRotationAngle As Integer = 0
        Return IsCutRegionSet(strPageIdentifier, aCutRegionRotationAngle)

    End Function

    ''' <summary>
    ''' Adds iDelta to the angle field of an existing cut region, without bounds, and keeps the
    ''' other four fields: "0#700#100#100#300" with delta 2 becomes "2#700#100#100#300". Returns -1
    ''' when no region is set or the string does not have five fields.
    ''' </summary>
    Public Function SetCutRegionFineRotationAngleDelta(ByVal strPageIdentifier As String, ByVal iDelta As Integer) As Integer
        Dim iReturnValue As Integer = (-1)

        Dim strResult As String = GetPageDetailString(MultiDokType.Archive, 7, strPageIdentifier)
        If strResult.Length > 0 AndAlso strResult.Contains("0#0#0#0#0") = False Then
            Dim strParts() As String = strResult.Split(CChar("#"))
            If strParts.GetLength(0) = 5 Then
                Dim iCutRegionRotationAngle As Integer = CInt(strParts(0))
                Dim iOffsetX As Integer = CInt(strParts(1))
                Dim iOffsetY As Integer = CInt(strParts(2))
                Dim iCutRegionWidth As Integer = CInt(strParts(3))
                Dim iCutRegionHeight As Integer = CInt(strParts(4))

                iCutRegionRotationAngle += iDelta

                iReturnValue = Me.SetPageDetailString(MultiDokType.Archive, 7, strPageIdentifier, CStr(iCutRegionRotationAngle) & "#" & CStr(iOffsetX) & "#" & CStr(iOffsetY) & "#" & CStr(iCutRegionWidth) & "#" & CStr(iCutRegionHeight))
            End If

        End If

        Return iReturnValue
    End Function


    ''' <summary>
    ''' Writes only archive page details; any other type returns -1 without writing.
    ''' </summary>
    Public Function SetPageDetailString(ByVal aMultiDokType As MultiDokType, ByVal iDetailIndex As Integer, ByVal strPageIdentifier As String, ByVal strDetailString As String) As Integer
        Dim iReturnValue As Integer = (-1)

        Select Case aMultiDokType
            Case MultiDokType.Archive
                iReturnValue = m_toolbox.SetPageDetails(strPageIdentifier, iDetailIndex, strDetailString)
        End Select

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Raw page-detail text from the archive or, for any other type, from the trash; an empty
    ''' string when the read fails.
    ''' </summary>
    Public Function GetPageDetailString(ByVal aMultiDokType As MultiDokType, ByVal iDetailIndex As Integer, ByVal strPageIdentifier As String) As String
        Dim strReturnValue As String = ""


        Dim strValue As String = ""
        Dim iResult As Integer = (-1)
        Select Case aMultiDokType
            Case MultiDokType.Archive
                iResult = m_toolbox.GetPageDetails(strPageIdentifier, iDetailIndex, strValue)
            Case Else
                iResult = m_toolbox.IntTrashbox_GetPageDetails(strPageIdentifier, iDetailIndex, strValue)
        End Select

        If iResult >= 0 Then
            strReturnValue = strValue
        End If


        Return strReturnValue
    End Function

    ''' <summary>
    ''' Stores border removal clamped to 0 to 100, after dropping the page's cached renderings.
    ''' </summary>
    Public Function BorderRemovalSet(ByVal strPageIdentifier As String, ByVal iValue As Integer) As Integer
        Dim iReturnValue As Integer = (-1)
        RemovePageFromCache(strPageIdentifier)
        If iValue < 0 Then
            iValue = 0
        ElseIf iValue > 100 Then
            iValue = 100
        End If

        If m_toolbox.SetPageDetails(strPageIdentifier, 2, CStr(iValue)) >= 0 Then iReturnValue = 0

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Stores gamma clamped to -10 to 10, so 15 is stored as 10.
    ''' </summary>
    Public Function GammaCorrectionSet(ByVal strPageIdentifier As String, ByVal iValue As Integer) As Integer
        Dim iReturnValue As Integer = (-1)

        RemovePageFromCache(strPageIdentifier)
        If iValue < -10 Then
            iValue = -10
        ElseIf iValue > 10 Then
            iValue = 10
        End If

        If m_toolbox.SetPageDetails(strPageIdentifier, 3, CStr(iValue)) >= 0 Then iReturnValue = 0

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Stores saturation clamped to -10 to 10.
    ''' </summary>
    Public Function SaturationSet(ByVal strPageIdentifier As String, ByVal iValue As Integer) As Integer
        Dim iReturnValue As Integer = (-1)
        RemovePageFromCache(strPageIdentifier)
        If iValue < -10 Then
            iValue = -10
        ElseIf iValue > 10 Then
            iValue = 10
        End If

        If m_toolbox.SetPageDetails(strPageIdentifier, 4, CStr(iValue)) >= 0 Then iReturnValue = 0

        Return iReturnValue
    End Function

    Public Function BorderRemovalReset(ByVal strPageIdentifier As String) As Integer
        Return BorderRemovalSet(strPageIdentifier, 0)
    End Function

    ''' <summary>
    ''' Barcode text from detail slot 50, or an empty string when the read fails.
    ''' </summary>
    Public Function GetBarcodeResult(ByVal strPageIdentifier As String) As String
        Dim strReturnValue As String = ""

        Dim strTemp As String = ""
        If m_toolbox.GetPageDetails(strPageIdentifier, 50, strTemp) >= 0 Then
            strReturnValue = strTemp
        End If
        Return strReturnValue
    End Function

    ''' <summary>
    ''' Writes barcode text to detail slot 50; unlike the correction setters, cached renderings are
    ''' left as they are.
    ''' </summary>
    Public Function SetBarcodeResult(ByVal strPageIdentifier As String, ByVal strBarcodeResult As String) As Integer
        Dim iReturnValue As Integer = (-1)
        If m_toolbox.SetPageDetails(strPageIdentifier, 50, strBarcodeResult) >= 0 Then
            iReturnValue = 0
        End If
        Return iReturnValue
    End Function

    ''' <summary>
    ''' Writes brightness text to detail slot 60; returns 0 on success, otherwise -1.
    ''' </summary>
    Public Function SetBrightnessInformation(ByVal strPageIdentifier As String, ByVal strBrightnessInformation As String) As Integer
        Dim iReturnValue As Integer = (-1)
        If m_toolbox.SetPageDetails(strPageIdentifier, 60, strBrightnessInformation) >= 0 Then
            iReturnValue = 0
        End If
        Return iReturnValue
    End Function

    ''' <summary>
    ''' Licence query passed straight to the toolbox under the lock; status, source and validity
    ''' come back through the ByRef arguments.
    ''' </summary>
    Public Function License_Query(ByVal strLicense As String, ByRef strStatus As String, ByRef strSource As String, ByRef strValidUntil As String) As Integer
        Dim iReturnValue As Integer = (-1)
        SyncLock m_objLock
            iReturnValue = m_toolbox.License_Query(strLicense, strStatus, strSource, strValidUntil)
        End SyncLock

        Return iReturnValue
    End Function

    Public Function License_CreateOrUpdate(ByVal iLicenseType As Integer, ByVal strSerialNumber As String, ByVal strRegistrationName As String, ByVal strFeature As String, ByVal iActivationState As Integer) As Integer
        Dim iReturnValue As Integer = (-1)
        SyncLock m_objLock
            iReturnValue = m_toolbox.License_CreateOrUpdate(iLicenseType, strSerialNumber, strRegistrationName, strFeature, iActivationState)
        End SyncLock

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Restores each listed trash document, then writes it again with its metadata and its name as
    ''' stored (already Base64-encoded when UseBase64 is on). strLastRestoredDocumentIdentifier ends
    ''' as the id of the last successful restore, and stays unchanged if none succeed.
    ''' </summary>
    Public Function RestoreDocumentsFromTrashbox(ByVal aListOfDocuments As List(Of String),
                                                 ByRef strLastRestoredDocumentIdentifier As String) As Integer

        Dim iReturnValue As Integer = (-1)

        SyncLock m_objLock
            For Each strTargetDoc As String In aListOfDocuments
                Dim strDocIdentifier_new As String = ""
                ' Restore results are checked per document, so one failure does not stop the
                ' others.
                Dim iResult As Integer = m_toolbox.IntTrashbox_RestoreDocumentFromTrash(strTargetDoc, strDocIdentifier_new)

                If iResult >= 0 Then
                    Dim iDocCount As Integer = 0
                    Dim strDate As String = ""
                    Dim strUsername As String = ""
                    Dim strDocumentName As String = ""
                    Dim strCreatedTimestamp As String = ""
                    Dim strModifiedTimestamp As String = ""
                    Dim iPageCount As Integer = 0

                    ' The result of this read is not checked; after a failed read, empty values
                    ' are written back below.
                    Dim iResult_ReadDoc As Integer = m_toolbox.GetWorkspaceInfo_Document_ByDocIdentifier(strDocIdentifier_new, iDocCount, strDate, strUsername, strDocumentName, strCreatedTimestamp, strModifiedTimestamp, iPageCount)

                    ' Mode 3 is passed with index 1000; the results of Begin, SetDocInfo and
                    ' Commit are not checked.
                    m_toolbox.WSUpdate_Begin(3, 1000)
                    m_toolbox.WSUpdate_SetDocInfo(strDocIdentifier_new, strDate, strUsername, strDocumentName, strCreatedTimestamp, strModifiedTimestamp)

                    ' The commit writes into strDocIdentifier_new, so the recorded identifier is
                    ' whatever the commit leaves there.
                    m_toolbox.WSUpdate_Commit(strDocIdentifier_new)
                    strLastRestoredDocumentIdentifier = strDocIdentifier_new
                End If
            Next
        End SyncLock



        Return iReturnValue
    End Function

    ''' <summary>
    ''' Clears trash documents created more than iDayCount days ago, then runs ArchiveCleanup.
    ''' Candidates are collected under one lock and deleted under a second one. Returns 0 when at
    ''' least one document was selected for deletion, and -1 otherwise, including when the trash
    ''' cannot be read.
    ''' </summary>
    Public Function AutoDeleteDocsInTrashboxAfterXDays(ByVal iDayCount As Integer) As Integer
        Dim iReturnValue As Integer = (-1)

        Dim iTrashDocCount As Integer = (-1)
        Dim strDate As String = ""
        Dim strApplication As String = ""
        Dim strUsername As String = ""
        Dim lstDocsToDelete As New List(Of String)
        Form1.gLog.Info("AUTISTA: Check 1")

        SyncLock m_objLock
            If m_toolbox.IntTrashbox_GetInfo_Base(iTrashDocCount, strDate, strApplication, strUsername) >= 0 Then
                Form1.gLog.Info("AUTISTA: Check 2")
                If iTrashDocCount > 0 Then
                    Form1.gLog.Info("AUTISTA: Check 3")
                    For iDocIndex As Integer = 0 To iTrashDocCount - 1
                        Dim iPageCount_Trash As Integer = (-1)
                        Dim strDocIdentifier_Trash As String = ""
                        Dim strSource As String = ""
                        Dim strDocumentName As String = ""
                        Dim strCreatedTimestamp As String = ""
                        Dim strModifiedTimestamp As String = ""
                        Dim iResult As Integer = m_toolbox.IntTrashbox_GetInfo_Document(iDocIndex, iPageCount_Trash, strDocIdentifier_Trash, strDate, strSource, _
                                                                                        strDocumentName, strCreatedTimestamp, strModifiedTimestamp)

                        If iResult >= 0 Then
                            ' The creation timestamp must start with eight digits, year (4), month
                            ' (2) and day (2); a shorter string throws
                            ' ArgumentOutOfRangeException. The time of day is dropped, so the date
                            ' is midnight.
                            Dim aDate As New Date(CInt(strCreatedTimestamp.Substring(0, 4)), CInt(strCreatedTimestamp.Substring(4, 2)), CInt(strCreatedTimestamp.Substring(6, 2)))
                            Form1.gLog.Info("AUTISTA: Check 4a, created: " & aDate.ToString)

                            Form1.gLog.Info("AUTISTA: Check 4b, now: " & Date.Now.ToString)
                            ' Because the creation date is midnight, the time of day counts: with
                            ' iDayCount 30, a document from 30 days ago at 10:00 now gives about
                            ' 30.4 days and is deleted.
                            If (Date.Now - aDate).TotalDays > iDayCount Then
                                Form1.gLog.Info("AUTISTA: Check 5 added")
                                lstDocsToDelete.Add(strDocIdentifier_Trash)
                            End If
                        End If
                    Next
                End If
            End If
        End SyncLock

        If lstDocsToDelete.Count > 0 Then
            Form1.gLog.Info("AUTISTA: Check 6, delete: " & lstDocsToDelete.Count.ToString & " documents")
            SyncLock m_objLock
                For Each strDoc As String In lstDocsToDelete
                    Form1.gLog.Info("AUTISTA: Check 7, delete: " & strDoc)
                    ' Each result is only logged; one failed deletion does not stop the others or
                    ' change the return value.
                    Dim iResult As Integer = m_toolbox.IntTrashbox_ClearDocument(strDoc)
                    Form1.gLog.Info("AUTISTA: Check 7, retval = " & iResult.ToString)
                Next

                m_toolbox.ArchiveCleanup()
            End SyncLock

            iReturnValue = 0
        End If

        Return iReturnValue
    End Function

    Public Function ClearTrashbox() As Integer
        Dim iReturnValue As Integer = (-1)

        SyncLock m_objLock
            iReturnValue = m_toolbox.IntTrashbox_ClearTrash()
        End SyncLock
        Return iReturnValue
    End Function

    ''' <summary>
    ''' Returns -1 and leaves both ByRef arguments as they were.
    ''' </summary>
    Public Function GetStats_Archive(ByRef iDocumentCount As Integer, ByRef iFileSizeInMB As Integer) As Integer
        Dim iReturnValue As Integer = (-1)


        SyncLock m_objLock
        End SyncLock


        Return iReturnValue
    End Function

    ''' <summary>
    ''' Reports the trash document count and its disk use in MB. Returns 0 whatever the two toolbox
    ''' calls return; on failure the outputs keep the values those calls leave, starting from 0.
    ''' </summary>
    Public Function GetStats_Trashbox(ByRef iDocumentCount As Integer, ByRef iFileSizeInMB As Integer) As Integer
        Dim iReturnValue As Integer = (-1)

        SyncLock m_objLock
            Dim iSpaceInMB As Integer = 0
            m_toolbox.IntTrashbox_GetUsedDiskSpace(iSpaceInMB)

            Dim iTrashboxDocCount As Integer = 0
            Dim strDate As String = ""
            Dim strApplication As String = ""
            Dim strUsername As String = ""
            m_toolbox.IntTrashbox_GetInfo_Base(iTrashboxDocCount, strDate, strApplication, strUsername)

            iDocumentCount = iTrashboxDocCount
            iFileSizeInMB = iSpaceInMB

            iReturnValue = 0
        End SyncLock

        Return iReturnValue

    End Function


End Class
