''' <summary>
''' Carries the settings panel's changes (MainControl) to the main window, which applies them to the
''' camera.
''' </summary>
Public Class clsSceyeEvent
    ''' <summary>
    ''' Every event passes its value on unchanged. Which integer stands for which colour mode,
    ''' orientation or white-balance setting is settled between the raiser and the handlers, not in
    ''' this class.
    ''' </summary>
    Public Event Laser(ByVal enable As Boolean)
    Public Event Led(ByVal enable As Boolean)
    Public Event AutoScan(ByVal enable As Boolean)
    Public Event AutoScanCorner(ByVal corner As Integer)
    Public Event ColorMode(ByVal mode As Integer)
    Public Event Orientation(ByVal index As Integer)
    Public Event Dpi(ByVal dpi As Integer)
    Public Event ScanSound(ByVal enable As Boolean)
    Public Event Flash(ByVal enable As Boolean)
    Public Event AutoCrop(ByVal enable As Boolean)
    Public Event WhiteBalance(ByVal mode As Integer)

    ''' <summary>
    ''' Each Raise method only forwards its argument. Subscribed handlers run synchronously on the
    ''' caller's thread, and with no subscriber the call does nothing.
    ''' </summary>
    Public Sub RaiseLaser(ByVal enable As Boolean)
        RaiseEvent Laser(enable)
    End Sub

    Public Sub RaiseLed(ByVal enable As Boolean)
        RaiseEvent Led(enable)
    End Sub

    Public Sub RaiseAutoScan(ByVal enable As Boolean)
        RaiseEvent AutoScan(enable)
    End Sub

    ''' <summary>
    ''' No range check is made on the corner, dpi or mode values, so any validation has to happen in
    ''' the settings panel or the main window.
    ''' </summary>
    Public Sub RaiseAutoScanCorner(ByVal corner As Integer)
        RaiseEvent AutoScanCorner(corner)
    End Sub

    Public Sub RaiseColorMode(ByVal mode As Integer)
        RaiseEvent ColorMode(mode)
    End Sub

    Public Sub RaiseOrientation(ByVal index As Integer)
        RaiseEvent Orientation(index)
    End Sub

    Public Sub RaiseDpi(ByVal dpi As Integer)
        RaiseEvent Dpi(dpi)
    End Sub

    Public Sub RaiseScanSound(ByVal enable As Boolean)
        RaiseEvent ScanSound(enable)
    End Sub

    Public Sub RaiseFlash(ByVal enable As Boolean)
        RaiseEvent Flash(enable)
    End Sub

    Public Sub RaiseAutoCrop(ByVal enable As Boolean)
        RaiseEvent AutoCrop(enable)
    End Sub

    Public Sub RaiseWhiteBalance(ByVal mode As Integer)
        RaiseEvent WhiteBalance(mode)
    End Sub
End Class
