' Declares identifier enums and delegate types for the ribbon user control. Through these the
' ribbon reports button, combo-box and trackbar changes, scan-mode and tab switches to its host,
' and asks the host for values. Each delegate carries an enum identifier plus a value, so one
' handler can serve many controls by switching on the identifier.
Partial Public Class MyAutoscanRibbon
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Values are explicit and run without gaps from 0 to 57. They are passed to handlers as
    ''' identifiers, so renumbering one changes what existing handlers receive.
    ''' </summary>
    Public Enum ButtonIdentifier As Integer
        ButtonScan = 0
        ButtonDocumentName = 1
        ButtonDocumentShow = 2
        ButtonDocumentMerge = 3
        ButtonDocumentTransfer = 4
        ButtonDocumentSendMail = 5
        ButtonHelp = 6
        ButtonDeleteDocuments = 7
        ButtonShowPreview = 8
        ButtonSound = 9
        ButtonA4Format = 10
        ButtonTwainTransfer = 11
        ButtonTwainBarcodeSeparatorPage = 12
        ButtonAutoScan = 13
        ButtonAutoGroup = 14
        ButtonAutoSave = 15
        ButtonPrint = 16
        ButtonSaveToFolder = 17
        ButtonSoftwareSettings = 18
        ButtonEditRotate90Left = 19
        ButtonEditRotate90Right = 20
        ButtonEditBorderRemovalDecrement = 21
        ButtonEditBorderRemovalIncrement = 22
        ButtonEditBorderRemovalReset = 23
        ButtonEditGammaDecrement = 24
        ButtonEditGammaIncrement = 25
        ButtonEditSaturationDecrement = 26
        ButtonEditSaturationIncrement = 27
        ButtonEditBorderRemovalSetDefault = 28
        ButtonEditGammaSetDefault = 29
        ButtonEditSaturationDefault = 30
        ButtonSceyeAutoCrop = 31
        ButtonSceyeAutoName = 32
        ButtonSceyeColormodeColor = 33
        ButtonSceyeColormodeGrayscale = 34
        ButtonSceyeColormodeBlackWhite = 35
        ButtonSceyeLight = 36
        ButtonSceyeLaser = 37
        ButtonOrientationLeft = 38
        ButtonOrientationNormal = 39
        ButtonOrientationRight = 40
        ButtonDocumentSplit = 41
        ButtonDocumentRename = 42
        ButtonDocsTrashbox = 43
        ButtonExtrasBookmode = 44
        ButtonExtrasMultiscan = 45
        ButtonExtrasTimescan = 46
        ButtonSceyeBrightnessAuto = 47
        ButtonSceyeBrightnessMinus = 48
        ButtonSceyeBrightnessPlus = 49
        ButtonEditRotate1Left = 50
        ButtonEditRotate1Right = 51
        ButtonPagesCut = 52
        ButtonPagesCopy = 53
        ButtonPagesPaste = 54
        ButtonPagesSetDefaultBorderRemoval = 55
        ButtonPagesSetDefaultPostProcessing = 56
        ButtonSceyeSizeCalibration = 57
    End Enum

    Public Delegate Sub ButtonToggleStateChangedEventHandler(ByVal aButtonIdentifier As MyAutoscanRibbon.ButtonIdentifier, ByVal bCurrentToggleState As Boolean)

    Public Enum ComboBoxIdentifier As Integer
        Filter = 0
        Resolution = 1
        AutoWhiteBalance = 2
    End Enum

    Public Delegate Sub ComboBoxSelectionChangedEventHandler(ByVal aComboBoxIdentifier As MyAutoscanRibbon.ComboBoxIdentifier, ByVal iValue As Integer)

    ''' <summary>
    ''' Reports the state as an Integer rather than a Boolean, so a button can have more than two
    ''' states.
    ''' </summary>
    Public Delegate Sub MultiButtonToggleStateChangedEventHandler(ByVal aButtonIdentifier As MyAutoscanRibbon.ButtonIdentifier, ByVal iToggleState As Integer)

    ''' <summary>
    ''' strValue is ByRef, so the handler answers the query for strKey by writing into the caller's
    ''' variable.
    ''' </summary>
    Public Delegate Sub QueryEasyGUIEventHandler(ByVal strKey As String, ByRef strValue As String)

    ''' <summary>
    ''' Both arguments are ByRef outputs that the handler fills in for the caller.
    ''' </summary>
    Public Delegate Sub QueryTrashboxStatsEventHandler(ByRef iDocumentCount As Integer, ByRef iFileSize As Integer)

    ''' <summary>
    ''' Plain values, not bit flags: BookmodeAndTimescan is its own value 5, not Bookmode Or
    ''' Timescan, which would be 6.
    ''' </summary>
    Public Enum Scanmode As Integer
        NotSet = 0
        Autoscan = 1
        Bookmode = 2
        Multiscan = 3
        Timescan = 4
        BookmodeAndTimescan = 5
    End Enum

    Public Delegate Sub ScanmodeChangedEventHandler(ByVal aScanMode As MyAutoscanRibbon.Scanmode)

    Public Delegate Sub ShowFilenamedialogEventHandler()

    Public Delegate Sub TabSwitchedEventHandler(ByVal aOldTab As MyAutoscanRibbon.AutoscanRibbonTab, ByVal aNewTab As MyAutoscanRibbon.AutoscanRibbonTab)

    ''' <summary>
    ''' Numbered independently of ButtonIdentifier; ButtonAutoScan is 0 here but 13 there, so the
    ''' two must not be converted by integer value.
    ''' </summary>
    Public Enum ToggleButton As Integer
        ButtonAutoScan = 0
        ButtonAutoGroup = 1
        ButtonAutoSave = 2
        ButtonAutoCrop = 3
        ButtonAutoName = 4
        ButtonColormodeColor = 5
        ButtonColormodeGrayscale = 6
        ButtonColormodeBlackWhite = 7
        ButtonLight = 8
        ButtonLaser = 9
        ButtonOrientationLeft = 10
        ButtonOrientationNormal = 11
        ButtonOrientationRight = 12
        ButtonBrightnessAuto = 13
    End Enum

    ''' <summary>
    ''' Sent with the new Integer value to TrackbarValueChangedEventHandler, so a handler tells
    ''' trackbars apart by this identifier.
    ''' </summary>
    Public Enum TrackbarIdentifier As Integer
        Saturation = 0
        ThumbnailSize = 1
        BorderRemoval = 2
        Brightness = 3
    End Enum

    Public Delegate Sub TrackbarValueChangedEventHandler(ByVal aTrackBarIdentifier As MyAutoscanRibbon.TrackbarIdentifier, ByVal iValue As Integer)

    Public Delegate Sub UpdateLanguageEventHandler(ByVal Lng As String)
End Class
