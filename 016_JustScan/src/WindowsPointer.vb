Imports System.Runtime.InteropServices

Namespace Global.WindowsPointer
    ''' <summary>The Windows pointer (touch) API that clsInputManager's touch path uses.</summary>
    Public Class Win32
        ''' <summary>
        ''' Ids of the pointer messages that a WndProc compares against.
        ''' </summary>
        Public Const WM_POINTERUPDATE As Integer = &H245
        Public Const WM_POINTERDOWN As Integer = &H246
        Public Const WM_POINTERUP As Integer = &H247

        ''' <summary>
        ''' Sequential layout marshals the fields in their declared order, matching the native
        ''' struct.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure POINT
            Public X As Integer
            Public Y As Integer
            Public Function ToPoint() As Drawing.Point
                Return New Drawing.Point(X, Y)
            End Function
        End Structure

        <StructLayout(LayoutKind.Sequential)>
        Public Structure POINTER_INFO
            Public PointerType As Integer
            Public PointerId As UInteger
            Public FrameId As UInteger
            Public PointerFlags As Integer
            Public SourceDevice As IntPtr
            Public HwndTarget As IntPtr
            Public PtPixelLocation As POINT
            Public PtHimetricLocation As POINT
            Public PtPixelLocationRaw As POINT
            Public PtHimetricLocationRaw As POINT
            Public Time As UInteger
            Public HistoryCount As UInteger
            Public InputData As Integer
            Public KeyStates As UInteger
            Public PerformanceCount As ULong
            Public ButtonChangeType As Integer
        End Structure

        ''' <summary>The pointer id is the low word of a pointer message's wParam.</summary>
        Public Shared Function GET_POINTER_ID(ByVal wParam As IntPtr) As UInteger
            ' ToInt64 works for both 32- and 64-bit wParam; the mask keeps the low 16 bits. For
            ' example, wParam &H10005 gives id 5.
            Return CUInt(wParam.ToInt64() And &HFFFF)
        End Function

        ''' <summary>
        ''' SetLastError lets Marshal.GetLastWin32Error report why a call returned False. ByRef
        ''' passes the struct by address, so the call can fill it.
        ''' </summary>
        <DllImport("user32.dll", SetLastError:=True)>
        Public Shared Function GetPointerInfo(ByVal pointerId As UInteger, ByRef pointerInfo As POINTER_INFO) As Boolean
        End Function
    End Class
End Namespace
