' Keeps a list of source and target filename pairs, and finds numbered variants of an image file
' on disk. Numbered names put "_N" before the extension, where N runs from 0 to 29 and 0 adds no
' suffix. Each name is tried with four extensions in turn: the original one, then tif, jpg and
' tiff. For numbers 0 and 1, "_left" and "_right" names are tried first. GetMultiDetectFile
' returns the first name that exists, ClearSnapshotFiles deletes every one that exists, and
' MoveJPGFileToTIFFileIfInBWMode renames a file to a .tif extension. Paths are split on their last
' backslash and last dot, so input names need both.
Imports System.Threading

Public Class clsMultiDetectHandler
    ''' <summary>
    ''' Created in the constructor, filled by AddItem and emptied by ClearList; callers can also
    ''' reach it directly because it is public.
    ''' </summary>
    Public m_lstMultiDetectItems As List(Of MultiDetectItem)

    Public Sub ClearList()
        m_lstMultiDetectItems.Clear()
    End Sub

    Public Sub New()
        m_lstMultiDetectItems = New List(Of MultiDetectItem)
    End Sub

    Public Sub AddItem(strSourceFilename As String, strTargetFilename As String)
        Dim aMDItem As New MultiDetectItem()
        aMDItem.strSourceFilename = strSourceFilename
        aMDItem.strTargetFilename = strTargetFilename
        m_lstMultiDetectItems.Add(aMDItem)
    End Sub

    ''' <summary>
    ''' When iIndex is not below Count, aItem keeps the value the caller passed in, so callers
    ''' should preset it or check the count first.
    ''' </summary>
    Public Sub GetItem(iIndex As Integer, ByRef aItem As MultiDetectItem)
        If iIndex < m_lstMultiDetectItems.Count Then
            aItem = m_lstMultiDetectItems(iIndex)
        End If
    End Sub

    ''' <summary>
    ''' Returns the input name unchanged when the file is missing or iColormode is not 3. Otherwise
    ''' it returns the renamed path, for example C:\scan\a.jpg becomes C:\scan\a.tif.
    ''' </summary>
    Public Function MoveJPGFileToTIFFileIfInBWMode(strInputFilename As String, iColormode As Integer) As String
        Dim strRet As String
        strRet = strInputFilename
        If System.IO.File.Exists(strInputFilename) = True Then

            If iColormode = 3 Then
                Dim strBasePath As String = ""
                Dim strFilename As String = ""
                Dim strExtension As String = ""
                SplitBasePathAndFilenameAndExtension(strInputFilename, strBasePath, strFilename, strExtension)
                ' The rename goes through a fixed temporary name in the same folder. A leftover
                ' temporary file is removed first because File.Move throws when the destination
                ' already exists; the final move likewise throws if the .tif target already
                ' exists.
                Dim strTempTargetFilename As String = strBasePath + "\landator_tmp.tif"
                If System.IO.File.Exists(strTempTargetFilename) = True Then
                    System.IO.File.Delete(strTempTargetFilename)
                End If

                ' The four pauses add 200 ms to every call that takes this branch.
                Thread.Sleep(50)
                System.IO.File.Move(strInputFilename, strTempTargetFilename)
                Thread.Sleep(50)
                System.IO.File.Move(strTempTargetFilename, strBasePath + "\" + strFilename + ".tif")
                Thread.Sleep(50)
                If System.IO.File.Exists(strTempTargetFilename) = True Then
                    System.IO.File.Delete(strTempTargetFilename)
                End If
                Thread.Sleep(50)
                strRet = strBasePath + "\" + strFilename + ".tif"
            End If
        End If
        Return strRet
    End Function

    Public Sub ClearSnapshotFiles(strFilename As String)
        ' Checks 30 numbers times 4 extensions, 120 plain candidate names in total. A delete that
        ' fails is ignored, so one locked file does not stop the rest from being removed.
        For iIndex = 0 To 29
            For iIndexAlt = 0 To 3
                Dim strFilename2 As String = ""
                strFilename2 = GetNumeratedFilename(strFilename, iIndex, iIndexAlt)
                If System.IO.File.Exists(strFilename2) = True Then
                    Try
                        System.IO.File.Delete(strFilename2)
                    Catch ex As Exception

                    End Try
                End If

                ' 20201109 In case of book mode, a_0 files currently end with _left and _right
                ' It seems to be intended to rename them to a_0_0, but this doesn't happen at the moment
                ' => Add additional filename check for this purpose (_left and _right have to be on position 0 and 1)
                If iIndex = 0 Or iIndex = 1 Then
                    ' Number 0 maps to the "_left" file and number 1 to the "_right" file. The
                    ' helper returns an empty string when no such file exists, and File.Exists on
                    ' that is false, so nothing is deleted in that case.
                    strFilename2 = GetNumeratedFilenameBookmode(strFilename, iIndex, iIndexAlt)
                    If System.IO.File.Exists(strFilename2) = True Then
                        Try
                            System.IO.File.Delete(strFilename2)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Next
        Next
    End Sub

    Public Function GetMultiDetectFile(strFilename As String, iIndex As Integer) As String
        Dim strResult As String = ""
        Dim bFound As Boolean = False

        ' For numbers 0 and 1, book-mode names are checked first, so an existing "_left" or
        ' "_right" file wins over a plain numbered one.
        If iIndex >= 0 And iIndex < 2 Then
            For iIndexAlt = 0 To 3
                Dim strFilename2 As String
                strFilename2 = GetNumeratedFilenameBookmode(strFilename, iIndex, iIndexAlt)
                If System.IO.File.Exists(strFilename2) = True Then
                    strResult = strFilename2
                    bFound = True
                    Exit For
                End If
            Next
        End If

        If bFound = False Then
            ' The result stays an empty string when iIndex is outside 0 to 29 or no candidate
            ' exists.
            If iIndex >= 0 And iIndex < 30 Then
                For iIndexAlt = 0 To 3
                    Dim strFilename2 As String
                    strFilename2 = GetNumeratedFilename(strFilename, iIndex, iIndexAlt)
                    If System.IO.File.Exists(strFilename2) = True Then
                        strResult = strFilename2
                        Exit For
                    End If
                Next
            End If
        End If
        Return strResult
    End Function

    Private Sub SplitBasePathAndExtension(strFilename As String, ByRef strBasePath As String, ByRef strExtension As String)
        Dim intDotPos As Integer = strFilename.LastIndexOf(".")
        ' For example, C:\scan\a.jpg gives base "C:\scan\a" and extension "jpg". A name without a
        ' dot makes intDotPos -1, and Substring(0, -1) throws.
        strBasePath = strFilename.Substring(0, intDotPos)
        strExtension = strFilename.Substring(intDotPos + 1)
    End Sub

    Private Sub SplitBasePathAndFilenameAndExtension(strInputFilename As String, ByRef strBasePath As String, ByRef strFilename As String, ByRef strExtension As String)
        Dim intDotPos As Integer = strInputFilename.LastIndexOf(".")
        Dim intSlashPos As Integer = strInputFilename.LastIndexOf("\")
        strBasePath = strInputFilename.Substring(0, intSlashPos)
        strExtension = strInputFilename.Substring(intDotPos + 1)
        ' For example, C:\scan\a.jpg gives base path "C:\scan", filename "a" and extension "jpg";
        ' the base path has no trailing backslash.
        strFilename = strInputFilename.Substring(intSlashPos + 1, intDotPos - intSlashPos - 1)
    End Sub

    Private Function GetNumeratedFilenameBookmode(strInputFilename As String, iNumber As Integer, iAlternativeExtension As Integer) As String
        Dim strResult As String = ""
        Dim strBasePath As String = ""
        Dim strFilename As String = ""
        Dim strExtension As String = ""

        SplitBasePathAndFilenameAndExtension(strInputFilename, strBasePath, strFilename, strExtension)
        Dim strLeftFilename As String = (strBasePath + "\" + strFilename) + "_left"
        Dim strRightFilename As String = (strBasePath + "\" + strFilename) + "_right"

        If strLeftFilename.Trim().Length > 0 Then
            If iAlternativeExtension = 0 Then
                strLeftFilename = strLeftFilename + "." + strExtension
                strRightFilename = strRightFilename + "." + strExtension
            ElseIf iAlternativeExtension = 1 Then
                strLeftFilename = strLeftFilename + ".tif"
                strRightFilename = strRightFilename + ".tif"
            ElseIf iAlternativeExtension = 2 Then
                strLeftFilename = strLeftFilename + ".jpg"
                strRightFilename = strRightFilename + ".jpg"
            ElseIf iAlternativeExtension = 3 Then
                strLeftFilename = strLeftFilename + ".tiff"
                strRightFilename = strRightFilename + ".tiff"
            End If
        End If

        ' Only a name that exists is returned. Any iNumber other than 0 or 1 yields an empty
        ' string.
        If iNumber = 0 Then
            If System.IO.File.Exists(strLeftFilename) = True Then
                strResult = strLeftFilename
            End If
        ElseIf iNumber = 1 Then
            If System.IO.File.Exists(strRightFilename) = True Then
                strResult = strRightFilename
            End If
        End If

        Return strResult
    End Function

    Private Function GetNumeratedFilename(strFilename As String, iNumber As Integer, iAlternativeExtension As Integer) As String
        Dim strResult As String = ""
        Dim strBasePath As String = ""
        Dim strExtension As String = ""

        SplitBasePathAndExtension(strFilename, strBasePath, strExtension)
        ' For C:\scan\a.jpg, number 3 with alternative 1 gives C:\scan\a_3.tif, and number 0 with
        ' alternative 0 gives back C:\scan\a.jpg. Any alternative above 2 falls through to tiff.
        If iNumber <> 0 Then
            strResult = strBasePath + "_" + CStr(iNumber)
        Else
            strResult = strBasePath
        End If
        strResult = strResult + "."
        If iAlternativeExtension = 0 Then
            strResult = strResult + strExtension
        ElseIf iAlternativeExtension = 1 Then
            strResult = strResult + "tif"
        ElseIf iAlternativeExtension = 2 Then
            strResult = strResult + "jpg"
        Else
            strResult = strResult + "tiff"
        End If

        Return strResult
    End Function

End Class
