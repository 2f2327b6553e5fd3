Partial Class MainForm

    ''' <summary>
    ''' The fields that handlers inside InitializeComponent already use (Resize) are made first.
    ''' </summary>
    Public Sub New()
        mScanTargetConfigDict = New Dictionary(Of String, clsScanTargetConfig)
        mOrientationList = New List(Of clsOrientation)
        mGlobalSceyeConfig = New clsSceyeGlobalConfig
        mMin = New clsMinimze
        m_input_manager = New clsInputManager
        mAutoSaveForm = New AutoSaveForm
        mSceyeEvent = New clsSceyeEvent
        mSaveTargetEvent = New clsSaveTargetEvent
        mFirstResize = -1
        mLoading = True
        mTempFolderPath = ""
        mAutoScanTargetGuid = ""
        mSpaceScanTargetGuid = ""

        InitializeComponent()

        ' TLP_MAIN's 3 x 2 table (its count comes from the .resx; the styles can't, under Mono), as
        ' PerformSettings indexes it: column 0 the page buffer (0 or 102 px), 1 the settings (200 px,
        ' 0 with no editable option), 2 camera and targets;
        ' row 0 the camera, row 1 the target tiles (80 px per tile, AddScanTargets).
        TLP_MAIN.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 0))
        TLP_MAIN.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 200))
        TLP_MAIN.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        TLP_MAIN.SetColumn(MainControl1, 1)
        TLP_MAIN.SetColumn(Panel1, 2)
        TLP_MAIN.SetColumn(SaveTargetControlList1, 2)
        TLP_MAIN.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        TLP_MAIN.RowStyles.Add(New RowStyle(SizeType.Absolute, 80))
        ' "Load configuration" is offered on the window's context menu.
        Me.ContextMenuStrip = ContextMenuStripMain
    End Sub

End Class
