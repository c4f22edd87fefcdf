<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LCWorkbenchForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.WB_TC = New System.Windows.Forms.TabControl()
        Me.Stat_TP = New System.Windows.Forms.TabPage()
        Me.Bin_TP = New System.Windows.Forms.TabPage()
        Me.Poly_TP = New System.Windows.Forms.TabPage()
        Me.Lowess_TP = New System.Windows.Forms.TabPage()
        Me.Stat_TB = New System.Windows.Forms.TextBox()
        Me.MeanStdDev_CB = New System.Windows.Forms.CheckBox()
        Me.Refresh_Btn = New System.Windows.Forms.Button()
        Me.BinSize_Lbl = New System.Windows.Forms.Label()
        Me.BinSize_UD = New System.Windows.Forms.NumericUpDown()
        Me.BinUnit_CB = New System.Windows.Forms.ComboBox()
        Me.BinEach_CB = New System.Windows.Forms.CheckBox()
        Me.GrayOut_CB = New System.Windows.Forms.CheckBox()
        Me.BinColor_Lbl = New System.Windows.Forms.Label()
        Me.BinColor_Btn = New System.Windows.Forms.Button()
        Me.BinErrorColor_Lbl = New System.Windows.Forms.Label()
        Me.BinErrorColor_Btn = New System.Windows.Forms.Button()
        Me.BinDotSize_Lbl = New System.Windows.Forms.Label()
        Me.BinDotSize_UD = New System.Windows.Forms.NumericUpDown()
        Me.BinErrorBars_CB = New System.Windows.Forms.CheckBox()
        Me.Bin_Btn = New System.Windows.Forms.Button()
        Me.PolyDegree_Lbl = New System.Windows.Forms.Label()
        Me.PolyDegree_UD = New System.Windows.Forms.NumericUpDown()
        Me.PolyCurveSize_Lbl = New System.Windows.Forms.Label()
        Me.PolyCurveSize_UD = New System.Windows.Forms.NumericUpDown()
        Me.PolyColor_Lbl = New System.Windows.Forms.Label()
        Me.PolyColor_Btn = New System.Windows.Forms.Button()
        Me.PolyResult_TB = New System.Windows.Forms.TextBox()
        Me.PolyFit_Btn = New System.Windows.Forms.Button()
        Me.PolyClear_Btn = New System.Windows.Forms.Button()
        Me.LowessF_Lbl = New System.Windows.Forms.Label()
        Me.LowessF_UD = New System.Windows.Forms.NumericUpDown()
        Me.LowessNSteps_Lbl = New System.Windows.Forms.Label()
        Me.LowessNSteps_UD = New System.Windows.Forms.NumericUpDown()
        Me.LowessConfidence_Lbl = New System.Windows.Forms.Label()
        Me.LowessConfidence_UD = New System.Windows.Forms.NumericUpDown()
        Me.LowessCurveSize_Lbl = New System.Windows.Forms.Label()
        Me.LowessCurveSize_UD = New System.Windows.Forms.NumericUpDown()
        Me.LowessColor_Lbl = New System.Windows.Forms.Label()
        Me.LowessColor_Btn = New System.Windows.Forms.Button()
        Me.LowessOutliersVisible_CB = New System.Windows.Forms.CheckBox()
        Me.LowessOutliersDeactivate_CB = New System.Windows.Forms.CheckBox()
        Me.Lowess_PB = New System.Windows.Forms.ProgressBar()
        Me.LowessRun_Btn = New System.Windows.Forms.Button()
        Me.LowessCancel_Btn = New System.Windows.Forms.Button()
        Me.LowessHide_Btn = New System.Windows.Forms.Button()
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.WB_TC.SuspendLayout()
        Me.Stat_TP.SuspendLayout()
        Me.Bin_TP.SuspendLayout()
        Me.Poly_TP.SuspendLayout()
        Me.Lowess_TP.SuspendLayout()
        CType(Me.BinSize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BinDotSize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PolyDegree_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PolyCurveSize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LowessF_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LowessNSteps_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LowessConfidence_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LowessCurveSize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WB_TC
        '
        Me.WB_TC.Controls.Add(Me.Stat_TP)
        Me.WB_TC.Controls.Add(Me.Bin_TP)
        Me.WB_TC.Controls.Add(Me.Poly_TP)
        Me.WB_TC.Controls.Add(Me.Lowess_TP)
        Me.WB_TC.Location = New System.Drawing.Point(6, 6)
        Me.WB_TC.Name = "WB_TC"
        Me.WB_TC.Size = New System.Drawing.Size(348, 262)
        Me.WB_TC.TabIndex = 0
        '
        'Stat_TP
        '
        Me.Stat_TP.Controls.Add(Me.Refresh_Btn)
        Me.Stat_TP.Controls.Add(Me.MeanStdDev_CB)
        Me.Stat_TP.Controls.Add(Me.Stat_TB)
        Me.Stat_TP.Location = New System.Drawing.Point(4, 22)
        Me.Stat_TP.Name = "Stat_TP"
        Me.Stat_TP.Size = New System.Drawing.Size(340, 236)
        Me.Stat_TP.Text = "Statistics"
        Me.Stat_TP.UseVisualStyleBackColor = True
        '
        'Bin_TP
        '
        Me.Bin_TP.Controls.Add(Me.Bin_Btn)
        Me.Bin_TP.Controls.Add(Me.BinErrorBars_CB)
        Me.Bin_TP.Controls.Add(Me.BinDotSize_UD)
        Me.Bin_TP.Controls.Add(Me.BinDotSize_Lbl)
        Me.Bin_TP.Controls.Add(Me.BinErrorColor_Btn)
        Me.Bin_TP.Controls.Add(Me.BinErrorColor_Lbl)
        Me.Bin_TP.Controls.Add(Me.BinColor_Btn)
        Me.Bin_TP.Controls.Add(Me.BinColor_Lbl)
        Me.Bin_TP.Controls.Add(Me.GrayOut_CB)
        Me.Bin_TP.Controls.Add(Me.BinEach_CB)
        Me.Bin_TP.Controls.Add(Me.BinUnit_CB)
        Me.Bin_TP.Controls.Add(Me.BinSize_UD)
        Me.Bin_TP.Controls.Add(Me.BinSize_Lbl)
        Me.Bin_TP.Location = New System.Drawing.Point(4, 22)
        Me.Bin_TP.Name = "Bin_TP"
        Me.Bin_TP.Size = New System.Drawing.Size(340, 236)
        Me.Bin_TP.Text = "Binning"
        Me.Bin_TP.UseVisualStyleBackColor = True
        '
        'Poly_TP
        '
        Me.Poly_TP.Controls.Add(Me.PolyClear_Btn)
        Me.Poly_TP.Controls.Add(Me.PolyFit_Btn)
        Me.Poly_TP.Controls.Add(Me.PolyResult_TB)
        Me.Poly_TP.Controls.Add(Me.PolyColor_Btn)
        Me.Poly_TP.Controls.Add(Me.PolyColor_Lbl)
        Me.Poly_TP.Controls.Add(Me.PolyCurveSize_UD)
        Me.Poly_TP.Controls.Add(Me.PolyCurveSize_Lbl)
        Me.Poly_TP.Controls.Add(Me.PolyDegree_UD)
        Me.Poly_TP.Controls.Add(Me.PolyDegree_Lbl)
        Me.Poly_TP.Location = New System.Drawing.Point(4, 22)
        Me.Poly_TP.Name = "Poly_TP"
        Me.Poly_TP.Size = New System.Drawing.Size(340, 236)
        Me.Poly_TP.Text = "Polynomial fit"
        Me.Poly_TP.UseVisualStyleBackColor = True
        '
        'Lowess_TP
        '
        Me.Lowess_TP.Controls.Add(Me.LowessHide_Btn)
        Me.Lowess_TP.Controls.Add(Me.LowessCancel_Btn)
        Me.Lowess_TP.Controls.Add(Me.LowessRun_Btn)
        Me.Lowess_TP.Controls.Add(Me.Lowess_PB)
        Me.Lowess_TP.Controls.Add(Me.LowessOutliersDeactivate_CB)
        Me.Lowess_TP.Controls.Add(Me.LowessOutliersVisible_CB)
        Me.Lowess_TP.Controls.Add(Me.LowessColor_Btn)
        Me.Lowess_TP.Controls.Add(Me.LowessColor_Lbl)
        Me.Lowess_TP.Controls.Add(Me.LowessCurveSize_UD)
        Me.Lowess_TP.Controls.Add(Me.LowessCurveSize_Lbl)
        Me.Lowess_TP.Controls.Add(Me.LowessConfidence_UD)
        Me.Lowess_TP.Controls.Add(Me.LowessConfidence_Lbl)
        Me.Lowess_TP.Controls.Add(Me.LowessNSteps_UD)
        Me.Lowess_TP.Controls.Add(Me.LowessNSteps_Lbl)
        Me.Lowess_TP.Controls.Add(Me.LowessF_UD)
        Me.Lowess_TP.Controls.Add(Me.LowessF_Lbl)
        Me.Lowess_TP.Location = New System.Drawing.Point(4, 22)
        Me.Lowess_TP.Name = "Lowess_TP"
        Me.Lowess_TP.Size = New System.Drawing.Size(340, 236)
        Me.Lowess_TP.Text = "LOWESS"
        Me.Lowess_TP.UseVisualStyleBackColor = True
        '
        'Stat_TB
        '
        Me.Stat_TB.Location = New System.Drawing.Point(6, 6)
        Me.Stat_TB.Name = "Stat_TB"
        Me.Stat_TB.Size = New System.Drawing.Size(326, 150)
        Me.Stat_TB.TabIndex = 0
        Me.Stat_TB.Multiline = True
        Me.Stat_TB.ReadOnly = True
        Me.Stat_TB.BackColor = System.Drawing.SystemColors.Window
        '
        'MeanStdDev_CB
        '
        Me.MeanStdDev_CB.AutoSize = True
        Me.MeanStdDev_CB.Location = New System.Drawing.Point(6, 166)
        Me.MeanStdDev_CB.Name = "MeanStdDev_CB"
        Me.MeanStdDev_CB.Size = New System.Drawing.Size(212, 17)
        Me.MeanStdDev_CB.TabIndex = 1
        Me.MeanStdDev_CB.Text = "Draw mean and standard deviation lines"
        Me.MeanStdDev_CB.UseVisualStyleBackColor = True
        '
        'Refresh_Btn
        '
        Me.Refresh_Btn.Location = New System.Drawing.Point(6, 194)
        Me.Refresh_Btn.Name = "Refresh_Btn"
        Me.Refresh_Btn.Size = New System.Drawing.Size(110, 23)
        Me.Refresh_Btn.TabIndex = 2
        Me.Refresh_Btn.Text = "Take observations"
        Me.Refresh_Btn.UseVisualStyleBackColor = True
        '
        'BinSize_Lbl
        '
        Me.BinSize_Lbl.AutoSize = True
        Me.BinSize_Lbl.Location = New System.Drawing.Point(6, 12)
        Me.BinSize_Lbl.Name = "BinSize_Lbl"
        Me.BinSize_Lbl.Size = New System.Drawing.Size(45, 13)
        Me.BinSize_Lbl.TabIndex = 0
        Me.BinSize_Lbl.Text = "Bin size"
        '
        'BinSize_UD
        '
        Me.BinSize_UD.Location = New System.Drawing.Point(110, 9)
        Me.BinSize_UD.Name = "BinSize_UD"
        Me.BinSize_UD.Size = New System.Drawing.Size(70, 20)
        Me.BinSize_UD.TabIndex = 1
        Me.BinSize_UD.DecimalPlaces = 3
        Me.BinSize_UD.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.BinSize_UD.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.BinSize_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.BinSize_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BinUnit_CB
        '
        Me.BinUnit_CB.Location = New System.Drawing.Point(190, 9)
        Me.BinUnit_CB.Name = "BinUnit_CB"
        Me.BinUnit_CB.Size = New System.Drawing.Size(80, 21)
        Me.BinUnit_CB.TabIndex = 2
        Me.BinUnit_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'BinEach_CB
        '
        Me.BinEach_CB.AutoSize = True
        Me.BinEach_CB.Location = New System.Drawing.Point(6, 40)
        Me.BinEach_CB.Name = "BinEach_CB"
        Me.BinEach_CB.Size = New System.Drawing.Size(150, 17)
        Me.BinEach_CB.TabIndex = 3
        Me.BinEach_CB.Text = "Bin each set separately"
        Me.BinEach_CB.UseVisualStyleBackColor = True
        '
        'GrayOut_CB
        '
        Me.GrayOut_CB.AutoSize = True
        Me.GrayOut_CB.Location = New System.Drawing.Point(6, 63)
        Me.GrayOut_CB.Name = "GrayOut_CB"
        Me.GrayOut_CB.Size = New System.Drawing.Size(157, 17)
        Me.GrayOut_CB.TabIndex = 4
        Me.GrayOut_CB.Text = "Gray out the original sets"
        Me.GrayOut_CB.UseVisualStyleBackColor = True
        '
        'BinColor_Lbl
        '
        Me.BinColor_Lbl.AutoSize = True
        Me.BinColor_Lbl.Location = New System.Drawing.Point(6, 94)
        Me.BinColor_Lbl.Name = "BinColor_Lbl"
        Me.BinColor_Lbl.Size = New System.Drawing.Size(63, 13)
        Me.BinColor_Lbl.TabIndex = 5
        Me.BinColor_Lbl.Text = "Point color"
        '
        'BinColor_Btn
        '
        Me.BinColor_Btn.Location = New System.Drawing.Point(110, 89)
        Me.BinColor_Btn.Name = "BinColor_Btn"
        Me.BinColor_Btn.Size = New System.Drawing.Size(50, 22)
        Me.BinColor_Btn.TabIndex = 6
        Me.BinColor_Btn.Text = ""
        Me.BinColor_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BinColor_Btn.UseVisualStyleBackColor = False
        '
        'BinErrorColor_Lbl
        '
        Me.BinErrorColor_Lbl.AutoSize = True
        Me.BinErrorColor_Lbl.Location = New System.Drawing.Point(6, 122)
        Me.BinErrorColor_Lbl.Name = "BinErrorColor_Lbl"
        Me.BinErrorColor_Lbl.Size = New System.Drawing.Size(85, 13)
        Me.BinErrorColor_Lbl.TabIndex = 7
        Me.BinErrorColor_Lbl.Text = "Error bar color"
        '
        'BinErrorColor_Btn
        '
        Me.BinErrorColor_Btn.Location = New System.Drawing.Point(110, 117)
        Me.BinErrorColor_Btn.Name = "BinErrorColor_Btn"
        Me.BinErrorColor_Btn.Size = New System.Drawing.Size(50, 22)
        Me.BinErrorColor_Btn.TabIndex = 8
        Me.BinErrorColor_Btn.Text = ""
        Me.BinErrorColor_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BinErrorColor_Btn.UseVisualStyleBackColor = False
        '
        'BinDotSize_Lbl
        '
        Me.BinDotSize_Lbl.AutoSize = True
        Me.BinDotSize_Lbl.Location = New System.Drawing.Point(6, 150)
        Me.BinDotSize_Lbl.Name = "BinDotSize_Lbl"
        Me.BinDotSize_Lbl.Size = New System.Drawing.Size(52, 13)
        Me.BinDotSize_Lbl.TabIndex = 9
        Me.BinDotSize_Lbl.Text = "Point size"
        '
        'BinDotSize_UD
        '
        Me.BinDotSize_UD.Location = New System.Drawing.Point(110, 147)
        Me.BinDotSize_UD.Name = "BinDotSize_UD"
        Me.BinDotSize_UD.Size = New System.Drawing.Size(50, 20)
        Me.BinDotSize_UD.TabIndex = 10
        Me.BinDotSize_UD.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.BinDotSize_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BinDotSize_UD.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'BinErrorBars_CB
        '
        Me.BinErrorBars_CB.AutoSize = True
        Me.BinErrorBars_CB.Location = New System.Drawing.Point(180, 149)
        Me.BinErrorBars_CB.Name = "BinErrorBars_CB"
        Me.BinErrorBars_CB.Size = New System.Drawing.Size(98, 17)
        Me.BinErrorBars_CB.TabIndex = 11
        Me.BinErrorBars_CB.Text = "Show error bars"
        Me.BinErrorBars_CB.UseVisualStyleBackColor = True
        '
        'Bin_Btn
        '
        Me.Bin_Btn.Location = New System.Drawing.Point(6, 194)
        Me.Bin_Btn.Name = "Bin_Btn"
        Me.Bin_Btn.Size = New System.Drawing.Size(120, 23)
        Me.Bin_Btn.TabIndex = 12
        Me.Bin_Btn.Text = "Create binned sets"
        Me.Bin_Btn.UseVisualStyleBackColor = True
        '
        'PolyDegree_Lbl
        '
        Me.PolyDegree_Lbl.AutoSize = True
        Me.PolyDegree_Lbl.Location = New System.Drawing.Point(6, 12)
        Me.PolyDegree_Lbl.Name = "PolyDegree_Lbl"
        Me.PolyDegree_Lbl.Size = New System.Drawing.Size(42, 13)
        Me.PolyDegree_Lbl.TabIndex = 0
        Me.PolyDegree_Lbl.Text = "Degree"
        '
        'PolyDegree_UD
        '
        Me.PolyDegree_UD.Location = New System.Drawing.Point(110, 9)
        Me.PolyDegree_UD.Name = "PolyDegree_UD"
        Me.PolyDegree_UD.Size = New System.Drawing.Size(50, 20)
        Me.PolyDegree_UD.TabIndex = 1
        Me.PolyDegree_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PolyDegree_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PolyDegree_UD.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'PolyCurveSize_Lbl
        '
        Me.PolyCurveSize_Lbl.AutoSize = True
        Me.PolyCurveSize_Lbl.Location = New System.Drawing.Point(6, 40)
        Me.PolyCurveSize_Lbl.Name = "PolyCurveSize_Lbl"
        Me.PolyCurveSize_Lbl.Size = New System.Drawing.Size(54, 13)
        Me.PolyCurveSize_Lbl.TabIndex = 2
        Me.PolyCurveSize_Lbl.Text = "Line width"
        '
        'PolyCurveSize_UD
        '
        Me.PolyCurveSize_UD.Location = New System.Drawing.Point(110, 37)
        Me.PolyCurveSize_UD.Name = "PolyCurveSize_UD"
        Me.PolyCurveSize_UD.Size = New System.Drawing.Size(50, 20)
        Me.PolyCurveSize_UD.TabIndex = 3
        Me.PolyCurveSize_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PolyCurveSize_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PolyCurveSize_UD.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'PolyColor_Lbl
        '
        Me.PolyColor_Lbl.AutoSize = True
        Me.PolyColor_Lbl.Location = New System.Drawing.Point(180, 40)
        Me.PolyColor_Lbl.Name = "PolyColor_Lbl"
        Me.PolyColor_Lbl.Size = New System.Drawing.Size(31, 13)
        Me.PolyColor_Lbl.TabIndex = 4
        Me.PolyColor_Lbl.Text = "Color"
        '
        'PolyColor_Btn
        '
        Me.PolyColor_Btn.Location = New System.Drawing.Point(230, 35)
        Me.PolyColor_Btn.Name = "PolyColor_Btn"
        Me.PolyColor_Btn.Size = New System.Drawing.Size(50, 22)
        Me.PolyColor_Btn.TabIndex = 5
        Me.PolyColor_Btn.Text = ""
        Me.PolyColor_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PolyColor_Btn.UseVisualStyleBackColor = False
        '
        'PolyResult_TB
        '
        Me.PolyResult_TB.Location = New System.Drawing.Point(6, 66)
        Me.PolyResult_TB.Name = "PolyResult_TB"
        Me.PolyResult_TB.Size = New System.Drawing.Size(326, 120)
        Me.PolyResult_TB.TabIndex = 6
        Me.PolyResult_TB.Multiline = True
        Me.PolyResult_TB.ReadOnly = True
        Me.PolyResult_TB.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.PolyResult_TB.BackColor = System.Drawing.SystemColors.Window
        '
        'PolyFit_Btn
        '
        Me.PolyFit_Btn.Location = New System.Drawing.Point(6, 194)
        Me.PolyFit_Btn.Name = "PolyFit_Btn"
        Me.PolyFit_Btn.Size = New System.Drawing.Size(75, 23)
        Me.PolyFit_Btn.TabIndex = 7
        Me.PolyFit_Btn.Text = "Fit"
        Me.PolyFit_Btn.UseVisualStyleBackColor = True
        '
        'PolyClear_Btn
        '
        Me.PolyClear_Btn.Location = New System.Drawing.Point(90, 194)
        Me.PolyClear_Btn.Name = "PolyClear_Btn"
        Me.PolyClear_Btn.Size = New System.Drawing.Size(100, 23)
        Me.PolyClear_Btn.TabIndex = 8
        Me.PolyClear_Btn.Text = "Remove all fits"
        Me.PolyClear_Btn.UseVisualStyleBackColor = True
        '
        'LowessF_Lbl
        '
        Me.LowessF_Lbl.AutoSize = True
        Me.LowessF_Lbl.Location = New System.Drawing.Point(6, 12)
        Me.LowessF_Lbl.Name = "LowessF_Lbl"
        Me.LowessF_Lbl.Size = New System.Drawing.Size(80, 13)
        Me.LowessF_Lbl.TabIndex = 0
        Me.LowessF_Lbl.Text = "Smoothing (%)"
        '
        'LowessF_UD
        '
        Me.LowessF_UD.Location = New System.Drawing.Point(130, 9)
        Me.LowessF_UD.Name = "LowessF_UD"
        Me.LowessF_UD.Size = New System.Drawing.Size(50, 20)
        Me.LowessF_UD.TabIndex = 1
        Me.LowessF_UD.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.LowessF_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LowessF_UD.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'LowessNSteps_Lbl
        '
        Me.LowessNSteps_Lbl.AutoSize = True
        Me.LowessNSteps_Lbl.Location = New System.Drawing.Point(6, 40)
        Me.LowessNSteps_Lbl.Name = "LowessNSteps_Lbl"
        Me.LowessNSteps_Lbl.Size = New System.Drawing.Size(93, 13)
        Me.LowessNSteps_Lbl.TabIndex = 2
        Me.LowessNSteps_Lbl.Text = "Robustness steps"
        '
        'LowessNSteps_UD
        '
        Me.LowessNSteps_UD.Location = New System.Drawing.Point(130, 37)
        Me.LowessNSteps_UD.Name = "LowessNSteps_UD"
        Me.LowessNSteps_UD.Size = New System.Drawing.Size(50, 20)
        Me.LowessNSteps_UD.TabIndex = 3
        Me.LowessNSteps_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.LowessNSteps_UD.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.LowessNSteps_UD.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'LowessConfidence_Lbl
        '
        Me.LowessConfidence_Lbl.AutoSize = True
        Me.LowessConfidence_Lbl.Location = New System.Drawing.Point(6, 68)
        Me.LowessConfidence_Lbl.Name = "LowessConfidence_Lbl"
        Me.LowessConfidence_Lbl.Size = New System.Drawing.Size(115, 13)
        Me.LowessConfidence_Lbl.TabIndex = 4
        Me.LowessConfidence_Lbl.Text = "Outlier limit (std. dev.)"
        '
        'LowessConfidence_UD
        '
        Me.LowessConfidence_UD.Location = New System.Drawing.Point(130, 65)
        Me.LowessConfidence_UD.Name = "LowessConfidence_UD"
        Me.LowessConfidence_UD.Size = New System.Drawing.Size(50, 20)
        Me.LowessConfidence_UD.TabIndex = 5
        Me.LowessConfidence_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.LowessConfidence_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LowessConfidence_UD.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'LowessCurveSize_Lbl
        '
        Me.LowessCurveSize_Lbl.AutoSize = True
        Me.LowessCurveSize_Lbl.Location = New System.Drawing.Point(6, 96)
        Me.LowessCurveSize_Lbl.Name = "LowessCurveSize_Lbl"
        Me.LowessCurveSize_Lbl.Size = New System.Drawing.Size(54, 13)
        Me.LowessCurveSize_Lbl.TabIndex = 6
        Me.LowessCurveSize_Lbl.Text = "Line width"
        '
        'LowessCurveSize_UD
        '
        Me.LowessCurveSize_UD.Location = New System.Drawing.Point(130, 93)
        Me.LowessCurveSize_UD.Name = "LowessCurveSize_UD"
        Me.LowessCurveSize_UD.Size = New System.Drawing.Size(50, 20)
        Me.LowessCurveSize_UD.TabIndex = 7
        Me.LowessCurveSize_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.LowessCurveSize_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LowessCurveSize_UD.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'LowessColor_Lbl
        '
        Me.LowessColor_Lbl.AutoSize = True
        Me.LowessColor_Lbl.Location = New System.Drawing.Point(200, 96)
        Me.LowessColor_Lbl.Name = "LowessColor_Lbl"
        Me.LowessColor_Lbl.Size = New System.Drawing.Size(31, 13)
        Me.LowessColor_Lbl.TabIndex = 8
        Me.LowessColor_Lbl.Text = "Color"
        '
        'LowessColor_Btn
        '
        Me.LowessColor_Btn.Location = New System.Drawing.Point(240, 91)
        Me.LowessColor_Btn.Name = "LowessColor_Btn"
        Me.LowessColor_Btn.Size = New System.Drawing.Size(50, 22)
        Me.LowessColor_Btn.TabIndex = 9
        Me.LowessColor_Btn.Text = ""
        Me.LowessColor_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LowessColor_Btn.UseVisualStyleBackColor = False
        '
        'LowessOutliersVisible_CB
        '
        Me.LowessOutliersVisible_CB.AutoSize = True
        Me.LowessOutliersVisible_CB.Location = New System.Drawing.Point(6, 122)
        Me.LowessOutliersVisible_CB.Name = "LowessOutliersVisible_CB"
        Me.LowessOutliersVisible_CB.Size = New System.Drawing.Size(96, 17)
        Me.LowessOutliersVisible_CB.TabIndex = 10
        Me.LowessOutliersVisible_CB.Text = "Show outliers"
        Me.LowessOutliersVisible_CB.UseVisualStyleBackColor = True
        '
        'LowessOutliersDeactivate_CB
        '
        Me.LowessOutliersDeactivate_CB.AutoSize = True
        Me.LowessOutliersDeactivate_CB.Location = New System.Drawing.Point(130, 122)
        Me.LowessOutliersDeactivate_CB.Name = "LowessOutliersDeactivate_CB"
        Me.LowessOutliersDeactivate_CB.Size = New System.Drawing.Size(130, 17)
        Me.LowessOutliersDeactivate_CB.TabIndex = 11
        Me.LowessOutliersDeactivate_CB.Text = "Deactivate outliers"
        Me.LowessOutliersDeactivate_CB.UseVisualStyleBackColor = True
        '
        'Lowess_PB
        '
        Me.Lowess_PB.Location = New System.Drawing.Point(6, 160)
        Me.Lowess_PB.Name = "Lowess_PB"
        Me.Lowess_PB.Size = New System.Drawing.Size(326, 16)
        Me.Lowess_PB.TabIndex = 12
        '
        'LowessRun_Btn
        '
        Me.LowessRun_Btn.Location = New System.Drawing.Point(6, 194)
        Me.LowessRun_Btn.Name = "LowessRun_Btn"
        Me.LowessRun_Btn.Size = New System.Drawing.Size(75, 23)
        Me.LowessRun_Btn.TabIndex = 13
        Me.LowessRun_Btn.Text = "Run"
        Me.LowessRun_Btn.UseVisualStyleBackColor = True
        '
        'LowessCancel_Btn
        '
        Me.LowessCancel_Btn.Location = New System.Drawing.Point(90, 194)
        Me.LowessCancel_Btn.Name = "LowessCancel_Btn"
        Me.LowessCancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.LowessCancel_Btn.TabIndex = 14
        Me.LowessCancel_Btn.Text = "Cancel"
        Me.LowessCancel_Btn.Enabled = False
        Me.LowessCancel_Btn.UseVisualStyleBackColor = True
        '
        'LowessHide_Btn
        '
        Me.LowessHide_Btn.Location = New System.Drawing.Point(174, 194)
        Me.LowessHide_Btn.Name = "LowessHide_Btn"
        Me.LowessHide_Btn.Size = New System.Drawing.Size(75, 23)
        Me.LowessHide_Btn.TabIndex = 15
        Me.LowessHide_Btn.Text = "Hide"
        Me.LowessHide_Btn.UseVisualStyleBackColor = True
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(279, 274)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Close_Btn.TabIndex = 1
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'LCWorkbenchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 304)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.WB_TC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LCWorkbenchForm"
        Me.Text = "Light curve workbench"
        CType(Me.BinSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BinDotSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PolyDegree_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PolyCurveSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LowessF_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LowessNSteps_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LowessConfidence_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LowessCurveSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WB_TC.ResumeLayout(False)
        Me.Stat_TP.ResumeLayout(False)
        Me.Stat_TP.PerformLayout()
        Me.Bin_TP.ResumeLayout(False)
        Me.Bin_TP.PerformLayout()
        Me.Poly_TP.ResumeLayout(False)
        Me.Poly_TP.PerformLayout()
        Me.Lowess_TP.ResumeLayout(False)
        Me.Lowess_TP.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents WB_TC As TabControl
    Friend WithEvents Stat_TP As TabPage
    Friend WithEvents Bin_TP As TabPage
    Friend WithEvents Poly_TP As TabPage
    Friend WithEvents Lowess_TP As TabPage
    Friend WithEvents Stat_TB As TextBox
    Friend WithEvents MeanStdDev_CB As CheckBox
    Friend WithEvents Refresh_Btn As Button
    Friend WithEvents BinSize_Lbl As Label
    Friend WithEvents BinSize_UD As NumericUpDown
    Friend WithEvents BinUnit_CB As ComboBox
    Friend WithEvents BinEach_CB As CheckBox
    Friend WithEvents GrayOut_CB As CheckBox
    Friend WithEvents BinColor_Lbl As Label
    Friend WithEvents BinColor_Btn As Button
    Friend WithEvents BinErrorColor_Lbl As Label
    Friend WithEvents BinErrorColor_Btn As Button
    Friend WithEvents BinDotSize_Lbl As Label
    Friend WithEvents BinDotSize_UD As NumericUpDown
    Friend WithEvents BinErrorBars_CB As CheckBox
    Friend WithEvents Bin_Btn As Button
    Friend WithEvents PolyDegree_Lbl As Label
    Friend WithEvents PolyDegree_UD As NumericUpDown
    Friend WithEvents PolyCurveSize_Lbl As Label
    Friend WithEvents PolyCurveSize_UD As NumericUpDown
    Friend WithEvents PolyColor_Lbl As Label
    Friend WithEvents PolyColor_Btn As Button
    Friend WithEvents PolyResult_TB As TextBox
    Friend WithEvents PolyFit_Btn As Button
    Friend WithEvents PolyClear_Btn As Button
    Friend WithEvents LowessF_Lbl As Label
    Friend WithEvents LowessF_UD As NumericUpDown
    Friend WithEvents LowessNSteps_Lbl As Label
    Friend WithEvents LowessNSteps_UD As NumericUpDown
    Friend WithEvents LowessConfidence_Lbl As Label
    Friend WithEvents LowessConfidence_UD As NumericUpDown
    Friend WithEvents LowessCurveSize_Lbl As Label
    Friend WithEvents LowessCurveSize_UD As NumericUpDown
    Friend WithEvents LowessColor_Lbl As Label
    Friend WithEvents LowessColor_Btn As Button
    Friend WithEvents LowessOutliersVisible_CB As CheckBox
    Friend WithEvents LowessOutliersDeactivate_CB As CheckBox
    Friend WithEvents Lowess_PB As ProgressBar
    Friend WithEvents LowessRun_Btn As Button
    Friend WithEvents LowessCancel_Btn As Button
    Friend WithEvents LowessHide_Btn As Button
    Friend WithEvents Close_Btn As Button
End Class
