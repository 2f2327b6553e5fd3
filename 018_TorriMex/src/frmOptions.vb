' Declares part of an options dialog form: a license control and two group boxes whose table
' layouts hold labelled text boxes for a transfer recipient's organisational unit, name, street,
' city and postal code, and for a user name and system name. Besides these controls it keeps a
' result flag, a public clsOptions instance, an init-completed flag, a language object and a
' toolbox helper, and declares six events.
Imports TorriMex.Telratro
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's cleanup runs even if disposing the
        ' component container throws.
        Try
            ' Components are released only when Dispose is called explicitly (disposing is True),
            ' and the null check covers a form with no component container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents CtrlSceyeLicense1 As ctrlSceyeLicense
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents TableLayoutPanel13 As TableLayoutPanel
    Friend WithEvents TBox_TransferV_AN_OrgEinheit As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents TBox_TransferV_AN_Name As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents TBox_TransferV_AN_Strasse As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents TBox_TransferV_AN_Ort As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents TBox_TransferV_AN_PLZ As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents TableLayoutPanel14 As TableLayoutPanel
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents TBox_TransferV_UserName As TextBox
    Friend WithEvents TBox_TransferV_SystemName As TextBox

    Public m_bOK As Boolean                             'Public, da es von frmMain gelesen werden soll
    Public m_NewOptions As clsOptions
    Private m_bInitCompleted As Boolean                 'Bestimmt, wann der Benutzer Einstellungen vornehmen kann
    Private m_Language As ClsLanguage

    Private m_toolboxhelper As ToolboxHelper

#Region "EVENTS"
    ''' <summary>
    ''' Each event has its own delegate type, so listeners get the arguments that delegate defines.
    ''' </summary>
    Public Event FormCloseRequest As FormCloseRequestEventHandler
    Public Event ReloadLensCorrectionFile As ReloadLensCorrectionFileEventHandler
    Public Event SetBarcodeEnabled As SetBarcodeEnabledEventHandler
    Public Event RefImageChecked As RefImageCheckedEventHandler
    Public Event LicenseChecked As LicenseCheckedEventHandler
    Public Event BoostChanged As BoostChangedEventHandler
#End Region

End Class
