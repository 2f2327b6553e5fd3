''' <summary>
''' The program-wide scan settings read from config.xml (ScanSettings, ScanSettingsAdv, the editable
''' flags, MultiPageMode and Language). Plain data holder with public fields.
''' </summary>
Public Class clsSceyeGlobalConfig
    ''' <summary>
    ''' Every field except language is an Integer that starts at 0 until the code reading config.xml
    ''' assigns it. On/off settings are stored as numbers too, so tests compare values rather than
    ''' treat them as Booleans.
    ''' </summary>
    Public color_mode As Integer
    Public dpi As Integer
    Public autoscan_mode As Integer
    Public autocrop_mode As Integer
    Public whitebalance_mode As Integer
    Public fast_mode As Integer
    Public led As Integer
    Public laser As Integer
    Public flash As Integer
    Public sound As Integer
    Public marker As Integer
    Public autoscan_corner As Integer
    Public filter As Integer
    Public orientation_index As Integer
    Public safe_autoscan As Integer
    Public auto_save As Integer
    Public auto_save_time As Integer
    Public multipage_mode As Integer
    Public special_autominimize As Integer
    ''' <summary>
    ''' Each editable_ field pairs by name with one of the settings above.
    ''' </summary>
    Public editable_color_mode As Integer
    Public editable_led As Integer
    Public editable_laser As Integer
    Public editable_flash As Integer
    Public editable_autoscan_mode As Integer
    Public editable_autocrop_mode As Integer
    Public editable_dpi As Integer
    Public editable_sound As Integer
    Public editable_resize As Integer
    Public editable_whitebalance As Integer
    Public editable_orientation As Integer
    ''' <summary>
    ''' language starts as "" rather than Nothing, so string calls on it don't throw before the
    ''' configuration is read.
    ''' </summary>
    Public language As String = ""
End Class
