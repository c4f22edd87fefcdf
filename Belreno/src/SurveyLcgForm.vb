Option Compare Text

Imports System.Globalization

''' <summary>
''' Common part of the survey download forms: an MDI child of the main form that belongs to one
''' observation window, fills that window with the downloaded sets and keeps the used names.
''' </summary>
Public Class SurveyLcgForm
    Inherits System.Windows.Forms.Form

    Protected ParentObsWinForm As ObsWindowForm
    Protected ParentObsWin As ObsWindow

    Protected Sub SetParentObsWinForm(pObsWinForm As ObsWindowForm)
        ParentObsWinForm = pObsWinForm
        ParentObsWin = pObsWinForm.ParentObsWin
    End Sub

    ' Mono fails to activate a form whose MDI parent is set inside Load; set before the window
    ' exists, the assignment in Load changes nothing. The light-curve window makes its survey
    ' forms with itself, which may come before the main form is an MDI container.
    Public Sub New()
        If Belreno.IsMdiContainer Then MdiParent = Belreno
    End Sub

    Private Sub SurveyLcgForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Shown off screen first; the caller places it over its window.
        StartPosition = FormStartPosition.Manual
        Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        MdiParent = Belreno
        FollowMainMenusOnFocus(Me)
    End Sub

    ' Mono raises the main form's MdiChildActivate only when a child is shown or activated in code;
    ' a form activated by its title bar gives the focus back to its focused control, so the main
    ' menus follow the form from the GotFocus of each of its controls, as in the light-curve window.
    Private Sub FollowMainMenusOnFocus(Parent As Control)
        For Each Child As Control In Parent.Controls
            AddHandler Child.GotFocus, Sub() Belreno.UpdateMainMenuItemsAndMainToolStripItemsVisibility()
            FollowMainMenusOnFocus(Child)
        Next
    End Sub

    Private Sub SurveyLcgForm_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
        BringToFront()
    End Sub

    ''' <summary>
    ''' Shows a stored setting in an up-down, kept within its range.
    ''' </summary>
    Protected Shared Sub SetValue(UD As NumericUpDown, Value As Double)
        UD.Value = CDec(Math.Max(Math.Min(Value, UD.Maximum), UD.Minimum))
    End Sub

    ''' <summary>
    ''' The used names, most recent first, with Current in the edit field.
    ''' </summary>
    Protected Shared Sub ShowUsedNames(Names_CB As ComboBox, UsedNames As List(Of String), Current As String)
        Names_CB.Items.Clear()
        For Each Name As String In UsedNames
            If Name.Length > 0 Then Names_CB.Items.Add(Name)
        Next
        Names_CB.Text = If(Current, "")
    End Sub

    ''' <summary>
    ''' Moves Name to the front of the used names (once) and saves the settings.
    ''' </summary>
    Protected Shared Sub RememberName(UsedNames As List(Of String), Name As String)
        UsedNames.RemoveAll(Function(n) n = Name)
        UsedNames.Insert(0, Name)
        Belreno.PM.SaveMemoryNow()
    End Sub

    ''' <summary>
    ''' Reads a position as "RA Dec" in degrees or as "hh mm ss ±dd mm ss" (colons allowed), with
    ''' a point as decimal separator. False, with a message, when it is neither.
    ''' </summary>
    Protected Shared Function ReadPosition(Text As String, ByRef RA As Double, ByRef Dec As Double) As Boolean
        Dim p() As String = Text.Replace(":", " ").Replace(",", " ").Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        Dim v(p.Length - 1) As Double
        Dim Numbers As Boolean = True
        For i As Integer = 0 To p.Length - 1
            Numbers = Numbers AndAlso Double.TryParse(p(i), NumberStyles.Float, CultureInfo.InvariantCulture, v(i))
        Next
        If Not Numbers Then
            RA = -1
        ElseIf p.Length = 2 Then
            RA = v(0)
            Dec = v(1)
        ElseIf p.Length = 6 Then
            RA = 15 * (v(0) + v(1) / 60 + v(2) / 3600)
            Dec = (Math.Abs(v(3)) + v(4) / 60 + v(5) / 3600) * If(p(3).StartsWith("-"), -1, 1)
        Else
            RA = -1
        End If
        If RA < 0 OrElse RA >= 360 OrElse Math.Abs(Dec) > 90 Then
            MsgBox("Please enter the position as RA and Dec in degrees (e.g. 83.8221 -5.3911) or as hh mm ss ±dd mm ss.", MsgBoxStyle.Exclamation, "Position")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' "RA Dec Radius" as the survey readers split it (space separated, current culture numbers).
    ''' </summary>
    Protected Shared Function PositionString(RA As Double, Dec As Double, Radius As Double) As String
        Return CStr(RA) & " " & CStr(Dec) & " " & CStr(Radius)
    End Function

    ''' <summary>
    ''' A new empty set of the window (it gets its key here, which tells the readers to fill it).
    ''' </summary>
    Protected Function AddSurveySet(Description As String, StarName As String, MarkerSize As Short, ShowMagErrorBars As Boolean) As ObsSet
        Dim NewSet As New ObsSet
        ParentObsWin.ObsSetAdd(NewSet, Description, "", Belreno.CM.ChooseNextColor(), MarkerSize, Color.Silver, ShowMagErrorBars, False)
        NewSet.StarName = StarName
        Return NewSet
    End Function

    ''' <summary>
    ''' Removes the sets that stayed empty and shows the others with Title; False when none has
    ''' observations.
    ''' </summary>
    Protected Function FinishDownload(Sets As IEnumerable(Of ObsSet), Title As String) As Boolean
        Dim Filled As Boolean = DropEmptySets(Sets)
        If Filled Then
            ParentObsWinForm.TitleLabel.Text = Title
            ParentObsWin.SetObsSetAreas()
            ParentObsWinForm.DrawChart(False)
            ParentObsWinForm.SetTimeText()
            ParentObsWinForm.SetAllTitles()
        End If
        ParentObsWinForm.Reset_ObsWin_MainMenu_ToolBar_Buttons()
        Return Filled
    End Function

    ''' <summary>
    ''' Removes the sets that hold no observations (also after a failed download); True when any
    ''' set keeps observations.
    ''' </summary>
    Protected Function DropEmptySets(Sets As IEnumerable(Of ObsSet)) As Boolean
        Dim Filled As Boolean = False
        For Each s As ObsSet In Sets
            If IsNothing(s) OrElse Not IsValidKey(s.Key) Then Continue For
            If IsNothing(s.obs) OrElse s.obs.Length = 0 Then
                ParentObsWin.ObsSetDelete(s.Key)
            Else
                s.SetCenterPoints()
                Filled = True
            End If
        Next
        Return Filled
    End Function

End Class
