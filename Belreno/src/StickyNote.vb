''' <summary>
''' A note window bound to exactly one parent window of four possible kinds. The WindowTypeID tag
''' chooses which parent field each Select Case reads or writes. A ShowForm overload must run first:
''' it records the parent, copies the parent's note text and colors in, shows the note and applies
''' the parent's stored position and size. Dragging, resizing and saving write position, size, text
''' and colors back to that parent. Closing tells the parent the note is hidden, closes any open
''' settings window and disposes the note, so a new instance is needed to show it again.
''' </summary>
Public Class StickyNote
    ''' <summary>
    ''' The values start at 1, so the field's default of 0 matches no Case; until a ShowForm
    ''' overload runs, every Select Case in this class does nothing.
    ''' </summary>
    Private Enum WindowTypeID
        Obs = 1
        Per = 2
        WWZPer = 3
        Phase = 4
    End Enum

    ''' <summary>
    ''' Only the field matching mParentWinFormTypeID is assigned by ShowForm; the other three stay
    ''' Nothing.
    ''' </summary>
    Public ParentObsWinForm As ObsWindowForm
    Public ParentPerWinForm As PerWindowForm
    Public ParentWWZPerWinForm As WWZPerWindowForm
    Public ParentPhaseWinForm As PhaseWindowForm
    ''' <summary>
    ''' Pointer position at mouse down, in the coordinates of the grabbed control (panel or title
    ''' label); both drag handler sets share these fields.
    ''' </summary>
    Private SN_MouseX As Integer
    Private SN_MouseY As Integer
    ''' <summary>
    ''' Set by a left-button press on the panel or the title label and cleared on release; MouseMove
    ''' moves the form only while it is True.
    ''' </summary>
    Private SN_MouseDown As Boolean = False
    ''' <summary>
    ''' Created on each Settings click when none is open, and handed this note through PrepareShow.
    ''' </summary>
    Private StickyNoteSettingsForm As StickyNoteSettingsForm
    ''' <summary>
    ''' Set True here when the settings form opens; nothing in this class sets it back to False. It
    ''' decides whether a Settings click re-fronts the existing form or creates a new one, and
    ''' whether closing the note also closes that form.
    ''' </summary>
    Public mStickyNoteSettingsFormVisible As Boolean
    Private mParentWinFormTypeID As WindowTypeID

    Public Sub New()
        InitializeComponent()

        ' Given before the window exists: set first in Load, Mono crashed showing the note.
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub StickyNote_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles Me.Load
        'Position the Sticky Note out of sight:
        Try
            ' Load is raised by the Show call inside InitializeVariables, so this off-screen
            ' placement happens before InitializeVariables applies the parent's stored Left and
            ' Top. With a 1920x1080 primary screen the note first lands at (1920,1080).
            Me.StartPosition = FormStartPosition.Manual
            Dim LocationPoint As New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
            Me.Location = LocationPoint
            'Set the MDI Parent Form of this window to the appropriate window form:
            Me.MdiParent = Belreno
        Catch ex As Exception
        End Try

    End Sub

    Private Sub StickyNote_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' When no ShowForm overload has run, no Case matches and no parent is told anything.
            Select Case mParentWinFormTypeID
                Case WindowTypeID.Obs
                    Me.ParentObsWinForm.StickyNoteFormVisible = False
                Case WindowTypeID.Per
                    Me.ParentPerWinForm.StickyNoteFormVisible = False
                Case WindowTypeID.WWZPer
                    Me.ParentWWZPerWinForm.StickyNoteFormVisible = False
                Case WindowTypeID.Phase
                    Me.ParentPhaseWinForm.StickyNoteFormVisible = False
            End Select

            'If the StickyNotes Settings form is visible, close it:
            If mStickyNoteSettingsFormVisible Then
                ' The settings form belongs to this note, so it is closed with it rather than left
                ' pointing at a disposed note.
                StickyNoteSettingsForm.Close()
            End If

            Me.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Clicking the note raises it above the other MDI child windows.
    ''' </summary>
    Private Sub StickyNote_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()

    End Sub

    ''' <summary>
    ''' SizeChanged has already reflowed the controls during the drag; this handler runs once at the
    ''' end and also stores the final size and position in the parent.
    ''' </summary>
    Private Sub AdjustStickyNoteSize(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        'Resize the controls to fit the new form size:
        Me.AdjustStickyControlSizes()
        'Return the Sticky Note Height and Width back to the Observation Window:
        Me.ReturnToParentVariables()

    End Sub

    ' Mono does not raise ResizeEnd when an MDI child is drag-resized, only the size change: the
    ' controls follow it here, and the parent's values are still set at ResizeEnd and on saving.
    Public Sub AdjustStickyControlSizes() Handles Me.SizeChanged
        Try
            'Set the RichTextBox to an appropriate height:
            Me.Width = CInt(Base.Maximum(Base.ScaleX(250), Me.Width))
            ' Together with the width line above, this clamps the note to a minimum of ScaleX(250)
            ' by ScaleY(80). Changing Width or Height raises SizeChanged again, but only when the
            ' value actually changes, so the handler settles after at most one extra pass.
            Me.Height = CInt(Base.Maximum(Base.ScaleY(80), Me.Height))

            Me.SN_Pnl.Width = Me.Width
            Me.SN_RichTB.Width = Me.Width
            ' The text box fills what is left below the panel, minus four frame-border heights.
            ' For example, Height 200, panel 30 and border 3 give 200 - 30 - 12 = 158.
            Me.SN_RichTB.Height = Me.Height - Me.SN_Pnl.Height - (SystemInformation.FixedFrameBorderSize.Height * 4)
            ' The buttons are laid out right to left: trash ScaleX(20) from the right edge, then
            ' settings and minimize each ScaleX(5) further left. If ScaleX returns its input, a
            ' width of 300 and a 16-pixel trash icon put trash at 264.
            Me.SN_Trash_PB.Left = Me.Width - Me.SN_Trash_PB.Width - Base.ScaleX(20)
            Me.SN_Settings_PB.Left = Me.SN_Trash_PB.Left - Me.SN_Settings_PB.Width - Base.ScaleX(5)
            Me.SN_Minimize_PB.Left = Me.SN_Settings_PB.Left - Me.SN_Minimize_PB.Width - Base.ScaleX(5)

            ' Title truncation depends on the form width, so it is recomputed on every size
            ' change.
            Me.SetTitleLblText()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Takes the note's current position and size (set directly by a layout reader) into its
    ''' controls and its parent window.
    ''' </summary>
    Public Sub ApplySettings()
        ' Controls are reflowed and the size clamped first, so the parent receives the clamped
        ' size rather than the raw one set by the layout reader.
        Me.AdjustStickyControlSizes()
        Me.ReturnToParentVariables()

    End Sub

    ''' <summary>
    ''' Overload resolution on the parent's type picks the tag. The tag and parent field must be set
    ''' before InitializeVariables, because every step there selects on them. The four overloads
    ''' differ only in which tag and field they set, and exceptions are swallowed.
    ''' </summary>
    Public Overloads Sub ShowForm(ByVal mParentObsWinForm As ObsWindowForm)
        Try
            mParentWinFormTypeID = WindowTypeID.Obs
            Me.ParentObsWinForm = mParentObsWinForm
            Me.InitializeVariables()

        Catch ex As Exception
        End Try

    End Sub

    Public Overloads Sub ShowForm(ByVal mParentPerWinForm As PerWindowForm)
        Try
            mParentWinFormTypeID = WindowTypeID.Per
            Me.ParentPerWinForm = mParentPerWinForm
            Me.InitializeVariables()

        Catch ex As Exception
        End Try

    End Sub

    Public Overloads Sub ShowForm(ByVal mParentWWZPerWinForm As WWZPerWindowForm)
        Try
            mParentWinFormTypeID = WindowTypeID.WWZPer
            Me.ParentWWZPerWinForm = mParentWWZPerWinForm
            Me.InitializeVariables()

        Catch ex As Exception
        End Try

    End Sub

    Public Overloads Sub ShowForm(ByVal mParentPhaseWinForm As PhaseWindowForm)
        Try
            mParentWinFormTypeID = WindowTypeID.Phase
            Me.ParentPhaseWinForm = mParentPhaseWinForm
            Me.InitializeVariables()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Each call gives the parent a fresh random StickyNoteKey and copies the parent's stored rich
    ''' text into the note. The trash button later blanks that key.
    ''' </summary>
    Private Sub InitializeVariables()
        Dim SN_TT As ToolTip
        Dim SN_TT1 As ToolTip
        Dim SN_TT2 As ToolTip

        Select Case mParentWinFormTypeID
            Case WindowTypeID.Obs
                Me.ParentObsWinForm.StickyNoteKey = Base.GenerateRandomAlphanumericString()
                Base.CopyRichTextBox(ParentObsWinForm.StickyNoteRichTB, SN_RichTB)
            Case WindowTypeID.Per
                Me.ParentPerWinForm.StickyNoteKey = Base.GenerateRandomAlphanumericString()
                Base.CopyRichTextBox(ParentPerWinForm.StickyNoteRichTB, SN_RichTB)
            Case WindowTypeID.WWZPer
                Me.ParentWWZPerWinForm.StickyNoteKey = Base.GenerateRandomAlphanumericString()
                Base.CopyRichTextBox(ParentWWZPerWinForm.StickyNoteRichTB, SN_RichTB)
            Case WindowTypeID.Phase
                Me.ParentPhaseWinForm.StickyNoteKey = Base.GenerateRandomAlphanumericString()
                Base.CopyRichTextBox(ParentPhaseWinForm.StickyNoteRichTB, SN_RichTB)
        End Select

        ' The title is fitted here against the form's current width; it is fitted again when the
        ' stored size is applied below.
        Me.SetTitleLblText()

        ' Colors come from the parent's stored values, which UndoChanges also reads back.
        Me.SN_Pnl.BackColor = Me.GetParentColor()
        Me.SN_RichTB.BackColor = Me.GetParentRTBColor()
        Me.SN_Title_Lbl.ForeColor = Color.White
        Me.SN_RichTB.ForeColor = Color.Black
        Me.SN_RichTB.Font = New Font(My.Resources.FontName, 10, FontStyle.Regular)

        ' With no caption text and no control box, the panel and title label serve as the title
        ' bar, dragged by the mouse handlers at the end of this class.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        Me.Text = ""
        Me.ControlBox = False

        ' Three separate ToolTip components are created, one for each icon button.
        SN_TT = New ToolTip
        SN_TT1 = New ToolTip
        SN_TT2 = New ToolTip

        SN_TT.SetToolTip(Me.SN_Minimize_PB, My.Resources.String6)
        SN_TT1.SetToolTip(Me.SN_Settings_PB, My.Resources.String7)
        SN_TT2.SetToolTip(Me.SN_Trash_PB, "Delete")

        'Show the form:
        Me.Show()

        'Position the Sticky Note after showing:
        Select Case mParentWinFormTypeID
            ' The stored position is applied after Show because Show raises Load, which moves the
            ' note off-screen; values set before Show would be overwritten.
            Case WindowTypeID.Obs
                Me.Left = Me.ParentObsWinForm.StickyNoteLeft
                Me.Top = Me.ParentObsWinForm.StickyNoteTop
                Me.Width = Me.ParentObsWinForm.StickyNoteWidth
                Me.Height = Me.ParentObsWinForm.StickyNoteHeight
            Case WindowTypeID.Per
                Me.Left = Me.ParentPerWinForm.StickyNoteLeft
                Me.Top = Me.ParentPerWinForm.StickyNoteTop
                Me.Width = Me.ParentPerWinForm.StickyNoteWidth
                Me.Height = Me.ParentPerWinForm.StickyNoteHeight
            Case WindowTypeID.WWZPer
                Me.Left = Me.ParentWWZPerWinForm.StickyNoteLeft
                Me.Top = Me.ParentWWZPerWinForm.StickyNoteTop
                Me.Width = Me.ParentWWZPerWinForm.StickyNoteWidth
                Me.Height = Me.ParentWWZPerWinForm.StickyNoteHeight
            Case WindowTypeID.Phase
                Me.Left = Me.ParentPhaseWinForm.StickyNoteLeft
                Me.Top = Me.ParentPhaseWinForm.StickyNoteTop
                Me.Width = Me.ParentPhaseWinForm.StickyNoteWidth
                Me.Height = Me.ParentPhaseWinForm.StickyNoteHeight
        End Select

        ' Setting Width and Height raises SizeChanged only when they change, so this explicit call
        ' also covers a stored size equal to the current one.
        Me.AdjustStickyControlSizes()

    End Sub

    ''' <summary>
    ''' Builds "Creator: " plus the parent's caption and, if it is wider than the form minus a
    ''' ScaleX(90) allowance, cuts it to fit using the average character width.
    ''' </summary>
    Public Sub SetTitleLblText()
        Dim C_TitleLblBuffer As Integer
        Dim TextSize As Size
        Dim AvgLetterWidth As Double
        Dim MaxNumLetters As Integer
        Dim MaxNumLettersInt As Integer

        'Buffer left over to compensate for "DragX" label part:
        C_TitleLblBuffer = Base.ScaleX(90)

        'Dynamically set the text of the window titlebar label:
        Select Case mParentWinFormTypeID
            Case WindowTypeID.Obs
                SN_Title_Lbl.Text = "Creator: " & ParentObsWinForm.Text
            Case WindowTypeID.Per
                SN_Title_Lbl.Text = "Creator: " & ParentPerWinForm.Text
            Case WindowTypeID.WWZPer
                SN_Title_Lbl.Text = "Creator: " & ParentWWZPerWinForm.Text
            Case WindowTypeID.Phase
                SN_Title_Lbl.Text = "Creator: " & ParentPhaseWinForm.Text
        End Select

        TextSize = TextRenderer.MeasureText(SN_Title_Lbl.Text, SN_Title_Lbl.Font)
        'If the text is larger than the titlebar:
        If TextSize.Width > Me.Width - C_TitleLblBuffer Then
            ' For example, Width 300 leaves 300 - 90 = 210 px. A 40-character text measuring 280
            ' px gives an average of 7, Int(210 / 7) = 30 characters fit, and 29 are kept.
            AvgLetterWidth = CDbl(TextSize.Width / SN_Title_Lbl.Text.Length)

            'This approach yields the actual maximum space available:
            MaxNumLetters = Me.Width - C_TitleLblBuffer
            'At this point, the MaxNumLetters is the width available instead
            '  of the number of letters that fit.
            MaxNumLettersInt = CInt(Int(MaxNumLetters / (AvgLetterWidth)))

            ' One character fewer than fit is kept, leaving room for the String8 suffix appended
            ' next.
            SN_Title_Lbl.Text = Microsoft.VisualBasic.Left(SN_Title_Lbl.Text, MaxNumLettersInt - 1)
            SN_Title_Lbl.Text &= My.Resources.String8
        End If

    End Sub

    ''' <summary>
    ''' Commits the note's position, size, text and both colors to the parent. Until this runs,
    ''' color changes shown on the controls are not stored in the parent.
    ''' </summary>
    Public Sub SaveStickyNote()
        Try
            'Return the Sticky Note position and size to the parent window:
            Me.ReturnToParentVariables()
            Select Case mParentWinFormTypeID
                Case WindowTypeID.Obs
                    Base.CopyRichTextBox(SN_RichTB, ParentObsWinForm.StickyNoteRichTB)
                    ParentObsWinForm.StickyNotePanelColor = Me.SN_Pnl.BackColor
                    ParentObsWinForm.StickyNoteRTBColor = Me.SN_RichTB.BackColor
                Case WindowTypeID.Per
                    Base.CopyRichTextBox(SN_RichTB, ParentPerWinForm.StickyNoteRichTB)
                    ParentPerWinForm.StickyNotePanelColor = Me.SN_Pnl.BackColor
                    ParentPerWinForm.StickyNoteRTBColor = Me.SN_RichTB.BackColor
                Case WindowTypeID.WWZPer
                    Base.CopyRichTextBox(SN_RichTB, ParentWWZPerWinForm.StickyNoteRichTB)
                    ParentWWZPerWinForm.StickyNotePanelColor = Me.SN_Pnl.BackColor
                    ParentWWZPerWinForm.StickyNoteRTBColor = Me.SN_RichTB.BackColor
                Case WindowTypeID.Phase
                    Base.CopyRichTextBox(SN_RichTB, ParentPhaseWinForm.StickyNoteRichTB)
                    ParentPhaseWinForm.StickyNotePanelColor = Me.SN_Pnl.BackColor
                    ParentPhaseWinForm.StickyNoteRTBColor = Me.SN_RichTB.BackColor
            End Select

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Puts the control colors back to the values last stored in the parent, discarding any color
    ''' shown on the controls but not yet saved or passed to SetParentColor.
    ''' </summary>
    Public Sub UndoChanges()
        Try
            Select Case mParentWinFormTypeID
                Case WindowTypeID.Obs
                    Me.SN_Pnl.BackColor = Me.ParentObsWinForm.StickyNotePanelColor
                    Me.SN_RichTB.BackColor = Me.ParentObsWinForm.StickyNoteRTBColor
                Case WindowTypeID.Per
                    Me.SN_Pnl.BackColor = Me.ParentPerWinForm.StickyNotePanelColor
                    Me.SN_RichTB.BackColor = Me.ParentPerWinForm.StickyNoteRTBColor
                Case WindowTypeID.WWZPer
                    Me.SN_Pnl.BackColor = Me.ParentWWZPerWinForm.StickyNotePanelColor
                    Me.SN_RichTB.BackColor = Me.ParentWWZPerWinForm.StickyNoteRTBColor
                Case WindowTypeID.Phase
                    Me.SN_Pnl.BackColor = Me.ParentPhaseWinForm.StickyNotePanelColor
                    Me.SN_RichTB.BackColor = Me.ParentPhaseWinForm.StickyNoteRTBColor
            End Select
            ' Refresh repaints at once so the restored colors show without waiting for the next
            ' paint.
            Me.Refresh()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' It has no Try of its own, and its callers are resize end, ApplySettings, the drag mouse-up
    ''' handlers and SaveStickyNote. With no tag set, nothing is stored.
    ''' </summary>
    Private Sub ReturnToParentVariables()
        'Store the Sticky Note position and size in the parent window:
        Select Case mParentWinFormTypeID
            Case WindowTypeID.Obs
                Me.ParentObsWinForm.StickyNoteLeft = Me.Left
                Me.ParentObsWinForm.StickyNoteTop = Me.Top
                Me.ParentObsWinForm.StickyNoteWidth = Me.Width
                Me.ParentObsWinForm.StickyNoteHeight = Me.Height
            Case WindowTypeID.Per
                Me.ParentPerWinForm.StickyNoteLeft = Me.Left
                Me.ParentPerWinForm.StickyNoteTop = Me.Top
                Me.ParentPerWinForm.StickyNoteWidth = Me.Width
                Me.ParentPerWinForm.StickyNoteHeight = Me.Height
            Case WindowTypeID.WWZPer
                Me.ParentWWZPerWinForm.StickyNoteLeft = Me.Left
                Me.ParentWWZPerWinForm.StickyNoteTop = Me.Top
                Me.ParentWWZPerWinForm.StickyNoteWidth = Me.Width
                Me.ParentWWZPerWinForm.StickyNoteHeight = Me.Height
            Case WindowTypeID.Phase
                Me.ParentPhaseWinForm.StickyNoteLeft = Me.Left
                Me.ParentPhaseWinForm.StickyNoteTop = Me.Top
                Me.ParentPhaseWinForm.StickyNoteWidth = Me.Width
                Me.ParentPhaseWinForm.StickyNoteHeight = Me.Height
        End Select

    End Sub

    ''' <summary>
    ''' A click in the text box gives focus to the note window itself.
    ''' </summary>
    Private Sub FocusOnSN_RichTB(sender As Object, e As EventArgs) Handles SN_RichTB.MouseClick
        Me.Focus()

    End Sub

    ''' <summary>
    ''' If no tag is set, no Case assigns ThisColor and the default Color.Empty is returned; the
    ''' same holds for GetParentRTBColor.
    ''' </summary>
    Public Function GetParentColor() As Color
        Dim ThisColor As Color

        Select Case mParentWinFormTypeID
            Case WindowTypeID.Obs
                ThisColor = Me.ParentObsWinForm.StickyNotePanelColor
            Case WindowTypeID.Per
                ThisColor = Me.ParentPerWinForm.StickyNotePanelColor
            Case WindowTypeID.WWZPer
                ThisColor = Me.ParentWWZPerWinForm.StickyNotePanelColor
            Case WindowTypeID.Phase
                ThisColor = Me.ParentPhaseWinForm.StickyNotePanelColor
        End Select

        Return ThisColor

    End Function

    Public Function GetParentRTBColor() As Color
        Dim ThisColor As Color

        Select Case mParentWinFormTypeID
            Case WindowTypeID.Obs
                ThisColor = Me.ParentObsWinForm.StickyNoteRTBColor
            Case WindowTypeID.Per
                ThisColor = Me.ParentPerWinForm.StickyNoteRTBColor
            Case WindowTypeID.WWZPer
                ThisColor = Me.ParentWWZPerWinForm.StickyNoteRTBColor
            Case WindowTypeID.Phase
                ThisColor = Me.ParentPhaseWinForm.StickyNoteRTBColor
        End Select

        Return ThisColor

    End Function

    ''' <summary>
    ''' Writes only the parent's stored panel color; the note's own controls are not recolored here,
    ''' and UndoChanges restores the controls from this stored value.
    ''' </summary>
    Public Sub SetParentColor(ByVal NewColor As Color)
        Select Case mParentWinFormTypeID
            Case WindowTypeID.Obs
                Me.ParentObsWinForm.StickyNotePanelColor = NewColor
            Case WindowTypeID.Per
                Me.ParentPerWinForm.StickyNotePanelColor = NewColor
            Case WindowTypeID.WWZPer
                Me.ParentWWZPerWinForm.StickyNotePanelColor = NewColor
            Case WindowTypeID.Phase
                Me.ParentPhaseWinForm.StickyNotePanelColor = NewColor
        End Select

    End Sub

    Public Sub SetParentRTBColor(ByVal NewColor As Color)
        Select Case mParentWinFormTypeID
            Case WindowTypeID.Obs
                Me.ParentObsWinForm.StickyNoteRTBColor = NewColor
            Case WindowTypeID.Per
                Me.ParentPerWinForm.StickyNoteRTBColor = NewColor
            Case WindowTypeID.WWZPer
                Me.ParentWWZPerWinForm.StickyNoteRTBColor = NewColor
            Case WindowTypeID.Phase
                Me.ParentPhaseWinForm.StickyNoteRTBColor = NewColor
        End Select

    End Sub

    ''' <summary>
    ''' Only one settings form is kept per note: a repeat click re-fronts it, otherwise a new one is
    ''' built, given this note, flagged open and placed at the note's top right.
    ''' </summary>
    Private Sub SN_Settings_PB_Click(sender As Object, e As EventArgs) Handles SN_Settings_PB.Click
        Try
            'Show the StickyNotes Settings form:
            If mStickyNoteSettingsFormVisible Then
                Me.StickyNoteSettingsForm.BringToFront()
                Exit Sub
            Else
                Me.StickyNoteSettingsForm = New StickyNoteSettingsForm
                Me.StickyNoteSettingsForm.PrepareShow(Me)
                mStickyNoteSettingsFormVisible = True
                Base.SetWindowPlacement(Me, StickyNoteSettingsForm, Base.eWindowPlacementMethod.cTopRightPlacement)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The hover border is the only button feedback; each icon sets FixedSingle on hover and None
    ''' on leave.
    ''' </summary>
    Private Sub SN_Settings_PB_MouseHover(sender As Object, e As EventArgs) Handles SN_Settings_PB.MouseHover
        Me.SN_Settings_PB.BorderStyle = BorderStyle.FixedSingle

    End Sub

    Private Sub SN_Settings_PB_MouseLeave(sender As Object, e As EventArgs) Handles SN_Settings_PB.MouseLeave
        Me.SN_Settings_PB.BorderStyle = BorderStyle.None

    End Sub

    ''' <summary>
    ''' The note is saved into the parent before closing, because closing disposes the form and its
    ''' text box.
    ''' </summary>
    Private Sub SN_Minimize_PB_Click(sender As Object, e As EventArgs) Handles SN_Minimize_PB.Click
        'Save if the Minimize banner is clicked:
        Base.set_wait_cursor(True)

        Me.SaveStickyNote()

        Me.Close()
        Base.set_wait_cursor(False)

    End Sub

    Private Sub SN_Minimize_PB_MouseHover(sender As Object, e As EventArgs) Handles SN_Minimize_PB.MouseHover
        Me.SN_Minimize_PB.BorderStyle = BorderStyle.FixedSingle

    End Sub

    Private Sub SN_Minimize_PB_MouseLeave(sender As Object, e As EventArgs) Handles SN_Minimize_PB.MouseLeave
        Me.SN_Minimize_PB.BorderStyle = BorderStyle.None

    End Sub

    ''' <summary>
    ''' Nothing is saved: the parent's text is cleared and its key blanked, and the note's own text
    ''' goes with the disposed form.
    ''' </summary>
    Private Sub SN_Trash_PB_Click(sender As Object, e As EventArgs) Handles SN_Trash_PB.Click
        'Clear the text of the RichTextBox:
        Select Case mParentWinFormTypeID
            Case WindowTypeID.Obs
                Me.ParentObsWinForm.StickyNoteRichTB.Clear()
                'Reset the StickyNoteKey variable so no data is saved for this observation:
                Me.ParentObsWinForm.StickyNoteKey = ""
            Case WindowTypeID.Per
                Me.ParentPerWinForm.StickyNoteRichTB.Clear()
                'Reset the StickyNoteKey variable so no data is saved for this observation:
                Me.ParentPerWinForm.StickyNoteKey = ""
            Case WindowTypeID.WWZPer
                Me.ParentWWZPerWinForm.StickyNoteRichTB.Clear()
                'Reset the StickyNoteKey variable so no data is saved for this observation:
                Me.ParentWWZPerWinForm.StickyNoteKey = ""
            Case WindowTypeID.Phase
                Me.ParentPhaseWinForm.StickyNoteRichTB.Clear()
                'Reset the StickyNoteKey variable so no data is saved for this observation:
                Me.ParentPhaseWinForm.StickyNoteKey = ""
        End Select
        Me.Close()

    End Sub

    Private Sub SN_Trash_PB_MouseHover(sender As Object, e As EventArgs) Handles SN_Trash_PB.MouseHover
        Me.SN_Trash_PB.BorderStyle = BorderStyle.FixedSingle

    End Sub

    Private Sub SN_Trash_PB_MouseLeave(sender As Object, e As EventArgs) Handles SN_Trash_PB.MouseLeave
        Me.SN_Trash_PB.BorderStyle = BorderStyle.None

    End Sub

    ''' <summary>
    ''' Records where inside the panel the pointer grabbed it, as the reference point for MouseMove.
    ''' </summary>
    Private Sub SN_Pnl_MouseDown(sender As Object, e As MouseEventArgs) Handles SN_Pnl.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            SN_MouseDown = True
            SN_MouseX = e.X
            SN_MouseY = e.Y
        End If

    End Sub

    ''' <summary>
    ''' Once the drag ends, the new position is stored in the parent.
    ''' </summary>
    Private Sub SN_Pnl_MouseUp(sender As Object, e As MouseEventArgs) Handles SN_Pnl.MouseUp
        If SN_MouseDown Then SN_MouseDown = False

        'Set the Sticky Note Left, Top, Width and Height variables in the Parent form:
        Me.ReturnToParentVariables()

    End Sub

    ''' <summary>
    ''' e.X and e.Y are relative to the panel, which moves with the form, so the form is shifted by
    ''' the pointer's offset from the grab point. A grab at (10,5) with the pointer now at (14,5)
    ''' moves Left by 4, bringing the grab point back under the pointer.
    ''' </summary>
    Private Sub SN_Pnl_MouseMove(sender As Object, e As MouseEventArgs) Handles SN_Pnl.MouseMove
        Dim delta_X As Integer
        Dim delta_Y As Integer

        If SN_MouseDown Then
            delta_X = e.X - SN_MouseX
            delta_Y = e.Y - SN_MouseY

            Me.Left += delta_X
            Me.Top += delta_Y
        End If

    End Sub

    ''' <summary>
    ''' The title label repeats the panel's drag logic and shares the same fields, so a drag works
    ''' from either control.
    ''' </summary>
    Private Sub SN_Title_Lbl_MouseDown(sender As Object, e As MouseEventArgs) Handles SN_Title_Lbl.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            SN_MouseDown = True
            SN_MouseX = e.X
            SN_MouseY = e.Y
        End If

    End Sub

    Private Sub SN_Title_Lbl_MouseUp(sender As Object, e As MouseEventArgs) Handles SN_Title_Lbl.MouseUp
        If SN_MouseDown Then SN_MouseDown = False

        Me.ReturnToParentVariables()

    End Sub

    ''' <summary>
    ''' Same offset rule as the panel's MouseMove, with coordinates relative to the label.
    ''' </summary>
    Private Sub SN_Title_Lbl_MouseMove(sender As Object, e As MouseEventArgs) Handles SN_Title_Lbl.MouseMove
        Dim delta_X As Integer
        Dim delta_Y As Integer

        If SN_MouseDown Then
            delta_X = e.X - SN_MouseX
            delta_Y = e.Y - SN_MouseY

            Me.Left += delta_X
            Me.Top += delta_Y
        End If

    End Sub
End Class
