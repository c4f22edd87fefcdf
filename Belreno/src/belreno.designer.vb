Partial Class Belreno
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Belreno))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PageSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MRUFileListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObservationsWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddObservationSetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddMultipleObservationSetsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObservationSetsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActivateAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeactivateAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteInactiveObservationsAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.SubtractAvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeAndBrightnessOffsetAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowHideTrendlineAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetrendAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HeliocentricCorrectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.SortByToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByJD_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByObserver_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByDescription_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.LightcurveWorkbenchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.FullViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyImageToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyObservationsToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportObservationsToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextualViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PeriodWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PerFullViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyImaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyDaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportDataToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.InfoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextualViewToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PropertiesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PhaseWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullViewToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SinglePhaseViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DoublePhaseViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.FitCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyImageToClipboardToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyDataToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportDataToFileToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.InfoToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextualViewToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PropertiesToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PeriodAnalysisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LombScargleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LombScargleGLSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BloomfieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DFTDeemingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DCDFTFerrazMelloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CLEANestFosterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FALCHarrisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ANOVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JurkewichToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DworetskyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RensonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PDMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LaflerKinmanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PhaseBinnedAoVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.WWZToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.EEBLSexoplanetTransitsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AoVTransitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.SpectralWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PerPeriodAnalysisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowFrequencyCursorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FrequencyCursorValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PhaseWinAtFrequencyCursorValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProminentPeriodsTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.RefinePeriodAnalysisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.PeriodSignificanceAnalysisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrewhiteningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CLEANestSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.CLEANestWorkbenchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JulianDayCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransitEphemerisCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FALCHarrisWorkbenchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TessSectorCacheToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CleanAllLPReportFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MailObservationsFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllObservationsWindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllPeriodWindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllPhaseWindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllWindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TileHorizontallyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileVerticallyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrangeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserGuidelocalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserGuideinternetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TechnicalSupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.BelrenoWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterOnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowHWFPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.PageSetupToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyImageToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyDataToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExportDataToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.InfoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PropertiesToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RightMouseClickPopUp_CMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RightClick_SinglePhase = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_DoublePhase = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_ShowHideEEBLSfit = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_ObsSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObsSet_ActivateToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObsSet_DeactivateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObsSet_ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObsSet_SplitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObsSet_DeleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObsSet_DeleteInactiveObservationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ObsSet_SubtractAvgMagToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObsSet_TimeBrightnessOffsetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObsSet_ShowTrendlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObsSet_DetrendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ObsSet_CopyObservationsToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObsSet_ExportObservationsToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ObsSet_PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.RightClick_AAVSOContributors = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_AAVSOBandSelector = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_DaschShowHideObs = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_ConvertFromAAVSOtoRegularObsWin = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_ASASApertureGradeSelector = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_SetEpoch = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_AAVSOToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.RightClick_CopyObservations = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllObservationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllActiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllCurrentlyVisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllActiveCurrentlyVisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_ImportFromObsWin = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_ExportDataToFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_CopyImageToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_CopyDataToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_CopyImageToPngFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_ExportMeanCurveToFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.RightClick_CleanLPReportFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.RightClick_FullView = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_ScrollButtons = New System.Windows.Forms.ToolStripMenuItem()
        Me.RightClick_Properties = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.RightMouseClickPopUp_CMS.SuspendLayout()
        Me.SuspendLayout()
        'MenuStrip1
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ObservationsWindowToolStripMenuItem, Me.PeriodWindowToolStripMenuItem, Me.PhaseWindowToolStripMenuItem, Me.PeriodAnalysisToolStripMenuItem, Me.PerPeriodAnalysisToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.WindowToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.MdiWindowListItem = Me.WindowToolStripMenuItem
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(800, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        'FileToolStripMenuItem
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.CloseToolStripMenuItem, Me.ToolStripSeparator1, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator2, Me.PageSetupToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ToolStripSeparator3, Me.SettingsToolStripMenuItem, Me.ToolStripSeparator4, Me.MRUFileListToolStripMenuItem, Me.ToolStripSeparator5, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        'NewToolStripMenuItem
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.NewToolStripMenuItem.Text = "New"
        'OpenToolStripMenuItem
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        'CloseToolStripMenuItem
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        'ToolStripSeparator1
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(143, 6)
        'SaveToolStripMenuItem
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl + S"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.SaveToolStripMenuItem.Text = "Save"
        'SaveAsToolStripMenuItem
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As"
        'ToolStripSeparator2
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(143, 6)
        'PageSetupToolStripMenuItem
        Me.PageSetupToolStripMenuItem.Name = "PageSetupToolStripMenuItem"
        Me.PageSetupToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.PageSetupToolStripMenuItem.Text = "PageSetup"
        'PrintPreviewToolStripMenuItem
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "PrintPreview"
        'PrintToolStripMenuItem
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.PrintToolStripMenuItem.Text = "Print"
        'ToolStripSeparator3
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(143, 6)
        'SettingsToolStripMenuItem
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        'ToolStripSeparator4
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(143, 6)
        'MRUFileListToolStripMenuItem
        Me.MRUFileListToolStripMenuItem.Name = "MRUFileListToolStripMenuItem"
        Me.MRUFileListToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.MRUFileListToolStripMenuItem.Text = "MRUFileList"
        'ToolStripSeparator5
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(143, 6)
        'ExitToolStripMenuItem
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        'ObservationsWindowToolStripMenuItem
        Me.ObservationsWindowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddObservationSetToolStripMenuItem, Me.AddMultipleObservationSetsToolStripMenuItem, Me.ObservationSetsToolStripMenuItem, Me.ToolStripSeparator16, Me.LightcurveWorkbenchToolStripMenuItem, Me.ToolStripSeparator17, Me.FullViewToolStripMenuItem, Me.ToolStripSeparator18, Me.CopyImageToClipboardToolStripMenuItem, Me.CopyObservationsToClipboardToolStripMenuItem, Me.ExportObservationsToFileToolStripMenuItem, Me.ToolStripSeparator19, Me.InfoToolStripMenuItem, Me.TextualViewToolStripMenuItem, Me.PropertiesToolStripMenuItem, Me.ToolStripSeparator20, Me.CloseToolStripMenuItem1})
        Me.ObservationsWindowToolStripMenuItem.Name = "ObservationsWindowToolStripMenuItem"
        Me.ObservationsWindowToolStripMenuItem.Size = New System.Drawing.Size(133, 20)
        Me.ObservationsWindowToolStripMenuItem.Text = "Observations Window"
        'AddObservationSetToolStripMenuItem
        Me.AddObservationSetToolStripMenuItem.Name = "AddObservationSetToolStripMenuItem"
        Me.AddObservationSetToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.AddObservationSetToolStripMenuItem.Text = "Add Observation Set"
        'AddMultipleObservationSetsToolStripMenuItem
        Me.AddMultipleObservationSetsToolStripMenuItem.Name = "AddMultipleObservationSetsToolStripMenuItem"
        Me.AddMultipleObservationSetsToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.AddMultipleObservationSetsToolStripMenuItem.Text = "Add Multiple Observation Sets"
        'ObservationSetsToolStripMenuItem
        Me.ObservationSetsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActivateAllToolStripMenuItem, Me.DeactivateAllToolStripMenuItem, Me.DeleteAllToolStripMenuItem, Me.DeleteInactiveObservationsAllToolStripMenuItem, Me.ToolStripSeparator21, Me.SubtractAvToolStripMenuItem, Me.TimeAndBrightnessOffsetAllToolStripMenuItem, Me.ToolStripSeparator24, Me.ShowHideTrendlineAllToolStripMenuItem, Me.DetrendAllToolStripMenuItem, Me.HeliocentricCorrectAllToolStripMenuItem, Me.ToolStripSeparator22, Me.SortByToolStripMenuItem})
        Me.ObservationSetsToolStripMenuItem.Name = "ObservationSetsToolStripMenuItem"
        Me.ObservationSetsToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObservationSetsToolStripMenuItem.Text = "Observation Sets"
        'ActivateAllToolStripMenuItem
        Me.ActivateAllToolStripMenuItem.Name = "ActivateAllToolStripMenuItem"
        Me.ActivateAllToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.ActivateAllToolStripMenuItem.Text = "Activate all"
        'DeactivateAllToolStripMenuItem
        Me.DeactivateAllToolStripMenuItem.Name = "DeactivateAllToolStripMenuItem"
        Me.DeactivateAllToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.DeactivateAllToolStripMenuItem.Text = "Deactivate all"
        'DeleteAllToolStripMenuItem
        Me.DeleteAllToolStripMenuItem.Name = "DeleteAllToolStripMenuItem"
        Me.DeleteAllToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.DeleteAllToolStripMenuItem.Text = "Delete all"
        'DeleteInactiveObservationsAllToolStripMenuItem
        Me.DeleteInactiveObservationsAllToolStripMenuItem.Name = "DeleteInactiveObservationsAllToolStripMenuItem"
        Me.DeleteInactiveObservationsAllToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.DeleteInactiveObservationsAllToolStripMenuItem.Text = "Delete observations of all inactive sets"
        'ToolStripSeparator21
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(237, 6)
        'SubtractAvToolStripMenuItem
        Me.SubtractAvToolStripMenuItem.Name = "SubtractAvToolStripMenuItem"
        Me.SubtractAvToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.SubtractAvToolStripMenuItem.Text = "Subtract avg.mag in all sets"
        'TimeAndBrightnessOffsetAllToolStripMenuItem
        Me.TimeAndBrightnessOffsetAllToolStripMenuItem.Name = "TimeAndBrightnessOffsetAllToolStripMenuItem"
        Me.TimeAndBrightnessOffsetAllToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.TimeAndBrightnessOffsetAllToolStripMenuItem.Text = "Time and brightness offset (all)"
        'ToolStripSeparator24
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(237, 6)
        'ShowHideTrendlineAllToolStripMenuItem
        Me.ShowHideTrendlineAllToolStripMenuItem.Name = "ShowHideTrendlineAllToolStripMenuItem"
        Me.ShowHideTrendlineAllToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.ShowHideTrendlineAllToolStripMenuItem.Text = "Show/hide trendline (all sets)"
        'DetrendAllToolStripMenuItem
        Me.DetrendAllToolStripMenuItem.Name = "DetrendAllToolStripMenuItem"
        Me.DetrendAllToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.DetrendAllToolStripMenuItem.Text = "Detrend (all sets)"
        'HeliocentricCorrectAllToolStripMenuItem
        Me.HeliocentricCorrectAllToolStripMenuItem.Name = "HeliocentricCorrectAllToolStripMenuItem"
        Me.HeliocentricCorrectAllToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.HeliocentricCorrectAllToolStripMenuItem.Text = "Heliocentric correct times (all sets)"
        'ToolStripSeparator22
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(237, 6)
        Me.ToolStripSeparator22.Visible = False
        'SortByToolStripMenuItem
        Me.SortByToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SortByJD_TSMI, Me.SortByObserver_TSMI, Me.SortByDescription_TSMI})
        Me.SortByToolStripMenuItem.Name = "SortByToolStripMenuItem"
        Me.SortByToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.SortByToolStripMenuItem.Text = "Sort by"
        'SortByJD_TSMI
        Me.SortByJD_TSMI.Name = "SortByJD_TSMI"
        Me.SortByJD_TSMI.Size = New System.Drawing.Size(159, 22)
        Me.SortByJD_TSMI.Text = "Julian day"
        'SortByObserver_TSMI
        Me.SortByObserver_TSMI.Name = "SortByObserver_TSMI"
        Me.SortByObserver_TSMI.Size = New System.Drawing.Size(159, 22)
        Me.SortByObserver_TSMI.Text = "Observer"
        'SortByDescription_TSMI
        Me.SortByDescription_TSMI.Name = "SortByDescription_TSMI"
        Me.SortByDescription_TSMI.Size = New System.Drawing.Size(159, 22)
        Me.SortByDescription_TSMI.Text = "Description"
        'ToolStripSeparator16
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(245, 6)
        'LightcurveWorkbenchToolStripMenuItem
        Me.LightcurveWorkbenchToolStripMenuItem.Name = "LightcurveWorkbenchToolStripMenuItem"
        Me.LightcurveWorkbenchToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.LightcurveWorkbenchToolStripMenuItem.Text = "Lightcurve Workbench"
        'ToolStripSeparator17
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(245, 6)
        'FullViewToolStripMenuItem
        Me.FullViewToolStripMenuItem.Name = "FullViewToolStripMenuItem"
        Me.FullViewToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.FullViewToolStripMenuItem.Text = "Full view"
        'ToolStripSeparator18
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(245, 6)
        'CopyImageToClipboardToolStripMenuItem
        Me.CopyImageToClipboardToolStripMenuItem.Name = "CopyImageToClipboardToolStripMenuItem"
        Me.CopyImageToClipboardToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.CopyImageToClipboardToolStripMenuItem.Text = "Copy image to clipboard"
        'CopyObservationsToClipboardToolStripMenuItem
        Me.CopyObservationsToClipboardToolStripMenuItem.Name = "CopyObservationsToClipboardToolStripMenuItem"
        Me.CopyObservationsToClipboardToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.CopyObservationsToClipboardToolStripMenuItem.Text = "Copy observations to clipboard"
        'ExportObservationsToFileToolStripMenuItem
        Me.ExportObservationsToFileToolStripMenuItem.Name = "ExportObservationsToFileToolStripMenuItem"
        Me.ExportObservationsToFileToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ExportObservationsToFileToolStripMenuItem.Text = "Export observations to file"
        'ToolStripSeparator19
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(245, 6)
        'InfoToolStripMenuItem
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.InfoToolStripMenuItem.Text = "Info"
        'TextualViewToolStripMenuItem
        Me.TextualViewToolStripMenuItem.Name = "TextualViewToolStripMenuItem"
        Me.TextualViewToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.TextualViewToolStripMenuItem.Text = "Textual view"
        'PropertiesToolStripMenuItem
        Me.PropertiesToolStripMenuItem.Name = "PropertiesToolStripMenuItem"
        Me.PropertiesToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.PropertiesToolStripMenuItem.Text = "Properties"
        'ToolStripSeparator20
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(245, 6)
        'CloseToolStripMenuItem1
        Me.CloseToolStripMenuItem1.Name = "CloseToolStripMenuItem1"
        Me.CloseToolStripMenuItem1.Size = New System.Drawing.Size(248, 22)
        Me.CloseToolStripMenuItem1.Text = "Close"
        'PeriodWindowToolStripMenuItem
        Me.PeriodWindowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PerFullViewToolStripMenuItem, Me.ToolStripSeparator23, Me.CopyImaToolStripMenuItem, Me.CopyDaToolStripMenuItem, Me.ExportDataToFileToolStripMenuItem, Me.ToolStripSeparator28, Me.InfoToolStripMenuItem1, Me.TextualViewToolStripMenuItem1, Me.PropertiesToolStripMenuItem1, Me.ToolStripSeparator29, Me.CloseToolStripMenuItem2})
        Me.PeriodWindowToolStripMenuItem.Name = "PeriodWindowToolStripMenuItem"
        Me.PeriodWindowToolStripMenuItem.Size = New System.Drawing.Size(98, 20)
        Me.PeriodWindowToolStripMenuItem.Text = "Period Window"
        'PerFullViewToolStripMenuItem
        Me.PerFullViewToolStripMenuItem.Name = "PerFullViewToolStripMenuItem"
        Me.PerFullViewToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.PerFullViewToolStripMenuItem.Text = "Full View"
        'ToolStripSeparator23
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(202, 6)
        'CopyImaToolStripMenuItem
        Me.CopyImaToolStripMenuItem.Name = "CopyImaToolStripMenuItem"
        Me.CopyImaToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.CopyImaToolStripMenuItem.Text = "Copy image"
        'CopyDaToolStripMenuItem
        Me.CopyDaToolStripMenuItem.Name = "CopyDaToolStripMenuItem"
        Me.CopyDaToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.CopyDaToolStripMenuItem.Text = "Copy data"
        'ExportDataToFileToolStripMenuItem
        Me.ExportDataToFileToolStripMenuItem.Name = "ExportDataToFileToolStripMenuItem"
        Me.ExportDataToFileToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.ExportDataToFileToolStripMenuItem.Text = "Export data to file"
        'ToolStripSeparator28
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(202, 6)
        'InfoToolStripMenuItem1
        Me.InfoToolStripMenuItem1.Name = "InfoToolStripMenuItem1"
        Me.InfoToolStripMenuItem1.Size = New System.Drawing.Size(205, 22)
        Me.InfoToolStripMenuItem1.Text = "Info"
        'TextualViewToolStripMenuItem1
        Me.TextualViewToolStripMenuItem1.Name = "TextualViewToolStripMenuItem1"
        Me.TextualViewToolStripMenuItem1.Size = New System.Drawing.Size(205, 22)
        Me.TextualViewToolStripMenuItem1.Text = "Textual view"
        'PropertiesToolStripMenuItem1
        Me.PropertiesToolStripMenuItem1.Name = "PropertiesToolStripMenuItem1"
        Me.PropertiesToolStripMenuItem1.Size = New System.Drawing.Size(205, 22)
        Me.PropertiesToolStripMenuItem1.Text = "Properties"
        'ToolStripSeparator29
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(202, 6)
        'CloseToolStripMenuItem2
        Me.CloseToolStripMenuItem2.Name = "CloseToolStripMenuItem2"
        Me.CloseToolStripMenuItem2.Size = New System.Drawing.Size(205, 22)
        Me.CloseToolStripMenuItem2.Text = "Close"
        'PhaseWindowToolStripMenuItem
        Me.PhaseWindowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FullViewToolStripMenuItem1, Me.SinglePhaseViewToolStripMenuItem, Me.DoublePhaseViewToolStripMenuItem, Me.ToolStripSeparator34, Me.FitCurveToolStripMenuItem, Me.ToolStripSeparator35, Me.CopyImageToClipboardToolStripMenuItem1, Me.CopyDataToClipboardToolStripMenuItem, Me.ExportDataToFileToolStripMenuItem1, Me.ToolStripSeparator36, Me.InfoToolStripMenuItem2, Me.TextualViewToolStripMenuItem2, Me.PropertiesToolStripMenuItem2, Me.ToolStripSeparator37, Me.CloseToolStripMenuItem3})
        Me.PhaseWindowToolStripMenuItem.Name = "PhaseWindowToolStripMenuItem"
        Me.PhaseWindowToolStripMenuItem.Size = New System.Drawing.Size(95, 20)
        Me.PhaseWindowToolStripMenuItem.Text = "Phase Window"
        'FullViewToolStripMenuItem1
        Me.FullViewToolStripMenuItem1.Name = "FullViewToolStripMenuItem1"
        Me.FullViewToolStripMenuItem1.Size = New System.Drawing.Size(205, 22)
        Me.FullViewToolStripMenuItem1.Text = "Full view"
        'SinglePhaseViewToolStripMenuItem
        Me.SinglePhaseViewToolStripMenuItem.Name = "SinglePhaseViewToolStripMenuItem"
        Me.SinglePhaseViewToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.SinglePhaseViewToolStripMenuItem.Text = "Single Phase view"
        'DoublePhaseViewToolStripMenuItem
        Me.DoublePhaseViewToolStripMenuItem.Name = "DoublePhaseViewToolStripMenuItem"
        Me.DoublePhaseViewToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.DoublePhaseViewToolStripMenuItem.Text = "Double Phase view"
        'ToolStripSeparator34
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(202, 6)
        'FitCurveToolStripMenuItem
        Me.FitCurveToolStripMenuItem.Name = "FitCurveToolStripMenuItem"
        Me.FitCurveToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.FitCurveToolStripMenuItem.Text = "Fit curve"
        'ToolStripSeparator35
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(202, 6)
        'CopyImageToClipboardToolStripMenuItem1
        Me.CopyImageToClipboardToolStripMenuItem1.Name = "CopyImageToClipboardToolStripMenuItem1"
        Me.CopyImageToClipboardToolStripMenuItem1.Size = New System.Drawing.Size(205, 22)
        Me.CopyImageToClipboardToolStripMenuItem1.Text = "Copy image to clipboard"
        'CopyDataToClipboardToolStripMenuItem
        Me.CopyDataToClipboardToolStripMenuItem.Name = "CopyDataToClipboardToolStripMenuItem"
        Me.CopyDataToClipboardToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.CopyDataToClipboardToolStripMenuItem.Text = "Copy data to clipboard"
        'ExportDataToFileToolStripMenuItem1
        Me.ExportDataToFileToolStripMenuItem1.Name = "ExportDataToFileToolStripMenuItem1"
        Me.ExportDataToFileToolStripMenuItem1.Size = New System.Drawing.Size(205, 22)
        Me.ExportDataToFileToolStripMenuItem1.Text = "Export data to file"
        'ToolStripSeparator36
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(202, 6)
        'InfoToolStripMenuItem2
        Me.InfoToolStripMenuItem2.Name = "InfoToolStripMenuItem2"
        Me.InfoToolStripMenuItem2.Size = New System.Drawing.Size(205, 22)
        Me.InfoToolStripMenuItem2.Text = "Info"
        'TextualViewToolStripMenuItem2
        Me.TextualViewToolStripMenuItem2.Name = "TextualViewToolStripMenuItem2"
        Me.TextualViewToolStripMenuItem2.Size = New System.Drawing.Size(205, 22)
        Me.TextualViewToolStripMenuItem2.Text = "Textual view"
        'PropertiesToolStripMenuItem2
        Me.PropertiesToolStripMenuItem2.Name = "PropertiesToolStripMenuItem2"
        Me.PropertiesToolStripMenuItem2.Size = New System.Drawing.Size(205, 22)
        Me.PropertiesToolStripMenuItem2.Text = "Properties"
        'ToolStripSeparator37
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(202, 6)
        'CloseToolStripMenuItem3
        Me.CloseToolStripMenuItem3.Name = "CloseToolStripMenuItem3"
        Me.CloseToolStripMenuItem3.Size = New System.Drawing.Size(205, 22)
        Me.CloseToolStripMenuItem3.Text = "Close"
        'PeriodAnalysisToolStripMenuItem
        Me.PeriodAnalysisToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LombScargleToolStripMenuItem, Me.LombScargleGLSToolStripMenuItem, Me.BloomfieldToolStripMenuItem, Me.DFTDeemingToolStripMenuItem, Me.DCDFTFerrazMelloToolStripMenuItem, Me.CLEANestFosterToolStripMenuItem, Me.FALCHarrisToolStripMenuItem, Me.ToolStripSeparator9, Me.ANOVAToolStripMenuItem, Me.JurkewichToolStripMenuItem, Me.DworetskyToolStripMenuItem, Me.RensonToolStripMenuItem, Me.PDMToolStripMenuItem, Me.LaflerKinmanToolStripMenuItem, Me.PhaseBinnedAoVToolStripMenuItem, Me.CEToolStripMenuItem, Me.ToolStripSeparator25, Me.WWZToolStripMenuItem, Me.ToolStripSeparator27, Me.EEBLSexoplanetTransitsToolStripMenuItem, Me.AoVTransitToolStripMenuItem, Me.ToolStripSeparator26, Me.SpectralWindowToolStripMenuItem})
        Me.PeriodAnalysisToolStripMenuItem.Name = "PeriodAnalysisToolStripMenuItem"
        Me.PeriodAnalysisToolStripMenuItem.Size = New System.Drawing.Size(97, 20)
        Me.PeriodAnalysisToolStripMenuItem.Text = "Period Analysis"
        'LombScargleToolStripMenuItem
        Me.LombScargleToolStripMenuItem.Name = "LombScargleToolStripMenuItem"
        Me.LombScargleToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.LombScargleToolStripMenuItem.Text = "Lomb-Scargle"
        'LombScargleGLSToolStripMenuItem
        Me.LombScargleGLSToolStripMenuItem.Name = "LombScargleGLSToolStripMenuItem"
        Me.LombScargleGLSToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.LombScargleGLSToolStripMenuItem.Text = "Lomb-Scargle (GLS)"
        'BloomfieldToolStripMenuItem
        Me.BloomfieldToolStripMenuItem.Name = "BloomfieldToolStripMenuItem"
        Me.BloomfieldToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.BloomfieldToolStripMenuItem.Text = "Bloomfield"
        'DFTDeemingToolStripMenuItem
        Me.DFTDeemingToolStripMenuItem.Name = "DFTDeemingToolStripMenuItem"
        Me.DFTDeemingToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.DFTDeemingToolStripMenuItem.Text = "DFT (Deeming)"
        'DCDFTFerrazMelloToolStripMenuItem
        Me.DCDFTFerrazMelloToolStripMenuItem.Name = "DCDFTFerrazMelloToolStripMenuItem"
        Me.DCDFTFerrazMelloToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.DCDFTFerrazMelloToolStripMenuItem.Text = "DC-DFT (Ferraz-Mello)"
        'CLEANestFosterToolStripMenuItem
        Me.CLEANestFosterToolStripMenuItem.Name = "CLEANestFosterToolStripMenuItem"
        Me.CLEANestFosterToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.CLEANestFosterToolStripMenuItem.Text = "CLEANest (Foster)"
        'FALCHarrisToolStripMenuItem
        Me.FALCHarrisToolStripMenuItem.Name = "FALCHarrisToolStripMenuItem"
        Me.FALCHarrisToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.FALCHarrisToolStripMenuItem.Text = "FALC (Harris)"
        'ToolStripSeparator9
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(215, 6)
        'ANOVAToolStripMenuItem
        Me.ANOVAToolStripMenuItem.Name = "ANOVAToolStripMenuItem"
        Me.ANOVAToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.ANOVAToolStripMenuItem.Text = "ANOVA (Schwarzenberg-Czerny)"
        'JurkewichToolStripMenuItem
        Me.JurkewichToolStripMenuItem.Name = "JurkewichToolStripMenuItem"
        Me.JurkewichToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.JurkewichToolStripMenuItem.Text = "Jurkewich"
        'DworetskyToolStripMenuItem
        Me.DworetskyToolStripMenuItem.Name = "DworetskyToolStripMenuItem"
        Me.DworetskyToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.DworetskyToolStripMenuItem.Text = "Dworetsky"
        'RensonToolStripMenuItem
        Me.RensonToolStripMenuItem.Name = "RensonToolStripMenuItem"
        Me.RensonToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.RensonToolStripMenuItem.Text = "Renson"
        'PDMToolStripMenuItem
        Me.PDMToolStripMenuItem.Name = "PDMToolStripMenuItem"
        Me.PDMToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.PDMToolStripMenuItem.Text = "PDM (Stellingwerf)"
        'LaflerKinmanToolStripMenuItem
        Me.LaflerKinmanToolStripMenuItem.Name = "LaflerKinmanToolStripMenuItem"
        Me.LaflerKinmanToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.LaflerKinmanToolStripMenuItem.Text = "Lafler-Kinman"
        'PhaseBinnedAoVToolStripMenuItem
        Me.PhaseBinnedAoVToolStripMenuItem.Name = "PhaseBinnedAoVToolStripMenuItem"
        Me.PhaseBinnedAoVToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.PhaseBinnedAoVToolStripMenuItem.Text = "Phase-Binned AoV"
        'CEToolStripMenuItem
        Me.CEToolStripMenuItem.Name = "CEToolStripMenuItem"
        Me.CEToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.CEToolStripMenuItem.Text = "CE"
        'ToolStripSeparator25
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(215, 6)
        'WWZToolStripMenuItem
        Me.WWZToolStripMenuItem.Name = "WWZToolStripMenuItem"
        Me.WWZToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.WWZToolStripMenuItem.Text = "WWZ"
        'ToolStripSeparator27
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(215, 6)
        'EEBLSexoplanetTransitsToolStripMenuItem
        Me.EEBLSexoplanetTransitsToolStripMenuItem.Name = "EEBLSexoplanetTransitsToolStripMenuItem"
        Me.EEBLSexoplanetTransitsToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.EEBLSexoplanetTransitsToolStripMenuItem.Text = "Transit (EEBLS)"
        'AoVTransitToolStripMenuItem
        Me.AoVTransitToolStripMenuItem.Name = "AoVTransitToolStripMenuItem"
        Me.AoVTransitToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.AoVTransitToolStripMenuItem.Text = "Transit (AoV)"
        'ToolStripSeparator26
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(215, 6)
        'SpectralWindowToolStripMenuItem
        Me.SpectralWindowToolStripMenuItem.Name = "SpectralWindowToolStripMenuItem"
        Me.SpectralWindowToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.SpectralWindowToolStripMenuItem.Text = "Spectral &Window"
        'PerPeriodAnalysisToolStripMenuItem
        Me.PerPeriodAnalysisToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowFrequencyCursorToolStripMenuItem, Me.FrequencyCursorValueToolStripMenuItem, Me.PhaseWinAtFrequencyCursorValueToolStripMenuItem, Me.ProminentPeriodsTableToolStripMenuItem, Me.ToolStripSeparator30, Me.RefinePeriodAnalysisToolStripMenuItem, Me.ToolStripSeparator31, Me.PeriodSignificanceAnalysisToolStripMenuItem, Me.ToolStripSeparator32, Me.PrewhiteningToolStripMenuItem, Me.CLEANestSeparator, Me.CLEANestWorkbenchToolStripMenuItem})
        Me.PerPeriodAnalysisToolStripMenuItem.Name = "PerPeriodAnalysisToolStripMenuItem"
        Me.PerPeriodAnalysisToolStripMenuItem.Size = New System.Drawing.Size(97, 20)
        Me.PerPeriodAnalysisToolStripMenuItem.Text = "Per/Period Analysis"
        'ShowFrequencyCursorToolStripMenuItem
        Me.ShowFrequencyCursorToolStripMenuItem.Name = "ShowFrequencyCursorToolStripMenuItem"
        Me.ShowFrequencyCursorToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.ShowFrequencyCursorToolStripMenuItem.Text = "Show frequency cursor"
        'FrequencyCursorValueToolStripMenuItem
        Me.FrequencyCursorValueToolStripMenuItem.Name = "FrequencyCursorValueToolStripMenuItem"
        Me.FrequencyCursorValueToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.FrequencyCursorValueToolStripMenuItem.Text = "Frequency cursor value"
        'PhaseWinAtFrequencyCursorValueToolStripMenuItem
        Me.PhaseWinAtFrequencyCursorValueToolStripMenuItem.Name = "PhaseWinAtFrequencyCursorValueToolStripMenuItem"
        Me.PhaseWinAtFrequencyCursorValueToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.PhaseWinAtFrequencyCursorValueToolStripMenuItem.Text = "Phase win at frequency cursor value"
        'ProminentPeriodsTableToolStripMenuItem
        Me.ProminentPeriodsTableToolStripMenuItem.Name = "ProminentPeriodsTableToolStripMenuItem"
        Me.ProminentPeriodsTableToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.ProminentPeriodsTableToolStripMenuItem.Text = "Prominent periods table"
        'ToolStripSeparator30
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(261, 6)
        'RefinePeriodAnalysisToolStripMenuItem
        Me.RefinePeriodAnalysisToolStripMenuItem.Name = "RefinePeriodAnalysisToolStripMenuItem"
        Me.RefinePeriodAnalysisToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.RefinePeriodAnalysisToolStripMenuItem.Text = "Refine period analyses"
        'ToolStripSeparator31
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(261, 6)
        'PeriodSignificanceAnalysisToolStripMenuItem
        Me.PeriodSignificanceAnalysisToolStripMenuItem.Name = "PeriodSignificanceAnalysisToolStripMenuItem"
        Me.PeriodSignificanceAnalysisToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.PeriodSignificanceAnalysisToolStripMenuItem.Text = "Period significance analysis"
        'ToolStripSeparator32
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(261, 6)
        'PrewhiteningToolStripMenuItem
        Me.PrewhiteningToolStripMenuItem.Name = "PrewhiteningToolStripMenuItem"
        Me.PrewhiteningToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.PrewhiteningToolStripMenuItem.Text = "Prewhitening"
        'CLEANestSeparator
        Me.CLEANestSeparator.Name = "CLEANestSeparator"
        Me.CLEANestSeparator.Size = New System.Drawing.Size(261, 6)
        'CLEANestWorkbenchToolStripMenuItem
        Me.CLEANestWorkbenchToolStripMenuItem.Name = "CLEANestWorkbenchToolStripMenuItem"
        Me.CLEANestWorkbenchToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.CLEANestWorkbenchToolStripMenuItem.Text = "CLEANest Workbench"
        'ToolsToolStripMenuItem
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.JulianDayCalculatorToolStripMenuItem, Me.TransitEphemerisCalculatorToolStripMenuItem, Me.FALCHarrisWorkbenchToolStripMenuItem, Me.TessSectorCacheToolStripMenuItem, Me.CleanAllLPReportFilesToolStripMenuItem, Me.MailObservationsFileToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        'JulianDayCalculatorToolStripMenuItem
        Me.JulianDayCalculatorToolStripMenuItem.Name = "JulianDayCalculatorToolStripMenuItem"
        Me.JulianDayCalculatorToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.JulianDayCalculatorToolStripMenuItem.Text = "JD calculator"
        'TransitEphemerisCalculatorToolStripMenuItem
        Me.TransitEphemerisCalculatorToolStripMenuItem.Name = "TransitEphemerisCalculatorToolStripMenuItem"
        Me.TransitEphemerisCalculatorToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.TransitEphemerisCalculatorToolStripMenuItem.Text = "Transit ephemeris calculator"
        'FALCHarrisWorkbenchToolStripMenuItem
        Me.FALCHarrisWorkbenchToolStripMenuItem.Name = "FALCHarrisWorkbenchToolStripMenuItem"
        Me.FALCHarrisWorkbenchToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.FALCHarrisWorkbenchToolStripMenuItem.Text = "FALC (Harris) workbench"
        'TessSectorCacheToolStripMenuItem
        Me.TessSectorCacheToolStripMenuItem.Name = "TessSectorCacheToolStripMenuItem"
        Me.TessSectorCacheToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.TessSectorCacheToolStripMenuItem.Text = "TESS sector cache on your HD"
        'CleanAllLPReportFilesToolStripMenuItem
        Me.CleanAllLPReportFilesToolStripMenuItem.Name = "CleanAllLPReportFilesToolStripMenuItem"
        Me.CleanAllLPReportFilesToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.CleanAllLPReportFilesToolStripMenuItem.Text = "Clean all LP report files"
        'MailObservationsFileToolStripMenuItem
        Me.MailObservationsFileToolStripMenuItem.Name = "MailObservationsFileToolStripMenuItem"
        Me.MailObservationsFileToolStripMenuItem.Size = New System.Drawing.Size(285, 22)
        Me.MailObservationsFileToolStripMenuItem.Text = "Mail observations file"
        'WindowToolStripMenuItem
        Me.WindowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseAllObservationsWindowsToolStripMenuItem, Me.CloseAllPeriodWindowsToolStripMenuItem, Me.CloseAllPhaseWindowsToolStripMenuItem, Me.CloseAllWindowsToolStripMenuItem, Me.WindowToolStripSeparator1, Me.TileHorizontallyToolStripMenuItem, Me.TileVerticallyToolStripMenuItem, Me.CascadeToolStripMenuItem, Me.ArrangeIconsToolStripMenuItem})
        Me.WindowToolStripMenuItem.Name = "WindowToolStripMenuItem"
        Me.WindowToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
        Me.WindowToolStripMenuItem.Text = "Window"
        'CloseAllObservationsWindowsToolStripMenuItem
        Me.CloseAllObservationsWindowsToolStripMenuItem.Name = "CloseAllObservationsWindowsToolStripMenuItem"
        Me.CloseAllObservationsWindowsToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.CloseAllObservationsWindowsToolStripMenuItem.Text = "Close all Observations Windows"
        'CloseAllPeriodWindowsToolStripMenuItem
        Me.CloseAllPeriodWindowsToolStripMenuItem.Name = "CloseAllPeriodWindowsToolStripMenuItem"
        Me.CloseAllPeriodWindowsToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.CloseAllPeriodWindowsToolStripMenuItem.Text = "Close all Period Windows"
        'CloseAllPhaseWindowsToolStripMenuItem
        Me.CloseAllPhaseWindowsToolStripMenuItem.Name = "CloseAllPhaseWindowsToolStripMenuItem"
        Me.CloseAllPhaseWindowsToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.CloseAllPhaseWindowsToolStripMenuItem.Text = "Close all Phase Windows"
        'CloseAllWindowsToolStripMenuItem
        Me.CloseAllWindowsToolStripMenuItem.Name = "CloseAllWindowsToolStripMenuItem"
        Me.CloseAllWindowsToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.CloseAllWindowsToolStripMenuItem.Text = "Close all Windows"
        'WindowToolStripSeparator1
        Me.WindowToolStripSeparator1.Name = "WindowToolStripSeparator1"
        Me.WindowToolStripSeparator1.Size = New System.Drawing.Size(237, 6)
        'TileHorizontallyToolStripMenuItem
        Me.TileHorizontallyToolStripMenuItem.Name = "TileHorizontallyToolStripMenuItem"
        Me.TileHorizontallyToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.TileHorizontallyToolStripMenuItem.Text = "Tile horizontally"
        'TileVerticallyToolStripMenuItem
        Me.TileVerticallyToolStripMenuItem.Name = "TileVerticallyToolStripMenuItem"
        Me.TileVerticallyToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.TileVerticallyToolStripMenuItem.Text = "Tile vertically"
        'CascadeToolStripMenuItem
        Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
        Me.CascadeToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.CascadeToolStripMenuItem.Text = "Cascade"
        'ArrangeIconsToolStripMenuItem
        Me.ArrangeIconsToolStripMenuItem.Name = "ArrangeIconsToolStripMenuItem"
        Me.ArrangeIconsToolStripMenuItem.Size = New System.Drawing.Size(240, 22)
        Me.ArrangeIconsToolStripMenuItem.Text = "Arrange icons"
        'HelpToolStripMenuItem
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UserGuidelocalToolStripMenuItem, Me.UserGuideinternetToolStripMenuItem, Me.TechnicalSupportToolStripMenuItem, Me.ToolStripSeparator33, Me.BelrenoWebsiteToolStripMenuItem, Me.RegisterOnlineToolStripMenuItem, Me.ShowHWFPToolStripMenuItem, Me.ToolStripSeparator38, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        'UserGuidelocalToolStripMenuItem
        Me.UserGuidelocalToolStripMenuItem.Name = "UserGuidelocalToolStripMenuItem"
        Me.UserGuidelocalToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.UserGuidelocalToolStripMenuItem.Text = "User guide (local)"
        'UserGuideinternetToolStripMenuItem
        Me.UserGuideinternetToolStripMenuItem.Name = "UserGuideinternetToolStripMenuItem"
        Me.UserGuideinternetToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.UserGuideinternetToolStripMenuItem.Text = "User guide (internet)"
        'TechnicalSupportToolStripMenuItem
        Me.TechnicalSupportToolStripMenuItem.Name = "TechnicalSupportToolStripMenuItem"
        Me.TechnicalSupportToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.TechnicalSupportToolStripMenuItem.Text = "Technical support (online)"
        Me.TechnicalSupportToolStripMenuItem.Visible = False
        'ToolStripSeparator33
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(231, 6)
        'BelrenoWebsiteToolStripMenuItem
        Me.BelrenoWebsiteToolStripMenuItem.Name = "BelrenoWebsiteToolStripMenuItem"
        Me.BelrenoWebsiteToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.BelrenoWebsiteToolStripMenuItem.Text = "Belreno website (online)"
        'RegisterOnlineToolStripMenuItem
        Me.RegisterOnlineToolStripMenuItem.Name = "RegisterOnlineToolStripMenuItem"
        Me.RegisterOnlineToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.RegisterOnlineToolStripMenuItem.Text = "Register online"
        'ShowHWFPToolStripMenuItem
        Me.ShowHWFPToolStripMenuItem.Name = "ShowHWFPToolStripMenuItem"
        Me.ShowHWFPToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.ShowHWFPToolStripMenuItem.Text = "HW Fingerprint"
        'ToolStripSeparator38
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(231, 6)
        'AboutToolStripMenuItem
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        'ToolStrip1
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator6, Me.PageSetupToolStripButton, Me.PrintPreviewToolStripButton, Me.PrintToolStripButton, Me.ToolStripSeparator7, Me.CopyImageToolStripButton, Me.CopyDataToolStripButton, Me.ExportDataToolStripButton, Me.ToolStripSeparator8, Me.InfoToolStripButton, Me.PropertiesToolStripButton, Me.HelpToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(800, 31)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        'NewToolStripButton
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.NewToolStripButton.Text = "New"
        Me.NewToolStripButton.ToolTipText = "Start with new data file"
        'OpenToolStripButton
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.OpenToolStripButton.Text = "Open"
        'SaveToolStripButton
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.SaveToolStripButton.Text = "Save"
        'ToolStripSeparator6
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 31)
        'PageSetupToolStripButton
        Me.PageSetupToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PageSetupToolStripButton.Image = CType(resources.GetObject("PageSetupToolStripButton.Image"), System.Drawing.Image)
        Me.PageSetupToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PageSetupToolStripButton.Name = "PageSetupToolStripButton"
        Me.PageSetupToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.PageSetupToolStripButton.Text = "Page setup"
        'PrintPreviewToolStripButton
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.Image = CType(resources.GetObject("PrintPreviewToolStripButton.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.PrintPreviewToolStripButton.Text = "Print preview"
        Me.PrintPreviewToolStripButton.ToolTipText = "Print preview"
        'PrintToolStripButton
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.PrintToolStripButton.Text = "Print"
        Me.PrintToolStripButton.ToolTipText = "Print"
        'ToolStripSeparator7
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 31)
        'CopyImageToolStripButton
        Me.CopyImageToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyImageToolStripButton.Image = CType(resources.GetObject("CopyImageToolStripButton.Image"), System.Drawing.Image)
        Me.CopyImageToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyImageToolStripButton.Name = "CopyImageToolStripButton"
        Me.CopyImageToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.CopyImageToolStripButton.Text = "Copy image"
        'CopyDataToolStripButton
        Me.CopyDataToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyDataToolStripButton.Image = CType(resources.GetObject("CopyDataToolStripButton.Image"), System.Drawing.Image)
        Me.CopyDataToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyDataToolStripButton.Name = "CopyDataToolStripButton"
        Me.CopyDataToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.CopyDataToolStripButton.Text = "Copy data"
        'ExportDataToolStripButton
        Me.ExportDataToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExportDataToolStripButton.Image = CType(resources.GetObject("ExportDataToolStripButton.Image"), System.Drawing.Image)
        Me.ExportDataToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportDataToolStripButton.Name = "ExportDataToolStripButton"
        Me.ExportDataToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.ExportDataToolStripButton.Text = "Export data"
        'ToolStripSeparator8
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 31)
        'InfoToolStripButton
        Me.InfoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InfoToolStripButton.Image = CType(resources.GetObject("InfoToolStripButton.Image"), System.Drawing.Image)
        Me.InfoToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.InfoToolStripButton.Name = "InfoToolStripButton"
        Me.InfoToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.InfoToolStripButton.Text = "Info"
        'PropertiesToolStripButton
        Me.PropertiesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PropertiesToolStripButton.Image = CType(resources.GetObject("PropertiesToolStripButton.Image"), System.Drawing.Image)
        Me.PropertiesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PropertiesToolStripButton.Name = "PropertiesToolStripButton"
        Me.PropertiesToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.PropertiesToolStripButton.Text = "Properties"
        'HelpToolStripButton
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.HelpToolStripButton.Text = "Help"
        'RightMouseClickPopUp_CMS
        Me.RightMouseClickPopUp_CMS.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.RightMouseClickPopUp_CMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RightClick_SinglePhase, Me.RightClick_DoublePhase, Me.RightClick_ShowHideEEBLSfit, Me.RightClick_ObsSet, Me.ToolStripSeparator12, Me.RightClick_AAVSOContributors, Me.RightClick_AAVSOBandSelector, Me.RightClick_DaschShowHideObs, Me.RightClick_ConvertFromAAVSOtoRegularObsWin, Me.RightClick_ASASApertureGradeSelector, Me.RightClick_SetEpoch, Me.RightClick_AAVSOToolStripSeparator, Me.RightClick_CopyObservations, Me.RightClick_ImportFromObsWin, Me.RightClick_ExportDataToFile, Me.RightClick_CopyImageToClipboard, Me.RightClick_CopyDataToClipboard, Me.RightClick_CopyImageToPngFile, Me.RightClick_ExportMeanCurveToFile, Me.ToolStripSeparator10, Me.RightClick_CleanLPReportFiles, Me.ToolStripSeparator11, Me.RightClick_FullView, Me.RightClick_ScrollButtons, Me.RightClick_Properties})
        Me.RightMouseClickPopUp_CMS.Name = "ContextMenuStrip1"
        Me.RightMouseClickPopUp_CMS.Size = New System.Drawing.Size(338, 512)
        'RightClick_SinglePhase
        Me.RightClick_SinglePhase.Name = "RightClick_SinglePhase"
        Me.RightClick_SinglePhase.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_SinglePhase.Text = "Single Phase view"
        'RightClick_DoublePhase
        Me.RightClick_DoublePhase.Name = "RightClick_DoublePhase"
        Me.RightClick_DoublePhase.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_DoublePhase.Text = "Double Phase view"
        'RightClick_ShowHideEEBLSfit
        Me.RightClick_ShowHideEEBLSfit.Name = "RightClick_ShowHideEEBLSfit"
        Me.RightClick_ShowHideEEBLSfit.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_ShowHideEEBLSfit.Text = "Show/Hide EEBLS fit"
        'RightClick_ObsSet
        Me.RightClick_ObsSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ObsSet_ActivateToolStripMenuItem1, Me.ObsSet_DeactivateToolStripMenuItem, Me.ObsSet_ZoomToolStripMenuItem, Me.ObsSet_SplitToolStripMenuItem, Me.ObsSet_DeleteToolStripMenuItem1, Me.ObsSet_DeleteInactiveObservationsToolStripMenuItem, Me.ToolStripSeparator13, Me.ObsSet_SubtractAvgMagToolStripMenuItem, Me.ObsSet_TimeBrightnessOffsetToolStripMenuItem, Me.ObsSet_ShowTrendlineToolStripMenuItem, Me.ObsSet_DetrendToolStripMenuItem, Me.ToolStripSeparator14, Me.ObsSet_CopyObservationsToClipboardToolStripMenuItem, Me.ObsSet_ExportObservationsToFileToolStripMenuItem, Me.ToolStripSeparator15, Me.ObsSet_PropertiesToolStripMenuItem})
        Me.RightClick_ObsSet.Name = "RightClick_ObsSet"
        Me.RightClick_ObsSet.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_ObsSet.Text = "Observation Set"
        'ObsSet_ActivateToolStripMenuItem1
        Me.ObsSet_ActivateToolStripMenuItem1.Name = "ObsSet_ActivateToolStripMenuItem1"
        Me.ObsSet_ActivateToolStripMenuItem1.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_ActivateToolStripMenuItem1.Text = "Activate all observations"
        'ObsSet_DeactivateToolStripMenuItem
        Me.ObsSet_DeactivateToolStripMenuItem.Name = "ObsSet_DeactivateToolStripMenuItem"
        Me.ObsSet_DeactivateToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_DeactivateToolStripMenuItem.Text = "Deactivate all observations"
        'ObsSet_ZoomToolStripMenuItem
        Me.ObsSet_ZoomToolStripMenuItem.Name = "ObsSet_ZoomToolStripMenuItem"
        Me.ObsSet_ZoomToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_ZoomToolStripMenuItem.Text = "Zoom to observation set"
        'ObsSet_SplitToolStripMenuItem
        Me.ObsSet_SplitToolStripMenuItem.Name = "ObsSet_SplitToolStripMenuItem"
        Me.ObsSet_SplitToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_SplitToolStripMenuItem.Text = "Split observation set"
        'ObsSet_DeleteToolStripMenuItem1
        Me.ObsSet_DeleteToolStripMenuItem1.Name = "ObsSet_DeleteToolStripMenuItem1"
        Me.ObsSet_DeleteToolStripMenuItem1.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_DeleteToolStripMenuItem1.Text = "Delete"
        'ObsSet_DeleteInactiveObservationsToolStripMenuItem
        Me.ObsSet_DeleteInactiveObservationsToolStripMenuItem.Name = "ObsSet_DeleteInactiveObservationsToolStripMenuItem"
        Me.ObsSet_DeleteInactiveObservationsToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_DeleteInactiveObservationsToolStripMenuItem.Text = "Delete all inactive observations"
        'ToolStripSeparator13
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(245, 6)
        'ObsSet_SubtractAvgMagToolStripMenuItem
        Me.ObsSet_SubtractAvgMagToolStripMenuItem.Name = "ObsSet_SubtractAvgMagToolStripMenuItem"
        Me.ObsSet_SubtractAvgMagToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_SubtractAvgMagToolStripMenuItem.Text = "Subtract avg. magnitude"
        'ObsSet_TimeBrightnessOffsetToolStripMenuItem
        Me.ObsSet_TimeBrightnessOffsetToolStripMenuItem.Name = "ObsSet_TimeBrightnessOffsetToolStripMenuItem"
        Me.ObsSet_TimeBrightnessOffsetToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_TimeBrightnessOffsetToolStripMenuItem.Text = "Time & Brightness offset"
        'ObsSet_ShowTrendlineToolStripMenuItem
        Me.ObsSet_ShowTrendlineToolStripMenuItem.Name = "ObsSet_ShowTrendlineToolStripMenuItem"
        Me.ObsSet_ShowTrendlineToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_ShowTrendlineToolStripMenuItem.Text = "Fit/Show/Hide trendline"
        'ObsSet_DetrendToolStripMenuItem
        Me.ObsSet_DetrendToolStripMenuItem.Name = "ObsSet_DetrendToolStripMenuItem"
        Me.ObsSet_DetrendToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_DetrendToolStripMenuItem.Text = "Detrend"
        'ToolStripSeparator14
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(245, 6)
        'ObsSet_CopyObservationsToClipboardToolStripMenuItem
        Me.ObsSet_CopyObservationsToClipboardToolStripMenuItem.Name = "ObsSet_CopyObservationsToClipboardToolStripMenuItem"
        Me.ObsSet_CopyObservationsToClipboardToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_CopyObservationsToClipboardToolStripMenuItem.Text = "Copy observations to clipboard"
        'ObsSet_ExportObservationsToFileToolStripMenuItem
        Me.ObsSet_ExportObservationsToFileToolStripMenuItem.Name = "ObsSet_ExportObservationsToFileToolStripMenuItem"
        Me.ObsSet_ExportObservationsToFileToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_ExportObservationsToFileToolStripMenuItem.Text = "Export observations to file"
        'ToolStripSeparator15
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(245, 6)
        'ObsSet_PropertiesToolStripMenuItem
        Me.ObsSet_PropertiesToolStripMenuItem.Name = "ObsSet_PropertiesToolStripMenuItem"
        Me.ObsSet_PropertiesToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ObsSet_PropertiesToolStripMenuItem.Text = "Properties"
        'ToolStripSeparator12
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(334, 6)
        'RightClick_AAVSOContributors
        Me.RightClick_AAVSOContributors.Name = "RightClick_AAVSOContributors"
        Me.RightClick_AAVSOContributors.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_AAVSOContributors.Text = "Show AAVSO contributors"
        'RightClick_AAVSOBandSelector
        Me.RightClick_AAVSOBandSelector.Name = "RightClick_AAVSOBandSelector"
        Me.RightClick_AAVSOBandSelector.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_AAVSOBandSelector.Text = "Open AAVSO band selector"
        'RightClick_DaschShowHideObs
        Me.RightClick_DaschShowHideObs.Name = "RightClick_DaschShowHideObs"
        Me.RightClick_DaschShowHideObs.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_DaschShowHideObs.Text = "Dasch, show/hide observations vs. aperture"
        'RightClick_ConvertFromAAVSOtoRegularObsWin
        Me.RightClick_ConvertFromAAVSOtoRegularObsWin.Name = "RightClick_ConvertFromAAVSOtoRegularObsWin"
        Me.RightClick_ConvertFromAAVSOtoRegularObsWin.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_ConvertFromAAVSOtoRegularObsWin.Text = "AAVSO Observations Window -> Regular Obs Window"
        'RightClick_ASASApertureGradeSelector
        Me.RightClick_ASASApertureGradeSelector.Name = "RightClick_ASASApertureGradeSelector"
        Me.RightClick_ASASApertureGradeSelector.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_ASASApertureGradeSelector.Text = "ASAS Aperture selector and Phot. grade selector"
        'RightClick_SetEpoch
        Me.RightClick_SetEpoch.Name = "RightClick_SetEpoch"
        Me.RightClick_SetEpoch.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_SetEpoch.Text = "Set new epoch"
        'RightClick_AAVSOToolStripSeparator
        Me.RightClick_AAVSOToolStripSeparator.Name = "RightClick_AAVSOToolStripSeparator"
        Me.RightClick_AAVSOToolStripSeparator.Size = New System.Drawing.Size(334, 6)
        'RightClick_CopyObservations
        Me.RightClick_CopyObservations.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllObservationsToolStripMenuItem, Me.AllActiveToolStripMenuItem, Me.AllCurrentlyVisibleToolStripMenuItem, Me.AllActiveCurrentlyVisibleToolStripMenuItem})
        Me.RightClick_CopyObservations.Name = "RightClick_CopyObservations"
        Me.RightClick_CopyObservations.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_CopyObservations.Text = "Copy observations to clipboard of ..."
        'AllObservationsToolStripMenuItem
        Me.AllObservationsToolStripMenuItem.Name = "AllObservationsToolStripMenuItem"
        Me.AllObservationsToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AllObservationsToolStripMenuItem.Text = "All Observations"
        'AllActiveToolStripMenuItem
        Me.AllActiveToolStripMenuItem.Name = "AllActiveToolStripMenuItem"
        Me.AllActiveToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AllActiveToolStripMenuItem.Text = "All active"
        'AllCurrentlyVisibleToolStripMenuItem
        Me.AllCurrentlyVisibleToolStripMenuItem.Name = "AllCurrentlyVisibleToolStripMenuItem"
        Me.AllCurrentlyVisibleToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AllCurrentlyVisibleToolStripMenuItem.Text = "All currentlyvisible"
        'AllActiveCurrentlyVisibleToolStripMenuItem
        Me.AllActiveCurrentlyVisibleToolStripMenuItem.Name = "AllActiveCurrentlyVisibleToolStripMenuItem"
        Me.AllActiveCurrentlyVisibleToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AllActiveCurrentlyVisibleToolStripMenuItem.Text = "All active & currently visible"
        'RightClick_ImportFromObsWin
        Me.RightClick_ImportFromObsWin.Name = "RightClick_ImportFromObsWin"
        Me.RightClick_ImportFromObsWin.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_ImportFromObsWin.Text = "Import observations"
        'RightClick_ExportDataToFile
        Me.RightClick_ExportDataToFile.Name = "RightClick_ExportDataToFile"
        Me.RightClick_ExportDataToFile.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_ExportDataToFile.Text = "Export data to file"
        'RightClick_CopyImageToClipboard
        Me.RightClick_CopyImageToClipboard.Name = "RightClick_CopyImageToClipboard"
        Me.RightClick_CopyImageToClipboard.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_CopyImageToClipboard.Text = "Copy image to clipboard"
        'RightClick_CopyDataToClipboard
        Me.RightClick_CopyDataToClipboard.Name = "RightClick_CopyDataToClipboard"
        Me.RightClick_CopyDataToClipboard.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_CopyDataToClipboard.Text = "Copy data to clipboard"
        'RightClick_CopyImageToPngFile
        Me.RightClick_CopyImageToPngFile.Name = "RightClick_CopyImageToPngFile"
        Me.RightClick_CopyImageToPngFile.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_CopyImageToPngFile.Text = "Export image to png file"
        'RightClick_ExportMeanCurveToFile
        Me.RightClick_ExportMeanCurveToFile.Name = "RightClick_ExportMeanCurveToFile"
        Me.RightClick_ExportMeanCurveToFile.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_ExportMeanCurveToFile.Text = "Export mean curve to file"
        'ToolStripSeparator10
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(334, 6)
        'RightClick_CleanLPReportFiles
        Me.RightClick_CleanLPReportFiles.Name = "RightClick_CleanLPReportFiles"
        Me.RightClick_CleanLPReportFiles.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_CleanLPReportFiles.Text = "Clean all LP report files"
        'ToolStripSeparator11
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(334, 6)
        'RightClick_FullView
        Me.RightClick_FullView.Name = "RightClick_FullView"
        Me.RightClick_FullView.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_FullView.Text = "Full view"
        'RightClick_ScrollButtons
        Me.RightClick_ScrollButtons.Name = "RightClick_ScrollButtons"
        Me.RightClick_ScrollButtons.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_ScrollButtons.Text = "Scroll buttons"
        'RightClick_Properties
        Me.RightClick_Properties.Name = "RightClick_Properties"
        Me.RightClick_Properties.Size = New System.Drawing.Size(337, 22)
        Me.RightClick_Properties.Text = "Properties"
        'Belreno
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Belreno"
        Me.Text = "Belreno"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.RightMouseClickPopUp_CMS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
