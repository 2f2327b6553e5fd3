' Ties a viewer's list view and image box to a page ID and its left and right page IDs.
Imports System.Windows.Forms
Public Structure ViewerItemData
    Public aListview As ListView
    Public aImageBox As Cyotek.Windows.Forms.ImageBox
    Public strPageID As String
    Public strPageID_Left As String
    Public strPageID_Right As String
End Structure
