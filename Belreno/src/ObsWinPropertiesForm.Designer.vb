<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObsWinPropertiesForm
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
        Me.Labels_GB = New System.Windows.Forms.GroupBox()
        Me.Title_CB = New System.Windows.Forms.CheckBox()
        Me.Title_TB = New System.Windows.Forms.TextBox()
        Me.Title_Font_Btn = New System.Windows.Forms.Button()
        Me.XAxis_Lbl = New System.Windows.Forms.Label()
        Me.XAxis_TB = New System.Windows.Forms.TextBox()
        Me.XAxis_Font_Btn = New System.Windows.Forms.Button()
        Me.YAxis_Lbl = New System.Windows.Forms.Label()
        Me.YAxis_TB = New System.Windows.Forms.TextBox()
        Me.YAxis_Font_Btn = New System.Windows.Forms.Button()
        Me.MouseLabel_Lbl = New System.Windows.Forms.Label()
        Me.MouseLabel_Font_Btn = New System.Windows.Forms.Button()
        Me.BackColor_Lbl = New System.Windows.Forms.Label()
        Me.BackColor_Btn = New System.Windows.Forms.Button()
        Me.Range_GB = New System.Windows.Forms.GroupBox()
        Me.XRange_Lbl = New System.Windows.Forms.Label()
        Me.XMin_TB = New System.Windows.Forms.TextBox()
        Me.XTo_Lbl = New System.Windows.Forms.Label()
        Me.XMax_TB = New System.Windows.Forms.TextBox()
        Me.YRange_Lbl = New System.Windows.Forms.Label()
        Me.YMin_TB = New System.Windows.Forms.TextBox()
        Me.YTo_Lbl = New System.Windows.Forms.Label()
        Me.YMax_TB = New System.Windows.Forms.TextBox()
        Me.Lines_GB = New System.Windows.Forms.GroupBox()
        Me.Color_Lbl = New System.Windows.Forms.Label()
        Me.Style_Lbl = New System.Windows.Forms.Label()
        Me.Width_Lbl = New System.Windows.Forms.Label()
        Me.Grid_Lbl = New System.Windows.Forms.Label()
        Me.Grid_Color_Btn = New System.Windows.Forms.Button()
        Me.Grid_Style_CB = New LSComboBoxCSharp.LineStyleComboBox()
        Me.Grid_Width_UD = New System.Windows.Forms.NumericUpDown()
        Me.MarginCursor_Lbl = New System.Windows.Forms.Label()
        Me.MarginCursor_Color_Btn = New System.Windows.Forms.Button()
        Me.MarginCursor_Style_CB = New LSComboBoxCSharp.LineStyleComboBox()
        Me.MarginCursor_Width_UD = New System.Windows.Forms.NumericUpDown()
        Me.Extremum_Lbl = New System.Windows.Forms.Label()
        Me.Extremum_Color_Btn = New System.Windows.Forms.Button()
        Me.Extremum_Style_CB = New LSComboBoxCSharp.LineStyleComboBox()
        Me.Extremum_Width_UD = New System.Windows.Forms.NumericUpDown()
        Me.Trendline_Lbl = New System.Windows.Forms.Label()
        Me.Trendline_Color_Btn = New System.Windows.Forms.Button()
        Me.Trendline_Style_CB = New LSComboBoxCSharp.LineStyleComboBox()
        Me.Trendline_Width_UD = New System.Windows.Forms.NumericUpDown()
        Me.GridLength_Lbl = New System.Windows.Forms.Label()
        Me.GridLengthX_UD = New System.Windows.Forms.NumericUpDown()
        Me.GridLengthY_UD = New System.Windows.Forms.NumericUpDown()
        Me.Options_GB = New System.Windows.Forms.GroupBox()
        Me.ReverseYAxis_CB = New System.Windows.Forms.CheckBox()
        Me.HideInactive_CB = New System.Windows.Forms.CheckBox()
        Me.HideCallOut_CB = New System.Windows.Forms.CheckBox()
        Me.Toolbar_CB = New System.Windows.Forms.CheckBox()
        Me.ScrollButtons_CB = New System.Windows.Forms.CheckBox()
        Me.GrayScale_CB = New System.Windows.Forms.CheckBox()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.SaveDefault_Btn = New System.Windows.Forms.Button()
        Me.Labels_GB.SuspendLayout()
        Me.Range_GB.SuspendLayout()
        Me.Lines_GB.SuspendLayout()
        Me.Options_GB.SuspendLayout()
        CType(Me.Grid_Width_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarginCursor_Width_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Extremum_Width_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Trendline_Width_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLengthX_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLengthY_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Labels_GB
        '
        Me.Labels_GB.Controls.Add(Me.BackColor_Btn)
        Me.Labels_GB.Controls.Add(Me.BackColor_Lbl)
        Me.Labels_GB.Controls.Add(Me.MouseLabel_Font_Btn)
        Me.Labels_GB.Controls.Add(Me.MouseLabel_Lbl)
        Me.Labels_GB.Controls.Add(Me.YAxis_Font_Btn)
        Me.Labels_GB.Controls.Add(Me.YAxis_TB)
        Me.Labels_GB.Controls.Add(Me.YAxis_Lbl)
        Me.Labels_GB.Controls.Add(Me.XAxis_Font_Btn)
        Me.Labels_GB.Controls.Add(Me.XAxis_TB)
        Me.Labels_GB.Controls.Add(Me.XAxis_Lbl)
        Me.Labels_GB.Controls.Add(Me.Title_Font_Btn)
        Me.Labels_GB.Controls.Add(Me.Title_TB)
        Me.Labels_GB.Controls.Add(Me.Title_CB)
        Me.Labels_GB.Location = New System.Drawing.Point(8, 6)
        Me.Labels_GB.Name = "Labels_GB"
        Me.Labels_GB.Size = New System.Drawing.Size(424, 150)
        Me.Labels_GB.TabIndex = 0
        Me.Labels_GB.Text = "Titles and labels"
        '
        'Title_CB
        '
        Me.Title_CB.AutoSize = True
        Me.Title_CB.Location = New System.Drawing.Point(10, 22)
        Me.Title_CB.Name = "Title_CB"
        Me.Title_CB.Size = New System.Drawing.Size(46, 17)
        Me.Title_CB.TabIndex = 0
        Me.Title_CB.Text = "Title"
        Me.Title_CB.UseVisualStyleBackColor = True
        '
        'Title_TB
        '
        Me.Title_TB.Location = New System.Drawing.Point(100, 20)
        Me.Title_TB.Name = "Title_TB"
        Me.Title_TB.Size = New System.Drawing.Size(232, 20)
        Me.Title_TB.TabIndex = 1
        '
        'Title_Font_Btn
        '
        Me.Title_Font_Btn.Location = New System.Drawing.Point(340, 19)
        Me.Title_Font_Btn.Name = "Title_Font_Btn"
        Me.Title_Font_Btn.Size = New System.Drawing.Size(74, 22)
        Me.Title_Font_Btn.TabIndex = 2
        Me.Title_Font_Btn.Text = "Font..."
        Me.Title_Font_Btn.UseVisualStyleBackColor = True
        '
        'XAxis_Lbl
        '
        Me.XAxis_Lbl.AutoSize = True
        Me.XAxis_Lbl.Location = New System.Drawing.Point(10, 53)
        Me.XAxis_Lbl.Name = "XAxis_Lbl"
        Me.XAxis_Lbl.Size = New System.Drawing.Size(76, 13)
        Me.XAxis_Lbl.TabIndex = 3
        Me.XAxis_Lbl.Text = "X axis title"
        '
        'XAxis_TB
        '
        Me.XAxis_TB.Location = New System.Drawing.Point(100, 50)
        Me.XAxis_TB.Name = "XAxis_TB"
        Me.XAxis_TB.Size = New System.Drawing.Size(232, 20)
        Me.XAxis_TB.TabIndex = 4
        '
        'XAxis_Font_Btn
        '
        Me.XAxis_Font_Btn.Location = New System.Drawing.Point(340, 49)
        Me.XAxis_Font_Btn.Name = "XAxis_Font_Btn"
        Me.XAxis_Font_Btn.Size = New System.Drawing.Size(74, 22)
        Me.XAxis_Font_Btn.TabIndex = 5
        Me.XAxis_Font_Btn.Text = "Font..."
        Me.XAxis_Font_Btn.UseVisualStyleBackColor = True
        '
        'YAxis_Lbl
        '
        Me.YAxis_Lbl.AutoSize = True
        Me.YAxis_Lbl.Location = New System.Drawing.Point(10, 83)
        Me.YAxis_Lbl.Name = "YAxis_Lbl"
        Me.YAxis_Lbl.Size = New System.Drawing.Size(76, 13)
        Me.YAxis_Lbl.TabIndex = 6
        Me.YAxis_Lbl.Text = "Y axis title"
        '
        'YAxis_TB
        '
        Me.YAxis_TB.Location = New System.Drawing.Point(100, 80)
        Me.YAxis_TB.Name = "YAxis_TB"
        Me.YAxis_TB.Size = New System.Drawing.Size(232, 20)
        Me.YAxis_TB.TabIndex = 7
        '
        'YAxis_Font_Btn
        '
        Me.YAxis_Font_Btn.Location = New System.Drawing.Point(340, 79)
        Me.YAxis_Font_Btn.Name = "YAxis_Font_Btn"
        Me.YAxis_Font_Btn.Size = New System.Drawing.Size(74, 22)
        Me.YAxis_Font_Btn.TabIndex = 8
        Me.YAxis_Font_Btn.Text = "Font..."
        Me.YAxis_Font_Btn.UseVisualStyleBackColor = True
        '
        'MouseLabel_Lbl
        '
        Me.MouseLabel_Lbl.AutoSize = True
        Me.MouseLabel_Lbl.Location = New System.Drawing.Point(10, 113)
        Me.MouseLabel_Lbl.Name = "MouseLabel_Lbl"
        Me.MouseLabel_Lbl.Size = New System.Drawing.Size(66, 13)
        Me.MouseLabel_Lbl.TabIndex = 9
        Me.MouseLabel_Lbl.Text = "Mouse label"
        '
        'MouseLabel_Font_Btn
        '
        Me.MouseLabel_Font_Btn.Location = New System.Drawing.Point(100, 109)
        Me.MouseLabel_Font_Btn.Name = "MouseLabel_Font_Btn"
        Me.MouseLabel_Font_Btn.Size = New System.Drawing.Size(74, 22)
        Me.MouseLabel_Font_Btn.TabIndex = 10
        Me.MouseLabel_Font_Btn.Text = "Font..."
        Me.MouseLabel_Font_Btn.UseVisualStyleBackColor = True
        '
        'BackColor_Lbl
        '
        Me.BackColor_Lbl.AutoSize = True
        Me.BackColor_Lbl.Location = New System.Drawing.Point(230, 113)
        Me.BackColor_Lbl.Name = "BackColor_Lbl"
        Me.BackColor_Lbl.Size = New System.Drawing.Size(65, 13)
        Me.BackColor_Lbl.TabIndex = 11
        Me.BackColor_Lbl.Text = "Background"
        '
        'BackColor_Btn
        '
        Me.BackColor_Btn.Location = New System.Drawing.Point(340, 109)
        Me.BackColor_Btn.Name = "BackColor_Btn"
        Me.BackColor_Btn.Size = New System.Drawing.Size(74, 22)
        Me.BackColor_Btn.TabIndex = 12
        Me.BackColor_Btn.Text = ""
        Me.BackColor_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BackColor_Btn.UseVisualStyleBackColor = False
        '
        'Range_GB
        '
        Me.Range_GB.Controls.Add(Me.YMax_TB)
        Me.Range_GB.Controls.Add(Me.YTo_Lbl)
        Me.Range_GB.Controls.Add(Me.YMin_TB)
        Me.Range_GB.Controls.Add(Me.YRange_Lbl)
        Me.Range_GB.Controls.Add(Me.XMax_TB)
        Me.Range_GB.Controls.Add(Me.XTo_Lbl)
        Me.Range_GB.Controls.Add(Me.XMin_TB)
        Me.Range_GB.Controls.Add(Me.XRange_Lbl)
        Me.Range_GB.Location = New System.Drawing.Point(8, 162)
        Me.Range_GB.Name = "Range_GB"
        Me.Range_GB.Size = New System.Drawing.Size(424, 78)
        Me.Range_GB.TabIndex = 1
        Me.Range_GB.Text = "Visible range"
        '
        'XRange_Lbl
        '
        Me.XRange_Lbl.AutoSize = True
        Me.XRange_Lbl.Location = New System.Drawing.Point(10, 23)
        Me.XRange_Lbl.Name = "XRange_Lbl"
        Me.XRange_Lbl.Size = New System.Drawing.Size(22, 13)
        Me.XRange_Lbl.TabIndex = 0
        Me.XRange_Lbl.Text = "JD"
        '
        'XMin_TB
        '
        Me.XMin_TB.Location = New System.Drawing.Point(100, 20)
        Me.XMin_TB.Name = "XMin_TB"
        Me.XMin_TB.Size = New System.Drawing.Size(130, 20)
        Me.XMin_TB.TabIndex = 1
        '
        'XTo_Lbl
        '
        Me.XTo_Lbl.AutoSize = True
        Me.XTo_Lbl.Location = New System.Drawing.Point(238, 23)
        Me.XTo_Lbl.Name = "XTo_Lbl"
        Me.XTo_Lbl.Size = New System.Drawing.Size(16, 13)
        Me.XTo_Lbl.TabIndex = 2
        Me.XTo_Lbl.Text = "to"
        '
        'XMax_TB
        '
        Me.XMax_TB.Location = New System.Drawing.Point(262, 20)
        Me.XMax_TB.Name = "XMax_TB"
        Me.XMax_TB.Size = New System.Drawing.Size(130, 20)
        Me.XMax_TB.TabIndex = 3
        '
        'YRange_Lbl
        '
        Me.YRange_Lbl.AutoSize = True
        Me.YRange_Lbl.Location = New System.Drawing.Point(10, 51)
        Me.YRange_Lbl.Name = "YRange_Lbl"
        Me.YRange_Lbl.Size = New System.Drawing.Size(56, 13)
        Me.YRange_Lbl.TabIndex = 4
        Me.YRange_Lbl.Text = "Brightness"
        '
        'YMin_TB
        '
        Me.YMin_TB.Location = New System.Drawing.Point(100, 48)
        Me.YMin_TB.Name = "YMin_TB"
        Me.YMin_TB.Size = New System.Drawing.Size(130, 20)
        Me.YMin_TB.TabIndex = 5
        '
        'YTo_Lbl
        '
        Me.YTo_Lbl.AutoSize = True
        Me.YTo_Lbl.Location = New System.Drawing.Point(238, 51)
        Me.YTo_Lbl.Name = "YTo_Lbl"
        Me.YTo_Lbl.Size = New System.Drawing.Size(16, 13)
        Me.YTo_Lbl.TabIndex = 6
        Me.YTo_Lbl.Text = "to"
        '
        'YMax_TB
        '
        Me.YMax_TB.Location = New System.Drawing.Point(262, 48)
        Me.YMax_TB.Name = "YMax_TB"
        Me.YMax_TB.Size = New System.Drawing.Size(130, 20)
        Me.YMax_TB.TabIndex = 7
        '
        'Lines_GB
        '
        Me.Lines_GB.Controls.Add(Me.GridLengthY_UD)
        Me.Lines_GB.Controls.Add(Me.GridLengthX_UD)
        Me.Lines_GB.Controls.Add(Me.GridLength_Lbl)
        Me.Lines_GB.Controls.Add(Me.Trendline_Width_UD)
        Me.Lines_GB.Controls.Add(Me.Trendline_Style_CB)
        Me.Lines_GB.Controls.Add(Me.Trendline_Color_Btn)
        Me.Lines_GB.Controls.Add(Me.Trendline_Lbl)
        Me.Lines_GB.Controls.Add(Me.Extremum_Width_UD)
        Me.Lines_GB.Controls.Add(Me.Extremum_Style_CB)
        Me.Lines_GB.Controls.Add(Me.Extremum_Color_Btn)
        Me.Lines_GB.Controls.Add(Me.Extremum_Lbl)
        Me.Lines_GB.Controls.Add(Me.MarginCursor_Width_UD)
        Me.Lines_GB.Controls.Add(Me.MarginCursor_Style_CB)
        Me.Lines_GB.Controls.Add(Me.MarginCursor_Color_Btn)
        Me.Lines_GB.Controls.Add(Me.MarginCursor_Lbl)
        Me.Lines_GB.Controls.Add(Me.Grid_Width_UD)
        Me.Lines_GB.Controls.Add(Me.Grid_Style_CB)
        Me.Lines_GB.Controls.Add(Me.Grid_Color_Btn)
        Me.Lines_GB.Controls.Add(Me.Grid_Lbl)
        Me.Lines_GB.Controls.Add(Me.Width_Lbl)
        Me.Lines_GB.Controls.Add(Me.Style_Lbl)
        Me.Lines_GB.Controls.Add(Me.Color_Lbl)
        Me.Lines_GB.Location = New System.Drawing.Point(8, 246)
        Me.Lines_GB.Name = "Lines_GB"
        Me.Lines_GB.Size = New System.Drawing.Size(424, 178)
        Me.Lines_GB.TabIndex = 2
        Me.Lines_GB.Text = "Lines"
        '
        'Color_Lbl
        '
        Me.Color_Lbl.AutoSize = True
        Me.Color_Lbl.Location = New System.Drawing.Point(110, 16)
        Me.Color_Lbl.Name = "Color_Lbl"
        Me.Color_Lbl.Size = New System.Drawing.Size(31, 13)
        Me.Color_Lbl.TabIndex = 0
        Me.Color_Lbl.Text = "Color"
        '
        'Style_Lbl
        '
        Me.Style_Lbl.AutoSize = True
        Me.Style_Lbl.Location = New System.Drawing.Point(180, 16)
        Me.Style_Lbl.Name = "Style_Lbl"
        Me.Style_Lbl.Size = New System.Drawing.Size(30, 13)
        Me.Style_Lbl.TabIndex = 1
        Me.Style_Lbl.Text = "Style"
        '
        'Width_Lbl
        '
        Me.Width_Lbl.AutoSize = True
        Me.Width_Lbl.Location = New System.Drawing.Point(280, 16)
        Me.Width_Lbl.Name = "Width_Lbl"
        Me.Width_Lbl.Size = New System.Drawing.Size(35, 13)
        Me.Width_Lbl.TabIndex = 2
        Me.Width_Lbl.Text = "Width"
        '
        'Grid_Lbl
        '
        Me.Grid_Lbl.AutoSize = True
        Me.Grid_Lbl.Location = New System.Drawing.Point(10, 38)
        Me.Grid_Lbl.Name = "Grid_Lbl"
        Me.Grid_Lbl.Size = New System.Drawing.Size(80, 13)
        Me.Grid_Lbl.TabIndex = 3
        Me.Grid_Lbl.Text = "Grid"
        '
        'Grid_Color_Btn
        '
        Me.Grid_Color_Btn.Location = New System.Drawing.Point(110, 34)
        Me.Grid_Color_Btn.Name = "Grid_Color_Btn"
        Me.Grid_Color_Btn.Size = New System.Drawing.Size(50, 22)
        Me.Grid_Color_Btn.TabIndex = 4
        Me.Grid_Color_Btn.Text = ""
        Me.Grid_Color_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Grid_Color_Btn.UseVisualStyleBackColor = False
        '
        'Grid_Style_CB
        '
        Me.Grid_Style_CB.Location = New System.Drawing.Point(180, 34)
        Me.Grid_Style_CB.Name = "Grid_Style_CB"
        Me.Grid_Style_CB.Size = New System.Drawing.Size(90, 21)
        Me.Grid_Style_CB.TabIndex = 5
        Me.Grid_Style_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Grid_Style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Grid_Style_CB.FormattingEnabled = True
        '
        'Grid_Width_UD
        '
        Me.Grid_Width_UD.Location = New System.Drawing.Point(280, 34)
        Me.Grid_Width_UD.Name = "Grid_Width_UD"
        Me.Grid_Width_UD.Size = New System.Drawing.Size(50, 20)
        Me.Grid_Width_UD.TabIndex = 6
        Me.Grid_Width_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Grid_Width_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Grid_Width_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'MarginCursor_Lbl
        '
        Me.MarginCursor_Lbl.AutoSize = True
        Me.MarginCursor_Lbl.Location = New System.Drawing.Point(10, 66)
        Me.MarginCursor_Lbl.Name = "MarginCursor_Lbl"
        Me.MarginCursor_Lbl.Size = New System.Drawing.Size(80, 13)
        Me.MarginCursor_Lbl.TabIndex = 7
        Me.MarginCursor_Lbl.Text = "Margin cursors"
        '
        'MarginCursor_Color_Btn
        '
        Me.MarginCursor_Color_Btn.Location = New System.Drawing.Point(110, 62)
        Me.MarginCursor_Color_Btn.Name = "MarginCursor_Color_Btn"
        Me.MarginCursor_Color_Btn.Size = New System.Drawing.Size(50, 22)
        Me.MarginCursor_Color_Btn.TabIndex = 8
        Me.MarginCursor_Color_Btn.Text = ""
        Me.MarginCursor_Color_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MarginCursor_Color_Btn.UseVisualStyleBackColor = False
        '
        'MarginCursor_Style_CB
        '
        Me.MarginCursor_Style_CB.Location = New System.Drawing.Point(180, 62)
        Me.MarginCursor_Style_CB.Name = "MarginCursor_Style_CB"
        Me.MarginCursor_Style_CB.Size = New System.Drawing.Size(90, 21)
        Me.MarginCursor_Style_CB.TabIndex = 9
        Me.MarginCursor_Style_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.MarginCursor_Style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MarginCursor_Style_CB.FormattingEnabled = True
        '
        'MarginCursor_Width_UD
        '
        Me.MarginCursor_Width_UD.Location = New System.Drawing.Point(280, 62)
        Me.MarginCursor_Width_UD.Name = "MarginCursor_Width_UD"
        Me.MarginCursor_Width_UD.Size = New System.Drawing.Size(50, 20)
        Me.MarginCursor_Width_UD.TabIndex = 10
        Me.MarginCursor_Width_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.MarginCursor_Width_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MarginCursor_Width_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Extremum_Lbl
        '
        Me.Extremum_Lbl.AutoSize = True
        Me.Extremum_Lbl.Location = New System.Drawing.Point(10, 94)
        Me.Extremum_Lbl.Name = "Extremum_Lbl"
        Me.Extremum_Lbl.Size = New System.Drawing.Size(80, 13)
        Me.Extremum_Lbl.TabIndex = 11
        Me.Extremum_Lbl.Text = "Extremum"
        '
        'Extremum_Color_Btn
        '
        Me.Extremum_Color_Btn.Location = New System.Drawing.Point(110, 90)
        Me.Extremum_Color_Btn.Name = "Extremum_Color_Btn"
        Me.Extremum_Color_Btn.Size = New System.Drawing.Size(50, 22)
        Me.Extremum_Color_Btn.TabIndex = 12
        Me.Extremum_Color_Btn.Text = ""
        Me.Extremum_Color_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Extremum_Color_Btn.UseVisualStyleBackColor = False
        '
        'Extremum_Style_CB
        '
        Me.Extremum_Style_CB.Location = New System.Drawing.Point(180, 90)
        Me.Extremum_Style_CB.Name = "Extremum_Style_CB"
        Me.Extremum_Style_CB.Size = New System.Drawing.Size(90, 21)
        Me.Extremum_Style_CB.TabIndex = 13
        Me.Extremum_Style_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Extremum_Style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Extremum_Style_CB.FormattingEnabled = True
        '
        'Extremum_Width_UD
        '
        Me.Extremum_Width_UD.Location = New System.Drawing.Point(280, 90)
        Me.Extremum_Width_UD.Name = "Extremum_Width_UD"
        Me.Extremum_Width_UD.Size = New System.Drawing.Size(50, 20)
        Me.Extremum_Width_UD.TabIndex = 14
        Me.Extremum_Width_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Extremum_Width_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Extremum_Width_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Trendline_Lbl
        '
        Me.Trendline_Lbl.AutoSize = True
        Me.Trendline_Lbl.Location = New System.Drawing.Point(10, 122)
        Me.Trendline_Lbl.Name = "Trendline_Lbl"
        Me.Trendline_Lbl.Size = New System.Drawing.Size(80, 13)
        Me.Trendline_Lbl.TabIndex = 15
        Me.Trendline_Lbl.Text = "Trend lines"
        '
        'Trendline_Color_Btn
        '
        Me.Trendline_Color_Btn.Location = New System.Drawing.Point(110, 118)
        Me.Trendline_Color_Btn.Name = "Trendline_Color_Btn"
        Me.Trendline_Color_Btn.Size = New System.Drawing.Size(50, 22)
        Me.Trendline_Color_Btn.TabIndex = 16
        Me.Trendline_Color_Btn.Text = ""
        Me.Trendline_Color_Btn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Trendline_Color_Btn.UseVisualStyleBackColor = False
        '
        'Trendline_Style_CB
        '
        Me.Trendline_Style_CB.Location = New System.Drawing.Point(180, 118)
        Me.Trendline_Style_CB.Name = "Trendline_Style_CB"
        Me.Trendline_Style_CB.Size = New System.Drawing.Size(90, 21)
        Me.Trendline_Style_CB.TabIndex = 17
        Me.Trendline_Style_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Trendline_Style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Trendline_Style_CB.FormattingEnabled = True
        '
        'Trendline_Width_UD
        '
        Me.Trendline_Width_UD.Location = New System.Drawing.Point(280, 118)
        Me.Trendline_Width_UD.Name = "Trendline_Width_UD"
        Me.Trendline_Width_UD.Size = New System.Drawing.Size(50, 20)
        Me.Trendline_Width_UD.TabIndex = 18
        Me.Trendline_Width_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Trendline_Width_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Trendline_Width_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GridLength_Lbl
        '
        Me.GridLength_Lbl.AutoSize = True
        Me.GridLength_Lbl.Location = New System.Drawing.Point(10, 149)
        Me.GridLength_Lbl.Name = "GridLength_Lbl"
        Me.GridLength_Lbl.Size = New System.Drawing.Size(118, 13)
        Me.GridLength_Lbl.TabIndex = 19
        Me.GridLength_Lbl.Text = "Grid length X / Y (%)"
        '
        'GridLengthX_UD
        '
        Me.GridLengthX_UD.Location = New System.Drawing.Point(180, 146)
        Me.GridLengthX_UD.Name = "GridLengthX_UD"
        Me.GridLengthX_UD.Size = New System.Drawing.Size(50, 20)
        Me.GridLengthX_UD.TabIndex = 20
        Me.GridLengthX_UD.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.GridLengthX_UD.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'GridLengthY_UD
        '
        Me.GridLengthY_UD.Location = New System.Drawing.Point(240, 146)
        Me.GridLengthY_UD.Name = "GridLengthY_UD"
        Me.GridLengthY_UD.Size = New System.Drawing.Size(50, 20)
        Me.GridLengthY_UD.TabIndex = 21
        Me.GridLengthY_UD.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.GridLengthY_UD.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Options_GB
        '
        Me.Options_GB.Controls.Add(Me.GrayScale_CB)
        Me.Options_GB.Controls.Add(Me.ScrollButtons_CB)
        Me.Options_GB.Controls.Add(Me.Toolbar_CB)
        Me.Options_GB.Controls.Add(Me.HideCallOut_CB)
        Me.Options_GB.Controls.Add(Me.HideInactive_CB)
        Me.Options_GB.Controls.Add(Me.ReverseYAxis_CB)
        Me.Options_GB.Location = New System.Drawing.Point(8, 430)
        Me.Options_GB.Name = "Options_GB"
        Me.Options_GB.Size = New System.Drawing.Size(424, 70)
        Me.Options_GB.TabIndex = 3
        Me.Options_GB.Text = "View"
        '
        'ReverseYAxis_CB
        '
        Me.ReverseYAxis_CB.AutoSize = True
        Me.ReverseYAxis_CB.Location = New System.Drawing.Point(10, 19)
        Me.ReverseYAxis_CB.Name = "ReverseYAxis_CB"
        Me.ReverseYAxis_CB.Size = New System.Drawing.Size(96, 17)
        Me.ReverseYAxis_CB.TabIndex = 0
        Me.ReverseYAxis_CB.Text = "Reverse Y axis"
        Me.ReverseYAxis_CB.UseVisualStyleBackColor = True
        '
        'HideInactive_CB
        '
        Me.HideInactive_CB.AutoSize = True
        Me.HideInactive_CB.Location = New System.Drawing.Point(146, 19)
        Me.HideInactive_CB.Name = "HideInactive_CB"
        Me.HideInactive_CB.Size = New System.Drawing.Size(127, 17)
        Me.HideInactive_CB.TabIndex = 1
        Me.HideInactive_CB.Text = "Hide inactive data"
        Me.HideInactive_CB.UseVisualStyleBackColor = True
        '
        'HideCallOut_CB
        '
        Me.HideCallOut_CB.AutoSize = True
        Me.HideCallOut_CB.Location = New System.Drawing.Point(290, 19)
        Me.HideCallOut_CB.Name = "HideCallOut_CB"
        Me.HideCallOut_CB.Size = New System.Drawing.Size(120, 17)
        Me.HideCallOut_CB.TabIndex = 2
        Me.HideCallOut_CB.Text = "Hide call-outs"
        Me.HideCallOut_CB.UseVisualStyleBackColor = True
        '
        'Toolbar_CB
        '
        Me.Toolbar_CB.AutoSize = True
        Me.Toolbar_CB.Location = New System.Drawing.Point(10, 43)
        Me.Toolbar_CB.Name = "Toolbar_CB"
        Me.Toolbar_CB.Size = New System.Drawing.Size(84, 17)
        Me.Toolbar_CB.TabIndex = 3
        Me.Toolbar_CB.Text = "Tool strip"
        Me.Toolbar_CB.UseVisualStyleBackColor = True
        '
        'ScrollButtons_CB
        '
        Me.ScrollButtons_CB.AutoSize = True
        Me.ScrollButtons_CB.Location = New System.Drawing.Point(146, 43)
        Me.ScrollButtons_CB.Name = "ScrollButtons_CB"
        Me.ScrollButtons_CB.Size = New System.Drawing.Size(95, 17)
        Me.ScrollButtons_CB.TabIndex = 4
        Me.ScrollButtons_CB.Text = "Scroll buttons"
        Me.ScrollButtons_CB.UseVisualStyleBackColor = True
        '
        'GrayScale_CB
        '
        Me.GrayScale_CB.AutoSize = True
        Me.GrayScale_CB.Location = New System.Drawing.Point(290, 43)
        Me.GrayScale_CB.Name = "GrayScale_CB"
        Me.GrayScale_CB.Size = New System.Drawing.Size(80, 17)
        Me.GrayScale_CB.TabIndex = 5
        Me.GrayScale_CB.Text = "Gray scale"
        Me.GrayScale_CB.UseVisualStyleBackColor = True
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(8, 510)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.Size = New System.Drawing.Size(75, 23)
        Me.OK_Btn.TabIndex = 4
        Me.OK_Btn.Text = "OK"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Apply_Btn
        '
        Me.Apply_Btn.Location = New System.Drawing.Point(182, 510)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Apply_Btn.TabIndex = 5
        Me.Apply_Btn.Text = "Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.Location = New System.Drawing.Point(357, 510)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 6
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'SaveDefault_Btn
        '
        Me.SaveDefault_Btn.Location = New System.Drawing.Point(262, 510)
        Me.SaveDefault_Btn.Name = "SaveDefault_Btn"
        Me.SaveDefault_Btn.Size = New System.Drawing.Size(90, 23)
        Me.SaveDefault_Btn.TabIndex = 7
        Me.SaveDefault_Btn.Text = "Save as default"
        Me.SaveDefault_Btn.UseVisualStyleBackColor = True
        '
        'ObsWinPropertiesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 542)
        Me.Controls.Add(Me.SaveDefault_Btn)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Apply_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.Options_GB)
        Me.Controls.Add(Me.Lines_GB)
        Me.Controls.Add(Me.Range_GB)
        Me.Controls.Add(Me.Labels_GB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ObsWinPropertiesForm"
        Me.Text = "Observation window properties"
        CType(Me.Grid_Width_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarginCursor_Width_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Extremum_Width_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Trendline_Width_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLengthX_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLengthY_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Labels_GB.ResumeLayout(False)
        Me.Labels_GB.PerformLayout()
        Me.Range_GB.ResumeLayout(False)
        Me.Range_GB.PerformLayout()
        Me.Lines_GB.ResumeLayout(False)
        Me.Lines_GB.PerformLayout()
        Me.Options_GB.ResumeLayout(False)
        Me.Options_GB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Labels_GB As GroupBox
    Friend WithEvents Title_CB As CheckBox
    Friend WithEvents Title_TB As TextBox
    Friend WithEvents Title_Font_Btn As Button
    Friend WithEvents XAxis_Lbl As Label
    Friend WithEvents XAxis_TB As TextBox
    Friend WithEvents XAxis_Font_Btn As Button
    Friend WithEvents YAxis_Lbl As Label
    Friend WithEvents YAxis_TB As TextBox
    Friend WithEvents YAxis_Font_Btn As Button
    Friend WithEvents MouseLabel_Lbl As Label
    Friend WithEvents MouseLabel_Font_Btn As Button
    Friend WithEvents BackColor_Lbl As Label
    Friend WithEvents BackColor_Btn As Button
    Friend WithEvents Range_GB As GroupBox
    Friend WithEvents XRange_Lbl As Label
    Friend WithEvents XMin_TB As TextBox
    Friend WithEvents XTo_Lbl As Label
    Friend WithEvents XMax_TB As TextBox
    Friend WithEvents YRange_Lbl As Label
    Friend WithEvents YMin_TB As TextBox
    Friend WithEvents YTo_Lbl As Label
    Friend WithEvents YMax_TB As TextBox
    Friend WithEvents Lines_GB As GroupBox
    Friend WithEvents Color_Lbl As Label
    Friend WithEvents Style_Lbl As Label
    Friend WithEvents Width_Lbl As Label
    Friend WithEvents Grid_Lbl As Label
    Friend WithEvents Grid_Color_Btn As Button
    Friend WithEvents Grid_Style_CB As LSComboBoxCSharp.LineStyleComboBox
    Friend WithEvents Grid_Width_UD As NumericUpDown
    Friend WithEvents MarginCursor_Lbl As Label
    Friend WithEvents MarginCursor_Color_Btn As Button
    Friend WithEvents MarginCursor_Style_CB As LSComboBoxCSharp.LineStyleComboBox
    Friend WithEvents MarginCursor_Width_UD As NumericUpDown
    Friend WithEvents Extremum_Lbl As Label
    Friend WithEvents Extremum_Color_Btn As Button
    Friend WithEvents Extremum_Style_CB As LSComboBoxCSharp.LineStyleComboBox
    Friend WithEvents Extremum_Width_UD As NumericUpDown
    Friend WithEvents Trendline_Lbl As Label
    Friend WithEvents Trendline_Color_Btn As Button
    Friend WithEvents Trendline_Style_CB As LSComboBoxCSharp.LineStyleComboBox
    Friend WithEvents Trendline_Width_UD As NumericUpDown
    Friend WithEvents GridLength_Lbl As Label
    Friend WithEvents GridLengthX_UD As NumericUpDown
    Friend WithEvents GridLengthY_UD As NumericUpDown
    Friend WithEvents Options_GB As GroupBox
    Friend WithEvents ReverseYAxis_CB As CheckBox
    Friend WithEvents HideInactive_CB As CheckBox
    Friend WithEvents HideCallOut_CB As CheckBox
    Friend WithEvents Toolbar_CB As CheckBox
    Friend WithEvents ScrollButtons_CB As CheckBox
    Friend WithEvents GrayScale_CB As CheckBox
    Friend WithEvents OK_Btn As Button
    Friend WithEvents Apply_Btn As Button
    Friend WithEvents Cancel_Btn As Button
    Friend WithEvents SaveDefault_Btn As Button
End Class
