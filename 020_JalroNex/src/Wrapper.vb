' Wraps the native imaging library LandatorImageLib.dll behind instance methods that all pass one
' native handle. Init first loads that library and its companion modules by full path from the
' application folder, then asks the library for a handle. Free releases the handle first and the
' modules after it. Between the two calls, each public method checks m_bInitialized, passes its
' arguments almost unchanged to the matching Cdecl export, and returns the export's result. Before
' Init succeeds, or after Free, most methods return -3 without calling native code. Image
' transfers take a shared-memory name and a maximum size from the caller.
Imports System.Runtime.InteropServices
Imports System.IO

Public Class Wrapper
    ''' <summary>
    ''' Native instance handle that InitLib writes through its ByRef parameter and that every other
    ''' export receives by value. It is zero before Init and after Free.
    ''' </summary>
    Private m_handle As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Checked by every public method except Init. It is set only when InitLib returns zero or
    ''' more, and only Free clears it.
    ''' </summary>
    Private m_bInitialized As Boolean = False

    ''' <summary>
    ''' One LoadLibrary handle per module loaded in Init. A zero entry means the file was absent,
    ''' the load failed, or the platform was not Windows, and Free skips zero entries.
    ''' </summary>
    Private m_handle_jpeg62 As IntPtr
    Private m_handle_sceyejpeg As IntPtr
    Private m_handle_opencv_1 As IntPtr
    Private m_handle_opencv_2 As IntPtr
    Private m_handle_opencv_3 As IntPtr
    Private m_handle_main As IntPtr
    Private m_handle_ocr As IntPtr
    Private m_handle_debenu_pdf As IntPtr


    ''' <summary>
    ''' Returns 0 on success and -1 if InitLib fails. InitLib is called even when the folder does
    ''' not exist. The DllImport for LandatorImageLib.dll is then resolved through the normal DLL
    ''' search order instead of the modules loaded here.
    ''' </summary>
    Public Function Init(ByVal strApplicationFolder As String) As Integer
        ' Stays -1 unless InitLib succeeds. A positive InitLib result is still reported as 0, so
        ' callers never see the library's own success value.
        Dim iRetVal As Integer = -1

        ' Clears the handles so that one left from an earlier run is not freed again by Free.
        ' m_handle_sceyejpeg is not in this list; Free clears it.
        m_handle_jpeg62 = IntPtr.Zero
        m_handle_main = IntPtr.Zero
        m_handle_opencv_1 = IntPtr.Zero
        m_handle_opencv_2 = IntPtr.Zero
        m_handle_opencv_3 = IntPtr.Zero
        m_handle_ocr = IntPtr.Zero
        m_handle_debenu_pdf = IntPtr.Zero

        Dim strAppFolder As String = strApplicationFolder

        ' Loading each module by full path pins it to the application folder. Later loads by bare
        ' file name, from the DllImport below or from the import tables of other modules, reuse
        ' the module already in the process instead of searching the path. Only on Windows: elsewhere
        ' there is no kernel32, and the DllImport finds the library beside the assembly.
        If Directory.Exists(strAppFolder) AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then
            ' Each file name is appended after a literal backslash, so these are Windows-style
            ' paths whatever form the folder string takes.
            Dim strDll_jpeg62 = strAppFolder + "\jpeg62.dll"
            Dim strDll_sceyejpeg = strAppFolder + "\LandatorJpeg.dll"
            Dim strDll_opencv_1 = strAppFolder + "\opencv_core249.dll"
            Dim strDll_opencv_2 = strAppFolder + "\opencv_highgui249.dll"
            Dim strDll_opencv_3 = strAppFolder + "\opencv_imgproc249.dll"
            Dim strDll_main = strAppFolder + "\LandatorImageLib.dll"
            Dim strDll_ocr = strAppFolder + "\ocrkit-sdk.dll"
            Dim strDll_debenu_pdf = strAppFolder + "\DebenuPDFLibraryDLL1012.dll"

            ' File.Exists is checked first, so a missing module just leaves its handle at zero.
            ' LoadLibrary returns zero on any other failure and that is not reported, so Init can
            ' still succeed with only some modules pinned.
            If File.Exists(strDll_jpeg62) Then
                m_handle_jpeg62 = LoadLibrary(strDll_jpeg62)
            End If

            If File.Exists(strDll_sceyejpeg) Then
                m_handle_sceyejpeg = LoadLibrary(strDll_sceyejpeg)
            End If

            ' The main library is loaded after the two JPEG modules and before the OpenCV ones.
            ' LoadLibrary resolves its static imports at once, so any import not yet in the
            ' process at that moment is located by the loader's normal search.
            If File.Exists(strDll_main) Then
                m_handle_main = LoadLibrary(strDll_main)
            End If

            If File.Exists(strDll_opencv_1) Then
                m_handle_opencv_1 = LoadLibrary(strDll_opencv_1)
            End If

            If File.Exists(strDll_opencv_2) Then
                m_handle_opencv_2 = LoadLibrary(strDll_opencv_2)
            End If

            If File.Exists(strDll_opencv_3) Then
                m_handle_opencv_3 = LoadLibrary(strDll_opencv_3)
            End If

            If File.Exists(strDll_ocr) Then
                m_handle_ocr = LoadLibrary(strDll_ocr)
            End If

            If File.Exists(strDll_debenu_pdf) Then
                m_handle_debenu_pdf = LoadLibrary(strDll_debenu_pdf)
            End If
        End If
        
        ' InitLib writes the new instance handle into m_handle. This is the first call through the
        ' DllImport for LandatorImageLib.dll, so the copy loaded above by full path is the one
        ' bound.
        If DLL_InitLib(m_handle, strAppFolder) >= 0 Then
            m_bInitialized = True
            iRetVal = 0
        End If
        Return iRetVal
    End Function

    ''' <summary>
    ''' Returns 0 after a successful Init, whatever FreeLib reports, and -3 otherwise. A second call
    ''' therefore returns -3 and touches nothing.
    ''' </summary>
    Public Function Free() As Integer
        Dim iRetVal As Integer = -1
        
        If m_bInitialized Then
            ' The native instance is released before any module is unloaded, so FreeLib runs while
            ' LandatorImageLib.dll is still mapped. m_handle goes by reference, so FreeLib may
            ' change it; it is zeroed here in any case so no later call reuses it.
            DLL_FreeLib(m_handle)
            m_handle = IntPtr.Zero
            m_bInitialized = False
            iRetVal = 0
        Else
            iRetVal = -3
        End If
        
         ' Modules are released only on the success path. When the flag was false, nothing is
         ' released, including modules that Init loaded before a failed InitLib.
         If iRetVal = 0 Then
            ' free loaded libraries
            If m_handle_main <> System.IntPtr.Zero Then
                FreeLibrary(m_handle_main)
                m_handle_main = IntPtr.Zero
            End If

            ' The main library goes first, then OpenCV, OCR and PDF, with the two JPEG modules
            ' last, roughly the reverse of the order they were loaded.
            If m_handle_opencv_1 <> System.IntPtr.Zero Then
                FreeLibrary(m_handle_opencv_1)
                m_handle_opencv_1 = IntPtr.Zero
            End If

            If m_handle_opencv_2 <> System.IntPtr.Zero Then
                FreeLibrary(m_handle_opencv_2)
                m_handle_opencv_2 = IntPtr.Zero
            End If

            If m_handle_opencv_3 <> System.IntPtr.Zero Then
                FreeLibrary(m_handle_opencv_3)
                m_handle_opencv_3 = IntPtr.Zero
            End If

            If m_handle_ocr <> System.IntPtr.Zero Then
                FreeLibrary(m_handle_ocr)
                m_handle_ocr = IntPtr.Zero
            End If

            If m_handle_debenu_pdf <> System.IntPtr.Zero Then
                FreeLibrary(m_handle_debenu_pdf)
                m_handle_debenu_pdf = IntPtr.Zero
            End If

            If m_handle_sceyejpeg <> System.IntPtr.Zero Then
                FreeLibrary(m_handle_sceyejpeg)
                m_handle_sceyejpeg = IntPtr.Zero
            End If

            If m_handle_jpeg62 <> System.IntPtr.Zero Then
                FreeLibrary(m_handle_jpeg62)
            End If
        End If

        Return iRetVal
    End Function
    
    ''' <summary>
    ''' The library splits the TIFF file, fills iPageCount and writes a folder path into a
    ''' caller-sized buffer. On success the path is copied out and 0 returned. On a negative result,
    ''' iPageCount is reset to 0, strUniqueTempFolder keeps its old value and -1 is returned; -3
    ''' means Init has not succeeded.
    ''' </summary>
    Public Function SplitTiffFile(ByVal strTiffFile As String, ByRef iPageCount As Integer, ByRef strUniqueTempFolder As String) As Integer
        Dim iRetVal As Integer = -1
        ' Buffer length in characters, given both as the StringBuilder capacity and as the size
        ' argument, so the library is told it may write at most 260 characters.
        Const MAX_PATH As Integer = 260

        If m_bInitialized Then
            ' A StringBuilder is marshalled as a writable wide-character buffer of its capacity,
            ' which the native call fills in place and the marshaller copies back.
            Dim strTempFolder As New System.Text.StringBuilder(MAX_PATH)

            If (DLL_SplitTiffFile(m_handle, strTiffFile, iPageCount, strTempFolder, MAX_PATH) >= 0) Then
                ' ToString yields the text up to the first null the library wrote.
                strUniqueTempFolder = strTempFolder.ToString()
                iRetVal = 0
            Else
                iPageCount = 0
            End If
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' Returns the native result unchanged. Unlike most methods here, it returns -1 rather than -3
    ''' when Init has not succeeded.
    ''' </summary>
    Public Function GenerateThumbnail(ByVal iPageIndex As Integer, ByVal iThumbnailSize As UInt32, ByVal iMediumSize As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            ' Under VB's default overflow checking, CType to UInt32 is a checked conversion, so a
            ' negative iPageIndex throws OverflowException before native code runs.
            iRetVal = DLL_GenerateThumbnail(m_handle, CType(iPageIndex, UInt32), iThumbnailSize, iMediumSize)
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' Runs on the caller's thread until the export returns. Like GenerateThumbnail, it returns -1
    ''' without a native call when not initialized.
    ''' </summary>
    Public Function WaitForThumbnails() As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_WaitForThumbnails(m_handle)
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' The name is marshalled as a UTF-16 string only for the duration of the call. The export's
    ''' result is returned as is, so nonzero success codes reach the caller.
    ''' </summary>
    Public Function GetThumbnail(ByVal strSharedMemName As String, ByVal iPageIndex As UInt32, ByVal iMaxSharedMemSize As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_GetThumbnail(m_handle, strSharedMemName, iPageIndex, iMaxSharedMemSize)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' iLastSelectedPageIndex is the one signed index here, so a negative value reaches the library
    ''' intact. iPageIndex and iOpacity are unsigned.
    ''' </summary>
    Public Function GetFadedImage(ByVal strSharedMemName As String, ByVal iPageIndex As UInt32, ByVal iLastSelectedPageIndex As Integer, ByVal iOpacity As UInt32, ByVal iMaxSharedMemSize As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_GetFadedImage(m_handle, strSharedMemName, iPageIndex, iLastSelectedPageIndex, iOpacity, iMaxSharedMemSize)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' Nothing is cached on the managed side; the request goes straight to the library for this
    ''' instance.
    ''' </summary>
    Public Function ClearCache() As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_ClearCache(m_handle)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' The four ByRef values are filled through pointers by the export. On -3 no native call is
    ''' made, so they keep whatever the caller passed in.
    ''' </summary>
    Public Function GetFadedImageSize(ByVal iPageIndex As Integer, ByRef iWidth As UInt32, ByRef iHeight As UInt32, ByRef iWidthStep As UInt32, ByRef iTotalSize As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_GetFadedImageSize(m_handle, iPageIndex, iWidth, iHeight, iWidthStep, iTotalSize)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function



    ''' <summary>
    ''' Same fields as GetFadedImageSize plus DPI. The iTotalSize it reports is the figure a caller
    ''' can compare with the iMaxSharedMemSize it later gives GetFullImage.
    ''' </summary>
    Public Function GetFullImageSize(ByVal iPageIndex As Integer, ByRef iWidth As UInt32, ByRef iHeight As UInt32, ByRef iWidthStep As UInt32, ByRef iTotalSize As UInt32, ByRef iDPI As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_GetFullImageSize(m_handle, iPageIndex, iWidth, iHeight, iWidthStep, iTotalSize, iDPI)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' The size query takes a signed page index but this takes an unsigned one, so a caller using
    ''' one index for both must keep it non-negative.
    ''' </summary>
    Public Function GetFullImage(ByVal strSharedMemName As String, ByVal iPageIndex As UInt32, ByVal iMaxSharedMemSize As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_GetFullImage(m_handle, strSharedMemName, iPageIndex, iMaxSharedMemSize)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' Both strings pass straight to the library; strSaveOptions is neither parsed nor checked
    ''' here.
    ''' </summary>
    Public Function Save(ByVal strFilename As String, ByVal strSaveOptions As String) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_Save(m_handle, strFilename, strSaveOptions)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' All nine caller values pass through untouched. Width, height, image size and colour mode are
    ''' not checked against each other here, so any such check is left to the library.
    ''' </summary>
    Public Function InsertImageFromSharedMem(ByVal strSharedMemName As String, ByVal iInsertPos As Integer, ByVal iWidth As UInt32, ByVal iHeight As UInt32, ByVal iImageSize As UInt32, ByVal iColormode As UInt32, ByVal iDPI As UInt32, ByVal iThumbnailsize As UInt32, ByVal iMediumSize As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_InsertImageFromSharedMem(m_handle, strSharedMemName, iInsertPos, iWidth, iHeight, iImageSize, iColormode, iDPI, iThumbnailsize, iMediumSize)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' iPageCount is written only by the native call. When not initialized, it keeps its prior
    ''' value and -3 is returned.
    ''' </summary>
    Public Function GetPageCount(ByRef iPageCount As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_GetPageCount(m_handle, iPageCount)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' The index is forwarded unsigned; no range check against GetPageCount is made here.
    ''' </summary>
    Public Function DeletePage(ByVal iPageIndex As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_DeletePage(m_handle, iPageIndex)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' Cut and Copy take an unsigned page index, while PasteFromClipboard takes a signed one; each
    ''' is forwarded with its own type.
    ''' </summary>
    Public Function CutToClipboard(ByVal iPageIndex As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_CutToClipboard(m_handle, iPageIndex)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    Public Function CopyToClipboard(ByVal iPageIndex As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_CopyToClipboard(m_handle, iPageIndex)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' Takes the same thumbnail and medium size pair as GenerateThumbnail and
    ''' InsertImageFromSharedMem.
    ''' </summary>
    Public Function PasteFromClipboard(ByVal iPageIndex As Integer, ByVal iThumbnailSize As UInt32, ByVal iMediumSize As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_PasteFromClipboard(m_handle, iPageIndex, iThumbnailSize, iMediumSize)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' The count comes back through iCount; the return value is only the library's status code.
    ''' </summary>
    Public Function ClipboardFileAvailable(ByRef iCount As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_ClipboardFileAvailable(m_handle, iCount)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' Reports dimensions for the given percent, which GetResizedImage takes as its first argument
    ''' for the matching transfer.
    ''' </summary>
    Public Function GetResizedImageSize(ByVal iPageIndex As Integer,
                                        ByVal iResizePercent As UInt32,
                                        ByRef iWidth As UInt32,
                                        ByRef iHeight As UInt32,
                                        ByRef iWidthStep As UInt32,
                                        ByRef iTotalSize As UInt32,
                                        ByRef iDPI As UInt32
                                        ) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_GetResizedImageSize(m_handle, iPageIndex, iResizePercent, iWidth, iHeight, iWidthStep, iTotalSize, iDPI)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' The argument order differs from the other image getters: the percent comes before the
    ''' shared-memory name.
    ''' </summary>
    Public Function GetResizedImage(ByVal iResizePercent As UInt32, ByVal strSharedMemName As String, ByVal iPageIndex As UInt32, ByVal iMaxSharedMemSize As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_GetResizedImage(m_handle, iResizePercent, strSharedMemName, iPageIndex, iMaxSharedMemSize)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' Page range and copy count are signed and passed as is; no range check is made here.
    ''' </summary>
    Public Function Print(ByVal strPrinterName As String, ByVal iFromPage As Integer, ByVal iToPage As Integer, ByVal iCount As Integer) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_Print(m_handle, strPrinterName, iFromPage, iToPage, iCount)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' The angle is a 64-bit double passed by value, the same type every rotation export here uses.
    ''' </summary>
    Public Function GetRotatedMediumImageSize(ByVal iPageIndex As Integer,
                                              ByVal dRotationAngle As Double,
                                              ByRef iWidth As UInt32,
                                              ByRef iHeight As UInt32,
                                              ByRef iWidthStep As UInt32,
                                              ByRef iTotalSize As UInt32,
                                              ByRef iDPI As UInt32
                                              ) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_GetRotatedMediumImageSize(m_handle, iPageIndex, dRotationAngle, iWidth, iHeight, iWidthStep, iTotalSize, iDPI)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    Public Function GetRotatedMediumImage(ByVal strSharedMemName As String, ByVal iPageIndex As UInt32, ByVal dRotationAngle As Double, ByVal iMaxSharedMemSize As UInt32) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_GetRotatedMediumImage(m_handle, strSharedMemName, iPageIndex, dRotationAngle, iMaxSharedMemSize)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' GetRotation below reads an angle back for a page through a ByRef double.
    ''' </summary>
    Public Function CommitRotation(ByVal iPageIndex As UInt32, ByVal dRotationAngle As Double) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_CommitRotation(m_handle, iPageIndex, dRotationAngle)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    Public Function GetRotation(ByVal iPageIndex As UInt32, ByRef dRotationAngle As Double) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
            iRetVal = DLL_GetRotation(m_handle, iPageIndex, dRotationAngle)
        Else
            iRetVal = -3
        End If

        Return iRetVal
    End Function

    ''' <summary>
    ''' The four crop values are doubles forwarded as is; their unit and valid range are left to the
    ''' library.
    ''' </summary>
    Public Function CommitCrop(ByVal iPageIndex As UInt32, ByVal dLeft As Double, ByVal dTop As Double, ByVal dWidth As Double, ByVal dHeight As Double) As Integer
        Dim iRetVal As Integer = -1

        If m_bInitialized Then
                iRetVal = DLL_CommitCrop(m_handle, iPageIndex, dLeft, dTop, dWidth, dHeight)
            Else
                iRetVal = -3
            End If

        Return iRetVal
    End Function

#Region "PRIVATE"
    ''' <summary>
    ''' Only this import sets ExactSpelling, so the runtime binds exactly the export named InitLib.
    ''' The ByRef IntPtr passes a pointer to m_handle for the library to fill.
    ''' </summary>
    <DllImport("LandatorImageLib.dll", EntryPoint:="InitLib", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_InitLib(ByRef pHandle As IntPtr, ByVal strDLLPath As String) As Integer
    End Function

    ''' <summary>
    ''' ByRef passes a pointer to the handle, so the library can modify it during FreeLib.
    ''' </summary>
    <DllImport("LandatorImageLib.dll", EntryPoint:="FreeLib", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_FreeLib(ByRef pHandle As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Every import uses Cdecl, so the caller pops the arguments, and CharSet.Unicode marshals each
    ''' String as a wide-character pointer and the StringBuilder as a wide-character buffer.
    ''' </summary>
    <DllImport("LandatorImageLib.dll", EntryPoint:="SplitTiffFile", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_SplitTiffFile(ByVal pHandle As IntPtr, ByVal strInputFile As String, ByRef iPageCount As Integer, ByVal strTempFolder As System.Text.StringBuilder, ByVal iMaxStrBufSize_TempFolder As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GenerateThumbnail", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GenerateThumbnail(ByVal pHandle As IntPtr, ByVal iPageIndex As UInt32, ByVal iThumbnailSize As UInt32, ByVal iMediumSize As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="WaitForThumbnails", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_WaitForThumbnails(ByVal pHandle As IntPtr) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GetThumbnail", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetThumbnail(ByVal pHandle As IntPtr, ByVal strSharedMemName As String, ByVal iPageIndex As UInt32, ByVal iMaxSharedMemSize As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GetFadedImage", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetFadedImage(ByVal pHandle As IntPtr, ByVal strSharedMemName As String, ByVal iPageIndex As UInt32, ByVal iLastSelectedPageIndex As Integer, ByVal iOpacity As UInt32, ByVal iMaxSharedMemSize As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="ClearCache", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ClearCache(ByVal pHandle As IntPtr) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GetFadedImageSize", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetFadedImageSize(ByVal pHandle As IntPtr, ByVal iPageIndex As Integer, ByRef iWidth As UInt32, ByRef iHeight As UInt32, ByRef iWidthStep As UInt32, ByRef iTotalSize As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GetFullImageSize", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetFullImageSize(ByVal pHandle As IntPtr, ByVal iPageIndex As Integer, ByRef iWidth As UInt32, ByRef iHeight As UInt32, ByRef iWidthStep As UInt32, ByRef iTotalSize As UInt32, ByRef iDPI As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GetFullImage", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetFullImage(ByVal pHandle As IntPtr, ByVal strSharedMemName As String, ByVal iPageIndex As UInt32, ByVal iMaxSharedMemSize As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="Save", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_Save(ByVal pHandle As IntPtr, ByVal strFilename As String, ByVal strSaveOptions As String) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="InsertImageFromSharedMem", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_InsertImageFromSharedMem(ByVal pHandle As IntPtr, ByVal strSharedMemName As String, ByVal iInsertPos As Integer, ByVal iWidth As UInt32, ByVal iHeight As UInt32, ByVal iImageSize As UInt32, ByVal iColormode As UInt32, ByVal iDPI As UInt32, ByVal iThumbnailSize As UInt32, ByVal iMediumSize As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GetPageCount", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetPageCount(ByVal pHandle As IntPtr, ByRef iPageCount As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="DeletePage", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_DeletePage(ByVal pHandle As IntPtr, ByVal iPageIndex As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="CutToClipboard", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_CutToClipboard(ByVal pHandle As IntPtr, ByVal iPageIndex As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="CopyToClipboard", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_CopyToClipboard(ByVal pHandle As IntPtr, ByVal iPageIndex As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="PasteFromClipboard", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_PasteFromClipboard(ByVal pHandle As IntPtr, ByVal iPageIndex As Integer, ByVal iThumbnailSize As UInt32, ByVal iMediumSize As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="ClipboardFileAvailable", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_ClipboardFileAvailable(ByVal pHandle As IntPtr, ByRef iCount As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GetResizedImageSize", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetResizedImageSize(ByVal pHandle As IntPtr, ByVal iPageIndex As Integer, ByVal iResizePercent As UInt32, ByRef iWidth As UInt32, ByRef iHeight As UInt32, ByRef iWidthStep As UInt32, ByRef iTotalSize As UInt32, ByRef iDPI As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GetResizedImage", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetResizedImage(ByVal pHandle As IntPtr, ByVal iResizePercent As UInt32, ByVal strSharedMemName As String, ByVal iPageIndex As UInt32, ByVal iMaxSharedMemSize As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="Print", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_Print(ByVal pHandle As IntPtr, ByVal strPrinterName As String, ByVal iFromPage As Integer, ByVal iToPage As Integer, ByVal iCount As Integer) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GetRotatedMediumImageSize", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetRotatedMediumImageSize(ByVal pHandle As IntPtr, ByVal iPageIndex As Integer, ByVal dRotationAngle As Double, ByRef iWidth As UInt32, ByRef iHeight As UInt32, ByRef iWidthStep As UInt32, ByRef iTotalSize As UInt32, ByRef iDPI As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GetRotatedMediumImage", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetRotatedMediumImage(ByVal pHandle As IntPtr, ByVal strSharedMemName As String, ByVal iPageIndex As UInt32, ByVal dRotationAngle As Double, ByVal iMaxSharedMemSize As UInt32) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="CommitRotation", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_CommitRotation(ByVal pHandle As IntPtr, ByVal iPageIndex As UInt32, ByVal dRotationAngle As Double) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="GetRotation", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_GetRotation(ByVal pHandle As IntPtr, ByVal iPageIndex As UInt32, ByRef dRotationAngle As Double) As Integer
    End Function

    <DllImport("LandatorImageLib.dll", EntryPoint:="CommitCrop", CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function DLL_CommitCrop(ByVal pHandle As IntPtr, ByVal iPageIndex As UInt32, ByVal dLeft As Double, ByVal dTop As Double, ByVal dWidth As Double, ByVal dHeight As Double) As Integer
    End Function

    ''' <summary>
    ''' CharSet.Auto selects the Unicode form on Windows NT, the only platform on which Init calls
    ''' it. SetLastError keeps the Win32 error for Marshal.GetLastWin32Error, though nothing here
    ''' reads it.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="LoadLibrary", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function LoadLibrary(ByVal lpFileName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Returns False on failure; Free ignores the result.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="FreeLibrary", SetLastError:=True)>
    Private Shared Function FreeLibrary(ByVal hModule As IntPtr) As Boolean
    End Function
#End Region

End Class
