<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PeriodMethodForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PeriodMethodForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BaseDays_RB = New System.Windows.Forms.RadioButton()
        Me.BaseHours_RB = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.UnitTime_RB = New System.Windows.Forms.RadioButton()
        Me.UnitFreq_RB = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RangeResolution_TB = New System.Windows.Forms.TextBox()
        Me.RangeResolution_Lbl = New System.Windows.Forms.Label()
        Me.RangeEnd_TB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RangeStart_TB = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Parameters_GB = New System.Windows.Forms.GroupBox()
        Me.TimeDivisions_TB = New System.Windows.Forms.TextBox()
        Me.Decay_TB = New System.Windows.Forms.TextBox()
        Me.TimeDivisions_Lbl = New System.Windows.Forms.Label()
        Me.Decay_Lbl = New System.Windows.Forms.Label()
        Me.MaxFrac_TB = New System.Windows.Forms.TextBox()
        Me.MaxFrac_Lbl = New System.Windows.Forms.Label()
        Me.MinFrac_TB = New System.Windows.Forms.TextBox()
        Me.MinFrac_Lbl = New System.Windows.Forms.Label()
        Me.ObsMagError_Lbl = New System.Windows.Forms.Label()
        Me.NbrHarmonics_TB = New System.Windows.Forms.TextBox()
        Me.NbrHarmonics_Lbl = New System.Windows.Forms.Label()
        Me.Nc_TB = New System.Windows.Forms.TextBox()
        Me.Nc_Lbl = New System.Windows.Forms.Label()
        Me.Nb_TB = New System.Windows.Forms.TextBox()
        Me.Nb_Lbl = New System.Windows.Forms.Label()
        Me.Method_GB = New System.Windows.Forms.GroupBox()
        Me.EASolver_RB = New System.Windows.Forms.RadioButton()
        Me.EEBLS_RB = New System.Windows.Forms.RadioButton()
        Me.SpectralWindow_RB = New System.Windows.Forms.RadioButton()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CE_RB = New System.Windows.Forms.RadioButton()
        Me.BGLS_RB = New System.Windows.Forms.RadioButton()
        Me.ModR_RB = New System.Windows.Forms.RadioButton()
        Me.WWZ_RB = New System.Windows.Forms.RadioButton()
        Me.PBAOV_RB = New System.Windows.Forms.RadioButton()
        Me.AOVTransit_RB = New System.Windows.Forms.RadioButton()
        Me.Lafler_RB = New System.Windows.Forms.RadioButton()
        Me.PDM_RB = New System.Windows.Forms.RadioButton()
        Me.Renson_RB = New System.Windows.Forms.RadioButton()
        Me.Dworetsky_RB = New System.Windows.Forms.RadioButton()
        Me.Jurkewich_RB = New System.Windows.Forms.RadioButton()
        Me.Anova_RB = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.FALC_RB = New System.Windows.Forms.RadioButton()
        Me.Cleanest_RB = New System.Windows.Forms.RadioButton()
        Me.DCDFT_RB = New System.Windows.Forms.RadioButton()
        Me.DFT_RB = New System.Windows.Forms.RadioButton()
        Me.Bloomfield_RB = New System.Windows.Forms.RadioButton()
        Me.LombScargleGLS_RB = New System.Windows.Forms.RadioButton()
        Me.LombScargle_RB = New System.Windows.Forms.RadioButton()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Parameters_GB.SuspendLayout()
        Me.Method_GB.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BaseDays_RB)
        Me.GroupBox1.Controls.Add(Me.BaseHours_RB)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(166, 41)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Base"
        '
        'BaseDays_RB
        '
        Me.BaseDays_RB.AutoSize = True
        Me.BaseDays_RB.Location = New System.Drawing.Point(100, 19)
        Me.BaseDays_RB.Name = "BaseDays_RB"
        Me.BaseDays_RB.Size = New System.Drawing.Size(49, 17)
        Me.BaseDays_RB.TabIndex = 2
        Me.BaseDays_RB.TabStop = True
        Me.BaseDays_RB.Text = "Days"
        Me.BaseDays_RB.UseVisualStyleBackColor = True
        '
        'BaseHours_RB
        '
        Me.BaseHours_RB.AutoSize = True
        Me.BaseHours_RB.Location = New System.Drawing.Point(15, 19)
        Me.BaseHours_RB.Name = "BaseHours_RB"
        Me.BaseHours_RB.Size = New System.Drawing.Size(53, 17)
        Me.BaseHours_RB.TabIndex = 1
        Me.BaseHours_RB.TabStop = True
        Me.BaseHours_RB.Text = "Hours"
        Me.BaseHours_RB.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.UnitTime_RB)
        Me.GroupBox2.Controls.Add(Me.UnitFreq_RB)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 51)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(166, 41)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Unit"
        '
        'UnitTime_RB
        '
        Me.UnitTime_RB.AutoSize = True
        Me.UnitTime_RB.Location = New System.Drawing.Point(100, 19)
        Me.UnitTime_RB.Name = "UnitTime_RB"
        Me.UnitTime_RB.Size = New System.Drawing.Size(48, 17)
        Me.UnitTime_RB.TabIndex = 2
        Me.UnitTime_RB.TabStop = True
        Me.UnitTime_RB.Text = "Time"
        Me.UnitTime_RB.UseVisualStyleBackColor = True
        '
        'UnitFreq_RB
        '
        Me.UnitFreq_RB.AutoSize = True
        Me.UnitFreq_RB.Location = New System.Drawing.Point(15, 19)
        Me.UnitFreq_RB.Name = "UnitFreq_RB"
        Me.UnitFreq_RB.Size = New System.Drawing.Size(75, 17)
        Me.UnitFreq_RB.TabIndex = 1
        Me.UnitFreq_RB.TabStop = True
        Me.UnitFreq_RB.Text = "Frequency"
        Me.UnitFreq_RB.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RangeResolution_TB)
        Me.GroupBox3.Controls.Add(Me.RangeResolution_Lbl)
        Me.GroupBox3.Controls.Add(Me.RangeEnd_TB)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.RangeStart_TB)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 96)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(166, 98)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Range for the Search"
        '
        'RangeResolution_TB
        '
        Me.RangeResolution_TB.Location = New System.Drawing.Point(76, 70)
        Me.RangeResolution_TB.Name = "RangeResolution_TB"
        Me.RangeResolution_TB.Size = New System.Drawing.Size(73, 20)
        Me.RangeResolution_TB.TabIndex = 8
        '
        'RangeResolution_Lbl
        '
        Me.RangeResolution_Lbl.AutoSize = True
        Me.RangeResolution_Lbl.Location = New System.Drawing.Point(12, 73)
        Me.RangeResolution_Lbl.Name = "RangeResolution_Lbl"
        Me.RangeResolution_Lbl.Size = New System.Drawing.Size(37, 13)
        Me.RangeResolution_Lbl.TabIndex = 9
        Me.RangeResolution_Lbl.Text = "Steps:"
        '
        'RangeEnd_TB
        '
        Me.RangeEnd_TB.Location = New System.Drawing.Point(76, 44)
        Me.RangeEnd_TB.Name = "RangeEnd_TB"
        Me.RangeEnd_TB.Size = New System.Drawing.Size(73, 20)
        Me.RangeEnd_TB.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "End:"
        '
        'RangeStart_TB
        '
        Me.RangeStart_TB.Location = New System.Drawing.Point(76, 18)
        Me.RangeStart_TB.Name = "RangeStart_TB"
        Me.RangeStart_TB.Size = New System.Drawing.Size(73, 20)
        Me.RangeStart_TB.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Start:"
        '
        'Parameters_GB
        '
        Me.Parameters_GB.Controls.Add(Me.TimeDivisions_TB)
        Me.Parameters_GB.Controls.Add(Me.Decay_TB)
        Me.Parameters_GB.Controls.Add(Me.TimeDivisions_Lbl)
        Me.Parameters_GB.Controls.Add(Me.Decay_Lbl)
        Me.Parameters_GB.Controls.Add(Me.MaxFrac_TB)
        Me.Parameters_GB.Controls.Add(Me.MaxFrac_Lbl)
        Me.Parameters_GB.Controls.Add(Me.MinFrac_TB)
        Me.Parameters_GB.Controls.Add(Me.MinFrac_Lbl)
        Me.Parameters_GB.Controls.Add(Me.ObsMagError_Lbl)
        Me.Parameters_GB.Controls.Add(Me.NbrHarmonics_TB)
        Me.Parameters_GB.Controls.Add(Me.NbrHarmonics_Lbl)
        Me.Parameters_GB.Controls.Add(Me.Nc_TB)
        Me.Parameters_GB.Controls.Add(Me.Nc_Lbl)
        Me.Parameters_GB.Controls.Add(Me.Nb_TB)
        Me.Parameters_GB.Controls.Add(Me.Nb_Lbl)
        Me.Parameters_GB.Location = New System.Drawing.Point(10, 198)
        Me.Parameters_GB.Name = "Parameters_GB"
        Me.Parameters_GB.Size = New System.Drawing.Size(166, 72)
        Me.Parameters_GB.TabIndex = 10
        Me.Parameters_GB.TabStop = False
        Me.Parameters_GB.Text = "Parameters"
        '
        'TimeDivisions_TB
        '
        Me.TimeDivisions_TB.Location = New System.Drawing.Point(70, 42)
        Me.TimeDivisions_TB.Name = "TimeDivisions_TB"
        Me.TimeDivisions_TB.Size = New System.Drawing.Size(40, 20)
        Me.TimeDivisions_TB.TabIndex = 23
        Me.TimeDivisions_TB.Text = "50"
        '
        'Decay_TB
        '
        Me.Decay_TB.Location = New System.Drawing.Point(70, 22)
        Me.Decay_TB.Name = "Decay_TB"
        Me.Decay_TB.Size = New System.Drawing.Size(40, 20)
        Me.Decay_TB.TabIndex = 22
        Me.Decay_TB.Text = "0.001"
        '
        'TimeDivisions_Lbl
        '
        Me.TimeDivisions_Lbl.AutoSize = True
        Me.TimeDivisions_Lbl.Location = New System.Drawing.Point(16, 26)
        Me.TimeDivisions_Lbl.Name = "TimeDivisions_Lbl"
        Me.TimeDivisions_Lbl.Size = New System.Drawing.Size(76, 13)
        Me.TimeDivisions_Lbl.TabIndex = 21
        Me.TimeDivisions_Lbl.Text = "Time Divisions:"
        '
        'Decay_Lbl
        '
        Me.Decay_Lbl.AutoSize = True
        Me.Decay_Lbl.Location = New System.Drawing.Point(8, 13)
        Me.Decay_Lbl.Name = "Decay_Lbl"
        Me.Decay_Lbl.Size = New System.Drawing.Size(85, 13)
        Me.Decay_Lbl.TabIndex = 20
        Me.Decay_Lbl.Text = "Decay Constant:"
        '
        'MaxFrac_TB
        '
        Me.MaxFrac_TB.Location = New System.Drawing.Point(141, 40)
        Me.MaxFrac_TB.Name = "MaxFrac_TB"
        Me.MaxFrac_TB.Size = New System.Drawing.Size(27, 20)
        Me.MaxFrac_TB.TabIndex = 19
        Me.MaxFrac_TB.Text = "2"
        '
        'MaxFrac_Lbl
        '
        Me.MaxFrac_Lbl.AutoSize = True
        Me.MaxFrac_Lbl.Location = New System.Drawing.Point(8, 53)
        Me.MaxFrac_Lbl.Name = "MaxFrac_Lbl"
        Me.MaxFrac_Lbl.Size = New System.Drawing.Size(114, 13)
        Me.MaxFrac_Lbl.TabIndex = 18
        Me.MaxFrac_Lbl.Text = "Max Num. FracDuration:"
        '
        'MinFrac_TB
        '
        Me.MinFrac_TB.Location = New System.Drawing.Point(135, 30)
        Me.MinFrac_TB.Name = "MinFrac_TB"
        Me.MinFrac_TB.Size = New System.Drawing.Size(27, 20)
        Me.MinFrac_TB.TabIndex = 17
        Me.MinFrac_TB.Text = "2"
        '
        'MinFrac_Lbl
        '
        Me.MinFrac_Lbl.AutoSize = True
        Me.MinFrac_Lbl.Location = New System.Drawing.Point(7, 40)
        Me.MinFrac_Lbl.Name = "MinFrac_Lbl"
        Me.MinFrac_Lbl.Size = New System.Drawing.Size(111, 13)
        Me.MinFrac_Lbl.TabIndex = 16
        Me.MinFrac_Lbl.Text = "Min Num. FracDuration:"
        '
        'ObsMagError_Lbl
        '
        Me.ObsMagError_Lbl.AutoSize = True
        Me.ObsMagError_Lbl.Location = New System.Drawing.Point(7, 26)
        Me.ObsMagError_Lbl.Name = "ObsMagError_Lbl"
        Me.ObsMagError_Lbl.Size = New System.Drawing.Size(119, 13)
        Me.ObsMagError_Lbl.TabIndex = 15
        Me.ObsMagError_Lbl.Text = "Observational Mag Error:"
        '
        'NbrHarmonics_TB
        '
        Me.NbrHarmonics_TB.Location = New System.Drawing.Point(130, 22)
        Me.NbrHarmonics_TB.Name = "NbrHarmonics_TB"
        Me.NbrHarmonics_TB.Size = New System.Drawing.Size(27, 20)
        Me.NbrHarmonics_TB.TabIndex = 14
        Me.NbrHarmonics_TB.Text = "2"
        '
        'NbrHarmonics_Lbl
        '
        Me.NbrHarmonics_Lbl.AutoSize = True
        Me.NbrHarmonics_Lbl.Location = New System.Drawing.Point(21, 27)
        Me.NbrHarmonics_Lbl.Name = "NbrHarmonics_Lbl"
        Me.NbrHarmonics_Lbl.Size = New System.Drawing.Size(98, 13)
        Me.NbrHarmonics_Lbl.TabIndex = 13
        Me.NbrHarmonics_Lbl.Text = "Number of Harmonic:"
        '
        'Nc_TB
        '
        Me.Nc_TB.Location = New System.Drawing.Point(131, 23)
        Me.Nc_TB.Name = "Nc_TB"
        Me.Nc_TB.Size = New System.Drawing.Size(27, 20)
        Me.Nc_TB.TabIndex = 11
        Me.Nc_TB.Text = "2"
        '
        'Nc_Lbl
        '
        Me.Nc_Lbl.AutoSize = True
        Me.Nc_Lbl.Location = New System.Drawing.Point(107, 26)
        Me.Nc_Lbl.Name = "Nc_Lbl"
        Me.Nc_Lbl.Size = New System.Drawing.Size(24, 13)
        Me.Nc_Lbl.TabIndex = 12
        Me.Nc_Lbl.Text = "Nc:"
        '
        'Nb_TB
        '
        Me.Nb_TB.Location = New System.Drawing.Point(45, 23)
        Me.Nb_TB.Name = "Nb_TB"
        Me.Nb_TB.Size = New System.Drawing.Size(27, 20)
        Me.Nb_TB.TabIndex = 10
        Me.Nb_TB.Text = "5"
        '
        'Nb_Lbl
        '
        Me.Nb_Lbl.AutoSize = True
        Me.Nb_Lbl.Location = New System.Drawing.Point(21, 26)
        Me.Nb_Lbl.Name = "Nb_Lbl"
        Me.Nb_Lbl.Size = New System.Drawing.Size(24, 13)
        Me.Nb_Lbl.TabIndex = 10
        Me.Nb_Lbl.Text = "Nb:"
        '
        'Method_GB
        '
        Me.Method_GB.Controls.Add(Me.EASolver_RB)
        Me.Method_GB.Controls.Add(Me.EEBLS_RB)
        Me.Method_GB.Controls.Add(Me.SpectralWindow_RB)
        Me.Method_GB.Controls.Add(Me.GroupBox7)
        Me.Method_GB.Controls.Add(Me.GroupBox6)
        Me.Method_GB.Location = New System.Drawing.Point(184, 4)
        Me.Method_GB.Name = "Method_GB"
        Me.Method_GB.Size = New System.Drawing.Size(281, 266)
        Me.Method_GB.TabIndex = 3
        Me.Method_GB.TabStop = False
        Me.Method_GB.Text = "Methods"
        '
        'EASolver_RB
        '
        Me.EASolver_RB.AutoSize = True
        Me.EASolver_RB.Location = New System.Drawing.Point(22, 215)
        Me.EASolver_RB.Name = "EASolver_RB"
        Me.EASolver_RB.Size = New System.Drawing.Size(69, 17)
        Me.EASolver_RB.TabIndex = 13
        Me.EASolver_RB.TabStop = True
        Me.EASolver_RB.Text = "EA Solver"
        Me.EASolver_RB.UseVisualStyleBackColor = True
        '
        'EEBLS_RB
        '
        Me.EEBLS_RB.AutoSize = True
        Me.EEBLS_RB.Location = New System.Drawing.Point(22, 193)
        Me.EEBLS_RB.Name = "EEBLS_RB"
        Me.EEBLS_RB.Size = New System.Drawing.Size(59, 17)
        Me.EEBLS_RB.TabIndex = 10
        Me.EEBLS_RB.TabStop = True
        Me.EEBLS_RB.Text = "EEBLS"
        Me.EEBLS_RB.UseVisualStyleBackColor = True
        '
        'SpectralWindow_RB
        '
        Me.SpectralWindow_RB.AutoSize = True
        Me.SpectralWindow_RB.Location = New System.Drawing.Point(22, 238)
        Me.SpectralWindow_RB.Name = "SpectralWindow_RB"
        Me.SpectralWindow_RB.Size = New System.Drawing.Size(106, 17)
        Me.SpectralWindow_RB.TabIndex = 12
        Me.SpectralWindow_RB.TabStop = True
        Me.SpectralWindow_RB.Text = "Spectral Window"
        Me.SpectralWindow_RB.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CE_RB)
        Me.GroupBox7.Controls.Add(Me.BGLS_RB)
        Me.GroupBox7.Controls.Add(Me.ModR_RB)
        Me.GroupBox7.Controls.Add(Me.WWZ_RB)
        Me.GroupBox7.Controls.Add(Me.PBAOV_RB)
        Me.GroupBox7.Controls.Add(Me.AOVTransit_RB)
        Me.GroupBox7.Controls.Add(Me.Lafler_RB)
        Me.GroupBox7.Controls.Add(Me.PDM_RB)
        Me.GroupBox7.Controls.Add(Me.Renson_RB)
        Me.GroupBox7.Controls.Add(Me.Dworetsky_RB)
        Me.GroupBox7.Controls.Add(Me.Jurkewich_RB)
        Me.GroupBox7.Controls.Add(Me.Anova_RB)
        Me.GroupBox7.Location = New System.Drawing.Point(157, 11)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(118, 244)
        Me.GroupBox7.TabIndex = 10
        Me.GroupBox7.TabStop = False
        '
        'CE_RB
        '
        Me.CE_RB.AutoSize = True
        Me.CE_RB.Location = New System.Drawing.Point(6, 218)
        Me.CE_RB.Name = "CE_RB"
        Me.CE_RB.Size = New System.Drawing.Size(39, 17)
        Me.CE_RB.TabIndex = 16
        Me.CE_RB.TabStop = True
        Me.CE_RB.Text = "CE"
        Me.CE_RB.UseVisualStyleBackColor = True
        '
        'BGLS_RB
        '
        Me.BGLS_RB.AutoSize = True
        Me.BGLS_RB.Location = New System.Drawing.Point(70, 224)
        Me.BGLS_RB.Name = "BGLS_RB"
        Me.BGLS_RB.Size = New System.Drawing.Size(53, 17)
        Me.BGLS_RB.TabIndex = 15
        Me.BGLS_RB.TabStop = True
        Me.BGLS_RB.Text = "BGLS"
        Me.BGLS_RB.UseVisualStyleBackColor = True
        Me.BGLS_RB.Visible = False
        '
        'ModR_RB
        '
        Me.ModR_RB.AutoSize = True
        Me.ModR_RB.Location = New System.Drawing.Point(70, 203)
        Me.ModR_RB.Name = "ModR_RB"
        Me.ModR_RB.Size = New System.Drawing.Size(54, 17)
        Me.ModR_RB.TabIndex = 14
        Me.ModR_RB.TabStop = True
        Me.ModR_RB.Text = "ModR"
        Me.ModR_RB.UseVisualStyleBackColor = True
        '
        'WWZ_RB
        '
        Me.WWZ_RB.AutoSize = True
        Me.WWZ_RB.Location = New System.Drawing.Point(6, 195)
        Me.WWZ_RB.Name = "WWZ_RB"
        Me.WWZ_RB.Size = New System.Drawing.Size(54, 17)
        Me.WWZ_RB.TabIndex = 13
        Me.WWZ_RB.TabStop = True
        Me.WWZ_RB.Text = "WWZ"
        Me.WWZ_RB.UseVisualStyleBackColor = True
        '
        'PBAOV_RB
        '
        Me.PBAOV_RB.AutoSize = True
        Me.PBAOV_RB.Location = New System.Drawing.Point(6, 149)
        Me.PBAOV_RB.Name = "PBAOV_RB"
        Me.PBAOV_RB.Size = New System.Drawing.Size(113, 17)
        Me.PBAOV_RB.TabIndex = 9
        Me.PBAOV_RB.TabStop = True
        Me.PBAOV_RB.Text = "PhaseBin AoV [2]"
        Me.PBAOV_RB.UseVisualStyleBackColor = True
        '
        'AOVTransit_RB
        '
        Me.AOVTransit_RB.AutoSize = True
        Me.AOVTransit_RB.Location = New System.Drawing.Point(6, 172)
        Me.AOVTransit_RB.Name = "AOVTransit_RB"
        Me.AOVTransit_RB.Size = New System.Drawing.Size(80, 17)
        Me.AOVTransit_RB.TabIndex = 11
        Me.AOVTransit_RB.TabStop = True
        Me.AOVTransit_RB.Text = "AoV Transit"
        Me.AOVTransit_RB.UseVisualStyleBackColor = True
        '
        'Lafler_RB
        '
        Me.Lafler_RB.AutoSize = True
        Me.Lafler_RB.Location = New System.Drawing.Point(6, 126)
        Me.Lafler_RB.Name = "Lafler_RB"
        Me.Lafler_RB.Size = New System.Drawing.Size(89, 17)
        Me.Lafler_RB.TabIndex = 8
        Me.Lafler_RB.TabStop = True
        Me.Lafler_RB.Text = "Lafler-Kinman"
        Me.Lafler_RB.UseVisualStyleBackColor = True
        '
        'PDM_RB
        '
        Me.PDM_RB.AutoSize = True
        Me.PDM_RB.Location = New System.Drawing.Point(6, 103)
        Me.PDM_RB.Name = "PDM_RB"
        Me.PDM_RB.Size = New System.Drawing.Size(49, 17)
        Me.PDM_RB.TabIndex = 7
        Me.PDM_RB.TabStop = True
        Me.PDM_RB.Text = "PDM"
        Me.PDM_RB.UseVisualStyleBackColor = True
        '
        'Renson_RB
        '
        Me.Renson_RB.AutoSize = True
        Me.Renson_RB.Location = New System.Drawing.Point(6, 80)
        Me.Renson_RB.Name = "Renson_RB"
        Me.Renson_RB.Size = New System.Drawing.Size(62, 17)
        Me.Renson_RB.TabIndex = 6
        Me.Renson_RB.TabStop = True
        Me.Renson_RB.Text = "Renson"
        Me.Renson_RB.UseVisualStyleBackColor = True
        '
        'Dworetsky_RB
        '
        Me.Dworetsky_RB.AutoSize = True
        Me.Dworetsky_RB.Location = New System.Drawing.Point(6, 57)
        Me.Dworetsky_RB.Name = "Dworetsky_RB"
        Me.Dworetsky_RB.Size = New System.Drawing.Size(75, 17)
        Me.Dworetsky_RB.TabIndex = 5
        Me.Dworetsky_RB.TabStop = True
        Me.Dworetsky_RB.Text = "Dworetsky"
        Me.Dworetsky_RB.UseVisualStyleBackColor = True
        '
        'Jurkewich_RB
        '
        Me.Jurkewich_RB.AutoSize = True
        Me.Jurkewich_RB.Location = New System.Drawing.Point(6, 34)
        Me.Jurkewich_RB.Name = "Jurkewich_RB"
        Me.Jurkewich_RB.Size = New System.Drawing.Size(73, 17)
        Me.Jurkewich_RB.TabIndex = 4
        Me.Jurkewich_RB.TabStop = True
        Me.Jurkewich_RB.Text = "Jurkewich"
        Me.Jurkewich_RB.UseVisualStyleBackColor = True
        '
        'Anova_RB
        '
        Me.Anova_RB.AutoSize = True
        Me.Anova_RB.Location = New System.Drawing.Point(6, 11)
        Me.Anova_RB.Name = "Anova_RB"
        Me.Anova_RB.Size = New System.Drawing.Size(62, 17)
        Me.Anova_RB.TabIndex = 3
        Me.Anova_RB.TabStop = True
        Me.Anova_RB.Text = "ANOVA"
        Me.Anova_RB.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.FALC_RB)
        Me.GroupBox6.Controls.Add(Me.Cleanest_RB)
        Me.GroupBox6.Controls.Add(Me.DCDFT_RB)
        Me.GroupBox6.Controls.Add(Me.DFT_RB)
        Me.GroupBox6.Controls.Add(Me.Bloomfield_RB)
        Me.GroupBox6.Controls.Add(Me.LombScargleGLS_RB)
        Me.GroupBox6.Controls.Add(Me.LombScargle_RB)
        Me.GroupBox6.Location = New System.Drawing.Point(16, 11)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(136, 171)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        '
        'FALC_RB
        '
        Me.FALC_RB.AutoSize = True
        Me.FALC_RB.Location = New System.Drawing.Point(6, 149)
        Me.FALC_RB.Name = "FALC_RB"
        Me.FALC_RB.Size = New System.Drawing.Size(87, 17)
        Me.FALC_RB.TabIndex = 9
        Me.FALC_RB.TabStop = True
        Me.FALC_RB.Text = "Fa[t] (FALC)"
        Me.FALC_RB.UseVisualStyleBackColor = True
        '
        'Cleanest_RB
        '
        Me.Cleanest_RB.AutoSize = True
        Me.Cleanest_RB.Location = New System.Drawing.Point(6, 126)
        Me.Cleanest_RB.Name = "Cleanest_RB"
        Me.Cleanest_RB.Size = New System.Drawing.Size(112, 17)
        Me.Cleanest_RB.TabIndex = 8
        Me.Cleanest_RB.TabStop = True
        Me.Cleanest_RB.Text = "Cleanest (CLEAN)"
        Me.Cleanest_RB.UseVisualStyleBackColor = True
        '
        'DCDFT_RB
        '
        Me.DCDFT_RB.AutoSize = True
        Me.DCDFT_RB.Location = New System.Drawing.Point(6, 103)
        Me.DCDFT_RB.Name = "DCDFT_RB"
        Me.DCDFT_RB.Size = New System.Drawing.Size(127, 17)
        Me.DCDFT_RB.TabIndex = 7
        Me.DCDFT_RB.TabStop = True
        Me.DCDFT_RB.Text = "Discrete Cosine DFT"
        Me.DCDFT_RB.UseVisualStyleBackColor = True
        '
        'DFT_RB
        '
        Me.DFT_RB.AutoSize = True
        Me.DFT_RB.Location = New System.Drawing.Point(6, 80)
        Me.DFT_RB.Name = "DFT_RB"
        Me.DFT_RB.Size = New System.Drawing.Size(97, 17)
        Me.DFT_RB.TabIndex = 6
        Me.DFT_RB.TabStop = True
        Me.DFT_RB.Text = "Deeming (DFT)"
        Me.DFT_RB.UseVisualStyleBackColor = True
        '
        'Bloomfield_RB
        '
        Me.Bloomfield_RB.AutoSize = True
        Me.Bloomfield_RB.Location = New System.Drawing.Point(6, 57)
        Me.Bloomfield_RB.Name = "Bloomfield_RB"
        Me.Bloomfield_RB.Size = New System.Drawing.Size(73, 17)
        Me.Bloomfield_RB.TabIndex = 5
        Me.Bloomfield_RB.TabStop = True
        Me.Bloomfield_RB.Text = "Fourier-S"
        Me.Bloomfield_RB.UseVisualStyleBackColor = True
        '
        'LombScargleGLS_RB
        '
        Me.LombScargleGLS_RB.AutoSize = True
        Me.LombScargleGLS_RB.Location = New System.Drawing.Point(6, 34)
        Me.LombScargleGLS_RB.Name = "LombScargleGLS_RB"
        Me.LombScargleGLS_RB.Size = New System.Drawing.Size(114, 17)
        Me.LombScargleGLS_RB.TabIndex = 4
        Me.LombScargleGLS_RB.TabStop = True
        Me.LombScargleGLS_RB.Text = "Lomb–Scargle-G"
        Me.LombScargleGLS_RB.UseVisualStyleBackColor = True
        '
        'LombScargle_RB
        '
        Me.LombScargle_RB.AutoSize = True
        Me.LombScargle_RB.Location = New System.Drawing.Point(6, 11)
        Me.LombScargle_RB.Name = "LombScargle_RB"
        Me.LombScargle_RB.Size = New System.Drawing.Size(90, 17)
        Me.LombScargle_RB.TabIndex = 3
        Me.LombScargle_RB.TabStop = True
        Me.LombScargle_RB.Text = "Lomb–Scargle"
        Me.LombScargle_RB.UseVisualStyleBackColor = True
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(120, 276)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(75, 23)
        Me.OK_Btn.TabIndex = 11
        Me.OK_Btn.Text = "OK"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.Location = New System.Drawing.Point(286, 276)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 12
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'PeriodMethodForm
        '
        Me.AcceptButton = Me.OK_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(472, 307)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.Method_GB)
        Me.Controls.Add(Me.Parameters_GB)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PeriodMethodForm"
        Me.Text = " Period Method"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Parameters_GB.ResumeLayout(False)
        Me.Parameters_GB.PerformLayout()
        Me.Method_GB.ResumeLayout(False)
        Me.Method_GB.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BaseDays_RB As System.Windows.Forms.RadioButton
    Friend WithEvents BaseHours_RB As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents UnitTime_RB As System.Windows.Forms.RadioButton
    Friend WithEvents UnitFreq_RB As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RangeResolution_TB As System.Windows.Forms.TextBox
    Friend WithEvents RangeResolution_Lbl As System.Windows.Forms.Label
    Friend WithEvents RangeEnd_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RangeStart_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Parameters_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Method_GB As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Bloomfield_RB As System.Windows.Forms.RadioButton
    Friend WithEvents LombScargleGLS_RB As System.Windows.Forms.RadioButton
    Friend WithEvents LombScargle_RB As System.Windows.Forms.RadioButton
    Friend WithEvents OK_Btn As System.Windows.Forms.Button
    Friend WithEvents Cancel_Btn As System.Windows.Forms.Button
    Friend WithEvents FALC_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Cleanest_RB As System.Windows.Forms.RadioButton
    Friend WithEvents DCDFT_RB As System.Windows.Forms.RadioButton
    Friend WithEvents DFT_RB As System.Windows.Forms.RadioButton
    Friend WithEvents SpectralWindow_RB As System.Windows.Forms.RadioButton
    Friend WithEvents AOVTransit_RB As System.Windows.Forms.RadioButton
    Friend WithEvents EEBLS_RB As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents PBAOV_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Lafler_RB As System.Windows.Forms.RadioButton
    Friend WithEvents PDM_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Renson_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Dworetsky_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Jurkewich_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Anova_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Nc_TB As System.Windows.Forms.TextBox
    Friend WithEvents Nc_Lbl As System.Windows.Forms.Label
    Friend WithEvents Nb_TB As System.Windows.Forms.TextBox
    Friend WithEvents Nb_Lbl As System.Windows.Forms.Label
    Friend WithEvents NbrHarmonics_Lbl As System.Windows.Forms.Label
    Friend WithEvents NbrHarmonics_TB As System.Windows.Forms.TextBox
    Friend WithEvents ObsMagError_Lbl As System.Windows.Forms.Label
    Friend WithEvents MaxFrac_TB As System.Windows.Forms.TextBox
    Friend WithEvents MaxFrac_Lbl As System.Windows.Forms.Label
    Friend WithEvents MinFrac_TB As System.Windows.Forms.TextBox
    Friend WithEvents MinFrac_Lbl As System.Windows.Forms.Label
    Friend WithEvents WWZ_RB As RadioButton
    Friend WithEvents TimeDivisions_TB As TextBox
    Friend WithEvents Decay_TB As TextBox
    Friend WithEvents TimeDivisions_Lbl As Label
    Friend WithEvents Decay_Lbl As Label
    Friend WithEvents ModR_RB As RadioButton
    Friend WithEvents EASolver_RB As RadioButton
    Friend WithEvents BGLS_RB As RadioButton
    Friend WithEvents CE_RB As RadioButton
End Class
