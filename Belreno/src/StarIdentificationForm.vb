Imports System.Globalization

''' <summary>
''' Star name and J2000 position for the heliocentric correction, asked for by the add-set dialog
''' (corrects the times in its list) or by the "heliocentric correction of all sets" form.
''' </summary>
Public Class StarIdentificationForm
    Private ParentAddObsSetForm As AddObsSetForm
    Private ParentHelioCorrectAllForm As HeliocentricCorrectAllForm

    Public Sub Initialize(cParentForm As AddObsSetForm)
        ParentAddObsSetForm = cParentForm
        StarName_TB.Text = Belreno.PM.AddObsSet.VariableStarName
    End Sub

    Public Sub SetHelioCorrectAllForm(cParentForm As HeliocentricCorrectAllForm)
        ParentHelioCorrectAllForm = cParentForm
    End Sub

    Private Sub OK_Btn_Click(sender As Object, e As EventArgs) Handles OK_Btn.Click
        Dim RAdegrees, Decdegrees As Double
        If Not ParseAngle(RA_TB.Text, 15, RAdegrees) OrElse RAdegrees < 0 OrElse RAdegrees >= 360 Then
            MsgBox("Right ascension not understood: " & RA_TB.Text, vbExclamation, Text)
            Exit Sub
        End If
        If Not ParseAngle(Dec_TB.Text, 1, Decdegrees) OrElse Math.Abs(Decdegrees) > 90 Then
            MsgBox("Declination not understood: " & Dec_TB.Text, vbExclamation, Text)
            Exit Sub
        End If
        If ParentAddObsSetForm IsNot Nothing Then
            ' The dialog takes the star name from PM.AddObsSet.VariableStarName.
            Belreno.PM.AddObsSet.VariableStarName = StarName_TB.Text.Trim
            ParentAddObsSetForm.ApplyHC_Btn_Update(RAdegrees, Decdegrees)
        End If
        If ParentHelioCorrectAllForm IsNot Nothing Then
            ParentHelioCorrectAllForm.SetHelioCorrectStarName(StarName_TB.Text.Trim)
            ParentHelioCorrectAllForm.StartHelioCorrectAll2(RAdegrees, Decdegrees)
        End If
        Close()
    End Sub

    ''' <summary>
    ''' Degrees from "a b c" / "a:b:c" sexagesimal text (times Factor: 15 for hours of RA) or from
    ''' one decimal number, taken as degrees.
    ''' </summary>
    Private Function ParseAngle(Text As String, Factor As Double, ByRef Degrees As Double) As Boolean
        Dim Parts As String() = Text.Trim.Split({" "c, ":"c, "h"c, "m"c, "s"c, "d"c, "°"c, "'"c, """"c}, StringSplitOptions.RemoveEmptyEntries)
        If Parts.Length = 0 OrElse Parts.Length > 3 Then Return False
        Dim Value As Double = 0
        For i As Integer = 0 To Parts.Length - 1
            Dim Part As Double
            If Not Double.TryParse(Parts(i), NumberStyles.Float, CultureInfo.InvariantCulture, Part) Then Return False
            Value += Math.Abs(Part) / Math.Pow(60, i)
        Next
        If Parts.Length > 1 Then Value *= Factor
        Degrees = If(Text.Trim.StartsWith("-"), -Value, Value)
        Return True
    End Function

    Private Sub Cancel_Btn_Click(sender As Object, e As EventArgs) Handles Cancel_Btn.Click
        Close()
    End Sub

    ' The MDI parent is set before the window exists (set inside Load, Mono's activation throws).
    Public Sub New()
        InitializeComponent()
        MdiParent = Belreno
    End Sub

    Private Sub StarIdentificationForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetVisibleFlag(True)
    End Sub

    Private Sub StarIdentificationForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SetVisibleFlag(False)
    End Sub

    ''' <summary>The open flag of the calling form (neither caller sets it itself).</summary>
    Private Sub SetVisibleFlag(Visible As Boolean)
        If ParentAddObsSetForm IsNot Nothing Then ParentAddObsSetForm.StarIDFormVisible = Visible
        If ParentHelioCorrectAllForm IsNot Nothing Then ParentHelioCorrectAllForm.StarIDFormVisible = Visible
    End Sub
End Class
