<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MyAutoscanRibbon
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' From a finalizer, disposing is False and other managed objects must not be touched,
            ' so the container is released only on an explicit Dispose call.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container also disposes every component that was added to it.
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the control's own handle and child controls are released
            ' even if disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label_Sceye_Autoname As Label
    Friend WithEvents Btn_Sceye_BrightnessPlus As Button
    Friend WithEvents Btn_Sceye_Brightness_Minus As Button
    Friend WithEvents Btn_Sceye_BrightnessAuto As Button
    Friend WithEvents Label_Sceye_Brightness As Label
    Friend WithEvents CBox_Sceye_AutoWhiteBalance As ComboBox
    Friend WithEvents WhiteBalanceTooltipMultiline As ToolTip
    Friend WithEvents Btn_Sceye_SizeCalibration As Button
    Friend WithEvents Label_Sceye_SizeCalibration As Label
    Friend WithEvents Panel_Resolution As Panel
    Friend WithEvents Panel_ColormodeMarker As Panel

    'twain/rest distinction
    Dim m_bTwainTransferMode As Boolean

    'define the current tab from enumeration
    Dim m_CurrentTab As AutoscanRibbonTab

    'define color values of Ribbon
    Dim m_PanelActiveColor As Color
    ''' <summary>
    ''' Until they are assigned, these fields hold Color.Empty.
    ''' </summary>
    Dim m_PanelInactiveColor As Color
    Dim m_PanelActiveForeColor As Color
    Dim m_PanelInactiveForeColor As Color
    Dim m_PanelDisabledForeColor As Color

    'remember special state of EditTab while RotatePage etc.
    Dim m_bEditTabState As Boolean

    Private m_RibbonFont As Font

    ''' <summary>
    ''' This field is Public, so code outside this control can change it at any time, not only
    ''' through the ribbon's own members.
    ''' </summary>
    Public m_bDisableColorModeClicks As Boolean


    'global language variable
    Dim m_clsLanguage As Telratro.ClsLanguage

End Class
