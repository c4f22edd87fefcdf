<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PhaseWinPropertiesForm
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
        Me.Legend_GB = New System.Windows.Forms.GroupBox()
        Me.Window_GB = New System.Windows.Forms.GroupBox()
        Me.Axes_GB = New System.Windows.Forms.GroupBox()
        Me.Lines_GB = New System.Windows.Forms.GroupBox()
        Me.Legend_Title_CB = New System.Windows.Forms.CheckBox()
        Me.Legend_Title_TB = New System.Windows.Forms.TextBox()
        Me.Legend_Title_Font_Btn = New System.Windows.Forms.Button()
        Me.Legend_XAxis_CB = New System.Windows.Forms.CheckBox()
        Me.Legend_XAxis_TB = New System.Windows.Forms.TextBox()
        Me.Legend_XAxis_Font_Btn = New System.Windows.Forms.Button()
        Me.Legend_YAxis_CB = New System.Windows.Forms.CheckBox()
        Me.Legend_YAxis_TB = New System.Windows.Forms.TextBox()
        Me.Legend_YAxis_Font_Btn = New System.Windows.Forms.Button()
        Me.MouseLabel_CB = New System.Windows.Forms.CheckBox()
        Me.Toolbar_Show_CB = New System.Windows.Forms.CheckBox()
        Me.StickyNote_CB = New System.Windows.Forms.CheckBox()
        Me.SinglePhase_RB = New System.Windows.Forms.RadioButton()
        Me.DoublePhase_RB = New System.Windows.Forms.RadioButton()
        Me.BackColor_Lbl = New System.Windows.Forms.Label()
        Me.BackColor_Btn = New System.Windows.Forms.Button()
        Me.XAxis_Lbl = New System.Windows.Forms.Label()
        Me.XAxisScale_Min_TB = New System.Windows.Forms.TextBox()
        Me.XAxisTo_Lbl = New System.Windows.Forms.Label()
        Me.XAxisScale_Max_TB = New System.Windows.Forms.TextBox()
        Me.YAxis_Lbl = New System.Windows.Forms.Label()
        Me.YAxisScale_Min_TB = New System.Windows.Forms.TextBox()
        Me.YAxisTo_Lbl = New System.Windows.Forms.Label()
        Me.YAxisScale_Max_TB = New System.Windows.Forms.TextBox()
        Me.GridLength_Lbl = New System.Windows.Forms.Label()
        Me.GridLengthX_UD = New System.Windows.Forms.NumericUpDown()
        Me.GridLengthY_UD = New System.Windows.Forms.NumericUpDown()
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
        Me.MeanCurve_Lbl = New System.Windows.Forms.Label()
        Me.MeanCurve_Color_Btn = New System.Windows.Forms.Button()
        Me.MeanCurve_Style_CB = New LSComboBoxCSharp.LineStyleComboBox()
        Me.MeanCurve_Width_UD = New System.Windows.Forms.NumericUpDown()
        Me.PointSize_Lbl = New System.Windows.Forms.Label()
        Me.PointSize_UD = New System.Windows.Forms.NumericUpDown()
        Me.OK_Btn = New System.Windows.Forms.Button()
        Me.Apply_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.Legend_GB.SuspendLayout()
        Me.Window_GB.SuspendLayout()
        Me.Axes_GB.SuspendLayout()
        Me.Lines_GB.SuspendLayout()
        CType(Me.GridLengthX_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLengthY_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid_Width_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarginCursor_Width_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Extremum_Width_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MeanCurve_Width_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PointSize_UD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Legend_GB
        '
        Me.Legend_GB.Controls.Add(Me.MouseLabel_CB)
        Me.Legend_GB.Controls.Add(Me.Legend_YAxis_Font_Btn)
        Me.Legend_GB.Controls.Add(Me.Legend_YAxis_TB)
        Me.Legend_GB.Controls.Add(Me.Legend_YAxis_CB)
        Me.Legend_GB.Controls.Add(Me.Legend_XAxis_Font_Btn)
        Me.Legend_GB.Controls.Add(Me.Legend_XAxis_TB)
        Me.Legend_GB.Controls.Add(Me.Legend_XAxis_CB)
        Me.Legend_GB.Controls.Add(Me.Legend_Title_Font_Btn)
        Me.Legend_GB.Controls.Add(Me.Legend_Title_TB)
        Me.Legend_GB.Controls.Add(Me.Legend_Title_CB)
        Me.Legend_GB.Location = New System.Drawing.Point(8, 8)
        Me.Legend_GB.Size = New System.Drawing.Size(414, 124)
        Me.Legend_GB.Name = "Legend_GB"
        Me.Legend_GB.TabIndex = 0
        Me.Legend_GB.TabStop = False
        Me.Legend_GB.Text = "Labels"
        '
        'Window_GB
        '
        Me.Window_GB.Controls.Add(Me.BackColor_Btn)
        Me.Window_GB.Controls.Add(Me.BackColor_Lbl)
        Me.Window_GB.Controls.Add(Me.DoublePhase_RB)
        Me.Window_GB.Controls.Add(Me.SinglePhase_RB)
        Me.Window_GB.Controls.Add(Me.StickyNote_CB)
        Me.Window_GB.Controls.Add(Me.Toolbar_Show_CB)
        Me.Window_GB.Location = New System.Drawing.Point(8, 138)
        Me.Window_GB.Size = New System.Drawing.Size(414, 72)
        Me.Window_GB.Name = "Window_GB"
        Me.Window_GB.TabIndex = 1
        Me.Window_GB.TabStop = False
        Me.Window_GB.Text = "Window"
        '
        'Axes_GB
        '
        Me.Axes_GB.Controls.Add(Me.GridLengthY_UD)
        Me.Axes_GB.Controls.Add(Me.GridLengthX_UD)
        Me.Axes_GB.Controls.Add(Me.GridLength_Lbl)
        Me.Axes_GB.Controls.Add(Me.YAxisScale_Max_TB)
        Me.Axes_GB.Controls.Add(Me.YAxisTo_Lbl)
        Me.Axes_GB.Controls.Add(Me.YAxisScale_Min_TB)
        Me.Axes_GB.Controls.Add(Me.YAxis_Lbl)
        Me.Axes_GB.Controls.Add(Me.XAxisScale_Max_TB)
        Me.Axes_GB.Controls.Add(Me.XAxisTo_Lbl)
        Me.Axes_GB.Controls.Add(Me.XAxisScale_Min_TB)
        Me.Axes_GB.Controls.Add(Me.XAxis_Lbl)
        Me.Axes_GB.Location = New System.Drawing.Point(8, 216)
        Me.Axes_GB.Size = New System.Drawing.Size(414, 98)
        Me.Axes_GB.Name = "Axes_GB"
        Me.Axes_GB.TabIndex = 2
        Me.Axes_GB.TabStop = False
        Me.Axes_GB.Text = "Axes"
        '
        'Lines_GB
        '
        Me.Lines_GB.Controls.Add(Me.PointSize_UD)
        Me.Lines_GB.Controls.Add(Me.PointSize_Lbl)
        Me.Lines_GB.Controls.Add(Me.MeanCurve_Width_UD)
        Me.Lines_GB.Controls.Add(Me.MeanCurve_Style_CB)
        Me.Lines_GB.Controls.Add(Me.MeanCurve_Color_Btn)
        Me.Lines_GB.Controls.Add(Me.MeanCurve_Lbl)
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
        Me.Lines_GB.Location = New System.Drawing.Point(8, 320)
        Me.Lines_GB.Size = New System.Drawing.Size(414, 170)
        Me.Lines_GB.Name = "Lines_GB"
        Me.Lines_GB.TabIndex = 3
        Me.Lines_GB.TabStop = False
        Me.Lines_GB.Text = "Points and lines"
        '
        'Legend_Title_CB
        '
        Me.Legend_Title_CB.AutoSize = True
        Me.Legend_Title_CB.Location = New System.Drawing.Point(10, 22)
        Me.Legend_Title_CB.Size = New System.Drawing.Size(70, 17)
        Me.Legend_Title_CB.Name = "Legend_Title_CB"
        Me.Legend_Title_CB.TabIndex = 4
        Me.Legend_Title_CB.Text = "Title"
        Me.Legend_Title_CB.UseVisualStyleBackColor = True
        '
        'Legend_Title_TB
        '
        Me.Legend_Title_TB.Location = New System.Drawing.Point(95, 20)
        Me.Legend_Title_TB.Size = New System.Drawing.Size(220, 20)
        Me.Legend_Title_TB.Name = "Legend_Title_TB"
        Me.Legend_Title_TB.TabIndex = 5
        '
        'Legend_Title_Font_Btn
        '
        Me.Legend_Title_Font_Btn.Location = New System.Drawing.Point(322, 19)
        Me.Legend_Title_Font_Btn.Size = New System.Drawing.Size(80, 23)
        Me.Legend_Title_Font_Btn.Name = "Legend_Title_Font_Btn"
        Me.Legend_Title_Font_Btn.TabIndex = 6
        Me.Legend_Title_Font_Btn.Text = "Font..."
        Me.Legend_Title_Font_Btn.UseVisualStyleBackColor = True
        '
        'Legend_XAxis_CB
        '
        Me.Legend_XAxis_CB.AutoSize = True
        Me.Legend_XAxis_CB.Location = New System.Drawing.Point(10, 48)
        Me.Legend_XAxis_CB.Size = New System.Drawing.Size(70, 17)
        Me.Legend_XAxis_CB.Name = "Legend_XAxis_CB"
        Me.Legend_XAxis_CB.TabIndex = 7
        Me.Legend_XAxis_CB.Text = "X axis"
        Me.Legend_XAxis_CB.UseVisualStyleBackColor = True
        '
        'Legend_XAxis_TB
        '
        Me.Legend_XAxis_TB.Location = New System.Drawing.Point(95, 46)
        Me.Legend_XAxis_TB.Size = New System.Drawing.Size(220, 20)
        Me.Legend_XAxis_TB.Name = "Legend_XAxis_TB"
        Me.Legend_XAxis_TB.TabIndex = 8
        '
        'Legend_XAxis_Font_Btn
        '
        Me.Legend_XAxis_Font_Btn.Location = New System.Drawing.Point(322, 45)
        Me.Legend_XAxis_Font_Btn.Size = New System.Drawing.Size(80, 23)
        Me.Legend_XAxis_Font_Btn.Name = "Legend_XAxis_Font_Btn"
        Me.Legend_XAxis_Font_Btn.TabIndex = 9
        Me.Legend_XAxis_Font_Btn.Text = "Font..."
        Me.Legend_XAxis_Font_Btn.UseVisualStyleBackColor = True
        '
        'Legend_YAxis_CB
        '
        Me.Legend_YAxis_CB.AutoSize = True
        Me.Legend_YAxis_CB.Location = New System.Drawing.Point(10, 74)
        Me.Legend_YAxis_CB.Size = New System.Drawing.Size(70, 17)
        Me.Legend_YAxis_CB.Name = "Legend_YAxis_CB"
        Me.Legend_YAxis_CB.TabIndex = 10
        Me.Legend_YAxis_CB.Text = "Y axis"
        Me.Legend_YAxis_CB.UseVisualStyleBackColor = True
        '
        'Legend_YAxis_TB
        '
        Me.Legend_YAxis_TB.Location = New System.Drawing.Point(95, 72)
        Me.Legend_YAxis_TB.Size = New System.Drawing.Size(220, 20)
        Me.Legend_YAxis_TB.Name = "Legend_YAxis_TB"
        Me.Legend_YAxis_TB.TabIndex = 11
        '
        'Legend_YAxis_Font_Btn
        '
        Me.Legend_YAxis_Font_Btn.Location = New System.Drawing.Point(322, 71)
        Me.Legend_YAxis_Font_Btn.Size = New System.Drawing.Size(80, 23)
        Me.Legend_YAxis_Font_Btn.Name = "Legend_YAxis_Font_Btn"
        Me.Legend_YAxis_Font_Btn.TabIndex = 12
        Me.Legend_YAxis_Font_Btn.Text = "Font..."
        Me.Legend_YAxis_Font_Btn.UseVisualStyleBackColor = True
        '
        'MouseLabel_CB
        '
        Me.MouseLabel_CB.AutoSize = True
        Me.MouseLabel_CB.Location = New System.Drawing.Point(10, 100)
        Me.MouseLabel_CB.Size = New System.Drawing.Size(100, 17)
        Me.MouseLabel_CB.Name = "MouseLabel_CB"
        Me.MouseLabel_CB.TabIndex = 13
        Me.MouseLabel_CB.Text = "Mouse position"
        Me.MouseLabel_CB.UseVisualStyleBackColor = True
        '
        'Toolbar_Show_CB
        '
        Me.Toolbar_Show_CB.AutoSize = True
        Me.Toolbar_Show_CB.Location = New System.Drawing.Point(10, 20)
        Me.Toolbar_Show_CB.Size = New System.Drawing.Size(70, 17)
        Me.Toolbar_Show_CB.Name = "Toolbar_Show_CB"
        Me.Toolbar_Show_CB.TabIndex = 14
        Me.Toolbar_Show_CB.Text = "Toolbar"
        Me.Toolbar_Show_CB.UseVisualStyleBackColor = True
        '
        'StickyNote_CB
        '
        Me.StickyNote_CB.AutoSize = True
        Me.StickyNote_CB.Location = New System.Drawing.Point(10, 44)
        Me.StickyNote_CB.Size = New System.Drawing.Size(80, 17)
        Me.StickyNote_CB.Name = "StickyNote_CB"
        Me.StickyNote_CB.TabIndex = 15
        Me.StickyNote_CB.Text = "Sticky note"
        Me.StickyNote_CB.UseVisualStyleBackColor = True
        '
        'SinglePhase_RB
        '
        Me.SinglePhase_RB.AutoSize = True
        Me.SinglePhase_RB.Location = New System.Drawing.Point(120, 20)
        Me.SinglePhase_RB.Size = New System.Drawing.Size(90, 17)
        Me.SinglePhase_RB.Name = "SinglePhase_RB"
        Me.SinglePhase_RB.TabIndex = 16
        Me.SinglePhase_RB.TabStop = True
        Me.SinglePhase_RB.Text = "Single phase"
        Me.SinglePhase_RB.UseVisualStyleBackColor = True
        '
        'DoublePhase_RB
        '
        Me.DoublePhase_RB.AutoSize = True
        Me.DoublePhase_RB.Location = New System.Drawing.Point(120, 44)
        Me.DoublePhase_RB.Size = New System.Drawing.Size(90, 17)
        Me.DoublePhase_RB.Name = "DoublePhase_RB"
        Me.DoublePhase_RB.TabIndex = 17
        Me.DoublePhase_RB.TabStop = True
        Me.DoublePhase_RB.Text = "Double phase"
        Me.DoublePhase_RB.UseVisualStyleBackColor = True
        '
        'BackColor_Lbl
        '
        Me.BackColor_Lbl.AutoSize = True
        Me.BackColor_Lbl.Location = New System.Drawing.Point(250, 24)
        Me.BackColor_Lbl.Size = New System.Drawing.Size(64, 13)
        Me.BackColor_Lbl.Name = "BackColor_Lbl"
        Me.BackColor_Lbl.TabIndex = 18
        Me.BackColor_Lbl.Text = "Background"
        '
        'BackColor_Btn
        '
        Me.BackColor_Btn.Location = New System.Drawing.Point(330, 19)
        Me.BackColor_Btn.Size = New System.Drawing.Size(72, 23)
        Me.BackColor_Btn.Name = "BackColor_Btn"
        Me.BackColor_Btn.TabIndex = 19
        Me.BackColor_Btn.Text = ""
        '
        'XAxis_Lbl
        '
        Me.XAxis_Lbl.AutoSize = True
        Me.XAxis_Lbl.Location = New System.Drawing.Point(10, 22)
        Me.XAxis_Lbl.Size = New System.Drawing.Size(64, 13)
        Me.XAxis_Lbl.Name = "XAxis_Lbl"
        Me.XAxis_Lbl.TabIndex = 20
        Me.XAxis_Lbl.Text = "Phase from"
        '
        'XAxisScale_Min_TB
        '
        Me.XAxisScale_Min_TB.Location = New System.Drawing.Point(120, 19)
        Me.XAxisScale_Min_TB.Size = New System.Drawing.Size(90, 20)
        Me.XAxisScale_Min_TB.Name = "XAxisScale_Min_TB"
        Me.XAxisScale_Min_TB.TabIndex = 21
        '
        'XAxisTo_Lbl
        '
        Me.XAxisTo_Lbl.AutoSize = True
        Me.XAxisTo_Lbl.Location = New System.Drawing.Point(218, 22)
        Me.XAxisTo_Lbl.Size = New System.Drawing.Size(16, 13)
        Me.XAxisTo_Lbl.Name = "XAxisTo_Lbl"
        Me.XAxisTo_Lbl.TabIndex = 22
        Me.XAxisTo_Lbl.Text = "to"
        '
        'XAxisScale_Max_TB
        '
        Me.XAxisScale_Max_TB.Location = New System.Drawing.Point(240, 19)
        Me.XAxisScale_Max_TB.Size = New System.Drawing.Size(90, 20)
        Me.XAxisScale_Max_TB.Name = "XAxisScale_Max_TB"
        Me.XAxisScale_Max_TB.TabIndex = 23
        '
        'YAxis_Lbl
        '
        Me.YAxis_Lbl.AutoSize = True
        Me.YAxis_Lbl.Location = New System.Drawing.Point(10, 46)
        Me.YAxis_Lbl.Size = New System.Drawing.Size(94, 13)
        Me.YAxis_Lbl.Name = "YAxis_Lbl"
        Me.YAxis_Lbl.TabIndex = 24
        Me.YAxis_Lbl.Text = "Brightness from"
        '
        'YAxisScale_Min_TB
        '
        Me.YAxisScale_Min_TB.Location = New System.Drawing.Point(120, 43)
        Me.YAxisScale_Min_TB.Size = New System.Drawing.Size(90, 20)
        Me.YAxisScale_Min_TB.Name = "YAxisScale_Min_TB"
        Me.YAxisScale_Min_TB.TabIndex = 25
        '
        'YAxisTo_Lbl
        '
        Me.YAxisTo_Lbl.AutoSize = True
        Me.YAxisTo_Lbl.Location = New System.Drawing.Point(218, 46)
        Me.YAxisTo_Lbl.Size = New System.Drawing.Size(16, 13)
        Me.YAxisTo_Lbl.Name = "YAxisTo_Lbl"
        Me.YAxisTo_Lbl.TabIndex = 26
        Me.YAxisTo_Lbl.Text = "to"
        '
        'YAxisScale_Max_TB
        '
        Me.YAxisScale_Max_TB.Location = New System.Drawing.Point(240, 43)
        Me.YAxisScale_Max_TB.Size = New System.Drawing.Size(90, 20)
        Me.YAxisScale_Max_TB.Name = "YAxisScale_Max_TB"
        Me.YAxisScale_Max_TB.TabIndex = 27
        '
        'GridLength_Lbl
        '
        Me.GridLength_Lbl.AutoSize = True
        Me.GridLength_Lbl.Location = New System.Drawing.Point(10, 72)
        Me.GridLength_Lbl.Size = New System.Drawing.Size(124, 13)
        Me.GridLength_Lbl.Name = "GridLength_Lbl"
        Me.GridLength_Lbl.TabIndex = 28
        Me.GridLength_Lbl.Text = "Grid length X, Y (%)"
        '
        'GridLengthX_UD
        '
        Me.GridLengthX_UD.Location = New System.Drawing.Point(120, 69)
        Me.GridLengthX_UD.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.GridLengthX_UD.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.GridLengthX_UD.Size = New System.Drawing.Size(50, 20)
        Me.GridLengthX_UD.Name = "GridLengthX_UD"
        Me.GridLengthX_UD.TabIndex = 29
        Me.GridLengthX_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GridLengthY_UD
        '
        Me.GridLengthY_UD.Location = New System.Drawing.Point(240, 69)
        Me.GridLengthY_UD.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.GridLengthY_UD.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.GridLengthY_UD.Size = New System.Drawing.Size(50, 20)
        Me.GridLengthY_UD.Name = "GridLengthY_UD"
        Me.GridLengthY_UD.TabIndex = 30
        Me.GridLengthY_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Color_Lbl
        '
        Me.Color_Lbl.AutoSize = True
        Me.Color_Lbl.Location = New System.Drawing.Point(120, 16)
        Me.Color_Lbl.Size = New System.Drawing.Size(40, 13)
        Me.Color_Lbl.Name = "Color_Lbl"
        Me.Color_Lbl.TabIndex = 31
        Me.Color_Lbl.Text = "Colour"
        '
        'Style_Lbl
        '
        Me.Style_Lbl.AutoSize = True
        Me.Style_Lbl.Location = New System.Drawing.Point(200, 16)
        Me.Style_Lbl.Size = New System.Drawing.Size(34, 13)
        Me.Style_Lbl.Name = "Style_Lbl"
        Me.Style_Lbl.TabIndex = 32
        Me.Style_Lbl.Text = "Style"
        '
        'Width_Lbl
        '
        Me.Width_Lbl.AutoSize = True
        Me.Width_Lbl.Location = New System.Drawing.Point(300, 16)
        Me.Width_Lbl.Size = New System.Drawing.Size(34, 13)
        Me.Width_Lbl.Name = "Width_Lbl"
        Me.Width_Lbl.TabIndex = 33
        Me.Width_Lbl.Text = "Width"
        '
        'Grid_Lbl
        '
        Me.Grid_Lbl.AutoSize = True
        Me.Grid_Lbl.Location = New System.Drawing.Point(10, 38)
        Me.Grid_Lbl.Size = New System.Drawing.Size(28, 13)
        Me.Grid_Lbl.Name = "Grid_Lbl"
        Me.Grid_Lbl.TabIndex = 34
        Me.Grid_Lbl.Text = "Grid"
        '
        'Grid_Color_Btn
        '
        Me.Grid_Color_Btn.Location = New System.Drawing.Point(120, 34)
        Me.Grid_Color_Btn.Size = New System.Drawing.Size(72, 23)
        Me.Grid_Color_Btn.Name = "Grid_Color_Btn"
        Me.Grid_Color_Btn.TabIndex = 35
        Me.Grid_Color_Btn.Text = ""
        '
        'Grid_Style_CB
        '
        Me.Grid_Style_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Grid_Style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Grid_Style_CB.FormattingEnabled = True
        Me.Grid_Style_CB.Location = New System.Drawing.Point(200, 35)
        Me.Grid_Style_CB.Size = New System.Drawing.Size(90, 21)
        Me.Grid_Style_CB.Name = "Grid_Style_CB"
        Me.Grid_Style_CB.TabIndex = 36
        '
        'Grid_Width_UD
        '
        Me.Grid_Width_UD.Location = New System.Drawing.Point(300, 35)
        Me.Grid_Width_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Grid_Width_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Grid_Width_UD.Size = New System.Drawing.Size(50, 20)
        Me.Grid_Width_UD.Name = "Grid_Width_UD"
        Me.Grid_Width_UD.TabIndex = 37
        Me.Grid_Width_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'MarginCursor_Lbl
        '
        Me.MarginCursor_Lbl.AutoSize = True
        Me.MarginCursor_Lbl.Location = New System.Drawing.Point(10, 64)
        Me.MarginCursor_Lbl.Size = New System.Drawing.Size(88, 13)
        Me.MarginCursor_Lbl.Name = "MarginCursor_Lbl"
        Me.MarginCursor_Lbl.TabIndex = 38
        Me.MarginCursor_Lbl.Text = "Margin cursors"
        '
        'MarginCursor_Color_Btn
        '
        Me.MarginCursor_Color_Btn.Location = New System.Drawing.Point(120, 60)
        Me.MarginCursor_Color_Btn.Size = New System.Drawing.Size(72, 23)
        Me.MarginCursor_Color_Btn.Name = "MarginCursor_Color_Btn"
        Me.MarginCursor_Color_Btn.TabIndex = 39
        Me.MarginCursor_Color_Btn.Text = ""
        '
        'MarginCursor_Style_CB
        '
        Me.MarginCursor_Style_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.MarginCursor_Style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MarginCursor_Style_CB.FormattingEnabled = True
        Me.MarginCursor_Style_CB.Location = New System.Drawing.Point(200, 61)
        Me.MarginCursor_Style_CB.Size = New System.Drawing.Size(90, 21)
        Me.MarginCursor_Style_CB.Name = "MarginCursor_Style_CB"
        Me.MarginCursor_Style_CB.TabIndex = 40
        '
        'MarginCursor_Width_UD
        '
        Me.MarginCursor_Width_UD.Location = New System.Drawing.Point(300, 61)
        Me.MarginCursor_Width_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.MarginCursor_Width_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MarginCursor_Width_UD.Size = New System.Drawing.Size(50, 20)
        Me.MarginCursor_Width_UD.Name = "MarginCursor_Width_UD"
        Me.MarginCursor_Width_UD.TabIndex = 41
        Me.MarginCursor_Width_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Extremum_Lbl
        '
        Me.Extremum_Lbl.AutoSize = True
        Me.Extremum_Lbl.Location = New System.Drawing.Point(10, 90)
        Me.Extremum_Lbl.Size = New System.Drawing.Size(52, 13)
        Me.Extremum_Lbl.Name = "Extremum_Lbl"
        Me.Extremum_Lbl.TabIndex = 42
        Me.Extremum_Lbl.Text = "Extremum"
        '
        'Extremum_Color_Btn
        '
        Me.Extremum_Color_Btn.Location = New System.Drawing.Point(120, 86)
        Me.Extremum_Color_Btn.Size = New System.Drawing.Size(72, 23)
        Me.Extremum_Color_Btn.Name = "Extremum_Color_Btn"
        Me.Extremum_Color_Btn.TabIndex = 43
        Me.Extremum_Color_Btn.Text = ""
        '
        'Extremum_Style_CB
        '
        Me.Extremum_Style_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Extremum_Style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Extremum_Style_CB.FormattingEnabled = True
        Me.Extremum_Style_CB.Location = New System.Drawing.Point(200, 87)
        Me.Extremum_Style_CB.Size = New System.Drawing.Size(90, 21)
        Me.Extremum_Style_CB.Name = "Extremum_Style_CB"
        Me.Extremum_Style_CB.TabIndex = 44
        '
        'Extremum_Width_UD
        '
        Me.Extremum_Width_UD.Location = New System.Drawing.Point(300, 87)
        Me.Extremum_Width_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.Extremum_Width_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Extremum_Width_UD.Size = New System.Drawing.Size(50, 20)
        Me.Extremum_Width_UD.Name = "Extremum_Width_UD"
        Me.Extremum_Width_UD.TabIndex = 45
        Me.Extremum_Width_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'MeanCurve_Lbl
        '
        Me.MeanCurve_Lbl.AutoSize = True
        Me.MeanCurve_Lbl.Location = New System.Drawing.Point(10, 116)
        Me.MeanCurve_Lbl.Size = New System.Drawing.Size(64, 13)
        Me.MeanCurve_Lbl.Name = "MeanCurve_Lbl"
        Me.MeanCurve_Lbl.TabIndex = 46
        Me.MeanCurve_Lbl.Text = "Mean curve"
        '
        'MeanCurve_Color_Btn
        '
        Me.MeanCurve_Color_Btn.Location = New System.Drawing.Point(120, 112)
        Me.MeanCurve_Color_Btn.Size = New System.Drawing.Size(72, 23)
        Me.MeanCurve_Color_Btn.Name = "MeanCurve_Color_Btn"
        Me.MeanCurve_Color_Btn.TabIndex = 47
        Me.MeanCurve_Color_Btn.Text = ""
        '
        'MeanCurve_Style_CB
        '
        Me.MeanCurve_Style_CB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.MeanCurve_Style_CB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MeanCurve_Style_CB.FormattingEnabled = True
        Me.MeanCurve_Style_CB.Location = New System.Drawing.Point(200, 113)
        Me.MeanCurve_Style_CB.Size = New System.Drawing.Size(90, 21)
        Me.MeanCurve_Style_CB.Name = "MeanCurve_Style_CB"
        Me.MeanCurve_Style_CB.TabIndex = 48
        '
        'MeanCurve_Width_UD
        '
        Me.MeanCurve_Width_UD.Location = New System.Drawing.Point(300, 113)
        Me.MeanCurve_Width_UD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.MeanCurve_Width_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MeanCurve_Width_UD.Size = New System.Drawing.Size(50, 20)
        Me.MeanCurve_Width_UD.Name = "MeanCurve_Width_UD"
        Me.MeanCurve_Width_UD.TabIndex = 49
        Me.MeanCurve_Width_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'PointSize_Lbl
        '
        Me.PointSize_Lbl.AutoSize = True
        Me.PointSize_Lbl.Location = New System.Drawing.Point(10, 142)
        Me.PointSize_Lbl.Size = New System.Drawing.Size(64, 13)
        Me.PointSize_Lbl.Name = "PointSize_Lbl"
        Me.PointSize_Lbl.TabIndex = 50
        Me.PointSize_Lbl.Text = "Point size"
        '
        'PointSize_UD
        '
        Me.PointSize_UD.Location = New System.Drawing.Point(300, 139)
        Me.PointSize_UD.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.PointSize_UD.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PointSize_UD.Size = New System.Drawing.Size(50, 20)
        Me.PointSize_UD.Name = "PointSize_UD"
        Me.PointSize_UD.TabIndex = 51
        Me.PointSize_UD.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'OK_Btn
        '
        Me.OK_Btn.Location = New System.Drawing.Point(185, 498)
        Me.OK_Btn.Size = New System.Drawing.Size(75, 23)
        Me.OK_Btn.Name = "OK_Btn"
        Me.OK_Btn.TabIndex = 52
        Me.OK_Btn.Text = "OK"
        Me.OK_Btn.UseVisualStyleBackColor = True
        '
        'Apply_Btn
        '
        Me.Apply_Btn.Location = New System.Drawing.Point(266, 498)
        Me.Apply_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Apply_Btn.Name = "Apply_Btn"
        Me.Apply_Btn.TabIndex = 53
        Me.Apply_Btn.Text = "Apply"
        Me.Apply_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.Location = New System.Drawing.Point(347, 498)
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.TabIndex = 54
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'PhaseWinPropertiesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 530)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Apply_Btn)
        Me.Controls.Add(Me.OK_Btn)
        Me.Controls.Add(Me.Lines_GB)
        Me.Controls.Add(Me.Axes_GB)
        Me.Controls.Add(Me.Window_GB)
        Me.Controls.Add(Me.Legend_GB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PhaseWinPropertiesForm"
        Me.Text = "Phase window properties"
        Me.Legend_GB.ResumeLayout(False)
        Me.Legend_GB.PerformLayout()
        Me.Window_GB.ResumeLayout(False)
        Me.Window_GB.PerformLayout()
        Me.Axes_GB.ResumeLayout(False)
        Me.Axes_GB.PerformLayout()
        Me.Lines_GB.ResumeLayout(False)
        Me.Lines_GB.PerformLayout()
        CType(Me.GridLengthX_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLengthY_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid_Width_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarginCursor_Width_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Extremum_Width_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MeanCurve_Width_UD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PointSize_UD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Legend_GB As GroupBox
    Friend WithEvents Window_GB As GroupBox
    Friend WithEvents Axes_GB As GroupBox
    Friend WithEvents Lines_GB As GroupBox
    Friend WithEvents Legend_Title_CB As CheckBox
    Friend WithEvents Legend_Title_TB As TextBox
    Friend WithEvents Legend_Title_Font_Btn As Button
    Friend WithEvents Legend_XAxis_CB As CheckBox
    Friend WithEvents Legend_XAxis_TB As TextBox
    Friend WithEvents Legend_XAxis_Font_Btn As Button
    Friend WithEvents Legend_YAxis_CB As CheckBox
    Friend WithEvents Legend_YAxis_TB As TextBox
    Friend WithEvents Legend_YAxis_Font_Btn As Button
    Friend WithEvents MouseLabel_CB As CheckBox
    Friend WithEvents Toolbar_Show_CB As CheckBox
    Friend WithEvents StickyNote_CB As CheckBox
    Friend WithEvents SinglePhase_RB As RadioButton
    Friend WithEvents DoublePhase_RB As RadioButton
    Friend WithEvents BackColor_Lbl As Label
    Friend WithEvents BackColor_Btn As Button
    Friend WithEvents XAxis_Lbl As Label
    Friend WithEvents XAxisScale_Min_TB As TextBox
    Friend WithEvents XAxisTo_Lbl As Label
    Friend WithEvents XAxisScale_Max_TB As TextBox
    Friend WithEvents YAxis_Lbl As Label
    Friend WithEvents YAxisScale_Min_TB As TextBox
    Friend WithEvents YAxisTo_Lbl As Label
    Friend WithEvents YAxisScale_Max_TB As TextBox
    Friend WithEvents GridLength_Lbl As Label
    Friend WithEvents GridLengthX_UD As NumericUpDown
    Friend WithEvents GridLengthY_UD As NumericUpDown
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
    Friend WithEvents MeanCurve_Lbl As Label
    Friend WithEvents MeanCurve_Color_Btn As Button
    Friend WithEvents MeanCurve_Style_CB As LSComboBoxCSharp.LineStyleComboBox
    Friend WithEvents MeanCurve_Width_UD As NumericUpDown
    Friend WithEvents PointSize_Lbl As Label
    Friend WithEvents PointSize_UD As NumericUpDown
    Friend WithEvents OK_Btn As Button
    Friend WithEvents Apply_Btn As Button
    Friend WithEvents Cancel_Btn As Button
End Class
