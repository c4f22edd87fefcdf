' Handles the lifecycle and window events of an observation chart window, along with the
' right-click actions on its observation sets. On load the form is sized off-screen and drawn
' once. On closing it may ask to save the layout, then closes its open helper forms, period
' windows and zoomed copies, and removes entries from the main form's window list. Resize,
' ResizeBegin and ResizeEnd keep a saved normal-mode size and position; LoadLayoutOngoing and
' IsResizingProgrammatically guard them so sizes set in code are not saved back. Most actions find
' the set nearest the stored mouse position with GetNearestObsSet, change it, then call
' PrepareChartUpdate, PerformVisualUpdateOfChart and PropagateObsSetChangesInOChart in that order.
Imports System.Drawing.Image
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices.Marshal
Imports Newtonsoft.Json
Imports System.Runtime
Imports System.Net.Http
Imports System.Security.AccessControl
Imports Accord.Math
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class ObsWindowForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' LoadLayoutOngoing stays set for the whole load, so Resize events raised by the size changes
	''' below return early and do not overwrite the saved normal-mode geometry. The Catch clears it
	''' too, so a failed load does not leave resizing disabled.
	''' </summary>
	Private Sub ObsWindowForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

		Try

			LoadLayoutOngoing = True

			' The position before the move is saved as the normal-mode top and left. Setting Left
			' to the primary screen width then puts the form's left edge just past the right side
			' of that screen.
			NormalModeTop = Top
			NormalModeLeft = Left

			Left = Screen.PrimaryScreen.Bounds.Width
			' The 660 by 450 base size goes through ScaleX and ScaleY, and the resulting size
			' becomes the normal-mode size.
			Width = ScaleX(660)
			Height = ScaleY(450)
			NormalModeHeight = Height 'The Height of NORMAL state window
			NormalModeWidth = Width 'The  Width of NORMAL state window

			Dim mScaledIconSize As Integer = ScaleIconSize(18)
			' AutoSize is turned off before ImageScalingSize is set, so the tool strip keeps its
			' set height instead of growing to fit the larger icons.
			ToolStrip1.AutoSize = False
			ToolStrip1.ImageScalingSize = New Size(mScaledIconSize, mScaledIconSize)

			'Initialize the AAVSOBandsForm:
			AAVSOBandsForm.Initialize(Me, Nothing)
			AAVSOContributorsForm.Initialize(Me)

			'Set ToolStrip Button images:
			SetToolStripButtonImages()

			' The first draw passes False, so the axes are not rescaled; it runs after the helper
			' forms and button images are set up.
			PerformVisualUpdateOfChart(False)

			LoadLayoutOngoing = False

		Catch ex As Exception
			LoadLayoutOngoing = False
			LogException(ex, False)
		End Try

	End Sub

	''' <summary>
	''' All teardown happens inside FormClosing: it may cancel the close, then closes dependent
	''' windows, removes list entries and disposes the form itself.
	''' </summary>
	Private Sub ObsWindowForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		' Once the form is disposed it has already been torn down, so a later closing event is
		' ignored.
		If IsDisposed Then Exit Sub
		Try
			Dim mStopLatestBelrenoLayoutTracking As Boolean = False
			Dim m_Response As MsgBoxResult

			' Only the master layout holder asks, and only when the main level does not ask to
			' close without confirmation. Yes saves the layout, No closes without saving, and
			' Cancel sets e.Cancel and leaves before anything is closed.
			If ParentObsWin.IsThisTheMasterBelrenoLayoutHolder() Then
				If My.Forms.Belreno.PM.MainLevel.CloseWithoutConfirmation = False Then
					m_Response = MsgBox(d.qdv & Text & d.qdx, MsgBoxStyle.YesNoCancel, d.qdz)

					If m_Response = MsgBoxResult.Yes Then
						' The Boolean returned by AutoSaveLayoutFile decides whether the message
						' naming LatestBelrenoLayoutFile is shown after the form is disposed.
						mStopLatestBelrenoLayoutTracking = My.Forms.Belreno.AutoSaveLayoutFile()

					ElseIf m_Response = MsgBoxResult.Cancel Then
						e.Cancel = True
						Exit Sub
					End If
				End If
			End If

			' Each helper form is closed only when its matching Visible flag is True, so forms
			' that were never opened are not touched.
			If AddObservationSetFormVisible Then AddObservationSetForm.Close()
			If AAVSOBandsFormVisible Then AAVSOBandsForm.Close()
			If AAVSOContributorsFormVisible Then AAVSOContributorsForm.Close()
			If AAVSOlcgFormVisible Then AAVSOlcgForm.Close()
			If ZTFlcgFormVisible Then ZTFlcgForm.Close()
			If ASASlcgFormVisible Then ASASlcgForm.Close()
			If ASASSNlcgFormVisible Then ASASSNlcgForm.Close()
			If CSDR2lcgFormVisible Then CSDR2lcgForm.Close()
			If HIPlcgFormVisible Then HIPlcgForm.Close()
			If SMDR2lcgFormVisible Then SMDR2lcgForm.Close()
			If PanSTARRSlcgFormVisible Then PanSTARRSlcgForm.Close()
			If NSVSlcgFormVisible Then NSVSlcgForm.Close()
			If GaialcgFormVisible Then GaialcgForm.Close()
			If TESSlcgFormVisible Then TESSlcgForm.Close()
			If Kepler1lcgFormVisible Then Kepler1lcgForm.Close()
			If WASPlcgFormVisible Then WASPlcgForm.Close()
			If DaschAflagsSelectorFormVisible Then DaschAflagsSelectorForm.Close()
			If ExportToFileFormVisible Then ExportToFileForm.Close()
			If CopyToClipboardFormVisible Then CopyToClipboardForm.Close()
			If CleanLPReportFileFormVisible Then CleanLPReportFileForm.Close()
			If ASASApertureColorGradeFormVisible Then ASASApertureColorGradeForm.Close()
			If AddMultiObsSetFormVisible Then AddMultiObsSetForm.Close()
			If ObsWinInfoFormVisible Then ObsWinInfoForm.Close()
			If ObsWinPropertiesFormVisible Then ObsWinPropertiesForm.Close()
			If ObsSetPropertiesFormVisible Then ObsSetPropertiesForm.Close()

			' The zoom tooltip is hidden only if it was shown.
			If ZoomToolTipHasBeenDisplayed Then
				HideZoomToolTip()
			End If

			If LCWBFormVisible Then LCWBForm.Close()
			If FalcWBFormVisible Then FalcWBForm.Close()
			If TimeBrightnessOffSetFormVisible Then TimeBrightnessOffSetForm.Close()
			If StickyNoteFormVisible Then StickyNoteForm.Close()
			If ObsWinTextualViewFormVisible Then ObsWinTextualViewForm.Close()
			If HelioCorrectAllFormVisible Then HelioCorrectAllForm.Close()
			If PeriodMethodFormVisible Then PeriodMethodForm.Close()

			'Close all Period Windows:
			Try
				' The loop runs from the last index down to 0, so lower indexes stay valid if a
				' close removes entries from PerWins. 3D WWZ period windows keep their form in
				' WWZPerWinForm, so the flag picks which form to close. Errors are swallowed so
				' the rest of the teardown still runs.
				For mPR = ParentObsWin.PerWins.Count - 1 To 0 Step -1
					If ParentObsWin.PerWins.Item(mPR).Is3DWWZPerWin Then
						ParentObsWin.PerWins.Item(mPR).WWZPerWinForm.Close()
					Else
						ParentObsWin.PerWins.Item(mPR).PerWinForm.Close()
					End If
				Next mPR
			Catch ex As Exception
			End Try

			'Close all possible zoomed charts of this ObsWin:
			Try
				' A zoomed window is not searched for zoomed children. A window counts as a zoomed
				' copy of this one when its title contains d.qeb, compared case-insensitively, and
				' its ParentObsWinCreationDateJD equals this window's CreationDateJD. The creation
				' date is therefore the link between a parent and its zoomed copies.
				If Not ParentObsWin.IsZoomedObsWin() Then
					For mObsNr = My.Forms.Belreno.ObsWins.Count - 1 To 0 Step -1
						If InStr(My.Forms.Belreno.ObsWins.Item(mObsNr).ObsWinForm.Text, d.qeb, CompareMethod.Text) Then
							If My.Forms.Belreno.ObsWins.Item(mObsNr).ParentObsWinCreationDateJD = ParentObsWin.CreationDateJD Then
								My.Forms.Belreno.ObsWins.Item(mObsNr).ObsWinForm.Close()
							End If
						End If
					Next mObsNr
				End If
			Catch ex As Exception
			End Try

			' Entries for which IsParentObsWin returns True are removed from the main form's list
			' before the remaining windows are checked for LP report light curves.
			My.Forms.Belreno.ObsWins.RemoveAll(AddressOf IsParentObsWin)

			'Close CleanAllLPReportFilesForm if all LPReportFile LCs are closed:
			Dim mCloseCleanAllLPReportFilesForm As Boolean = True
			' The shared clean-all form stays open while any remaining window holds an LP report
			' file light curve. When none does, its flag is cleared and the null-conditional call
			' closes it only if it exists.
			For Each mObsWin In My.Forms.Belreno.ObsWins
				If mObsWin.IsLPReportFileLightCurve Then
					mCloseCleanAllLPReportFilesForm = False
					Exit For
				End If
			Next

			If mCloseCleanAllLPReportFilesForm Then
				My.Forms.Belreno.CleanAllLPReportFilesFormVisible = False
				My.Forms.Belreno.CleanAllLPReportFilesForm?.Close()
			End If

			' The base Dispose runs while still inside FormClosing, which is what makes the
			' IsDisposed check at the top stop a repeat.
			MyBase.Dispose()

			If mStopLatestBelrenoLayoutTracking Then
				MsgBox(d.qed & My.Forms.Belreno.PM.MainLevel.LatestBelrenoLayoutFile, MsgBoxStyle.OkOnly, d.qef)
			End If

			ReleaseMemory() 'Call the garbage collector

		Catch ex As Exception
			LogException(ex, False)
		End Try
	End Sub

	''' <summary>
	''' A click on the form's own surface brings this chart window in front of the others.
	''' </summary>
	Private Sub ObsWindowForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
		Me.BringToFront()
	End Sub

	''' <summary>
	''' Stores the current size and position as the geometry that
	''' RestoreNormalModeWidthHeightTopLeft puts back. Nothing is saved when there is no
	''' ParentObsWin or it is loading a layout. -100 is a sentinel that keeps the actual Left; any
	''' other value replaces the saved left, e.g. passing 0 saves a left of 0 whatever the form's
	''' real position.
	''' </summary>
	Public Sub SaveNormalModeWidthHeightTopLeft(Optional mLeft As Integer = -100)
		If IsNothing(ParentObsWin) OrElse ParentObsWin.LoadLayoutOngoing Then
			Exit Sub
		End If

		NormalModeWidth = Width
		NormalModeHeight = Height
		NormalModeLeft = Left
		NormalModeTop = Top

		If mLeft <> -100 Then
			NormalModeLeft = mLeft
		End If
	End Sub

	''' <summary>
	''' Applies the saved geometry. Callers that do not want the Resize handler to act on these
	''' changes set IsResizingProgrammatically first.
	''' </summary>
	Public Sub RestoreNormalModeWidthHeightTopLeft()
		Width = NormalModeWidth
		Height = NormalModeHeight
		Left = NormalModeLeft
		Top = NormalModeTop
	End Sub

	''' <summary>
	''' A user maximize becomes a Normal-state window that fills the main form's client area below
	''' its tool and menu strips, and IsThisObsWinMaximizedBecauseMainFormisMaximized is set. The
	''' next maximize with that flag set restores the saved geometry instead, so repeated maximizes
	''' toggle. A minimize sets the minimized flag, and the next normal-state event with it set
	''' restores the saved geometry. Any other normal-state resize enforces a minimum size and saves
	''' the result.
	''' </summary>
	Private Sub ObsWindowForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
		Try
			' Changes made while a layout loads, or made by this handler itself, return early.
			' Without IsResizingProgrammatically, setting WindowState below would re-enter this
			' handler and act on its own change.
			If LoadLayoutOngoing OrElse IsResizingProgrammatically Then Return
			If IsNothing(ParentObsWin) OrElse ParentObsWin.LoadLayoutOngoing Then
				Exit Sub
			End If

			If WindowState = FormWindowState.Maximized Then
				If IsThisObsWinMaximizedBecauseMainFormisMaximized = True Then

					IsThisObsWinMaximizedBecauseMainFormisMaximized = False
					IsResizingProgrammatically = True

					WindowState = FormWindowState.Normal
					RestoreNormalModeWidthHeightTopLeft()

					IsResizingProgrammatically = False

				Else
					' The size is the main form's client size minus its ToolStrip and MenuStrip
					' heights, adjusted by half a scrollbar size and 5 scaled pixels, with the
					' window placed at the client origin.
					Width = My.Forms.Belreno.ClientSize.Width - SystemInformation.VerticalScrollBarWidth / 2 + ScaleX(5)
					Height = My.Forms.Belreno.ClientSize.Height - My.Forms.Belreno.ToolStrip1.Height - My.Forms.Belreno.MenuStrip1.Height - SystemInformation.HorizontalScrollBarHeight / 2 + ScaleY(5)
					Left = 0
					Top = 0

					IsThisObsWinMaximizedBecauseMainFormisMaximized = True
					IsResizingProgrammatically = True

					' The flag set just above lets the next maximize event restore the saved
					' normal geometry rather than fill again.
					WindowState = FormWindowState.Normal 'This prevents unzoom

					IsResizingProgrammatically = False
				End If

			ElseIf WindowState = FormWindowState.Minimized Then

				' A minimize clears the fill flag, so a later maximize fills again and does not
				' toggle back.
				If IsThisObsWinMaximizedBecauseMainFormisMaximized = True Then

					IsThisObsWinMaximizedBecauseMainFormisMaximized = False

				End If

				IsThisObsWinMinimizedBecauseMainFormisMinimized = True

			Else
				' Coming back from minimized puts back the saved normal geometry while the
				' re-entry guard is set.
				If IsThisObsWinMinimizedBecauseMainFormisMinimized = True Then
					IsResizingProgrammatically = True
					IsThisObsWinMinimizedBecauseMainFormisMinimized = False

					Me.RestoreNormalModeWidthHeightTopLeft()
					Me.RestoreNormalModeWidthHeightTopLeft()

					IsResizingProgrammatically = False
				Else
					' The size is raised to at least ScaleX(500) by ScaleY(270); if those return
					' 500 and 270, a drag to 400 by 300 becomes 500 by 300 before it is saved.
					Width = Maximum(ScaleX(500), Me.Width)
					Height = Maximum(ScaleY(270), Me.Height)
					SaveNormalModeWidthHeightTopLeft(-100)
				End If
				IsThisObsWinMaximizedBecauseMainFormisMaximized = False
				IsThisObsWinMinimizedBecauseMainFormisMinimized = False
			End If

			' Every path that did not return early redraws the chart without rescaling the axes.
			PrepareChartUpdate()

			PerformVisualUpdateOfChart(False)

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' When a drag ends, the final geometry is saved; -100 keeps the actual Left.
	''' </summary>
	Private Sub ObsWindowForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
		SaveNormalModeWidthHeightTopLeft(-100)
	End Sub

	''' <summary>
	''' The zoom tooltip is hidden as soon as a resize drag starts.
	''' </summary>
	Private Sub ObsWindowForm_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
		HideZoomToolTip()
	End Sub

	''' <summary>
	''' DoRescaleChart is passed straight to PerformVisualUpdateOfChart. The Catch also resets the
	''' cursor, so a failed update does not leave the wait cursor on.
	''' </summary>
	Public Sub UpdateChart(Optional ByVal DoRescaleChart As Boolean = False)
		Try
			set_wait_cursor(True)

			PrepareChartUpdate()

			PerformVisualUpdateOfChart(DoRescaleChart)

			set_wait_cursor(False)
		Catch ex As Exception
			set_wait_cursor(False)
			LogException(ex, False)
		End Try
	End Sub

	''' <summary>
	''' ZoomMode is cleared before the axes are rescaled on ParentObsWin, and the redraw passes True
	''' so the chart is rescaled as well.
	''' </summary>
	Public Sub ChartReset()
		Try

			'This is a heavy function and should not be called when isProgrammaticaly=TRUE

			set_wait_cursor(True)

			ParentObsWin.ZoomMode = False

			ParentObsWin.RescaleXAndYAxes()
			ParentObsWin.RescaleYAxis()

			PrepareChartUpdate()
			PerformVisualUpdateOfChart(True)

			set_wait_cursor(False)

		Catch ex As Exception
			set_wait_cursor(False)
			LogException(ex, False)
		End Try
	End Sub

	''' <summary>
	''' A fresh ObsWindow is linked to this form before parameters are cloned from the donor's
	''' window. It then gets a new CreationDateJD, so the closing logic does not treat the donor's
	''' zoomed windows as this window's children. Axis prefixes, labels, reverse axis and toolbar
	''' visibility are copied from the donor form. Errors are swallowed.
	''' </summary>
	Public Sub ObsWindowPropertiesChanged(ByVal DonorObsWinForm As ObsWindowForm)
		Try

			ParentObsWin = New ObsWindow
			ParentObsWin.SetObsWinForm(Me)
			ParentObsWin.CloneParametersToObsWindow(DonorObsWinForm.ParentObsWin)

			ParentObsWin.CreationDateJD = GetJulianDateNow()

			XAxisTitleLabelPrefix = DonorObsWinForm.XAxisTitleLabelPrefix
			YAxisTitleLabelPrefix = DonorObsWinForm.YAxisTitleLabelPrefix
			YAxisTitleLabel.Text = DonorObsWinForm.YAxisTitleLabel.Text
			ScrollButtonsVisible = DonorObsWinForm.ScrollButtonsVisible
			ToolStrip1.Visible = DonorObsWinForm.ToolStrip1.Visible
			ReverseYAxis = DonorObsWinForm.ReverseYAxis
			' The copy helpers run on the donor with this form as the target, so they read the
			' donor's AAVSO forms and write new instances into this form.
			If ParentObsWin.IsAAVSOLightCurve Then
				DonorObsWinForm.CopyAAVSOFormObjects(Me)
				DonorObsWinForm.CopyAAVSOContributorsForm(Me)
			End If

			TitleLabel.Text = DonorObsWinForm.TitleLabel.Text 'This command only affects the TitleLabel.Text of the form handle Label object
			TitleLabel.Visible = DonorObsWinForm.TitleLabel.Visible

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' The target gets a new AAVSOBandsForm whose 4 by 10 grid of band checkboxes copies the text
	''' and checked state of this form's grid, index by index. The loops need Band_CB to accept
	''' indexes up to 3 and 9. The checkboxes are new objects, so later clicks on one form's boxes
	''' do not change the other's.
	''' </summary>
	Private Sub CopyAAVSOFormObjects(ByRef m_ThisObsWinForm As ObsWindowForm)
		Try

			Dim m_BandItemIndex As Short
			Dim mObsCodeIndex As Short

			m_ThisObsWinForm.AAVSOBandsForm = New AAVSOBandsForm
			For m_BandItemIndex = 0 To 3
				For mObsCodeIndex = 0 To 9
					m_ThisObsWinForm.AAVSOBandsForm.Band_CB(m_BandItemIndex, mObsCodeIndex) = New CheckBox
					m_ThisObsWinForm.AAVSOBandsForm.Band_CB(m_BandItemIndex, mObsCodeIndex).Text = AAVSOBandsForm.Band_CB(m_BandItemIndex, mObsCodeIndex).Text
					m_ThisObsWinForm.AAVSOBandsForm.Band_CB(m_BandItemIndex, mObsCodeIndex).Checked = AAVSOBandsForm.Band_CB(m_BandItemIndex, mObsCodeIndex).Checked
				Next mObsCodeIndex
			Next m_BandItemIndex
			m_ThisObsWinForm.AAVSOBandsForm.BandItems = AAVSOBandsForm.BandItems

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' The new contributors form is initialized with the target form and given an empty
	''' SortedAAVSOContributorsDT before Form_Reset. That is why PreventRedraw is set on the target,
	''' not on this form, while the saved values are applied.
	''' </summary>
	Private Sub CopyAAVSOContributorsForm(ByRef m_ThisObsWinForm As ObsWindowForm)

		Try

			m_ThisObsWinForm.AAVSOContributorsForm = New AAVSOContributorsForm

			Dim mListOfCheckBoxValues As List(Of AAVSOContributorsForm.ObsCodeCheckBoxValue)
			' The values are read from this form's contributors form before anything on the target
			' is created or reset.
			mListOfCheckBoxValues = AAVSOContributorsForm.GetCheckBoxValues(False)

			m_ThisObsWinForm.AAVSOContributorsForm.Initialize(m_ThisObsWinForm)
			m_ThisObsWinForm.AAVSOContributorsForm.SortedAAVSOContributorsDT = New DataTable
			m_ThisObsWinForm.AAVSOContributorsForm.Form_Reset()

			m_ThisObsWinForm.PreventRedraw = True
			m_ThisObsWinForm.AAVSOContributorsForm.SetCheckBoxValues(mListOfCheckBoxValues, False)
			m_ThisObsWinForm.PreventRedraw = False

		Catch ex As Exception
		End Try

	End Sub

	''' <summary>
	''' Default colours are set before the redraw, and PrepareChartUpdate runs before
	''' PerformVisualUpdateOfChart, as everywhere in this class.
	''' </summary>
	Public Sub SetNormalButtonStates()
		Try
			GridColor = Color.LightGray

			MarginCursorColor = Color.Lime

			ExtremumColor = Color.Red

			TrendlineColor = Color.Blue

			PrepareChartUpdate()
			PerformVisualUpdateOfChart(False)

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Most right-click actions end here. The set becomes MostRecentActiveObsSet, and the
	''' properties form, if open, is refilled for it.
	''' </summary>
	Public Sub PropagateObsSetChangesInOChart(ByVal mObsSet As ObsSet)
		Try

			MostRecentActiveObsSet = mObsSet

			If ObsSetPropertiesFormVisible Then
				ObsSetPropertiesForm.UpdateControls(MostRecentActiveObsSet)
			End If

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' These convert between chart values and pixel positions on MainChartArea.
	''' ValueToPixelPosition returns a Double, and CInt rounds it to the nearest integer, with .5
	''' going to the even neighbour.
	''' </summary>
	Private Function ValueFromPixelX(ByVal mPixelPositionX As Integer) As Double
		Return MainChartArea.AxisX.PixelPositionToValue(mPixelPositionX)
	End Function

	Private Function ValueFromPixelY(ByVal mPixelPositionY As Integer) As Double
		Return MainChartArea.AxisY.PixelPositionToValue(mPixelPositionY)
	End Function

	Private Function PixelFromValueX(ByVal mValue As Double) As Integer
		Return CInt(MainChartArea.AxisX.ValueToPixelPosition(mValue))
	End Function

	Private Function PixelFromValueY(ByVal mValue As Double) As Integer
		Return CInt(MainChartArea.AxisY.ValueToPixelPosition(mValue))
	End Function

	''' <summary>
	''' MouseLabel is hidden while the whole form is drawn to a bitmap, then its earlier visibility
	''' is restored. The frame, caption and tool strip are cropped off, and a 1-pixel black border
	''' is drawn. The full-size bitmap is disposed after Clone, and the caller receives the cropped
	''' copy.
	''' </summary>
	Public Function GetChartBitmap() As Bitmap
		Try
			'A Belreno chart is never wider than 1000+ pixels, so restrict the visual size of the Belreno chart 
			'as it will appear in the Belreno online Help and Manual book.

			'Measure the horizontal size of the window frame in pixels (probaby 7 pixels).
			Dim mVisibleTaskbar As Boolean = MouseLabel.Visible
			MouseLabel.Visible = False

			Dim mChartAsBitmap As Bitmap
			mChartAsBitmap = New Bitmap(Me.Width, Me.Height)
			Me.DrawToBitmap(mChartAsBitmap, New Rectangle(0, 0, Me.Width, Me.Height))
			MouseLabel.Visible = mVisibleTaskbar

			' With a frame border width of 4 and a border width of 1, the left offset is 5 and the
			' crop width is Width - 10. The top offset also adds CaptionHeight and
			' ToolStrip1.Height, and the bottom loses one more border and frame height.
			Dim mHorizontalFrameSize As Integer = SystemInformation.FrameBorderSize.Width + SystemInformation.BorderSize.Width
			Dim mVerticalFrameSize As Integer = SystemInformation.BorderSize.Height + SystemInformation.FrameBorderSize.Height +
												SystemInformation.CaptionHeight + ToolStrip1.Height
			Dim mWidth As Integer = Me.Width - 2 * mHorizontalFrameSize
			Dim mHeight As Integer = Me.Height - mVerticalFrameSize - SystemInformation.BorderSize.Height - SystemInformation.FrameBorderSize.Height

			Dim mRect As New Rectangle(mHorizontalFrameSize, mVerticalFrameSize, mWidth, mHeight)
			Dim bmp2 As Bitmap
			bmp2 = mChartAsBitmap.Clone(mRect, mChartAsBitmap.PixelFormat)
			mChartAsBitmap.Dispose()

			Using myGraphics As Graphics = Graphics.FromImage(bmp2), mPen As New Pen(Brushes.Black, 1)

				'Draw a black line around the whole mChartAsBitmap picture (such that the picture is not visible if White means "not selected" in the Microsof Word Paste Dialog:
				myGraphics.DrawLine(mPen, New Point(0, 0), New Point(mWidth, 0))
				' The right and bottom lines use mWidth - 1 and mHeight - 1 because those are the
				' last pixel column and row; the top and left lines reach mWidth and mHeight,
				' which is clipped at the edge.
				myGraphics.DrawLine(mPen, New Point(mWidth - 1, 0), New Point(mWidth - 1, mHeight))
				myGraphics.DrawLine(mPen, New Point(mWidth - 1, mHeight - 1), New Point(0, mHeight - 1))
				myGraphics.DrawLine(mPen, New Point(0, mHeight), New Point(0, 0))
			End Using

			Return bmp2

		Catch ex As Exception

		End Try

	End Function

	''' <summary>
	''' The stored MousePositionX and MousePositionY are converted to chart values to find the
	''' nearest set, and nothing happens when none is found. After activation changes, the redraw
	''' rescales.
	''' </summary>
	Public Sub SelectObsSetInOChart(Optional DeActivate As Boolean = False)
		'called in MouseClick event

		Dim bmp As ObsSet

		Try
			bmp = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

			If IsNothing(bmp) Then
				Exit Sub
			End If

			If DeActivate = True Then
				bmp.DeActivateObsSet()
			Else
				bmp.ActivateObsSet()
			End If

			PrepareChartUpdate()
			PerformVisualUpdateOfChart(True)

			PropagateObsSetChangesInOChart(bmp)

		Catch ex As Exception
		End Try

	End Sub

	''' <summary>
	''' The nearest set is deleted by its Key, the chart is redrawn with rescaling, and the set now
	''' at index 0 of ObsSets becomes the current one before the grid refreshes.
	''' </summary>
	Public Sub RemoveMultiObsSet()
		Dim bmp As ObsSet
		Try
			bmp = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

			If bmp Is Nothing = False Then
				ParentObsWin.ObsSetDelete(bmp.Key)
				PrepareChartUpdate()
				PerformVisualUpdateOfChart(True)
				PropagateObsSetChangesInOChart(ParentObsWin.ObsSets.Item(0))

				RefreshObsSetGrid()

			End If

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' This does not split yet. It arms split mode: the nearest set is stored in SplitMultiObsSet,
	''' EnableSplitMultiObsSet and the split cursor are set, and observation tooltips are suspended.
	''' The earlier tooltip setting is kept in RightClickToolTipAllowed so SplitObsSetAt can restore
	''' it. An exception resets the mode and cursor.
	''' </summary>
	Public Sub SplitMultiObsSetIntoSingles()
		Try
			Dim MultiObsSet As ObsSet = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

			If IsNothing(MultiObsSet) Then
				Exit Sub
			End If

			Cursor = My.Forms.Belreno.SplitCursor
			RightClickToolTipAllowed = ObservationToolTipAllowed
			ObservationToolTipAllowed = False
			EnableSplitMultiObsSet = True
			SplitMultiObsSet = MultiObsSet

		Catch ex As Exception
			EnableSplitMultiObsSet = False
			Cursor = Cursors.Arrow
			LogException(ex, False)
		End Try
	End Sub

	''' <summary>
	''' Completes the split armed by SplitMultiObsSetIntoSingles at mIntJD. For AAVSO light curves
	''' the user must confirm, and confirming clears IsAAVSOLightCurve; declining disarms split mode
	''' and restores the cursor and the tooltip setting.
	''' </summary>
	Private Sub SplitObsSetAt(ByVal mIntJD As Double)
		Try

			Dim mResponse As MsgBoxResult

			If ParentObsWin.IsAAVSOLightCurve Then
				mResponse = MsgBox(d.qeh, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, d.qej)

				If mResponse = MsgBoxResult.No Then
					EnableSplitMultiObsSet = False
					Cursor = Cursors.Arrow
					ObservationToolTipAllowed = RightClickToolTipAllowed
					Exit Sub
				Else
					ParentObsWin.IsAAVSOLightCurve = False
				End If
			End If

			' Split mode is disarmed before any data changes, so an exception below does not leave
			' the split cursor active.
			EnableSplitMultiObsSet = False
			Cursor = Cursors.Arrow
			ObservationToolTipAllowed = RightClickToolTipAllowed

			Dim mSingleObsSet As ObsSet
			' The clone is taken before either removal, so both halves are cut from the same full
			' data: the original loses the part at mIntJD and the clone keeps only that part.
			mSingleObsSet = SplitMultiObsSet.Clone

			SplitMultiObsSet.RemoveThisObsSetAt(mIntJD)
			mSingleObsSet.RemoveOtherThanThisObsSetAt(mIntJD)

			' GetSmallestNumberOfReferences is given a dictionary built for the clone's current
			' colour before ChooseNextColor runs. If the chosen colour equals the original set's
			' colour, one more colour is chosen.
			My.Forms.Belreno.CM.GetSmallestNumberOfReferences(My.Forms.Belreno.CM.GetDictionaryOfObsSetMarkedColorSorted(cCaptions.AddObsSetForm_ColorType_MagDotColor, mSingleObsSet.MarkerColor.Name))
			mSingleObsSet.MarkerColor = My.Forms.Belreno.CM.ChooseNextColor()
			If mSingleObsSet.MarkerColor = SplitMultiObsSet.MarkerColor Then
				mSingleObsSet.MarkerColor = My.Forms.Belreno.CM.ChooseNextColor()
			End If

			ParentObsWin.ObsSetAdd(mSingleObsSet)
			' The split-off observations take the new set's key, so they are drawn with its colour.
			For i As Integer = 0 To mSingleObsSet.obs.Length - 1
				mSingleObsSet.obs(i).ObsSetKey = mSingleObsSet.Key
			Next

			PrepareChartUpdate()
			PerformVisualUpdateOfChart(True)
			' The original set, not the split-off one, becomes the most recent active set.
			PropagateObsSetChangesInOChart(SplitMultiObsSet)

			RefreshObsSetGrid()

		Catch ex As Exception
			LogException(ex, False)
		End Try
	End Sub

	''' <summary>
	''' The nearest set goes to JoinObsSetRightClick; this method does no redraw of its own.
	''' </summary>
	Public Sub JoinMultiObsSetToSingleObsSet()
		Try
			Dim mSingleObsSet As ObsSet = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

			If IsNothing(mSingleObsSet) = False Then
				ParentObsWin.JoinObsSetRightClick(mSingleObsSet)
			End If

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' GetReductionInMagnitudes fills both local values, but only the magnitude value is used. The
	''' Y zero point is that value divided by GetShapeScale, e.g. a reduction of 2.0 with a shape
	''' scale of 4 gives 0.5. After the first redraw, ChartReset leaves zoom mode, rescales the axes
	''' and draws again.
	''' </summary>
	Public Sub PostionZeroObsSetOrigin()
		Dim mReductionInMagnitudes As Double
		Dim mReductionInDays As Double
		Try
			Dim mObsSet As ObsSet = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

			'mObsSet is nothing if the right mouse button is clicked at a chart location where no Observation point is plotted:
			If IsNothing(mObsSet) Then
				Exit Sub
			End If

			mObsSet.GetReductionInMagnitudes(mReductionInMagnitudes, mReductionInDays)

			mObsSet.SetYZeroPoint(mReductionInMagnitudes / mObsSet.GetShapeScale())
			mObsSet.RescaleYAxisOfObsSet()

			PrepareChartUpdate()
			PerformVisualUpdateOfChart(True)
			ChartReset()

			PropagateObsSetChangesInOChart(mObsSet)

			RefreshObsSetGrid()

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' The nearest set's linear trend line is toggled and the chart redrawn with rescaling.
	''' ChartReset is not called, so ZoomMode keeps its value.
	''' </summary>
	Public Sub Show3DTrendlineRegression()
		Try
			Dim mObsSet As ObsSet = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

			If IsNothing(mObsSet) Then
				Exit Sub
			End If

			mObsSet.LinearTrendLineIsVisible = Not (mObsSet.LinearTrendLineIsVisible)

			PrepareChartUpdate()
			PerformVisualUpdateOfChart(True)

			PropagateObsSetChangesInOChart(mObsSet)

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' The nearest set's mean is moved to zero and its own Y axis rescaled, then the chart is
	''' redrawn and reset, which also clears zoom mode.
	''' </summary>
	Public Sub ZeroAndStandardizeObsSet()
		Try
			Dim mObsSet As ObsSet = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

			If IsNothing(mObsSet) Then
				Exit Sub
			End If

			mObsSet.SetMeanToZero()

			mObsSet.RescaleYAxisOfObsSet()

			PrepareChartUpdate()
			PerformVisualUpdateOfChart(True)
			ChartReset()

			PropagateObsSetChangesInOChart(mObsSet)

			RefreshObsSetGrid()

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Follows the same order as ZeroAndStandardizeObsSet, but changes the data with
	''' StandardizeMagnitudes instead of SetMeanToZero.
	''' </summary>
	Public Sub StandardizeObsSet()
		Try
			Dim mObsSet As ObsSet = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

			If IsNothing(mObsSet) Then
				Exit Sub
			End If

			mObsSet.StandardizeMagnitudes()

			mObsSet.RescaleYAxisOfObsSet()

			PrepareChartUpdate()
			PerformVisualUpdateOfChart(True)
			ChartReset()

			PropagateObsSetChangesInOChart(mObsSet)

			RefreshObsSetGrid()

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Any open clipboard form is closed first, so only one exists at a time. Show runs before
	''' SetObsSet and the mode switch, so those calls act on a form that is already displayed.
	''' </summary>
	Public Sub CopyObsSetToClipboard()
		Try
			Dim mObsSet As ObsSet = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

			If IsNothing(mObsSet) Then
				Exit Sub
			End If

			If CopyToClipboardFormVisible Then CopyToClipboardForm.Close()
			CopyToClipboardForm = New ObsWinExportObsForm
			CopyToClipboardFormVisible = True
			CopyToClipboardForm.Initialize_Form(Me, False)
			CopyToClipboardForm.Show()
			CopyToClipboardForm.SetObsSet(mObsSet)
			CopyToClipboardForm.Set_CopyToClipboard_Mode(True)
			SetWindowPlacement(Me, CopyToClipboardForm, eWindowPlacementMethod.cTopRightPlacement)

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Uses the same export form class as the clipboard action, with
	''' Set_CopyToClipboard_Mode(False) selecting file export, and places it at this window's top
	''' right.
	''' </summary>
	Public Sub ExportObsSetToFile()
		Try
			Dim mObsSet As ObsSet = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

			If IsNothing(mObsSet) Then
				Exit Sub
			End If

			ExportToFileForm = New ObsWinExportObsForm
			ExportToFileFormVisible = True
			ExportToFileForm.Initialize_Form(Me, False)
			ExportToFileForm.Show()
			ExportToFileForm.SetObsSet(mObsSet)
			ExportToFileForm.Set_CopyToClipboard_Mode(False)
			SetWindowPlacement(Me, ExportToFileForm, eWindowPlacementMethod.cTopRightPlacement)

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' An open properties form is refilled for the nearest set and brought to the front, instead of
	''' opening a second one. Otherwise a new form is created, shown, flagged visible and placed at
	''' the top right.
	''' </summary>
	Public Sub RerunObsSetPropertiesForm()
		Try

			Dim mObsSet As ObsSet = ParentObsWin.GetNearestObsSet(ValueFromPixelX(MousePositionX), ValueFromPixelY(MousePositionY))

			If IsNothing(mObsSet) Then
				Exit Sub
			End If

			If ObsSetPropertiesFormVisible Then
				ObsSetPropertiesForm.UpdateControls(mObsSet)
				ObsSetPropertiesForm.BringToFront()
				PropagateObsSetChangesInOChart(mObsSet)
				Exit Sub
			End If

			ObsSetPropertiesForm = New ObsSetPropertiesForm
			ObsSetPropertiesForm.InitializeForm(Me, mObsSet)
			ObsSetPropertiesForm.Show()
			ObsSetPropertiesFormVisible = True
			SetWindowPlacement(Me, ObsSetPropertiesForm, eWindowPlacementMethod.cTopRightPlacement)

			PropagateObsSetChangesInOChart(mObsSet)

		Catch ex As Exception
		End Try
	End Sub

End Class
