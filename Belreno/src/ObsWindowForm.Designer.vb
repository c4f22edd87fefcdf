Partial Class ObsWindowForm
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ObsWindowForm))
        Dim ChartArea3 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Title1 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.AddObservationSetToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.AddMultipleObservationSetsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.AddInternetLC_TSDDButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AAVSO_TSMI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ASASSNLightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ASAS3LightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CatalinaCSDR2LightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GaiaLightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HipparcosLightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Kepler1LightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Kepler2LightCurveToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NSVSLightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanSTARRSLightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SkyMapperLightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SuperWASPLightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TESSLightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZTFLightCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FullViewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.LeftMarginCursorToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RightMarginCursorToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExtremumToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.LightCurveWorkBenchToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PeriodToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZoomOnFirstObsSetToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ZoomOnPreviousObsSetToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ZoomOnActiveObsSetToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ZoomOnNextObsSetToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ZoomOnLastObsSetToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ObsSetPropertiesToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.InfoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TextualViewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ObsWinPropertiesToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.NotePadToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.Chart2 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.MouseLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.XAxisTitleLabel = New System.Windows.Forms.Label()
        Me.ScrollDown_Btn = New System.Windows.Forms.Button()
        Me.ScrollUp_Btn = New System.Windows.Forms.Button()
        Me.ScrollRight_Btn = New System.Windows.Forms.Button()
        Me.ScrollLeft_Btn = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddObservationSetToolStripButton, Me.AddMultipleObservationSetsToolStripButton, Me.AddInternetLC_TSDDButton, Me.ToolStripSeparator1, Me.FullViewToolStripButton, Me.LeftMarginCursorToolStripButton, Me.RightMarginCursorToolStripButton, Me.ExtremumToolStripButton, Me.LightCurveWorkBenchToolStripButton, Me.ToolStripSeparator2, Me.PeriodToolStripButton, Me.ToolStripSeparator3, Me.ZoomOnFirstObsSetToolStripButton, Me.ZoomOnPreviousObsSetToolStripButton, Me.ZoomOnActiveObsSetToolStripButton, Me.ZoomOnNextObsSetToolStripButton, Me.ZoomOnLastObsSetToolStripButton, Me.ObsSetPropertiesToolStripButton, Me.ToolStripSeparator4, Me.InfoToolStripButton, Me.TextualViewToolStripButton, Me.ObsWinPropertiesToolStripButton, Me.NotePadToolStripButton, Me.HelpToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1200, 31)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'AddObservationSetToolStripButton
        '
        Me.AddObservationSetToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddObservationSetToolStripButton.Image = CType(resources.GetObject("AddObservationSetToolStripButton.Image"), System.Drawing.Image)
        Me.AddObservationSetToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddObservationSetToolStripButton.Name = "AddObservationSetToolStripButton"
        Me.AddObservationSetToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.AddObservationSetToolStripButton.Text = "Add Observation Set..."
        '
        'AddMultipleObservationSetsToolStripButton
        '
        Me.AddMultipleObservationSetsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddMultipleObservationSetsToolStripButton.Image = CType(resources.GetObject("AddMultipleObservationSetsToolStripButton.Image"), System.Drawing.Image)
        Me.AddMultipleObservationSetsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddMultipleObservationSetsToolStripButton.Name = "AddMultipleObservationSetsToolStripButton"
        Me.AddMultipleObservationSetsToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.AddMultipleObservationSetsToolStripButton.Text = "Add Multiple Observation Sets..."
        '
        'AddInternetLC_TSDDButton
        '
        Me.AddInternetLC_TSDDButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddInternetLC_TSDDButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AAVSO_TSMI, Me.ASASSNLightCurveToolStripMenuItem, Me.ASAS3LightCurveToolStripMenuItem, Me.CatalinaCSDR2LightCurveToolStripMenuItem, Me.GaiaLightCurveToolStripMenuItem, Me.HipparcosLightCurveToolStripMenuItem, Me.Kepler1LightCurveToolStripMenuItem, Me.Kepler2LightCurveToolStripMenuItem1, Me.NSVSLightCurveToolStripMenuItem, Me.PanSTARRSLightCurveToolStripMenuItem, Me.SkyMapperLightCurveToolStripMenuItem, Me.SuperWASPLightCurveToolStripMenuItem, Me.TESSLightCurveToolStripMenuItem, Me.ZTFLightCurveToolStripMenuItem})
        Me.AddInternetLC_TSDDButton.Image = CType(resources.GetObject("AddInternetLC_TSDDButton.Image"), System.Drawing.Image)
        Me.AddInternetLC_TSDDButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddInternetLC_TSDDButton.Name = "AddInternetLC_TSDDButton"
        Me.AddInternetLC_TSDDButton.Size = New System.Drawing.Size(37, 28)
        Me.AddInternetLC_TSDDButton.Text = "Add Internet Archive Light Curve..."
        '
        'AAVSO_TSMI
        '
        Me.AAVSO_TSMI.Image = CType(resources.GetObject("AAVSO_TSMI.Image"), System.Drawing.Image)
        Me.AAVSO_TSMI.Name = "AAVSO_TSMI"
        Me.AAVSO_TSMI.Size = New System.Drawing.Size(227, 22)
        Me.AAVSO_TSMI.Text = "AAVSO Light Curve..."
        '
        'ASASSNLightCurveToolStripMenuItem
        '
        Me.ASASSNLightCurveToolStripMenuItem.Image = My.Resources.Resources.ASASSN1
        Me.ASASSNLightCurveToolStripMenuItem.Name = "ASASSNLightCurveToolStripMenuItem"
        Me.ASASSNLightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.ASASSNLightCurveToolStripMenuItem.Text = "ASASSN Light Curve..."
        '
        'ASAS3LightCurveToolStripMenuItem
        '
        Me.ASAS3LightCurveToolStripMenuItem.Image = CType(resources.GetObject("ASAS3LightCurveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ASAS3LightCurveToolStripMenuItem.Name = "ASAS3LightCurveToolStripMenuItem"
        Me.ASAS3LightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.ASAS3LightCurveToolStripMenuItem.Text = "ASAS-3 Light Curve..."
        '
        'CatalinaCSDR2LightCurveToolStripMenuItem
        '
        Me.CatalinaCSDR2LightCurveToolStripMenuItem.Image = CType(resources.GetObject("CatalinaCSDR2LightCurveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CatalinaCSDR2LightCurveToolStripMenuItem.Name = "CatalinaCSDR2LightCurveToolStripMenuItem"
        Me.CatalinaCSDR2LightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.CatalinaCSDR2LightCurveToolStripMenuItem.Text = "Catalina CSDR2 Light Curve..."
        '
        'GaiaLightCurveToolStripMenuItem
        '
        Me.GaiaLightCurveToolStripMenuItem.Image = CType(resources.GetObject("GaiaLightCurveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.GaiaLightCurveToolStripMenuItem.Name = "GaiaLightCurveToolStripMenuItem"
        Me.GaiaLightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.GaiaLightCurveToolStripMenuItem.Text = "Gaia Light Curve..."
        '
        'HipparcosLightCurveToolStripMenuItem
        '
        Me.HipparcosLightCurveToolStripMenuItem.Image = CType(resources.GetObject("HipparcosLightCurveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.HipparcosLightCurveToolStripMenuItem.Name = "HipparcosLightCurveToolStripMenuItem"
        Me.HipparcosLightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.HipparcosLightCurveToolStripMenuItem.Text = "Hipparcos Light Curve..."
        '
        'Kepler1LightCurveToolStripMenuItem
        '
        Me.Kepler1LightCurveToolStripMenuItem.Image = CType(resources.GetObject("Kepler1LightCurveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Kepler1LightCurveToolStripMenuItem.Name = "Kepler1LightCurveToolStripMenuItem"
        Me.Kepler1LightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.Kepler1LightCurveToolStripMenuItem.Text = "Kepler Light Curve..."
        '
        'Kepler2LightCurveToolStripMenuItem1
        '
        Me.Kepler2LightCurveToolStripMenuItem1.Image = CType(resources.GetObject("Kepler2LightCurveToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.Kepler2LightCurveToolStripMenuItem1.Name = "Kepler2LightCurveToolStripMenuItem1"
        Me.Kepler2LightCurveToolStripMenuItem1.Size = New System.Drawing.Size(227, 22)
        Me.Kepler2LightCurveToolStripMenuItem1.Text = "Kepler 2 Light Curve..."
        '
        'NSVSLightCurveToolStripMenuItem
        '
        Me.NSVSLightCurveToolStripMenuItem.Image = CType(resources.GetObject("NSVSLightCurveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NSVSLightCurveToolStripMenuItem.Name = "NSVSLightCurveToolStripMenuItem"
        Me.NSVSLightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.NSVSLightCurveToolStripMenuItem.Text = "NSVS Light Curve..."
        '
        'PanSTARRSLightCurveToolStripMenuItem
        '
        Me.PanSTARRSLightCurveToolStripMenuItem.Image = CType(resources.GetObject("PanSTARRSLightCurveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PanSTARRSLightCurveToolStripMenuItem.Name = "PanSTARRSLightCurveToolStripMenuItem"
        Me.PanSTARRSLightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.PanSTARRSLightCurveToolStripMenuItem.Text = "PanSTARRS Light Curve..."
        '
        'SkyMapperLightCurveToolStripMenuItem
        '
        Me.SkyMapperLightCurveToolStripMenuItem.Image = CType(resources.GetObject("SkyMapperLightCurveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SkyMapperLightCurveToolStripMenuItem.Name = "SkyMapperLightCurveToolStripMenuItem"
        Me.SkyMapperLightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.SkyMapperLightCurveToolStripMenuItem.Text = "SkyMapper Light Curve..."
        '
        'SuperWASPLightCurveToolStripMenuItem
        '
        Me.SuperWASPLightCurveToolStripMenuItem.Image = CType(resources.GetObject("SuperWASPLightCurveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SuperWASPLightCurveToolStripMenuItem.Name = "SuperWASPLightCurveToolStripMenuItem"
        Me.SuperWASPLightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.SuperWASPLightCurveToolStripMenuItem.Text = "SuperWASP Light Curve..."
        '
        'TESSLightCurveToolStripMenuItem
        '
        Me.TESSLightCurveToolStripMenuItem.Image = CType(resources.GetObject("TESSLightCurveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.TESSLightCurveToolStripMenuItem.Name = "TESSLightCurveToolStripMenuItem"
        Me.TESSLightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.TESSLightCurveToolStripMenuItem.Text = "TESS Light Curve..."
        '
        'ZTFLightCurveToolStripMenuItem
        '
        Me.ZTFLightCurveToolStripMenuItem.Image = CType(resources.GetObject("ZTFLightCurveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ZTFLightCurveToolStripMenuItem.Name = "ZTFLightCurveToolStripMenuItem"
        Me.ZTFLightCurveToolStripMenuItem.Size = New System.Drawing.Size(227, 22)
        Me.ZTFLightCurveToolStripMenuItem.Text = "ZTF Light Curve..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'FullViewToolStripButton
        '
        Me.FullViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FullViewToolStripButton.Image = CType(resources.GetObject("FullViewToolStripButton.Image"), System.Drawing.Image)
        Me.FullViewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FullViewToolStripButton.Name = "FullViewToolStripButton"
        Me.FullViewToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.FullViewToolStripButton.Text = "Full View"
        Me.FullViewToolStripButton.ToolTipText = "Reducing selection interval"
        '
        'LeftMarginCursorToolStripButton
        '
        Me.LeftMarginCursorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LeftMarginCursorToolStripButton.Image = CType(resources.GetObject("LeftMarginCursorToolStripButton.Image"), System.Drawing.Image)
        Me.LeftMarginCursorToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LeftMarginCursorToolStripButton.Name = "LeftMarginCursorToolStripButton"
        Me.LeftMarginCursorToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.LeftMarginCursorToolStripButton.Text = "Move Observation Set..."
        '
        'RightMarginCursorToolStripButton
        '
        Me.RightMarginCursorToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RightMarginCursorToolStripButton.Image = CType(resources.GetObject("RightMarginCursorToolStripButton.Image"), System.Drawing.Image)
        Me.RightMarginCursorToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RightMarginCursorToolStripButton.Name = "RightMarginCursorToolStripButton"
        Me.RightMarginCursorToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.RightMarginCursorToolStripButton.Text = "Move Extremum"
        '
        'ExtremumToolStripButton
        '
        Me.ExtremumToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExtremumToolStripButton.Image = CType(resources.GetObject("ExtremumToolStripButton.Image"), System.Drawing.Image)
        Me.ExtremumToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExtremumToolStripButton.Name = "ExtremumToolStripButton"
        Me.ExtremumToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.ExtremumToolStripButton.Text = "Move Observation Set..."
        Me.ExtremumToolStripButton.ToolTipText = "Moving reference date (JD)"
        '
        'LightCurveWorkBenchToolStripButton
        '
        Me.LightCurveWorkBenchToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LightCurveWorkBenchToolStripButton.Image = CType(resources.GetObject("LightCurveWorkBenchToolStripButton.Image"), System.Drawing.Image)
        Me.LightCurveWorkBenchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LightCurveWorkBenchToolStripButton.Name = "LightCurveWorkBenchToolStripButton"
        Me.LightCurveWorkBenchToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.LightCurveWorkBenchToolStripButton.Text = "Merge Observation Sets..."
        Me.LightCurveWorkBenchToolStripButton.ToolTipText = "Light Curve Work Bench"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'PeriodToolStripButton
        '
        Me.PeriodToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PeriodToolStripButton.Image = CType(resources.GetObject("PeriodToolStripButton.Image"), System.Drawing.Image)
        Me.PeriodToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PeriodToolStripButton.Name = "PeriodToolStripButton"
        Me.PeriodToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.PeriodToolStripButton.Text = "Phased Light Curve"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'ZoomOnFirstObsSetToolStripButton
        '
        Me.ZoomOnFirstObsSetToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomOnFirstObsSetToolStripButton.Image = CType(resources.GetObject("ZoomOnFirstObsSetToolStripButton.Image"), System.Drawing.Image)
        Me.ZoomOnFirstObsSetToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomOnFirstObsSetToolStripButton.Name = "ZoomOnFirstObsSetToolStripButton"
        Me.ZoomOnFirstObsSetToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.ZoomOnFirstObsSetToolStripButton.Text = "Zoom On First Observation Set"
        Me.ZoomOnFirstObsSetToolStripButton.ToolTipText = "Enlarging selection interval"
        '
        'ZoomOnPreviousObsSetToolStripButton
        '
        Me.ZoomOnPreviousObsSetToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomOnPreviousObsSetToolStripButton.Image = CType(resources.GetObject("ZoomOnPreviousObsSetToolStripButton.Image"), System.Drawing.Image)
        Me.ZoomOnPreviousObsSetToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomOnPreviousObsSetToolStripButton.Name = "ZoomOnPreviousObsSetToolStripButton"
        Me.ZoomOnPreviousObsSetToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.ZoomOnPreviousObsSetToolStripButton.Text = "Zoom On Previous Observation Set"
        Me.ZoomOnPreviousObsSetToolStripButton.ToolTipText = "Reducing selection interval"
        '
        'ZoomOnActiveObsSetToolStripButton
        '
        Me.ZoomOnActiveObsSetToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomOnActiveObsSetToolStripButton.Image = CType(resources.GetObject("ZoomOnActiveObsSetToolStripButton.Image"), System.Drawing.Image)
        Me.ZoomOnActiveObsSetToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomOnActiveObsSetToolStripButton.Name = "ZoomOnActiveObsSetToolStripButton"
        Me.ZoomOnActiveObsSetToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.ZoomOnActiveObsSetToolStripButton.Text = "Zoom On Active Observation Set"
        Me.ZoomOnActiveObsSetToolStripButton.ToolTipText = "Enlarging selection interval"
        '
        'ZoomOnNextObsSetToolStripButton
        '
        Me.ZoomOnNextObsSetToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomOnNextObsSetToolStripButton.Image = CType(resources.GetObject("ZoomOnNextObsSetToolStripButton.Image"), System.Drawing.Image)
        Me.ZoomOnNextObsSetToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomOnNextObsSetToolStripButton.Name = "ZoomOnNextObsSetToolStripButton"
        Me.ZoomOnNextObsSetToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.ZoomOnNextObsSetToolStripButton.Text = "Zoom On Next Observation Set"
        Me.ZoomOnNextObsSetToolStripButton.ToolTipText = "Enlarging selection interval"
        '
        'ZoomOnLastObsSetToolStripButton
        '
        Me.ZoomOnLastObsSetToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomOnLastObsSetToolStripButton.Image = CType(resources.GetObject("ZoomOnLastObsSetToolStripButton.Image"), System.Drawing.Image)
        Me.ZoomOnLastObsSetToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomOnLastObsSetToolStripButton.Name = "ZoomOnLastObsSetToolStripButton"
        Me.ZoomOnLastObsSetToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.ZoomOnLastObsSetToolStripButton.Text = "Zoom On Last Observation Set"
        Me.ZoomOnLastObsSetToolStripButton.ToolTipText = "Enlarging selection interval"
        '
        'ObsSetPropertiesToolStripButton
        '
        Me.ObsSetPropertiesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ObsSetPropertiesToolStripButton.Image = CType(resources.GetObject("ObsSetPropertiesToolStripButton.Image"), System.Drawing.Image)
        Me.ObsSetPropertiesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ObsSetPropertiesToolStripButton.Name = "ObsSetPropertiesToolStripButton"
        Me.ObsSetPropertiesToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.ObsSetPropertiesToolStripButton.Text = "Custom Zoom"
        Me.ObsSetPropertiesToolStripButton.ToolTipText = "Zoom selected time interval"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'InfoToolStripButton
        '
        Me.InfoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InfoToolStripButton.Image = CType(resources.GetObject("InfoToolStripButton.Image"), System.Drawing.Image)
        Me.InfoToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.InfoToolStripButton.Name = "InfoToolStripButton"
        Me.InfoToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.InfoToolStripButton.Text = "Observation Set Information"
        Me.InfoToolStripButton.ToolTipText = "Hide infoBox"
        '
        'TextualViewToolStripButton
        '
        Me.TextualViewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TextualViewToolStripButton.Image = CType(resources.GetObject("TextualViewToolStripButton.Image"), System.Drawing.Image)
        Me.TextualViewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TextualViewToolStripButton.Name = "TextualViewToolStripButton"
        Me.TextualViewToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.TextualViewToolStripButton.Text = "Textual View"
        Me.TextualViewToolStripButton.ToolTipText = "Show textual view"
        '
        'ObsWinPropertiesToolStripButton
        '
        Me.ObsWinPropertiesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ObsWinPropertiesToolStripButton.Image = CType(resources.GetObject("ObsWinPropertiesToolStripButton.Image"), System.Drawing.Image)
        Me.ObsWinPropertiesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ObsWinPropertiesToolStripButton.Name = "ObsWinPropertiesToolStripButton"
        Me.ObsWinPropertiesToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.ObsWinPropertiesToolStripButton.Text = "Observing Window Properties"
        Me.ObsWinPropertiesToolStripButton.ToolTipText = "Observing Window Properties"
        '
        'NotePadToolStripButton
        '
        Me.NotePadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NotePadToolStripButton.Image = CType(resources.GetObject("NotePadToolStripButton.Image"), System.Drawing.Image)
        Me.NotePadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NotePadToolStripButton.Name = "NotePadToolStripButton"
        Me.NotePadToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.NotePadToolStripButton.Text = "Show notepad"
        Me.NotePadToolStripButton.ToolTipText = "Show BelreNo's NotePad"
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(28, 28)
        Me.HelpToolStripButton.Text = "Help?"
        Me.HelpToolStripButton.ToolTipText = "Show BelreNo's Help"
        '
        'Chart2
        '
        Me.Chart2.BackColor = System.Drawing.Color.OliveDrab
        ChartArea3.Area3DStyle.WallWidth = 4
        ChartArea3.AxisX.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea3.AxisX.MajorGrid.Enabled = False
        ChartArea3.AxisX.MajorTickMark.Enabled = False
        ChartArea3.AxisX.Title = "JD"
        ChartArea3.AxisY.Crossing = Double.MaxValue
        ChartArea3.AxisY.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea3.AxisY.IsReversed = True
        ChartArea3.AxisY.Title = "Magnitude"
        ChartArea3.Name = "ChartArea1"
        ChartArea3.Position.Auto = False
        ChartArea3.Position.Height = 86.5163!
        ChartArea3.Position.Width = 90.0!
        ChartArea3.Position.X = 1.0!
        ChartArea3.Position.Y = 1.0!
        Me.Chart2.ChartAreas.Add(ChartArea3)
        Legend1.Enabled = False
        Legend1.Name = "Legend1"
        Me.Chart2.Legends.Add(Legend1)
        Me.Chart2.Location = New System.Drawing.Point(193, 86)
        Me.Chart2.Margin = New System.Windows.Forms.Padding(2)
        Me.Chart2.Name = "Chart2"
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series1.IsVisibleInLegend = False
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Series2.BorderColor = System.Drawing.Color.White
        Series2.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        Series2.BorderWidth = 2
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series2.Color = System.Drawing.Color.LightGray
        Series2.IsVisibleInLegend = False
        Series2.Legend = "Legend1"
        Series2.MarkerColor = System.Drawing.Color.White
        Series2.Name = "Series2"
        Series3.BorderColor = System.Drawing.Color.White
        Series3.BorderWidth = 2
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.ErrorBar
        Series3.Color = System.Drawing.Color.Red
        Series3.Legend = "Legend1"
        Series3.MarkerBorderWidth = 0
        Series3.MarkerSize = 8
        Series3.Name = "Series3"
        Series3.YValuesPerPoint = 3
        Me.Chart2.Series.Add(Series1)
        Me.Chart2.Series.Add(Series2)
        Me.Chart2.Series.Add(Series3)
        Me.Chart2.Size = New System.Drawing.Size(754, 462)
        Me.Chart2.TabIndex = 2
        Me.Chart2.Text = "Chart1"
        Title1.Name = "Title1"
        Title1.Text = "NGC1058_N"
        Me.Chart2.Titles.Add(Title1)
        Me.Chart2.Visible = False
        '
        'MouseLabel
        '
        Me.MouseLabel.AutoSize = True
        Me.MouseLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MouseLabel.Location = New System.Drawing.Point(771, 658)
        Me.MouseLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MouseLabel.Name = "MouseLabel"
        Me.MouseLabel.Size = New System.Drawing.Size(115, 14)
        Me.MouseLabel.TabIndex = 3
        Me.MouseLabel.Text = "Move Observation Set"
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.Location = New System.Drawing.Point(454, 26)
        Me.TitleLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(12, 18)
        Me.TitleLabel.TabIndex = 4
        Me.TitleLabel.Text = " "
        Me.TitleLabel.Visible = False
        '
        'XAxisTitleLabel
        '
        Me.XAxisTitleLabel.AutoSize = True
        Me.XAxisTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XAxisTitleLabel.ForeColor = System.Drawing.Color.Black
        Me.XAxisTitleLabel.Location = New System.Drawing.Point(416, 658)
        Me.XAxisTitleLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.XAxisTitleLabel.Name = "XAxisTitleLabel"
        Me.XAxisTitleLabel.Size = New System.Drawing.Size(78, 14)
        Me.XAxisTitleLabel.TabIndex = 6
        Me.XAxisTitleLabel.Text = "X-Axis Title"
        '
        'ScrollDown_Btn
        '
        Me.ScrollDown_Btn.Image = CType(resources.GetObject("ScrollDown_Btn.Image"), System.Drawing.Image)
        Me.ScrollDown_Btn.Location = New System.Drawing.Point(126, 528)
        Me.ScrollDown_Btn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ScrollDown_Btn.Name = "ScrollDown_Btn"
        Me.ScrollDown_Btn.Size = New System.Drawing.Size(33, 34)
        Me.ScrollDown_Btn.TabIndex = 10
        Me.ScrollDown_Btn.UseVisualStyleBackColor = True
        Me.ScrollDown_Btn.Visible = False
        '
        'ScrollUp_Btn
        '
        Me.ScrollUp_Btn.Image = CType(resources.GetObject("ScrollUp_Btn.Image"), System.Drawing.Image)
        Me.ScrollUp_Btn.Location = New System.Drawing.Point(126, 100)
        Me.ScrollUp_Btn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ScrollUp_Btn.Name = "ScrollUp_Btn"
        Me.ScrollUp_Btn.Size = New System.Drawing.Size(33, 34)
        Me.ScrollUp_Btn.TabIndex = 9
        Me.ScrollUp_Btn.UseVisualStyleBackColor = True
        Me.ScrollUp_Btn.Visible = False
        '
        'ScrollRight_Btn
        '
        Me.ScrollRight_Btn.Image = CType(resources.GetObject("ScrollRight_Btn.Image"), System.Drawing.Image)
        Me.ScrollRight_Btn.Location = New System.Drawing.Point(1017, 640)
        Me.ScrollRight_Btn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ScrollRight_Btn.Name = "ScrollRight_Btn"
        Me.ScrollRight_Btn.Size = New System.Drawing.Size(33, 34)
        Me.ScrollRight_Btn.TabIndex = 8
        Me.ScrollRight_Btn.UseVisualStyleBackColor = True
        Me.ScrollRight_Btn.Visible = False
        '
        'ScrollLeft_Btn
        '
        Me.ScrollLeft_Btn.Image = CType(resources.GetObject("ScrollLeft_Btn.Image"), System.Drawing.Image)
        Me.ScrollLeft_Btn.Location = New System.Drawing.Point(165, 645)
        Me.ScrollLeft_Btn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ScrollLeft_Btn.Name = "ScrollLeft_Btn"
        Me.ScrollLeft_Btn.Size = New System.Drawing.Size(33, 34)
        Me.ScrollLeft_Btn.TabIndex = 7
        Me.ScrollLeft_Btn.UseVisualStyleBackColor = True
        Me.ScrollLeft_Btn.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToClipboardToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(181, 48)
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "Copy to Clipboard"
        '
        'ObsWindowForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1200, 692)
        Me.Controls.Add(Me.ScrollDown_Btn)
        Me.Controls.Add(Me.ScrollUp_Btn)
        Me.Controls.Add(Me.ScrollRight_Btn)
        Me.Controls.Add(Me.ScrollLeft_Btn)
        Me.Controls.Add(Me.XAxisTitleLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.MouseLabel)
        Me.Controls.Add(Me.Chart2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.ForeColor = System.Drawing.Color.Blue
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ObsWindowForm"
        Me.Text = "BelreNo: Observing Window"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
