<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PerWinInfoForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PerWinInfoForm))
        Me.Close_Btn = New System.Windows.Forms.Button()
        Me.PromPeriodDays_Lbl = New System.Windows.Forms.Label()
        Me.TimeSpan_TB = New System.Windows.Forms.TextBox()
        Me.PerWinTitle_TB = New System.Windows.Forms.TextBox()
        Me.ParentWinTitle_Lbl = New System.Windows.Forms.Label()
        Me.PromPeriodCycles_Lbl = New System.Windows.Forms.Label()
        Me.FreqCursorT_TB = New System.Windows.Forms.TextBox()
        Me.FreqCursorF_TB = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FreqCursorDerr_TB = New System.Windows.Forms.TextBox()
        Me.FreqCursorFerr_TB = New System.Windows.Forms.TextBox()
        Me.MNPL_Btn = New System.Windows.Forms.Button()
        Me.FAP2err_TB = New System.Windows.Forms.TextBox()
        Me.FAP1err_TB = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.FAP2_TB = New System.Windows.Forms.TextBox()
        Me.FAP1_TB = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Significance_PB = New System.Windows.Forms.PictureBox()
        Me.NbrObs_TB = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Epoch_TB = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TimeSpan_Lbl = New System.Windows.Forms.Label()
        Me.Epoch_Lbl = New System.Windows.Forms.Label()
        Me.Epoch_Btn = New System.Windows.Forms.Button()
        Me.Middle_GB = New System.Windows.Forms.GroupBox()
        Me.WWZTime_TB = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.WWZMiddle_GB = New System.Windows.Forms.GroupBox()
        Me.WWZValue_TB = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.WWZFrequency_TB = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.WWZPeriod_TB = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.MeanAmpl_Lbl = New System.Windows.Forms.Label()
        Me.MeanAmpl_TB = New System.Windows.Forms.TextBox()
        Me.Range_GB = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.RangeSteps_TB = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.RangeEnd_TB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RangeStart_TB = New System.Windows.Forms.TextBox()
        Me.EEBLS_GB = New System.Windows.Forms.GroupBox()
        Me.MidTransit_TB = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TransitDepth_TB = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TransitDuration_TB = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.IngressPhase_TB = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.EgressPhase_TB = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        CType(Me.Significance_PB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Middle_GB.SuspendLayout()
        Me.WWZMiddle_GB.SuspendLayout()
        Me.Range_GB.SuspendLayout()
        Me.EEBLS_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(181, 335)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(72, 25)
        Me.Close_Btn.TabIndex = 0
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'PromPeriodDays_Lbl
        '
        Me.PromPeriodDays_Lbl.AutoSize = True
        Me.PromPeriodDays_Lbl.Location = New System.Drawing.Point(11, 14)
        Me.PromPeriodDays_Lbl.Name = "PromPeriodDays_Lbl"
        Me.PromPeriodDays_Lbl.Size = New System.Drawing.Size(104, 13)
        Me.PromPeriodDays_Lbl.TabIndex = 1
        Me.PromPeriodDays_Lbl.Text = "Prominent Period d"
        '
        'TimeSpan_TB
        '
        Me.TimeSpan_TB.Location = New System.Drawing.Point(141, 247)
        Me.TimeSpan_TB.Name = "TimeSpan_TB"
        Me.TimeSpan_TB.ReadOnly = True
        Me.TimeSpan_TB.Size = New System.Drawing.Size(71, 20)
        Me.TimeSpan_TB.TabIndex = 2
        '
        'PerWinTitle_TB
        '
        Me.PerWinTitle_TB.Location = New System.Drawing.Point(93, 6)
        Me.PerWinTitle_TB.Name = "PerWinTitle_TB"
        Me.PerWinTitle_TB.ReadOnly = True
        Me.PerWinTitle_TB.Size = New System.Drawing.Size(322, 20)
        Me.PerWinTitle_TB.TabIndex = 4
        '
        'ParentWinTitle_Lbl
        '
        Me.ParentWinTitle_Lbl.AutoSize = True
        Me.ParentWinTitle_Lbl.Location = New System.Drawing.Point(19, 9)
        Me.ParentWinTitle_Lbl.Name = "ParentWinTitle_Lbl"
        Me.ParentWinTitle_Lbl.Size = New System.Drawing.Size(64, 13)
        Me.ParentWinTitle_Lbl.TabIndex = 3
        Me.ParentWinTitle_Lbl.Text = "Parent Win:"
        '
        'PromPeriodCycles_Lbl
        '
        Me.PromPeriodCycles_Lbl.AutoSize = True
        Me.PromPeriodCycles_Lbl.Location = New System.Drawing.Point(11, 44)
        Me.PromPeriodCycles_Lbl.Name = "PromPeriodCycles_Lbl"
        Me.PromPeriodCycles_Lbl.Size = New System.Drawing.Size(115, 13)
        Me.PromPeriodCycles_Lbl.TabIndex = 5
        Me.PromPeriodCycles_Lbl.Text = "Prominent Period cy"
        '
        'FreqCursorT_TB
        '
        Me.FreqCursorT_TB.Location = New System.Drawing.Point(141, 12)
        Me.FreqCursorT_TB.Name = "FreqCursorT_TB"
        Me.FreqCursorT_TB.ReadOnly = True
        Me.FreqCursorT_TB.Size = New System.Drawing.Size(90, 20)
        Me.FreqCursorT_TB.TabIndex = 6
        '
        'FreqCursorF_TB
        '
        Me.FreqCursorF_TB.Location = New System.Drawing.Point(141, 40)
        Me.FreqCursorF_TB.Name = "FreqCursorF_TB"
        Me.FreqCursorF_TB.ReadOnly = True
        Me.FreqCursorF_TB.Size = New System.Drawing.Size(90, 20)
        Me.FreqCursorF_TB.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(237, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "±1σ"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(237, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "±1σ"
        '
        'FreqCursorDerr_TB
        '
        Me.FreqCursorDerr_TB.Location = New System.Drawing.Point(265, 12)
        Me.FreqCursorDerr_TB.Name = "FreqCursorDerr_TB"
        Me.FreqCursorDerr_TB.ReadOnly = True
        Me.FreqCursorDerr_TB.Size = New System.Drawing.Size(90, 20)
        Me.FreqCursorDerr_TB.TabIndex = 10
        '
        'FreqCursorFerr_TB
        '
        Me.FreqCursorFerr_TB.Location = New System.Drawing.Point(265, 40)
        Me.FreqCursorFerr_TB.Name = "FreqCursorFerr_TB"
        Me.FreqCursorFerr_TB.ReadOnly = True
        Me.FreqCursorFerr_TB.Size = New System.Drawing.Size(90, 20)
        Me.FreqCursorFerr_TB.TabIndex = 11
        '
        'MNPL_Btn
        '
        Me.MNPL_Btn.Location = New System.Drawing.Point(361, 27)
        Me.MNPL_Btn.Name = "MNPL_Btn"
        Me.MNPL_Btn.Size = New System.Drawing.Size(46, 21)
        Me.MNPL_Btn.TabIndex = 12
        Me.MNPL_Btn.Text = "MNPL"
        Me.MNPL_Btn.UseVisualStyleBackColor = True
        '
        'FAP2err_TB
        '
        Me.FAP2err_TB.Location = New System.Drawing.Point(230, 101)
        Me.FAP2err_TB.Name = "FAP2err_TB"
        Me.FAP2err_TB.ReadOnly = True
        Me.FAP2err_TB.Size = New System.Drawing.Size(58, 20)
        Me.FAP2err_TB.TabIndex = 20
        '
        'FAP1err_TB
        '
        Me.FAP1err_TB.Location = New System.Drawing.Point(230, 71)
        Me.FAP1err_TB.Name = "FAP1err_TB"
        Me.FAP1err_TB.ReadOnly = True
        Me.FAP1err_TB.Size = New System.Drawing.Size(58, 20)
        Me.FAP1err_TB.TabIndex = 19
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(203, 103)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "±1σ"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(203, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "±1σ"
        '
        'FAP2_TB
        '
        Me.FAP2_TB.Location = New System.Drawing.Point(141, 101)
        Me.FAP2_TB.Name = "FAP2_TB"
        Me.FAP2_TB.ReadOnly = True
        Me.FAP2_TB.Size = New System.Drawing.Size(58, 20)
        Me.FAP2_TB.TabIndex = 16
        '
        'FAP1_TB
        '
        Me.FAP1_TB.Location = New System.Drawing.Point(141, 71)
        Me.FAP1_TB.Name = "FAP1_TB"
        Me.FAP1_TB.ReadOnly = True
        Me.FAP1_TB.Size = New System.Drawing.Size(58, 20)
        Me.FAP1_TB.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 103)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(124, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "FAP at T <= cursor T"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 75)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "FAP at T >= cursor T"
        '
        'Significance_PB
        '
        Me.Significance_PB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Significance_PB.Image = My.Resources.Resources.help_square_new
        Me.Significance_PB.Location = New System.Drawing.Point(303, 83)
        Me.Significance_PB.Name = "Significance_PB"
        Me.Significance_PB.Size = New System.Drawing.Size(20, 20)
        Me.Significance_PB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Significance_PB.TabIndex = 21
        Me.Significance_PB.TabStop = False
        '
        'NbrObs_TB
        '
        Me.NbrObs_TB.Location = New System.Drawing.Point(141, 218)
        Me.NbrObs_TB.Name = "NbrObs_TB"
        Me.NbrObs_TB.ReadOnly = True
        Me.NbrObs_TB.Size = New System.Drawing.Size(71, 20)
        Me.NbrObs_TB.TabIndex = 23
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(19, 221)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(105, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Number Observations"
        '
        'Epoch_TB
        '
        Me.Epoch_TB.Location = New System.Drawing.Point(141, 277)
        Me.Epoch_TB.Name = "Epoch_TB"
        Me.Epoch_TB.ReadOnly = True
        Me.Epoch_TB.Size = New System.Drawing.Size(71, 20)
        Me.Epoch_TB.TabIndex = 25
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(19, 250)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(91, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Time span of data"
        '
        'TimeSpan_Lbl
        '
        Me.TimeSpan_Lbl.AutoSize = True
        Me.TimeSpan_Lbl.Location = New System.Drawing.Point(217, 250)
        Me.TimeSpan_Lbl.Name = "TimeSpan_Lbl"
        Me.TimeSpan_Lbl.Size = New System.Drawing.Size(13, 13)
        Me.TimeSpan_Lbl.TabIndex = 26
        Me.TimeSpan_Lbl.Text = "d"
        '
        'Epoch_Lbl
        '
        Me.Epoch_Lbl.AutoSize = True
        Me.Epoch_Lbl.Location = New System.Drawing.Point(19, 280)
        Me.Epoch_Lbl.Name = "Epoch_Lbl"
        Me.Epoch_Lbl.Size = New System.Drawing.Size(41, 13)
        Me.Epoch_Lbl.TabIndex = 27
        Me.Epoch_Lbl.Text = "Epoch:"
        '
        'Epoch_Btn
        '
        Me.Epoch_Btn.Location = New System.Drawing.Point(218, 277)
        Me.Epoch_Btn.Name = "Epoch_Btn"
        Me.Epoch_Btn.Size = New System.Drawing.Size(26, 20)
        Me.Epoch_Btn.TabIndex = 28
        Me.Epoch_Btn.Text = "..."
        Me.Epoch_Btn.UseVisualStyleBackColor = True
        '
        'Middle_GB
        '
        Me.Middle_GB.Controls.Add(Me.PromPeriodDays_Lbl)
        Me.Middle_GB.Controls.Add(Me.PromPeriodCycles_Lbl)
        Me.Middle_GB.Controls.Add(Me.FreqCursorT_TB)
        Me.Middle_GB.Controls.Add(Me.FreqCursorF_TB)
        Me.Middle_GB.Controls.Add(Me.Label4)
        Me.Middle_GB.Controls.Add(Me.Label5)
        Me.Middle_GB.Controls.Add(Me.FreqCursorDerr_TB)
        Me.Middle_GB.Controls.Add(Me.FreqCursorFerr_TB)
        Me.Middle_GB.Controls.Add(Me.Significance_PB)
        Me.Middle_GB.Controls.Add(Me.MNPL_Btn)
        Me.Middle_GB.Controls.Add(Me.FAP2err_TB)
        Me.Middle_GB.Controls.Add(Me.Label9)
        Me.Middle_GB.Controls.Add(Me.FAP1err_TB)
        Me.Middle_GB.Controls.Add(Me.Label8)
        Me.Middle_GB.Controls.Add(Me.Label6)
        Me.Middle_GB.Controls.Add(Me.FAP1_TB)
        Me.Middle_GB.Controls.Add(Me.Label7)
        Me.Middle_GB.Controls.Add(Me.FAP2_TB)
        Me.Middle_GB.Location = New System.Drawing.Point(8, 28)
        Me.Middle_GB.Margin = New System.Windows.Forms.Padding(2)
        Me.Middle_GB.Name = "Middle_GB"
        Me.Middle_GB.Padding = New System.Windows.Forms.Padding(2)
        Me.Middle_GB.Size = New System.Drawing.Size(413, 124)
        Me.Middle_GB.TabIndex = 29
        Me.Middle_GB.TabStop = False
        '
        'WWZTime_TB
        '
        Me.WWZTime_TB.Location = New System.Drawing.Point(78, 38)
        Me.WWZTime_TB.Name = "WWZTime_TB"
        Me.WWZTime_TB.ReadOnly = True
        Me.WWZTime_TB.Size = New System.Drawing.Size(89, 20)
        Me.WWZTime_TB.TabIndex = 7
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(13, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(150, 13)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Time at WWZ map maximum:"
        '
        'WWZMiddle_GB
        '
        Me.WWZMiddle_GB.Controls.Add(Me.WWZValue_TB)
        Me.WWZMiddle_GB.Controls.Add(Me.Label17)
        Me.WWZMiddle_GB.Controls.Add(Me.WWZFrequency_TB)
        Me.WWZMiddle_GB.Controls.Add(Me.Label16)
        Me.WWZMiddle_GB.Controls.Add(Me.WWZPeriod_TB)
        Me.WWZMiddle_GB.Controls.Add(Me.Label15)
        Me.WWZMiddle_GB.Controls.Add(Me.Label13)
        Me.WWZMiddle_GB.Controls.Add(Me.Label14)
        Me.WWZMiddle_GB.Controls.Add(Me.WWZTime_TB)
        Me.WWZMiddle_GB.Location = New System.Drawing.Point(442, 28)
        Me.WWZMiddle_GB.Margin = New System.Windows.Forms.Padding(2)
        Me.WWZMiddle_GB.Name = "WWZMiddle_GB"
        Me.WWZMiddle_GB.Padding = New System.Windows.Forms.Padding(2)
        Me.WWZMiddle_GB.Size = New System.Drawing.Size(413, 124)
        Me.WWZMiddle_GB.TabIndex = 30
        Me.WWZMiddle_GB.TabStop = False
        '
        'WWZValue_TB
        '
        Me.WWZValue_TB.Location = New System.Drawing.Point(78, 99)
        Me.WWZValue_TB.Name = "WWZValue_TB"
        Me.WWZValue_TB.ReadOnly = True
        Me.WWZValue_TB.Size = New System.Drawing.Size(89, 20)
        Me.WWZValue_TB.TabIndex = 14
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(35, 101)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(39, 13)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = "Value:"
        '
        'WWZFrequency_TB
        '
        Me.WWZFrequency_TB.Location = New System.Drawing.Point(248, 71)
        Me.WWZFrequency_TB.Name = "WWZFrequency_TB"
        Me.WWZFrequency_TB.ReadOnly = True
        Me.WWZFrequency_TB.Size = New System.Drawing.Size(89, 20)
        Me.WWZFrequency_TB.TabIndex = 12
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(187, 73)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 13)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "Frequency:"
        '
        'WWZPeriod_TB
        '
        Me.WWZPeriod_TB.Location = New System.Drawing.Point(78, 70)
        Me.WWZPeriod_TB.Name = "WWZPeriod_TB"
        Me.WWZPeriod_TB.ReadOnly = True
        Me.WWZPeriod_TB.Size = New System.Drawing.Size(89, 20)
        Me.WWZPeriod_TB.TabIndex = 10
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(35, 71)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 13)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "Period:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(35, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(33, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Time:"
        '
        'MeanAmpl_Lbl
        '
        Me.MeanAmpl_Lbl.AutoSize = True
        Me.MeanAmpl_Lbl.Location = New System.Drawing.Point(19, 309)
        Me.MeanAmpl_Lbl.Name = "MeanAmpl_Lbl"
        Me.MeanAmpl_Lbl.Size = New System.Drawing.Size(121, 13)
        Me.MeanAmpl_Lbl.TabIndex = 31
        Me.MeanAmpl_Lbl.Text = "Mean amplitude PSD:"
        '
        'MeanAmpl_TB
        '
        Me.MeanAmpl_TB.Location = New System.Drawing.Point(141, 306)
        Me.MeanAmpl_TB.Name = "MeanAmpl_TB"
        Me.MeanAmpl_TB.ReadOnly = True
        Me.MeanAmpl_TB.Size = New System.Drawing.Size(71, 20)
        Me.MeanAmpl_TB.TabIndex = 32
        '
        'Range_GB
        '
        Me.Range_GB.Controls.Add(Me.Label19)
        Me.Range_GB.Controls.Add(Me.RangeSteps_TB)
        Me.Range_GB.Controls.Add(Me.Label18)
        Me.Range_GB.Controls.Add(Me.RangeEnd_TB)
        Me.Range_GB.Controls.Add(Me.Label2)
        Me.Range_GB.Controls.Add(Me.RangeStart_TB)
        Me.Range_GB.Location = New System.Drawing.Point(9, 162)
        Me.Range_GB.Margin = New System.Windows.Forms.Padding(2)
        Me.Range_GB.Name = "Range_GB"
        Me.Range_GB.Padding = New System.Windows.Forms.Padding(2)
        Me.Range_GB.Size = New System.Drawing.Size(413, 50)
        Me.Range_GB.TabIndex = 30
        Me.Range_GB.TabStop = False
        Me.Range_GB.Text = "Range"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(287, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(37, 13)
        Me.Label19.TabIndex = 9
        Me.Label19.Text = "Steps:"
        '
        'RangeSteps_TB
        '
        Me.RangeSteps_TB.Location = New System.Drawing.Point(324, 20)
        Me.RangeSteps_TB.Name = "RangeSteps_TB"
        Me.RangeSteps_TB.ReadOnly = True
        Me.RangeSteps_TB.Size = New System.Drawing.Size(76, 20)
        Me.RangeSteps_TB.TabIndex = 10
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(151, 22)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(29, 13)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "End:"
        '
        'RangeEnd_TB
        '
        Me.RangeEnd_TB.Location = New System.Drawing.Point(189, 20)
        Me.RangeEnd_TB.Name = "RangeEnd_TB"
        Me.RangeEnd_TB.ReadOnly = True
        Me.RangeEnd_TB.Size = New System.Drawing.Size(76, 20)
        Me.RangeEnd_TB.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Start:"
        '
        'RangeStart_TB
        '
        Me.RangeStart_TB.Location = New System.Drawing.Point(47, 20)
        Me.RangeStart_TB.Name = "RangeStart_TB"
        Me.RangeStart_TB.ReadOnly = True
        Me.RangeStart_TB.Size = New System.Drawing.Size(76, 20)
        Me.RangeStart_TB.TabIndex = 6
        '
        'EEBLS_GB
        '
        Me.EEBLS_GB.Controls.Add(Me.EgressPhase_TB)
        Me.EEBLS_GB.Controls.Add(Me.Label21)
        Me.EEBLS_GB.Controls.Add(Me.IngressPhase_TB)
        Me.EEBLS_GB.Controls.Add(Me.Label20)
        Me.EEBLS_GB.Controls.Add(Me.TransitDuration_TB)
        Me.EEBLS_GB.Controls.Add(Me.Label12)
        Me.EEBLS_GB.Controls.Add(Me.TransitDepth_TB)
        Me.EEBLS_GB.Controls.Add(Me.Label3)
        Me.EEBLS_GB.Controls.Add(Me.MidTransit_TB)
        Me.EEBLS_GB.Controls.Add(Me.Label1)
        Me.EEBLS_GB.Location = New System.Drawing.Point(259, 211)
        Me.EEBLS_GB.Name = "EEBLS_GB"
        Me.EEBLS_GB.Size = New System.Drawing.Size(161, 174)
        Me.EEBLS_GB.TabIndex = 33
        Me.EEBLS_GB.TabStop = False
        Me.EEBLS_GB.Text = "EEBLS"
        '
        'MidTransit_TB
        '
        Me.MidTransit_TB.Location = New System.Drawing.Point(84, 19)
        Me.MidTransit_TB.Name = "MidTransit_TB"
        Me.MidTransit_TB.ReadOnly = True
        Me.MidTransit_TB.Size = New System.Drawing.Size(71, 20)
        Me.MidTransit_TB.TabIndex = 35
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Mid transit"
        '
        'TransitDepth_TB
        '
        Me.TransitDepth_TB.Location = New System.Drawing.Point(84, 50)
        Me.TransitDepth_TB.Name = "TransitDepth_TB"
        Me.TransitDepth_TB.ReadOnly = True
        Me.TransitDepth_TB.Size = New System.Drawing.Size(71, 20)
        Me.TransitDepth_TB.TabIndex = 37
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Transit depth"
        '
        'TransitDuration_TB
        '
        Me.TransitDuration_TB.Location = New System.Drawing.Point(84, 81)
        Me.TransitDuration_TB.Name = "TransitDuration_TB"
        Me.TransitDuration_TB.ReadOnly = True
        Me.TransitDuration_TB.Size = New System.Drawing.Size(71, 20)
        Me.TransitDuration_TB.TabIndex = 39
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(9, 84)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(79, 13)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "Transit duration"
        '
        'IngressPhase_TB
        '
        Me.IngressPhase_TB.Location = New System.Drawing.Point(84, 112)
        Me.IngressPhase_TB.Name = "IngressPhase_TB"
        Me.IngressPhase_TB.ReadOnly = True
        Me.IngressPhase_TB.Size = New System.Drawing.Size(71, 20)
        Me.IngressPhase_TB.TabIndex = 41
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(9, 115)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(75, 13)
        Me.Label20.TabIndex = 40
        Me.Label20.Text = "Ingress phase"
        '
        'EgressPhase_TB
        '
        Me.EgressPhase_TB.Location = New System.Drawing.Point(84, 143)
        Me.EgressPhase_TB.Name = "EgressPhase_TB"
        Me.EgressPhase_TB.ReadOnly = True
        Me.EgressPhase_TB.Size = New System.Drawing.Size(71, 20)
        Me.EgressPhase_TB.TabIndex = 43
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(9, 146)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(73, 13)
        Me.Label21.TabIndex = 42
        Me.Label21.Text = "Egress phase"
        '
        'PerWinInfoForm
        '
        Me.AcceptButton = Me.Close_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 460)
        Me.Controls.Add(Me.EEBLS_GB)
        Me.Controls.Add(Me.Range_GB)
        Me.Controls.Add(Me.MeanAmpl_TB)
        Me.Controls.Add(Me.MeanAmpl_Lbl)
        Me.Controls.Add(Me.WWZMiddle_GB)
        Me.Controls.Add(Me.Middle_GB)
        Me.Controls.Add(Me.Epoch_Btn)
        Me.Controls.Add(Me.Epoch_Lbl)
        Me.Controls.Add(Me.TimeSpan_Lbl)
        Me.Controls.Add(Me.Epoch_TB)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.NbrObs_TB)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.PerWinTitle_TB)
        Me.Controls.Add(Me.ParentWinTitle_Lbl)
        Me.Controls.Add(Me.TimeSpan_TB)
        Me.Controls.Add(Me.Close_Btn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PerWinInfoForm"
        Me.Text = "Period info box"
        CType(Me.Significance_PB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Middle_GB.ResumeLayout(False)
        Me.Middle_GB.PerformLayout()
        Me.WWZMiddle_GB.ResumeLayout(False)
        Me.WWZMiddle_GB.PerformLayout()
        Me.Range_GB.ResumeLayout(False)
        Me.Range_GB.PerformLayout()
        Me.EEBLS_GB.ResumeLayout(False)
        Me.EEBLS_GB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Close_Btn As System.Windows.Forms.Button
    Friend WithEvents PromPeriodDays_Lbl As System.Windows.Forms.Label
    Friend WithEvents TimeSpan_TB As System.Windows.Forms.TextBox
    Friend WithEvents PerWinTitle_TB As System.Windows.Forms.TextBox
    Friend WithEvents ParentWinTitle_Lbl As System.Windows.Forms.Label
    Friend WithEvents PromPeriodCycles_Lbl As System.Windows.Forms.Label
    Friend WithEvents FreqCursorT_TB As System.Windows.Forms.TextBox
    Friend WithEvents FreqCursorF_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FreqCursorDerr_TB As System.Windows.Forms.TextBox
    Friend WithEvents FreqCursorFerr_TB As System.Windows.Forms.TextBox
    Friend WithEvents MNPL_Btn As System.Windows.Forms.Button
    Friend WithEvents FAP2err_TB As System.Windows.Forms.TextBox
    Friend WithEvents FAP1err_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents FAP2_TB As System.Windows.Forms.TextBox
    Friend WithEvents FAP1_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Significance_PB As System.Windows.Forms.PictureBox
    Friend WithEvents NbrObs_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Epoch_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TimeSpan_Lbl As System.Windows.Forms.Label
    Friend WithEvents Epoch_Lbl As System.Windows.Forms.Label
    Friend WithEvents Epoch_Btn As System.Windows.Forms.Button
    Friend WithEvents Middle_GB As System.Windows.Forms.GroupBox
    Friend WithEvents WWZTime_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents WWZMiddle_GB As System.Windows.Forms.GroupBox
    Friend WithEvents WWZValue_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents WWZFrequency_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents WWZPeriod_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents MeanAmpl_Lbl As System.Windows.Forms.Label
    Friend WithEvents MeanAmpl_TB As System.Windows.Forms.TextBox
    Friend WithEvents Range_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents RangeSteps_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents RangeEnd_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RangeStart_TB As System.Windows.Forms.TextBox
    Friend WithEvents EEBLS_GB As System.Windows.Forms.GroupBox
    Friend WithEvents EgressPhase_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents IngressPhase_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TransitDuration_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TransitDepth_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MidTransit_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
