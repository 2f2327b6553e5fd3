''' <summary>
''' Groups a tooltip's title and text with its parent object and strLngIdentifier.
''' </summary>
Public Structure RibbonToolTipHelper
    Public strLngIdentifier As String
    Public ParentObject As Object
    Public strTitle As String
    Public strText As String
End Structure
