<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WWZPerWinPropertiesForm
    Inherits System.Windows.Forms.Form

    'form overrides dispose to clean up the component list.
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

    'required by the windows form designer
    Private components As System.ComponentModel.IContainer

    'note: the following procedure is required by the windows form designer
    'it can be modified using the windows form designer.  
    'do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WWZPerWinPropertiesForm))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.FormTab = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Graph_GB = New System.Windows.Forms.GroupBox()
        Me.ColorMap_CB = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Toolbar_Show_CB = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Style_Color_Btn = New System.Windows.Forms.Button()
        Me.Style_Own_RB = New System.Windows.Forms.RadioButton()
        Me.Style_Classic_RB = New System.Windows.Forms.RadioButton()
        Me.Style_Windows_RB = New System.Windows.Forms.RadioButton()
        Me.Legend_GB = New System.Windows.Forms.GroupBox()
        Me.Legend_ZAxis_Font_Btn = New System.Windows.Forms.Button()
        Me.Legend_ZAxis_TB = New System.Windows.Forms.TextBox()
        Me.Legend_ZAxis_CB = New System.Windows.Forms.CheckBox()
        Me.Legend_Title_Font_Btn = New System.Windows.Forms.Button()
        Me.Legend_YAxis_Font_Btn = New System.Windows.Forms.Button()
        Me.Legend_XAxis_Font_Btn = New System.Windows.Forms.Button()
        Me.Legend_Title_TB = New System.Windows.Forms.TextBox()
        Me.Legend_YAxis_TB = New System.Windows.Forms.TextBox()
        Me.Legend_XAxis_TB = New System.Windows.Forms.TextBox()
        Me.Legend_Title_CB = New System.Windows.Forms.CheckBox()
        Me.Legend_YAxis_CB = New System.Windows.Forms.CheckBox()
        Me.Legend_XAxis_CB = New System.Windows.Forms.CheckBox()
        Me.AxesTab = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.YAxisScale_Max_TB = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.YAxisScale_Min_TB = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.XAxisScale_Max_TB = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.XAxisScale_Min_TB = New System.Windows.Forms.TextBox()
        Me.CursorsTab = New System.Windows.Forms.TabPage()
        Me.Frequency_GB = New System.Windows.Forms.GroupBox()
        Me.Color_Lbl = New System.Windows.Forms.Label()
        Me.Style_Lbl = New System.Windows.Forms.Label()
        Me.Frequency_Size_UD = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LoadDefault_Btn = New System.Windows.Forms.Button()
        Me.SaveAsDefault_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.FormTab.SuspendLayout()
        Me.Graph_GB.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Legend_GB.SuspendLayout()
        Me.AxesTab.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.CursorsTab.SuspendLayout()
        Me.Frequency_GB.SuspendLayout()
        CType(Me.Frequency_Size_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.FormTab)
        Me.TabControl1.Controls.Add(Me.AxesTab)
        Me.TabControl1.Controls.Add(Me.CursorsTab)
        Me.TabControl1.Location = New System.Drawing.Point(3, -1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(483, 235)
        Me.TabControl1.TabIndex = 2
        '
        'FormTab
        '
        Me.FormTab.Controls.Add(Me.Label5)
        Me.FormTab.Controls.Add(Me.Graph_GB)
        Me.FormTab.Controls.Add(Me.GroupBox3)
        Me.FormTab.Controls.Add(Me.GroupBox2)
        Me.FormTab.Controls.Add(Me.Legend_GB)
        Me.FormTab.Location = New System.Drawing.Point(4, 22)
        Me.FormTab.Name = "FormTab"
        Me.FormTab.Padding = New System.Windows.Forms.Padding(3)
        Me.FormTab.Size = New System.Drawing.Size(475, 209)
        Me.FormTab.TabIndex = 0
        Me.FormTab.Text = "Graph"
        Me.FormTab.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label5.Location = New System.Drawing.Point(273, 147)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(196, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Enter a blank character to skip the label"
        '
        'Graph_GB
        '
        Me.Graph_GB.Controls.Add(Me.ColorMap_CB)
        Me.Graph_GB.Controls.Add(Me.Label12)
        Me.Graph_GB.Location = New System.Drawing.Point(6, 156)
        Me.Graph_GB.Name = "Graph_GB"
        Me.Graph_GB.Size = New System.Drawing.Size(461, 46)
        Me.Graph_GB.TabIndex = 14
        Me.Graph_GB.TabStop = False
        Me.Graph_GB.Text = "Weighted wavelet z transform"
        '
        'ColorMap_CB
        '
        Me.ColorMap_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ColorMap_CB.FormattingEnabled = True
        Me.ColorMap_CB.Items.AddRange(New Object() {"Grayscale", "Aqua", "BlueReef", "Jet", "Rainbow", "Viridis"})
        Me.ColorMap_CB.Location = New System.Drawing.Point(78, 18)
        Me.ColorMap_CB.Name = "ColorMap_CB"
        Me.ColorMap_CB.Size = New System.Drawing.Size(109, 21)
        Me.ColorMap_CB.TabIndex = 8
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(15, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(57, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Color map"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Toolbar_Show_CB)
        Me.GroupBox3.Location = New System.Drawing.Point(289, 96)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(178, 49)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Behavior"
        '
        'Toolbar_Show_CB
        '
        Me.Toolbar_Show_CB.AutoSize = True
        Me.Toolbar_Show_CB.Location = New System.Drawing.Point(19, 19)
        Me.Toolbar_Show_CB.Name = "Toolbar_Show_CB"
        Me.Toolbar_Show_CB.Size = New System.Drawing.Size(53, 17)
        Me.Toolbar_Show_CB.TabIndex = 5
        Me.Toolbar_Show_CB.Text = "Tools"
        Me.Toolbar_Show_CB.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Style_Color_Btn)
        Me.GroupBox2.Controls.Add(Me.Style_Own_RB)
        Me.GroupBox2.Controls.Add(Me.Style_Classic_RB)
        Me.GroupBox2.Controls.Add(Me.Style_Windows_RB)
        Me.GroupBox2.Location = New System.Drawing.Point(289, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(178, 83)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Applied style"
        '
        'Style_Color_Btn
        '
        Me.Style_Color_Btn.Location = New System.Drawing.Point(99, 61)
        Me.Style_Color_Btn.Margin = New System.Windows.Forms.Padding(2)
        Me.Style_Color_Btn.Name = "Style_Color_Btn"
        Me.Style_Color_Btn.Size = New System.Drawing.Size(48, 20)
        Me.Style_Color_Btn.TabIndex = 12
        Me.Style_Color_Btn.Text = "Color..."
        Me.Style_Color_Btn.UseVisualStyleBackColor = True
        '
        'Style_Own_RB
        '
        Me.Style_Own_RB.AutoSize = True
        Me.Style_Own_RB.Location = New System.Drawing.Point(19, 62)
        Me.Style_Own_RB.Name = "Style_Own_RB"
        Me.Style_Own_RB.Size = New System.Drawing.Size(71, 17)
        Me.Style_Own_RB.TabIndex = 2
        Me.Style_Own_RB.TabStop = True
        Me.Style_Own_RB.Text = "Own color"
        Me.Style_Own_RB.UseVisualStyleBackColor = True
        '
        'Style_Classic_RB
        '
        Me.Style_Classic_RB.AutoSize = True
        Me.Style_Classic_RB.Location = New System.Drawing.Point(19, 40)
        Me.Style_Classic_RB.Name = "Style_Classic_RB"
        Me.Style_Classic_RB.Size = New System.Drawing.Size(82, 17)
        Me.Style_Classic_RB.TabIndex = 1
        Me.Style_Classic_RB.TabStop = True
        Me.Style_Classic_RB.Text = "Classic style"
        Me.Style_Classic_RB.UseVisualStyleBackColor = True
        '
        'Style_Windows_RB
        '
        Me.Style_Windows_RB.AutoSize = True
        Me.Style_Windows_RB.Location = New System.Drawing.Point(19, 18)
        Me.Style_Windows_RB.Name = "Style_Windows_RB"
        Me.Style_Windows_RB.Size = New System.Drawing.Size(93, 17)
        Me.Style_Windows_RB.TabIndex = 0
        Me.Style_Windows_RB.TabStop = True
        Me.Style_Windows_RB.Text = "Windows style"
        Me.Style_Windows_RB.UseVisualStyleBackColor = True
        '
        'Legend_GB
        '
        Me.Legend_GB.Controls.Add(Me.Legend_ZAxis_Font_Btn)
        Me.Legend_GB.Controls.Add(Me.Legend_ZAxis_TB)
        Me.Legend_GB.Controls.Add(Me.Legend_ZAxis_CB)
        Me.Legend_GB.Controls.Add(Me.Legend_Title_Font_Btn)
        Me.Legend_GB.Controls.Add(Me.Legend_YAxis_Font_Btn)
        Me.Legend_GB.Controls.Add(Me.Legend_XAxis_Font_Btn)
        Me.Legend_GB.Controls.Add(Me.Legend_Title_TB)
        Me.Legend_GB.Controls.Add(Me.Legend_YAxis_TB)
        Me.Legend_GB.Controls.Add(Me.Legend_XAxis_TB)
        Me.Legend_GB.Controls.Add(Me.Legend_Title_CB)
        Me.Legend_GB.Controls.Add(Me.Legend_YAxis_CB)
        Me.Legend_GB.Controls.Add(Me.Legend_XAxis_CB)
        Me.Legend_GB.Location = New System.Drawing.Point(6, 6)
        Me.Legend_GB.Name = "Legend_GB"
        Me.Legend_GB.Size = New System.Drawing.Size(277, 139)
        Me.Legend_GB.TabIndex = 0
        Me.Legend_GB.TabStop = False
        Me.Legend_GB.Text = "Display and set texts of labels"
        '
        'Legend_ZAxis_Font_Btn
        '
        Me.Legend_ZAxis_Font_Btn.Location = New System.Drawing.Point(168, 75)
        Me.Legend_ZAxis_Font_Btn.Margin = New System.Windows.Forms.Padding(2)
        Me.Legend_ZAxis_Font_Btn.Name = "Legend_ZAxis_Font_Btn"
        Me.Legend_ZAxis_Font_Btn.Size = New System.Drawing.Size(48, 20)
        Me.Legend_ZAxis_Font_Btn.TabIndex = 14
        Me.Legend_ZAxis_Font_Btn.Text = "Font..."
        Me.Legend_ZAxis_Font_Btn.UseVisualStyleBackColor = True
        '
        'Legend_ZAxis_TB
        '
        Me.Legend_ZAxis_TB.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Legend_ZAxis_TB.Location = New System.Drawing.Point(74, 77)
        Me.Legend_ZAxis_TB.Name = "Legend_ZAxis_TB"
        Me.Legend_ZAxis_TB.Size = New System.Drawing.Size(84, 20)
        Me.Legend_ZAxis_TB.TabIndex = 13
        '
        'Legend_ZAxis_CB
        '
        Me.Legend_ZAxis_CB.AutoSize = True
        Me.Legend_ZAxis_CB.Location = New System.Drawing.Point(10, 78)
        Me.Legend_ZAxis_CB.Name = "Legend_ZAxis_CB"
        Me.Legend_ZAxis_CB.Size = New System.Drawing.Size(58, 17)
        Me.Legend_ZAxis_CB.TabIndex = 12
        Me.Legend_ZAxis_CB.Text = "Z-axis:"
        Me.Legend_ZAxis_CB.UseVisualStyleBackColor = True
        '
        'Legend_Title_Font_Btn
        '
        Me.Legend_Title_Font_Btn.Location = New System.Drawing.Point(223, 107)
        Me.Legend_Title_Font_Btn.Margin = New System.Windows.Forms.Padding(2)
        Me.Legend_Title_Font_Btn.Name = "Legend_Title_Font_Btn"
        Me.Legend_Title_Font_Btn.Size = New System.Drawing.Size(48, 20)
        Me.Legend_Title_Font_Btn.TabIndex = 11
        Me.Legend_Title_Font_Btn.Text = "Font..."
        Me.Legend_Title_Font_Btn.UseVisualStyleBackColor = True
        '
        'Legend_YAxis_Font_Btn
        '
        Me.Legend_YAxis_Font_Btn.Location = New System.Drawing.Point(168, 47)
        Me.Legend_YAxis_Font_Btn.Margin = New System.Windows.Forms.Padding(2)
        Me.Legend_YAxis_Font_Btn.Name = "Legend_YAxis_Font_Btn"
        Me.Legend_YAxis_Font_Btn.Size = New System.Drawing.Size(48, 20)
        Me.Legend_YAxis_Font_Btn.TabIndex = 10
        Me.Legend_YAxis_Font_Btn.Text = "Font..."
        Me.Legend_YAxis_Font_Btn.UseVisualStyleBackColor = True
        '
        'Legend_XAxis_Font_Btn
        '
        Me.Legend_XAxis_Font_Btn.Location = New System.Drawing.Point(168, 18)
        Me.Legend_XAxis_Font_Btn.Margin = New System.Windows.Forms.Padding(2)
        Me.Legend_XAxis_Font_Btn.Name = "Legend_XAxis_Font_Btn"
        Me.Legend_XAxis_Font_Btn.Size = New System.Drawing.Size(48, 20)
        Me.Legend_XAxis_Font_Btn.TabIndex = 4
        Me.Legend_XAxis_Font_Btn.Text = "Font..."
        Me.Legend_XAxis_Font_Btn.UseVisualStyleBackColor = True
        '
        'Legend_Title_TB
        '
        Me.Legend_Title_TB.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Legend_Title_TB.Location = New System.Drawing.Point(74, 107)
        Me.Legend_Title_TB.Name = "Legend_Title_TB"
        Me.Legend_Title_TB.Size = New System.Drawing.Size(142, 20)
        Me.Legend_Title_TB.TabIndex = 9
        '
        'Legend_YAxis_TB
        '
        Me.Legend_YAxis_TB.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Legend_YAxis_TB.Location = New System.Drawing.Point(74, 49)
        Me.Legend_YAxis_TB.Name = "Legend_YAxis_TB"
        Me.Legend_YAxis_TB.Size = New System.Drawing.Size(84, 20)
        Me.Legend_YAxis_TB.TabIndex = 8
        '
        'Legend_XAxis_TB
        '
        Me.Legend_XAxis_TB.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Legend_XAxis_TB.Location = New System.Drawing.Point(74, 19)
        Me.Legend_XAxis_TB.Name = "Legend_XAxis_TB"
        Me.Legend_XAxis_TB.Size = New System.Drawing.Size(84, 20)
        Me.Legend_XAxis_TB.TabIndex = 7
        '
        'Legend_Title_CB
        '
        Me.Legend_Title_CB.AutoSize = True
        Me.Legend_Title_CB.Location = New System.Drawing.Point(10, 108)
        Me.Legend_Title_CB.Name = "Legend_Title_CB"
        Me.Legend_Title_CB.Size = New System.Drawing.Size(49, 17)
        Me.Legend_Title_CB.TabIndex = 3
        Me.Legend_Title_CB.Text = "Title:"
        Me.Legend_Title_CB.UseVisualStyleBackColor = True
        '
        'Legend_YAxis_CB
        '
        Me.Legend_YAxis_CB.AutoSize = True
        Me.Legend_YAxis_CB.Location = New System.Drawing.Point(10, 50)
        Me.Legend_YAxis_CB.Name = "Legend_YAxis_CB"
        Me.Legend_YAxis_CB.Size = New System.Drawing.Size(58, 17)
        Me.Legend_YAxis_CB.TabIndex = 2
        Me.Legend_YAxis_CB.Text = "Y-axis:"
        Me.Legend_YAxis_CB.UseVisualStyleBackColor = True
        '
        'Legend_XAxis_CB
        '
        Me.Legend_XAxis_CB.AutoSize = True
        Me.Legend_XAxis_CB.Location = New System.Drawing.Point(10, 21)
        Me.Legend_XAxis_CB.Name = "Legend_XAxis_CB"
        Me.Legend_XAxis_CB.Size = New System.Drawing.Size(58, 17)
        Me.Legend_XAxis_CB.TabIndex = 1
        Me.Legend_XAxis_CB.Text = "X-axis:"
        Me.Legend_XAxis_CB.UseVisualStyleBackColor = True
        '
        'AxesTab
        '
        Me.AxesTab.Controls.Add(Me.Label6)
        Me.AxesTab.Controls.Add(Me.GroupBox5)
        Me.AxesTab.Controls.Add(Me.GroupBox1)
        Me.AxesTab.Location = New System.Drawing.Point(4, 22)
        Me.AxesTab.Name = "AxesTab"
        Me.AxesTab.Size = New System.Drawing.Size(475, 209)
        Me.AxesTab.TabIndex = 2
        Me.AxesTab.Text = "Axes"
        Me.AxesTab.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label6.Location = New System.Drawing.Point(279, 3)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(196, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Enter a blank character to skip the min/max"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.YAxisScale_Max_TB)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.YAxisScale_Min_TB)
        Me.GroupBox5.Location = New System.Drawing.Point(10, 107)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Size = New System.Drawing.Size(249, 91)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Vertical axis"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 58)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Axis scale"
        '
        'YAxisScale_Max_TB
        '
        Me.YAxisScale_Max_TB.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.YAxisScale_Max_TB.Location = New System.Drawing.Point(80, 56)
        Me.YAxisScale_Max_TB.Margin = New System.Windows.Forms.Padding(2)
        Me.YAxisScale_Max_TB.Name = "YAxisScale_Max_TB"
        Me.YAxisScale_Max_TB.Size = New System.Drawing.Size(82, 20)
        Me.YAxisScale_Max_TB.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 28)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Axis min."
        '
        'YAxisScale_Min_TB
        '
        Me.YAxisScale_Min_TB.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.YAxisScale_Min_TB.Location = New System.Drawing.Point(80, 26)
        Me.YAxisScale_Min_TB.Margin = New System.Windows.Forms.Padding(2)
        Me.YAxisScale_Min_TB.Name = "YAxisScale_Min_TB"
        Me.YAxisScale_Min_TB.Size = New System.Drawing.Size(82, 20)
        Me.YAxisScale_Min_TB.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.XAxisScale_Max_TB)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.XAxisScale_Min_TB)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(10, 11)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(249, 91)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Horizontal axis"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 58)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Axis scale"
        '
        'XAxisScale_Max_TB
        '
        Me.XAxisScale_Max_TB.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.XAxisScale_Max_TB.Location = New System.Drawing.Point(80, 56)
        Me.XAxisScale_Max_TB.Margin = New System.Windows.Forms.Padding(2)
        Me.XAxisScale_Max_TB.Name = "XAxisScale_Max_TB"
        Me.XAxisScale_Max_TB.Size = New System.Drawing.Size(127, 20)
        Me.XAxisScale_Max_TB.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 28)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Axis min."
        '
        'XAxisScale_Min_TB
        '
        Me.XAxisScale_Min_TB.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.XAxisScale_Min_TB.Location = New System.Drawing.Point(80, 26)
        Me.XAxisScale_Min_TB.Margin = New System.Windows.Forms.Padding(2)
        Me.XAxisScale_Min_TB.Name = "XAxisScale_Min_TB"
        Me.XAxisScale_Min_TB.Size = New System.Drawing.Size(127, 20)
        Me.XAxisScale_Min_TB.TabIndex = 2
        '
        'CursorsTab
        '
        Me.CursorsTab.Controls.Add(Me.Frequency_GB)
        Me.CursorsTab.Location = New System.Drawing.Point(4, 22)
        Me.CursorsTab.Name = "CursorsTab"
        Me.CursorsTab.Size = New System.Drawing.Size(475, 209)
        Me.CursorsTab.TabIndex = 3
        Me.CursorsTab.Text = "Peak Trace"
        Me.CursorsTab.UseVisualStyleBackColor = True
        '
        'Frequency_GB
        '
        Me.Frequency_GB.Controls.Add(Me.Color_Lbl)
        Me.Frequency_GB.Controls.Add(Me.Style_Lbl)
        Me.Frequency_GB.Controls.Add(Me.Frequency_Size_UD)
        Me.Frequency_GB.Controls.Add(Me.Label20)
        Me.Frequency_GB.Location = New System.Drawing.Point(11, 17)
        Me.Frequency_GB.Name = "Frequency_GB"
        Me.Frequency_GB.Size = New System.Drawing.Size(173, 158)
        Me.Frequency_GB.TabIndex = 13
        Me.Frequency_GB.TabStop = False
        Me.Frequency_GB.Text = "Peak Trace"
        '
        'Color_Lbl
        '
        Me.Color_Lbl.AutoSize = True
        Me.Color_Lbl.Location = New System.Drawing.Point(15, 123)
        Me.Color_Lbl.Name = "Color_Lbl"
        Me.Color_Lbl.Size = New System.Drawing.Size(34, 13)
        Me.Color_Lbl.TabIndex = 11
        Me.Color_Lbl.Text = "Color"
        '
        'Style_Lbl
        '
        Me.Style_Lbl.AutoSize = True
        Me.Style_Lbl.Location = New System.Drawing.Point(15, 75)
        Me.Style_Lbl.Name = "Style_Lbl"
        Me.Style_Lbl.Size = New System.Drawing.Size(33, 13)
        Me.Style_Lbl.TabIndex = 10
        Me.Style_Lbl.Text = "Style"
        '
        'Frequency_Size_UD
        '
        Me.Frequency_Size_UD.Location = New System.Drawing.Point(60, 25)
        Me.Frequency_Size_UD.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.Frequency_Size_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Frequency_Size_UD.Name = "Frequency_Size_UD"
        Me.Frequency_Size_UD.Size = New System.Drawing.Size(36, 20)
        Me.Frequency_Size_UD.TabIndex = 9
        Me.Frequency_Size_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(15, 27)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(30, 13)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Size:"
        '
        'LoadDefault_Btn
        '
        Me.LoadDefault_Btn.Location = New System.Drawing.Point(295, 239)
        Me.LoadDefault_Btn.Margin = New System.Windows.Forms.Padding(2)
        Me.LoadDefault_Btn.Name = "LoadDefault_Btn"
        Me.LoadDefault_Btn.Size = New System.Drawing.Size(89, 23)
        Me.LoadDefault_Btn.TabIndex = 15
        Me.LoadDefault_Btn.Text = "Load Default"
        Me.LoadDefault_Btn.UseVisualStyleBackColor = True
        '
        'SaveAsDefault_Btn
        '
        Me.SaveAsDefault_Btn.Location = New System.Drawing.Point(199, 239)
        Me.SaveAsDefault_Btn.Margin = New System.Windows.Forms.Padding(2)
        Me.SaveAsDefault_Btn.Name = "SaveAsDefault_Btn"
        Me.SaveAsDefault_Btn.Size = New System.Drawing.Size(89, 23)
        Me.SaveAsDefault_Btn.TabIndex = 14
        Me.SaveAsDefault_Btn.Text = "Save as Default"
        Me.SaveAsDefault_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Btn.Location = New System.Drawing.Point(392, 239)
        Me.Cancel_Btn.Margin = New System.Windows.Forms.Padding(2)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(89, 23)
        Me.Cancel_Btn.TabIndex = 13
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'Apply_Btn
        '
        Me.Apply_Btn.Location = New System.Drawing.Point(102, 239)
        Me.Apply_Btn.Margin = New System.Windows.Forms.Padding(2)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.Size = New System.Drawing.Size(89, 23)
        Me.Apply_Btn.TabIndex = 12
        Me.Apply_Btn.Text = "Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = True
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(5, 239)
        Me.OK_Btn.Margin = New System.Windows.Forms.Padding(2)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(89, 23)
        Me.OK_Btn.TabIndex = 11
        Me.OK_Btn.Text = "OK"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'WWZPerWinPropertiesForm
        '
        Me.AcceptButton = Me.OK_Btn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Btn
        Me.ClientSize = New System.Drawing.Size(486, 267)
        Me.Controls.Add(Me.LoadDefault_Btn)
        Me.Controls.Add(Me.SaveAsDefault_Btn)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Apply_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WWZPerWinPropertiesForm"
        Me.Text = "Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.FormTab.ResumeLayout(False)
        Me.FormTab.PerformLayout()
        Me.Graph_GB.ResumeLayout(False)
        Me.Graph_GB.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Legend_GB.ResumeLayout(False)
        Me.Legend_GB.PerformLayout()
        Me.AxesTab.ResumeLayout(False)
        Me.AxesTab.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.CursorsTab.ResumeLayout(False)
        Me.Frequency_GB.ResumeLayout(False)
        Me.Frequency_GB.PerformLayout()
        CType(Me.Frequency_Size_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents FormTab As TabPage
    Friend WithEvents Graph_GB As GroupBox
    Friend WithEvents Label12 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Toolbar_Show_CB As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Style_Color_Btn As Button
    Friend WithEvents Style_Own_RB As RadioButton
    Friend WithEvents Style_Classic_RB As RadioButton
    Friend WithEvents Style_Windows_RB As RadioButton
    Friend WithEvents Legend_GB As GroupBox
    Friend WithEvents Legend_Title_Font_Btn As Button
    Friend WithEvents Legend_YAxis_Font_Btn As Button
    Friend WithEvents Legend_XAxis_Font_Btn As Button
    Friend WithEvents Legend_Title_TB As TextBox
    Friend WithEvents Legend_YAxis_TB As TextBox
    Friend WithEvents Legend_XAxis_TB As TextBox
    Friend WithEvents Legend_Title_CB As CheckBox
    Friend WithEvents Legend_YAxis_CB As CheckBox
    Friend WithEvents Legend_XAxis_CB As CheckBox
    Friend WithEvents AxesTab As TabPage
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents YAxisScale_Max_TB As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents YAxisScale_Min_TB As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents XAxisScale_Max_TB As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents XAxisScale_Min_TB As TextBox
    Friend WithEvents CursorsTab As TabPage
    Friend WithEvents Frequency_GB As GroupBox
    Friend WithEvents Color_Lbl As Label
    Friend WithEvents Style_Lbl As Label
    Friend WithEvents Frequency_Size_UD As NumericUpDown
    Friend WithEvents Label20 As Label
    Friend WithEvents LoadDefault_Btn As Button
    Friend WithEvents SaveAsDefault_Btn As Button
    Friend WithEvents Cancel_Btn As Button
    Friend WithEvents Apply_Btn As Button
    Friend WithEvents OK_Btn As Button
    Friend WithEvents ColorMap_CB As ComboBox
    Friend WithEvents Legend_ZAxis_Font_Btn As Button
    Friend WithEvents Legend_ZAxis_TB As TextBox
    Friend WithEvents Legend_ZAxis_CB As CheckBox
    Friend WithEvents Label5 As Label
End Class
