<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlobalSettingsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GlobalSettingsForm))
        Me.Label8 = New System.Windows.Forms.Label
        Me.PhaseSignificantDigits_UD = New System.Windows.Forms.NumericUpDown
        Me.ThetaSignificantDigits_UD = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.BrightnessSignificantDigitis_UD = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.FrequencySignificantDigits_UD = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TimeSignificantDigits_UD = New System.Windows.Forms.NumericUpDown
        Me.Email_FromAddress_TB = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Email_Password_TB = New System.Windows.Forms.TextBox
        Me.Label105 = New System.Windows.Forms.Label
        Me.Email_Test_BTN = New System.Windows.Forms.Button
        Me.Email_UserName_TB = New System.Windows.Forms.TextBox
        Me.Label103 = New System.Windows.Forms.Label
        Me.Email_Authenticate_CB = New System.Windows.Forms.CheckBox
        Me.Email_SSL_CB = New System.Windows.Forms.CheckBox
        Me.Email_Port_TB = New System.Windows.Forms.TextBox
        Me.Label102 = New System.Windows.Forms.Label
        Me.Email_SMTP_TB = New System.Windows.Forms.TextBox
        Me.Label101 = New System.Windows.Forms.Label
        Me.GlobalSettings_TC = New System.Windows.Forms.TabControl
        Me.SignificantDigits_TP = New System.Windows.Forms.TabPage
        Me.Redraw1_Btn = New System.Windows.Forms.Button
        Me.Windows_TP = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ObsInfoCallOut_hhmmss_RB = New System.Windows.Forms.RadioButton
        Me.ObsInfoCallOut_Decimals_RB = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.PhaseWinNbrCovers_UD = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.PhaseWinNbrBins_UD = New System.Windows.Forms.NumericUpDown
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Optimize_UD = New System.Windows.Forms.NumericUpDown
        Me.Optimize_CB = New System.Windows.Forms.CheckBox
        Me.Email_TP = New System.Windows.Forms.TabPage
        Me.Update_Lbl = New System.Windows.Forms.Label
        Me.Misc_TP = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.ZTFLasairUserToken_TB = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.CloseWithoutConfirmation_CB = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.DotSize_UD = New System.Windows.Forms.NumericUpDown
        Me.Redraw2_Btn = New System.Windows.Forms.Button
        Me.DotSize_CB = New System.Windows.Forms.CheckBox
        Me.BrightnessBlackBorder_CB = New System.Windows.Forms.CheckBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.ByPassInternetCheck_CB = New System.Windows.Forms.CheckBox
        CType(Me.PhaseSignificantDigits_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThetaSignificantDigits_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BrightnessSignificantDigitis_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FrequencySignificantDigits_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeSignificantDigits_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GlobalSettings_TC.SuspendLayout()
        Me.SignificantDigits_TP.SuspendLayout()
        Me.Windows_TP.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PhaseWinNbrCovers_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PhaseWinNbrBins_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Optimize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Email_TP.SuspendLayout()
        Me.Misc_TP.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DotSize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 143)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Phase:"
        '
        'PhaseSignificantDigits_UD
        '
        Me.PhaseSignificantDigits_UD.Location = New System.Drawing.Point(79, 141)
        Me.PhaseSignificantDigits_UD.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.PhaseSignificantDigits_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PhaseSignificantDigits_UD.Name = "PhaseSignificantDigits_UD"
        Me.PhaseSignificantDigits_UD.Size = New System.Drawing.Size(37, 20)
        Me.PhaseSignificantDigits_UD.TabIndex = 13
        Me.PhaseSignificantDigits_UD.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'ThetaSignificantDigits_UD
        '
        Me.ThetaSignificantDigits_UD.Location = New System.Drawing.Point(80, 109)
        Me.ThetaSignificantDigits_UD.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.ThetaSignificantDigits_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ThetaSignificantDigits_UD.Name = "ThetaSignificantDigits_UD"
        Me.ThetaSignificantDigits_UD.Size = New System.Drawing.Size(37, 20)
        Me.ThetaSignificantDigits_UD.TabIndex = 12
        Me.ThetaSignificantDigits_UD.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 111)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Theta:"
        '
        'BrightnessSignificantDigitis_UD
        '
        Me.BrightnessSignificantDigitis_UD.Location = New System.Drawing.Point(79, 77)
        Me.BrightnessSignificantDigitis_UD.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.BrightnessSignificantDigitis_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BrightnessSignificantDigitis_UD.Name = "BrightnessSignificantDigitis_UD"
        Me.BrightnessSignificantDigitis_UD.Size = New System.Drawing.Size(37, 20)
        Me.BrightnessSignificantDigitis_UD.TabIndex = 10
        Me.BrightnessSignificantDigitis_UD.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 79)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Brightness:"
        '
        'FrequencySignificantDigits_UD
        '
        Me.FrequencySignificantDigits_UD.Location = New System.Drawing.Point(80, 45)
        Me.FrequencySignificantDigits_UD.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.FrequencySignificantDigits_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FrequencySignificantDigits_UD.Name = "FrequencySignificantDigits_UD"
        Me.FrequencySignificantDigits_UD.Size = New System.Drawing.Size(37, 20)
        Me.FrequencySignificantDigits_UD.TabIndex = 8
        Me.FrequencySignificantDigits_UD.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Frequency:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Time:"
        '
        'TimeSignificantDigits_UD
        '
        Me.TimeSignificantDigits_UD.Location = New System.Drawing.Point(80, 13)
        Me.TimeSignificantDigits_UD.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.TimeSignificantDigits_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TimeSignificantDigits_UD.Name = "TimeSignificantDigits_UD"
        Me.TimeSignificantDigits_UD.Size = New System.Drawing.Size(37, 20)
        Me.TimeSignificantDigits_UD.TabIndex = 4
        Me.TimeSignificantDigits_UD.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Email_FromAddress_TB
        '
        Me.Email_FromAddress_TB.Location = New System.Drawing.Point(122, 105)
        Me.Email_FromAddress_TB.Name = "Email_FromAddress_TB"
        Me.Email_FromAddress_TB.Size = New System.Drawing.Size(191, 20)
        Me.Email_FromAddress_TB.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(111, 124)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(189, 12)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "(usually your email address from login info)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "From email address"
        '
        'Email_Password_TB
        '
        Me.Email_Password_TB.Location = New System.Drawing.Point(160, 81)
        Me.Email_Password_TB.Name = "Email_Password_TB"
        Me.Email_Password_TB.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Email_Password_TB.Size = New System.Drawing.Size(153, 20)
        Me.Email_Password_TB.TabIndex = 16
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.Location = New System.Drawing.Point(11, 84)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(135, 13)
        Me.Label105.TabIndex = 15
        Me.Label105.Text = "Password (for verification)"
        '
        'Email_Test_BTN
        '
        Me.Email_Test_BTN.Location = New System.Drawing.Point(113, 179)
        Me.Email_Test_BTN.Name = "Email_Test_BTN"
        Me.Email_Test_BTN.Size = New System.Drawing.Size(104, 23)
        Me.Email_Test_BTN.TabIndex = 14
        Me.Email_Test_BTN.Text = "Send test email"
        Me.Email_Test_BTN.UseVisualStyleBackColor = True
        '
        'Email_UserName_TB
        '
        Me.Email_UserName_TB.Location = New System.Drawing.Point(160, 57)
        Me.Email_UserName_TB.Name = "Email_UserName_TB"
        Me.Email_UserName_TB.Size = New System.Drawing.Size(153, 20)
        Me.Email_UserName_TB.TabIndex = 13
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Location = New System.Drawing.Point(11, 60)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(136, 13)
        Me.Label103.TabIndex = 12
        Me.Label103.Text = "Username (for verification)"
        '
        'Email_Authenticate_CB
        '
        Me.Email_Authenticate_CB.AutoSize = True
        Me.Email_Authenticate_CB.Location = New System.Drawing.Point(224, 34)
        Me.Email_Authenticate_CB.Name = "Email_Authenticate_CB"
        Me.Email_Authenticate_CB.Size = New System.Drawing.Size(86, 17)
        Me.Email_Authenticate_CB.TabIndex = 11
        Me.Email_Authenticate_CB.Text = "Authenticate"
        Me.Email_Authenticate_CB.UseVisualStyleBackColor = True
        '
        'Email_SSL_CB
        '
        Me.Email_SSL_CB.AutoSize = True
        Me.Email_SSL_CB.Location = New System.Drawing.Point(141, 34)
        Me.Email_SSL_CB.Name = "Email_SSL_CB"
        Me.Email_SSL_CB.Size = New System.Drawing.Size(68, 17)
        Me.Email_SSL_CB.TabIndex = 10
        Me.Email_SSL_CB.Text = "Enable SSL"
        Me.Email_SSL_CB.UseVisualStyleBackColor = True
        '
        'Email_Port_TB
        '
        Me.Email_Port_TB.Location = New System.Drawing.Point(91, 32)
        Me.Email_Port_TB.Name = "Email_Port_TB"
        Me.Email_Port_TB.Size = New System.Drawing.Size(40, 20)
        Me.Email_Port_TB.TabIndex = 9
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.Location = New System.Drawing.Point(11, 35)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(74, 13)
        Me.Label102.TabIndex = 8
        Me.Label102.Text = "Port (to send)"
        '
        'Email_SMTP_TB
        '
        Me.Email_SMTP_TB.Location = New System.Drawing.Point(160, 5)
        Me.Email_SMTP_TB.Name = "Email_SMTP_TB"
        Me.Email_SMTP_TB.Size = New System.Drawing.Size(153, 20)
        Me.Email_SMTP_TB.TabIndex = 7
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(11, 10)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(145, 13)
        Me.Label101.TabIndex = 6
        Me.Label101.Text = "SMTP (Simple Mail Transport)"
        '
        'GlobalSettings_TC
        '
        Me.GlobalSettings_TC.Controls.Add(Me.SignificantDigits_TP)
        Me.GlobalSettings_TC.Controls.Add(Me.Windows_TP)
        Me.GlobalSettings_TC.Controls.Add(Me.Email_TP)
        Me.GlobalSettings_TC.Controls.Add(Me.Misc_TP)
        Me.GlobalSettings_TC.Location = New System.Drawing.Point(7, 4)
        Me.GlobalSettings_TC.Name = "GlobalSettings_TC"
        Me.GlobalSettings_TC.SelectedIndex = 0
        Me.GlobalSettings_TC.Size = New System.Drawing.Size(325, 246)
        Me.GlobalSettings_TC.TabIndex = 35
        '
        'SignificantDigits_TP
        '
        Me.SignificantDigits_TP.Controls.Add(Me.Redraw1_Btn)
        Me.SignificantDigits_TP.Controls.Add(Me.Label8)
        Me.SignificantDigits_TP.Controls.Add(Me.ThetaSignificantDigits_UD)
        Me.SignificantDigits_TP.Controls.Add(Me.PhaseSignificantDigits_UD)
        Me.SignificantDigits_TP.Controls.Add(Me.TimeSignificantDigits_UD)
        Me.SignificantDigits_TP.Controls.Add(Me.Label1)
        Me.SignificantDigits_TP.Controls.Add(Me.Label7)
        Me.SignificantDigits_TP.Controls.Add(Me.Label2)
        Me.SignificantDigits_TP.Controls.Add(Me.BrightnessSignificantDigitis_UD)
        Me.SignificantDigits_TP.Controls.Add(Me.FrequencySignificantDigits_UD)
        Me.SignificantDigits_TP.Controls.Add(Me.Label6)
        Me.SignificantDigits_TP.Location = New System.Drawing.Point(4, 22)
        Me.SignificantDigits_TP.Name = "SignificantDigits_TP"
        Me.SignificantDigits_TP.Padding = New System.Windows.Forms.Padding(3)
        Me.SignificantDigits_TP.Size = New System.Drawing.Size(317, 220)
        Me.SignificantDigits_TP.TabIndex = 0
        Me.SignificantDigits_TP.Text = "Significant Digits"
        Me.SignificantDigits_TP.UseVisualStyleBackColor = True
        '
        'Redraw1_Btn
        '
        Me.Redraw1_Btn.Location = New System.Drawing.Point(117, 180)
        Me.Redraw1_Btn.Name = "Redraw1_Btn"
        Me.Redraw1_Btn.Size = New System.Drawing.Size(98, 23)
        Me.Redraw1_Btn.TabIndex = 15
        Me.Redraw1_Btn.Text = "Redraw plot"
        Me.Redraw1_Btn.UseVisualStyleBackColor = True
        '
        'Windows_TP
        '
        Me.Windows_TP.Controls.Add(Me.GroupBox3)
        Me.Windows_TP.Controls.Add(Me.GroupBox2)
        Me.Windows_TP.Controls.Add(Me.GroupBox1)
        Me.Windows_TP.Location = New System.Drawing.Point(4, 22)
        Me.Windows_TP.Name = "Windows_TP"
        Me.Windows_TP.Size = New System.Drawing.Size(317, 220)
        Me.Windows_TP.TabIndex = 3
        Me.Windows_TP.Text = "Windows"
        Me.Windows_TP.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ObsInfoCallOut_hhmmss_RB)
        Me.GroupBox3.Controls.Add(Me.ObsInfoCallOut_Decimals_RB)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 78)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(295, 53)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Observation value call out"
        '
        'ObsInfoCallOut_hhmmss_RB
        '
        Me.ObsInfoCallOut_hhmmss_RB.AutoSize = True
        Me.ObsInfoCallOut_hhmmss_RB.Location = New System.Drawing.Point(145, 22)
        Me.ObsInfoCallOut_hhmmss_RB.Name = "ObsInfoCallOut_hhmmss_RB"
        Me.ObsInfoCallOut_hhmmss_RB.Size = New System.Drawing.Size(144, 17)
        Me.ObsInfoCallOut_hhmmss_RB.TabIndex = 1
        Me.ObsInfoCallOut_hhmmss_RB.TabStop = True
        Me.ObsInfoCallOut_hhmmss_RB.Text = "Time format hh:mm:ss.ssss"
        Me.ObsInfoCallOut_hhmmss_RB.UseVisualStyleBackColor = True
        '
        'ObsInfoCallOut_Decimals_RB
        '
        Me.ObsInfoCallOut_Decimals_RB.AutoSize = True
        Me.ObsInfoCallOut_Decimals_RB.Location = New System.Drawing.Point(10, 22)
        Me.ObsInfoCallOut_Decimals_RB.Name = "ObsInfoCallOut_Decimals_RB"
        Me.ObsInfoCallOut_Decimals_RB.Size = New System.Drawing.Size(124, 17)
        Me.ObsInfoCallOut_Decimals_RB.TabIndex = 0
        Me.ObsInfoCallOut_Decimals_RB.TabStop = True
        Me.ObsInfoCallOut_Decimals_RB.Text = "Time format in decimals"
        Me.ObsInfoCallOut_Decimals_RB.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.PhaseWinNbrCovers_UD)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.PhaseWinNbrBins_UD)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 149)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(295, 53)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Phase data display"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(139, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(62, 13)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Nbr covers:"
        '
        'PhaseWinNbrCovers_UD
        '
        Me.PhaseWinNbrCovers_UD.Location = New System.Drawing.Point(205, 21)
        Me.PhaseWinNbrCovers_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PhaseWinNbrCovers_UD.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.PhaseWinNbrCovers_UD.Name = "PhaseWinNbrCovers_UD"
        Me.PhaseWinNbrCovers_UD.Size = New System.Drawing.Size(36, 20)
        Me.PhaseWinNbrCovers_UD.TabIndex = 10
        Me.PhaseWinNbrCovers_UD.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(7, 23)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(49, 13)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Nbr bins:"
        '
        'PhaseWinNbrBins_UD
        '
        Me.PhaseWinNbrBins_UD.Location = New System.Drawing.Point(62, 21)
        Me.PhaseWinNbrBins_UD.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.PhaseWinNbrBins_UD.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.PhaseWinNbrBins_UD.Name = "PhaseWinNbrBins_UD"
        Me.PhaseWinNbrBins_UD.Size = New System.Drawing.Size(36, 20)
        Me.PhaseWinNbrBins_UD.TabIndex = 4
        Me.PhaseWinNbrBins_UD.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Optimize_UD)
        Me.GroupBox1.Controls.Add(Me.Optimize_CB)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(295, 52)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Optimize rendering with many data points"
        '
        'Optimize_UD
        '
        Me.Optimize_UD.Increment = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.Optimize_UD.Location = New System.Drawing.Point(216, 23)
        Me.Optimize_UD.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.Optimize_UD.Minimum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.Optimize_UD.Name = "Optimize_UD"
        Me.Optimize_UD.Size = New System.Drawing.Size(66, 20)
        Me.Optimize_UD.TabIndex = 4
        Me.Optimize_UD.Value = New Decimal(New Integer() {10000, 0, 0, 0})
        '
        'Optimize_CB
        '
        Me.Optimize_CB.AutoSize = True
        Me.Optimize_CB.Location = New System.Drawing.Point(10, 24)
        Me.Optimize_CB.Name = "Optimize_CB"
        Me.Optimize_CB.Size = New System.Drawing.Size(210, 17)
        Me.Optimize_CB.TabIndex = 4
        Me.Optimize_CB.Text = "Optimize when there are more than"
        Me.Optimize_CB.UseVisualStyleBackColor = True
        '
        'Email_TP
        '
        Me.Email_TP.Controls.Add(Me.Email_SMTP_TB)
        Me.Email_TP.Controls.Add(Me.Update_Lbl)
        Me.Email_TP.Controls.Add(Me.Email_Test_BTN)
        Me.Email_TP.Controls.Add(Me.Email_FromAddress_TB)
        Me.Email_TP.Controls.Add(Me.Label101)
        Me.Email_TP.Controls.Add(Me.Label5)
        Me.Email_TP.Controls.Add(Me.Label102)
        Me.Email_TP.Controls.Add(Me.Label3)
        Me.Email_TP.Controls.Add(Me.Email_Port_TB)
        Me.Email_TP.Controls.Add(Me.Email_Password_TB)
        Me.Email_TP.Controls.Add(Me.Email_SSL_CB)
        Me.Email_TP.Controls.Add(Me.Label105)
        Me.Email_TP.Controls.Add(Me.Email_Authenticate_CB)
        Me.Email_TP.Controls.Add(Me.Label103)
        Me.Email_TP.Controls.Add(Me.Email_UserName_TB)
        Me.Email_TP.Location = New System.Drawing.Point(4, 22)
        Me.Email_TP.Name = "Email_TP"
        Me.Email_TP.Padding = New System.Windows.Forms.Padding(3)
        Me.Email_TP.Size = New System.Drawing.Size(317, 220)
        Me.Email_TP.TabIndex = 1
        Me.Email_TP.Text = "Email"
        Me.Email_TP.UseVisualStyleBackColor = True
        '
        'Update_Lbl
        '
        Me.Update_Lbl.AutoSize = True
        Me.Update_Lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Update_Lbl.Location = New System.Drawing.Point(11, 138)
        Me.Update_Lbl.Name = "Update_Lbl"
        Me.Update_Lbl.Size = New System.Drawing.Size(123, 15)
        Me.Update_Lbl.TabIndex = 21
        Me.Update_Lbl.Text = "Email test message"
        Me.Update_Lbl.Visible = False
        '
        'Misc_TP
        '
        Me.Misc_TP.Controls.Add(Me.GroupBox7)
        Me.Misc_TP.Controls.Add(Me.GroupBox6)
        Me.Misc_TP.Controls.Add(Me.GroupBox5)
        Me.Misc_TP.Controls.Add(Me.GroupBox4)
        Me.Misc_TP.Location = New System.Drawing.Point(4, 22)
        Me.Misc_TP.Name = "Misc_TP"
        Me.Misc_TP.Size = New System.Drawing.Size(317, 220)
        Me.Misc_TP.TabIndex = 2
        Me.Misc_TP.Text = "Miscellaneous"
        Me.Misc_TP.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.ZTFLasairUserToken_TB)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 125)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(296, 47)
        Me.GroupBox6.TabIndex = 18
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "ZTF - logging in to access ZTF lightcurves"
        '
        'ZTFLasairUserToken_TB
        '
        Me.ZTFLasairUserToken_TB.Location = New System.Drawing.Point(104, 19)
        Me.ZTFLasairUserToken_TB.Name = "ZTFLasairUserToken_TB"
        Me.ZTFLasairUserToken_TB.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ZTFLasairUserToken_TB.Size = New System.Drawing.Size(186, 20)
        Me.ZTFLasairUserToken_TB.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Lasair User token"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CloseWithoutConfirmation_CB)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 71)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(296, 50)
        Me.GroupBox5.TabIndex = 17
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Closing forms"
        '
        'CloseWithoutConfirmation_CB
        '
        Me.CloseWithoutConfirmation_CB.AutoSize = True
        Me.CloseWithoutConfirmation_CB.Location = New System.Drawing.Point(16, 19)
        Me.CloseWithoutConfirmation_CB.Name = "CloseWithoutConfirmation_CB"
        Me.CloseWithoutConfirmation_CB.Size = New System.Drawing.Size(198, 17)
        Me.CloseWithoutConfirmation_CB.TabIndex = 17
        Me.CloseWithoutConfirmation_CB.Text = "Close sub-windows without confirmation"
        Me.CloseWithoutConfirmation_CB.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DotSize_UD)
        Me.GroupBox4.Controls.Add(Me.Redraw2_Btn)
        Me.GroupBox4.Controls.Add(Me.DotSize_CB)
        Me.GroupBox4.Controls.Add(Me.BrightnessBlackBorder_CB)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(296, 65)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Lightcurves and Color-magnitude plots"
        '
        'DotSize_UD
        '
        Me.DotSize_UD.Location = New System.Drawing.Point(143, 38)
        Me.DotSize_UD.Name = "DotSize_UD"
        Me.DotSize_UD.Size = New System.Drawing.Size(35, 20)
        Me.DotSize_UD.TabIndex = 3
        '
        'Redraw2_Btn
        '
        Me.Redraw2_Btn.Location = New System.Drawing.Point(193, 25)
        Me.Redraw2_Btn.Name = "Redraw2_Btn"
        Me.Redraw2_Btn.Size = New System.Drawing.Size(98, 23)
        Me.Redraw2_Btn.TabIndex = 16
        Me.Redraw2_Btn.Text = "Redraw plot"
        Me.Redraw2_Btn.UseVisualStyleBackColor = True
        '
        'DotSize_CB
        '
        Me.DotSize_CB.AutoSize = True
        Me.DotSize_CB.Location = New System.Drawing.Point(16, 39)
        Me.DotSize_CB.Name = "DotSize_CB"
        Me.DotSize_CB.Size = New System.Drawing.Size(129, 17)
        Me.DotSize_CB.TabIndex = 4
        Me.DotSize_CB.Text = "Use set value for dotsize"
        Me.DotSize_CB.UseVisualStyleBackColor = True
        '
        'BrightnessBlackBorder_CB
        '
        Me.BrightnessBlackBorder_CB.AutoSize = True
        Me.BrightnessBlackBorder_CB.Location = New System.Drawing.Point(16, 19)
        Me.BrightnessBlackBorder_CB.Name = "BrightnessBlackBorder_CB"
        Me.BrightnessBlackBorder_CB.Size = New System.Drawing.Size(135, 17)
        Me.BrightnessBlackBorder_CB.TabIndex = 0
        Me.BrightnessBlackBorder_CB.Text = "Show individual datapoints"
        Me.BrightnessBlackBorder_CB.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.ByPassInternetCheck_CB)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 178)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(296, 39)
        Me.GroupBox7.TabIndex = 19
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "ByPass internet Check"
        '
        'ByPassInternetCheck_CB
        '
        Me.ByPassInternetCheck_CB.AutoSize = True
        Me.ByPassInternetCheck_CB.Location = New System.Drawing.Point(16, 17)
        Me.ByPassInternetCheck_CB.Name = "ByPassInternetCheck_CB"
        Me.ByPassInternetCheck_CB.Size = New System.Drawing.Size(93, 17)
        Me.ByPassInternetCheck_CB.TabIndex = 18
        Me.ByPassInternetCheck_CB.Text = "Bypass check"
        Me.ByPassInternetCheck_CB.UseVisualStyleBackColor = True
        '
        'GlobalSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(337, 252)
        Me.Controls.Add(Me.GlobalSettings_TC)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GlobalSettingsForm"
        Me.Text = "Global Settings"
        CType(Me.PhaseSignificantDigits_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThetaSignificantDigits_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BrightnessSignificantDigitis_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FrequencySignificantDigits_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeSignificantDigits_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GlobalSettings_TC.ResumeLayout(False)
        Me.SignificantDigits_TP.ResumeLayout(False)
        Me.SignificantDigits_TP.PerformLayout()
        Me.Windows_TP.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PhaseWinNbrCovers_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PhaseWinNbrBins_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Optimize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Email_TP.ResumeLayout(False)
        Me.Email_TP.PerformLayout()
        Me.Misc_TP.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.DotSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FrequencySignificantDigits_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TimeSignificantDigits_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Email_Password_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Email_Test_BTN As System.Windows.Forms.Button
    Friend WithEvents Email_UserName_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Email_Authenticate_CB As System.Windows.Forms.CheckBox
    Friend WithEvents Email_SSL_CB As System.Windows.Forms.CheckBox
    Friend WithEvents Email_Port_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Email_SMTP_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Email_FromAddress_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BrightnessSignificantDigitis_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ThetaSignificantDigits_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PhaseSignificantDigits_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents GlobalSettings_TC As System.Windows.Forms.TabControl
    Friend WithEvents SignificantDigits_TP As System.Windows.Forms.TabPage
    Friend WithEvents Email_TP As System.Windows.Forms.TabPage
    Friend WithEvents Misc_TP As System.Windows.Forms.TabPage
    Friend WithEvents Update_Lbl As System.Windows.Forms.Label
    Friend WithEvents Windows_TP As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ObsInfoCallOut_hhmmss_RB As System.Windows.Forms.RadioButton
    Friend WithEvents ObsInfoCallOut_Decimals_RB As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PhaseWinNbrCovers_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PhaseWinNbrBins_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Optimize_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Optimize_CB As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents DotSize_UD As System.Windows.Forms.NumericUpDown
    Friend WithEvents BrightnessBlackBorder_CB As System.Windows.Forms.CheckBox
    Friend WithEvents DotSize_CB As System.Windows.Forms.CheckBox
    Friend WithEvents Redraw1_Btn As System.Windows.Forms.Button
    Friend WithEvents Redraw2_Btn As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CloseWithoutConfirmation_CB As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents ZTFLasairUserToken_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents ByPassInternetCheck_CB As System.Windows.Forms.CheckBox
End Class
