' Hosts a ctrlSceyeSetup docked inside a panel and relays its notifications to the owner. Init
' must run first, because it creates the inner control. Until then NotifySceye and Shown do
' nothing, and UpdateTranslation needs the control to exist. Events from the inner control are
' raised again with the same arguments. A license check also calls CopyAllLicFilesToProgramData
' after its event is raised.
Imports TorriMex.Telratro

Public Class ctrlSceyeLicense
    Public Event AddUlicToLicFileManual(ByVal strUlic As String, ByVal iType As Integer, ByRef re As Integer, ByVal strSerial As String)
    Public Event ReloadLensCorrectionFile()
    Public Event RefImageChecked(ByVal strSerialNumber As String, ByVal iCheckState As Integer)
    Public Event LicenseChecked(ByVal strSerialNumber As String, ByVal iCheckState As Integer)
    ''' <summary>
    ''' No Nothing check here, unlike NotifySceye and Shown, so Init must have been called before
    ''' this.
    ''' </summary>
    Public Sub UpdateTranslation(ByRef LngObj As ClsLanguage)
        mSceyeSetup.UpdateTranslation(LngObj)
    End Sub
    Private WithEvents mSceyeSetup As ctrlSceyeSetup = Nothing
    Public Sub Init(ByRef aclsLanguage As ClsLanguage, ByRef aToolboxHelper As ToolboxHelper)

        ' The field is declared WithEvents, so assigning it here connects the Handles methods
        ' below to this new instance.
        mSceyeSetup = New ctrlSceyeSetup(aclsLanguage, aToolboxHelper, True)
        PanelSceyeSetupInner.Controls.Add(mSceyeSetup)
        mSceyeSetup.Dock = DockStyle.Fill

    End Sub
    Public Sub NotifySceye(ByVal oSceyeDataObject As clsSceyeDataObject)


        If mSceyeSetup IsNot Nothing Then
            mSceyeSetup.NotifySceye(oSceyeDataObject)
        End If


    End Sub
    Public Sub Shown()
        If mSceyeSetup IsNot Nothing Then
            mSceyeSetup.TabShown()
        End If

    End Sub


    Private Sub mSceyeSetup_LicenseChecked(ByVal strSerialNumber As String, ByVal iCheckState As Integer) Handles mSceyeSetup.LicenseChecked
        ' Subscribers are notified before the license files are copied, so an exception from a
        ' handler propagates out of RaiseEvent and the copy does not run.
        RaiseEvent LicenseChecked(strSerialNumber, iCheckState)
        CopyAllLicFilesToProgramData()

    End Sub

    Private Sub mSceyeSetup_RefImageChecked(ByVal strSerialNumber As String, ByVal iCheckState As Integer) Handles mSceyeSetup.RefImageChecked


        RaiseEvent RefImageChecked(strSerialNumber, iCheckState)
    End Sub

    Private Sub mSceyeSetup_ReloadLensCorrectionFile() Handles mSceyeSetup.ReloadLensCorrectionFile

        RaiseEvent ReloadLensCorrectionFile()
    End Sub


End Class
