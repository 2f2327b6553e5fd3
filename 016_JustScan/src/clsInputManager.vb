' Once Activate registers it, an application-wide message filter sees keyboard and touch-pointer
' messages before any form does. It tracks Alt, Ctrl and Shift from key and system-key messages
' and passes other keys to SendKey subscribers, whose ByRef handled flag decides whether the
' message is swallowed. After ActivateTouch, pointer messages become TouchDown, DoubleTap, TouchUp
' and TouchUpdate events and are always consumed. Deactivate removes the filter again.
Imports System.Windows.Forms
Imports WindowsPointer
Imports System.Drawing

Public Class clsInputManager
    Implements System.Windows.Forms.IMessageFilter
    Public Event KeyDown(ByVal key As Keys)
    Public Event SpecialCommand(ByVal strCmd As String)

    Public Event MouseUp()
    Public Event MouseDown()
    Private mTouchEnabled As Boolean = False
    ''' <summary>
    ''' mTouchCount counts pointers currently down. mTouchDownTime holds the TickCount of the last
    ''' first-pointer press, where 0 means no press yet.
    ''' </summary>
    Private mTouchCount As Integer = 0
    Private mTouchDownTime As Integer = 0
    Public Event TouchDown(ByVal point As Point)
    Public Event TouchUp(ByVal point As Point)
    Public Event TouchUpdate(ByVal point As Point)
    Public Event DoubleTap(ByVal point As Point)
    Private mKeyboardMouseEnabled As Boolean = True

    Public Event TriggerScan()

    Private Const WM_SYSKEYDOWN = &H104
    Private Const WM_SYSKEYUP = &H105
    Private Const WM_KEYDOWN = &H100
    Private Const WM_KEYUP = &H101
    Private Const WM_LEFTMOUSEDOWN = &H201
    Private Const WM_LEFTMOUSEUP = &H202
    Private Const WM_LEFTMOUSEDBL = &H203
    Private Const WM_MOUSEWHEEL = &H30A

    ''' <summary>
    ''' mLastSystemKeyDownCode keeps auto-repeated Alt presses from being processed again until Alt
    ''' is released.
    ''' </summary>
    Private mLastKeyDownCode As Keys = Keys.None
    Private mLastKeyUpCode As Keys = Keys.None
    Private mLastSystemKeyDownCode As Keys = Keys.None
    Private mLastSystemKeyUpCode As Keys = Keys.None
    Private mAltDown As Boolean = False
    Private mCtrlDown As Boolean = False
    Private mShiftDown As Boolean = False

    ''' <summary>
    ''' Clears the modifier state so keys held while inactive are not treated as down; touch
    ''' counters are not reset.
    ''' </summary>
    Public Sub Activate()
        mLastKeyDownCode = Keys.None
        mLastKeyUpCode = Keys.None
        mLastSystemKeyDownCode = Keys.None
        mLastSystemKeyUpCode = Keys.None
        mAltDown = False
        mCtrlDown = False
        mShiftDown = False
        Application.AddMessageFilter(Me)
    End Sub

    Public Sub ActivateTouch()
        mTouchEnabled = True
    End Sub

    ''' <summary>
    ''' Disabling clears the modifiers, so releases missed while disabled cannot leave them stuck.
    ''' </summary>
    Public Sub SetKeyBoardMouse(enable As Boolean)
        mKeyboardMouseEnabled = enable
        If enable = False Then
            mAltDown = False
            mCtrlDown = False
            mShiftDown = False
            mLastSystemKeyDownCode = Keys.None
        End If
    End Sub

    Public Sub Deactivate()
        Application.RemoveMessageFilter(Me)
    End Sub

    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        If mTouchEnabled Then
            Dim pointerID = Win32.GET_POINTER_ID(m.WParam)

            Dim ptrInfo = New Win32.POINTER_INFO()
            Win32.GetPointerInfo(pointerID, ptrInfo)
            Dim Location As Point = ptrInfo.PtPixelLocation.ToPoint
            Select Case m.Msg
                Case Win32.WM_POINTERDOWN
                    mTouchCount += 1
                    ' Only the first simultaneous pointer raises an event. A press less than 300
                    ' ms after the previous first press is a double tap, e.g. a previous press at
                    ' 10000 and this one at 10250 gives DoubleTap, while 10400 gives TouchDown.
                    ' The very first press always gives TouchDown because the stored time is 0.
                    If mTouchCount <= 1 Then
                        If mTouchDownTime <> Nothing Then
                            Console.WriteLine("TapTImeDIff: " & CStr(Math.Abs(mTouchDownTime - Environment.TickCount)))
                            If Math.Abs(mTouchDownTime - Environment.TickCount) < 300 Then
                                RaiseEvent DoubleTap(Location)
                            Else
                                RaiseEvent TouchDown(Location)
                            End If
                        Else
                            RaiseEvent TouchDown(Location)
                        End If
                        ' The time is stored after a DoubleTap as well, so three quick taps give
                        ' TouchDown, DoubleTap, DoubleTap.
                        mTouchDownTime = CInt(Environment.TickCount)
                    End If
                    Return True
                Case Win32.WM_POINTERUP
                    mTouchCount -= 1
                    ' TouchUp fires only when the last pointer is lifted.
                    If mTouchCount < 1 Then
                        RaiseEvent TouchUp(Location)
                    End If
                    Return True
                Case Win32.WM_POINTERUPDATE
                    RaiseEvent TouchUpdate(Location)
                    Return True
            End Select
        End If

        ' Only the four key messages are handled; the wheel branch does nothing, and unmatched
        ' messages return False so they reach their window.
        If mKeyboardMouseEnabled Then
            If m.Msg = WM_KEYDOWN Then
                Return (HandleKeyDown(CInt(m.WParam)))
            ElseIf m.Msg = WM_KEYUP Then
                Return (HandleKeyUp(CInt(m.WParam)))
            ElseIf m.Msg = WM_SYSKEYDOWN Then
                Return (HandleSysKeyDown(CInt(m.WParam)))
            ElseIf m.Msg = WM_SYSKEYUP Then
                Return (HandleSysKeyUp(CInt(m.WParam)))
            ElseIf m.Msg = WM_MOUSEWHEEL Then
            End If
        End If

        Return False
    End Function

    Private Function HandleLeftMouseDoubleClick() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Ctrl sets its flag and still falls through to dispatch, where the control handler ignores
    ''' it; Shift sets its flag and is swallowed. With all three modifiers down nothing is handled.
    ''' Alt takes priority over Ctrl, and Shift alone uses the shift handler.
    ''' </summary>
    Private Function HandleKeyDown(ByRef keyData As Integer) As Boolean
        Dim keyCode As Keys = CType(keyData, Keys)
        If keyCode = Keys.ControlKey Then
            mCtrlDown = True
        End If
        If keyCode = Keys.ShiftKey Then
            mShiftDown = True
            Return True
        End If
        If mAltDown = True And mCtrlDown = True And mShiftDown = True Then
        ElseIf mAltDown = False And mCtrlDown = False And mShiftDown = True Then
            Return HandleKeyDownShiftModifier(keyCode)
        ElseIf mAltDown = False And mCtrlDown = False Then
            Return HandleKeyDownNoModifier(keyCode)
        ElseIf mAltDown = True Then
            Return HandleKeyDownAltModifier(keyCode)
        ElseIf mCtrlDown = True Then
            Return HandleKeyDownControlModifier(keyCode)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Subscribers set handled to True to swallow the key.
    ''' </summary>
    Public Event SendKey(ByVal key As Keys, ByVal control As Boolean, ByVal shift As Boolean, ByRef handled As Boolean)
    Private Function HandleKeyDownNoModifier(ByRef key As Keys) As Boolean
        Dim handled As Boolean = False
        RaiseEvent SendKey(key, False, False, handled)
        Return handled
    End Function
    ''' <summary>
    ''' Arrow keys with Alt are swallowed without raising any event; other keys pass through.
    ''' </summary>
    Private Function HandleKeyDownAltModifier(ByRef key As Keys) As Boolean
        Dim handled As Boolean = True
        Select Case key
            Case Keys.Left
            Case Keys.Right
            Case Keys.Up
            Case Keys.Down
            Case Else
                handled = False
        End Select
        Return handled
    End Function
    ''' <summary>
    ''' Passes shift as False, so subscribers that need Shift read isShiftDown.
    ''' </summary>
    Private Function HandleKeyDownShiftModifier(ByRef key As Keys) As Boolean
        Dim handled As Boolean = False
        RaiseEvent SendKey(key, False, False, handled)
        Return handled
    End Function
    Private Function HandleKeyDownControlModifier(ByRef key As Keys) As Boolean
        Dim handled As Boolean = False
        If key <> Keys.ControlKey Then
            RaiseEvent SendKey(key, True, False, handled)
        End If
        Return handled
    End Function

    ''' <summary>
    ''' Only modifier releases are consumed; every other key-up passes on.
    ''' </summary>
    Private Function HandleKeyUp(ByRef keyData As Integer) As Boolean
        Dim Handled As Boolean = True
        mLastKeyDownCode = Keys.None
        Dim keyCode As Keys = CType(keyData, Keys)
        Select Case keyCode
            Case Keys.Menu
                mAltDown = False
            Case Keys.ControlKey
                mCtrlDown = False
            Case Keys.ShiftKey
                mShiftDown = False
            Case Else
                Handled = False
        End Select

        Return Handled
    End Function

    ''' <summary>
    ''' Alt arrives as a system key, and a repeat is ignored until HandleSysKeyUp clears the guard.
    ''' Alt and Ctrl are always consumed; any other key goes to the Alt handler.
    ''' </summary>
    Private Function HandleSysKeyDown(ByRef keyData As Integer) As Boolean
        Dim Handled As Boolean = True
        Dim keyCode As Keys = CType(keyData, Keys)
        Select Case keyCode
            Case Keys.Menu
                If mLastSystemKeyDownCode <> Keys.Menu Then
                    mAltDown = True
                    mLastSystemKeyDownCode = Keys.Menu
                End If
            Case Keys.ControlKey
                mCtrlDown = True
                Handled = True
            Case Else
                Handled = HandleKeyDownAltModifier(keyCode)
        End Select
        Return Handled
    End Function

    Private Function HandleSysKeyUp(ByRef keyData As Integer) As Boolean
        Dim Handled As Boolean = True
        mLastSystemKeyDownCode = Keys.None
        Dim keyCode As Keys = CType(keyData, Keys)
        Select Case keyCode
            Case Keys.Menu
                mAltDown = False
            Case Keys.ControlKey
                mCtrlDown = False
            Case Else
                Handled = False
        End Select

        Return Handled
    End Function
    Public Function isControlDown() As Boolean
        Return mCtrlDown
    End Function

    Public Function isShiftDown() As Boolean
        Return mShiftDown
    End Function

End Class
