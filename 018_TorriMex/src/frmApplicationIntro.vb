''' <summary>
''' A multi-page intro wizard form whose Next and Back buttons first offer the command to the user
''' control on the active tab page and step the tab only when that control declines it. Changing
''' tabs starts the matching page's presentation or tells the setup control it is shown. The welcome
''' and setup controls are built in the constructor, and every later member that touches them relies
''' on that. Language changes and lens-correction reload requests from the child controls are
''' re-raised to the form's owner, and UpdateTranslation pushes a language object down to every
''' page.
''' </summary>
Public Class frmApplicationIntro
    Private m_ToolboxHelper As ToolboxHelper

    ''' <summary>
    ''' WithEvents lets the Handles clauses below relay this control's UpdateLanguage and
    ''' ReloadLensCorrectionFile events.
    ''' </summary>
    Private WithEvents mLandatorWelcome As _1_Welcome
    Private WithEvents mLandatorSetup As ctrlSceyeSetup

    Public Event UpdateLanguage(ByVal Lng As String)
    Public Event ReloadLensCorrectionFile()

    ''' <summary>
    ''' Example: on the Docs page (index 3), if its control returns False for "Next", the index
    ''' becomes 4. On the last page, the index stays where it is.
    ''' </summary>
    Private Sub ButtonNext_Click(sender As Object, e As EventArgs) Handles ButtonNext.Click
        If SendButtonClick2ActiveElement("Next") = False Then
            ' A TabControl's Controls collection holds its tab pages, so this guard stops at the
            ' last page.
            If TB_Setup.SelectedIndex < TB_Setup.Controls.Count - 1 Then TB_Setup.SelectedIndex += 1
        End If
    End Sub

    Private Sub ButtonBack_Click(sender As Object, e As EventArgs) Handles ButtonBack.Click
        If SendButtonClick2ActiveElement("Back") = False Then
            ' The guard keeps the index at 0 or above.
            If TB_Setup.SelectedIndex > 0 Then TB_Setup.SelectedIndex -= 1
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the active page's control consumed the command, so the caller skips its
    ''' own tab step. The setup control gets TabNotShown before every press, whichever page is
    ''' active.
    ''' </summary>
    Private Function SendButtonClick2ActiveElement(ByVal Cmd As String) As Boolean
        ' This default also covers any tab name that no Case matches.
        SendButtonClick2ActiveElement = False

        '1. Notify landator setup that the tab will not be shown
        mLandatorSetup.TabNotShown()

        '2. Get sender tab page and set the suitable button handler
        Select Case TB_Setup.SelectedTab.Name

            ' The Welcome, Setup and 6thGen pages have no control that handles buttons, so the
            ' form steps the tab itself.
            Case "TP_Welcome"
                SendButtonClick2ActiveElement = False

            Case "TP_Setup"
                SendButtonClick2ActiveElement = False

            Case "TP_landator"
                ' Each page control decides for itself whether "Next" or "Back" is handled
                ' internally.
                SendButtonClick2ActiveElement = _3_landator1.ButtonClick(Cmd)

            Case "TP_Docs"
                SendButtonClick2ActiveElement = _4_Docs1.ButtonClick(Cmd)

            Case "TP_Pages"
                SendButtonClick2ActiveElement = _5_Pages1.ButtonClick(Cmd)

            Case "TP_Export"
                SendButtonClick2ActiveElement = _6_Export1.ButtonClick(Cmd)

            Case "TP_6thGen"
                SendButtonClick2ActiveElement = False

        End Select

    End Function


    Public Sub New(ByRef LngObj As Telratro.ClsLanguage, ByRef aToolboxHelper As ToolboxHelper)
        InitializeComponent()
        ' The helper must be stored before InitUserControls runs, because that method reads this
        ' field rather than its parameter.
        m_ToolboxHelper = aToolboxHelper
        ' Must run after InitializeComponent, because TP_Welcome and PanelLandatorSetupInner have
        ' to exist. Later calls to mLandatorSetup rely on it being created here.
        InitUserControls(LngObj, m_ToolboxHelper)
    End Sub

    ''' <summary>
    ''' Both controls are docked to fill their hosts. The setup control lives in an inner panel, not
    ''' directly in a tab page.
    ''' </summary>
    Private Sub InitUserControls(ByRef LngObj As Telratro.ClsLanguage, ByRef aToolboxHelper As ToolboxHelper)

        mLandatorWelcome = New _1_Welcome
        TP_Welcome.Controls.Add(mLandatorWelcome)
        mLandatorWelcome.Dock = DockStyle.Fill

        ' This passes m_ToolboxHelper, not aToolboxHelper. They are the same object only because
        ' the constructor assigns the field first.
        mLandatorSetup = New ctrlSceyeSetup(LngObj, m_ToolboxHelper, False)
        PanelLandatorSetupInner.Controls.Add(mLandatorSetup)
        mLandatorSetup.Dock = DockStyle.Fill

    End Sub

    ''' <summary>
    ''' Forwards the welcome page's language choice to whoever owns this form.
    ''' </summary>
    Private Sub UpdateLang(ByVal language As String) Handles mLandatorWelcome.UpdateLanguage
        RaiseEvent UpdateLanguage(language)
    End Sub

    ''' <summary>
    ''' The child controls are updated before the form's own captions. Calling this before
    ''' construction finishes would fail on the null controls.
    ''' </summary>
    Public Sub UpdateTranslation(ByRef LngObj As Telratro.ClsLanguage)
        mLandatorWelcome.UpdateTranslation(LngObj)
        _3_landator1.UpdateTranslation(LngObj)
        _4_Docs1.UpdateTranslation(LngObj)
        _5_Pages1.UpdateTranslation(LngObj)
        _6_Export1.UpdateTranslation(LngObj)
        mLandatorSetup.UpdateTranslation(LngObj)

        ButtonBack.Text = LngObj.GetText("intro_button_back", "back")
        ButtonNext.Text = LngObj.GetText("intro_button_next", "next")
        ' These indices assume the designer order Welcome, Setup, landator, Docs, Pages, Export.
        ' Reordering the pages would mislabel them.
        TB_Setup.TabPages(0).Text = LngObj.GetText("intro_tabpages_welcome_title", "Welcome")
        TB_Setup.TabPages(1).Text = LngObj.GetText("intro_tabpages_setup_title", "Setup")
        TB_Setup.TabPages(2).Text = LngObj.GetText("intro_tabpages_landator_title", "landator")
        TB_Setup.TabPages(3).Text = LngObj.GetText("intro_tabpages_docs_title", "Docs")
        TB_Setup.TabPages(4).Text = LngObj.GetText("intro_tabpages_pages_title", "Pages")
        TB_Setup.TabPages(5).Text = LngObj.GetText("intro_tabpages_export_title", "Export")

        Me.Text = LngObj.GetText("intro_title", "landator Docs&Pages - First Steps")
    End Sub


    ''' <summary>
    ''' Tab names are distinct, so at most one branch runs per change. The Setup branch pairs with
    ''' the TabNotShown call made on button presses.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TB_Setup.SelectedIndexChanged
        If TB_Setup.SelectedTab.Name = "TP_landator" Then _3_landator1.StartPresentation()
        If TB_Setup.SelectedTab.Name = "TP_Docs" Then _4_Docs1.StartPresentation()
        If TB_Setup.SelectedTab.Name = "TP_Pages" Then _5_Pages1.StartPresentation()
        If TB_Setup.SelectedTab.Name = "TP_Export" Then _6_Export1.StartPresentation()
        If TB_Setup.SelectedTab.Name = "TP_Setup" Then mLandatorSetup.TabShown()

    End Sub

    Private Sub _4_Docs1_Load(sender As Object, e As EventArgs) Handles _4_Docs1.Load

    End Sub

    ''' <summary>
    ''' Passes the data object straight to the setup control. The form keeps no copy.
    ''' </summary>
    Public Sub NotifySceye(ByVal oLandatorDataObject As clsSceyeDataObject)
        mLandatorSetup.NotifySceye(oLandatorDataObject)
    End Sub

    ''' <summary>
    ''' Re-raises the setup control's request so the owner can reload the lens correction file.
    ''' </summary>
    Private Sub mLandatorSetup_ReloadLensCorrectionFile() Handles mLandatorSetup.ReloadLensCorrectionFile
        RaiseEvent ReloadLensCorrectionFile()
    End Sub

    Private Sub TP_Welcome_Click(sender As Object, e As EventArgs) Handles TP_Welcome.Click

    End Sub
End Class
