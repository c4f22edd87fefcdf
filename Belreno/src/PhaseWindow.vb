Option Compare Text

''' <summary>
''' Model of a phase window: the filtered observations of the observation window folded on one
''' frequency, and the plotted range. PhaseWindowForm draws from it.
''' </summary>
Public Class PhaseWindow

    Public PhaseWinForm As PhaseWindowForm      'PhaseWindow: reference to its form
    ''' <summary>
    ''' Key is set from the form caption in SetPhaseWinForm.
    ''' </summary>
    Public Key As String                        'PhaseWindow: unique identifier
    Public CreationDateJD As Double
    Public LoadLayoutOngoing As Boolean = False

    ''' <summary>
    ''' One point per filtered observation, phase in [0, 1). The second cycle is drawn by the form.
    ''' </summary>
    Public PhasePoints As New List(Of pPhasePoint)
    Public PolyFitsExtrema As New List(Of ObsWindow.PolyFitExtremum)

    ''' <summary>
    ''' The Overshoot values are the range shown; the Zoom values are the full view that
    ''' SetOvershootValuesToZoomValues returns to.
    ''' </summary>
    Public XAxisMinOvershootValue As Double
    Public XAxisMaxOvershootValue As Double
    Public YAxisMinOvershootValue As Double
    Public YAxisMaxOvershootValue As Double

    Public XAxisMinZoomValue As Double
    Public XAxisMaxZoomValue As Double
    Public YAxisMinZoomValue As Double
    Public YAxisMaxZoomValue As Double
    Public ZoomMode As Boolean

    Public Structure pPhasePoint
        Public jd As Double
        Public phase As Double
        Public mag As Double
        Public obscolor As Color
    End Structure

    Public Sub SetPhaseWinForm(ByVal NewPhaseWinForm As PhaseWindowForm)
        PhaseWinForm = NewPhaseWinForm
        Key = NewPhaseWinForm.Text
    End Sub

    ''' <summary>
    ''' Two cycles (phase 0 to 2), no zoom, no points. The Y range comes from the observation
    ''' window when the form is initialised.
    ''' </summary>
    Public Sub LoadDefaultParameters()
        ZoomMode = False
        XAxisMinZoomValue = 0
        XAxisMaxZoomValue = 2
        SetOvershootValuesToZoomValues()
        PhasePoints.Clear()
        PolyFitsExtrema.Clear()
    End Sub

    ''' <summary>
    ''' Folds the filtered observations of the parent observation window on Freq, with the epoch of
    ''' the parent period window.
    ''' </summary>
    Public Sub SetupPhasePoints(ByVal Freq As Double)
        Try
            Dim ParentObsWin As ObsWindow
            If PhaseWinForm.InWWZPerWinMode Then
                ParentObsWin = PhaseWinForm.ParentWWZPerWinForm.ParentObsWin
            Else
                ParentObsWin = PhaseWinForm.ParentPerWinForm.ParentObsWin
            End If
            Dim NewPoints As List(Of pPhasePoint) = ParentObsWin.GetAllFilteredAndMirroredObs(Freq, PhaseWinForm.ParentPerWin.GetEpoch())
            If Not IsNothing(NewPoints) Then PhasePoints = NewPoints
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the given range; start and end may come in either order. A range of zero width is
    ''' ignored.
    ''' </summary>
    Public Sub SetupCustomPhasePoints(ByVal XStart As Double, ByVal XEnd As Double, ByVal YStart As Double, ByVal YEnd As Double)
        If XStart = XEnd OrElse YStart = YEnd Then Exit Sub
        XAxisMinOvershootValue = Math.Min(XStart, XEnd)
        XAxisMaxOvershootValue = Math.Max(XStart, XEnd)
        YAxisMinOvershootValue = Math.Min(YStart, YEnd)
        YAxisMaxOvershootValue = Math.Max(YStart, YEnd)
    End Sub

    Public Sub SetOvershootValuesToZoomValues()
        XAxisMinOvershootValue = XAxisMinZoomValue
        XAxisMaxOvershootValue = XAxisMaxZoomValue
        YAxisMinOvershootValue = YAxisMinZoomValue
        YAxisMaxOvershootValue = YAxisMaxZoomValue
    End Sub

    ''' <summary>
    ''' The points with a phase between PhaseMin and PhaseMax, each point taken at every whole
    ''' cycle that falls in the range (0.9 as 0.9 and, up to 2, as 1.9).
    ''' </summary>
    Public Function GetPhasePoints(ByVal PhaseMin As Double, ByVal PhaseMax As Double) As List(Of pPhasePoint)
        Dim Result As New List(Of pPhasePoint)
        For Each P As pPhasePoint In PhasePoints
            Dim Q As pPhasePoint = P
            Q.phase = P.phase + Math.Ceiling(PhaseMin - P.phase)
            While Q.phase <= PhaseMax
                Result.Add(Q)
                Q.phase += 1
            End While
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Copies the points to the clipboard as lines "phase TAB magnitude TAB JD", sorted by phase;
    ''' in double phase view they follow a second time one cycle later.
    ''' </summary>
    Public Sub Copy_Ascii_File_To_Text_Array()
        Try
            Dim Sorted As List(Of pPhasePoint) = PhasePoints.OrderBy(Function(x) x.phase).ToList
            If Sorted.Count = 0 Then Exit Sub
            Dim Cycles As Integer = If(PhaseWinForm.DoublePhaseView, 2, 1)
            Dim Text As New System.Text.StringBuilder
            For Cycle As Integer = 0 To Cycles - 1
                For Each P As pPhasePoint In Sorted
                    Text.AppendLine((P.phase + Cycle) & vbTab & P.mag & vbTab & P.jd)
                Next
            Next
            Clipboard.SetText(Text.ToString)
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' What a layout keeps of a phase window, by member name: the plotted range of this model, then
    ''' the place, look, cursors and colours of its form.
    ''' </summary>
    Private Shared ReadOnly LayoutModelMembers As String() = {NameOf(XAxisMinOvershootValue), NameOf(XAxisMaxOvershootValue), NameOf(YAxisMinOvershootValue), NameOf(YAxisMaxOvershootValue), NameOf(XAxisMinZoomValue), NameOf(XAxisMaxZoomValue), NameOf(YAxisMinZoomValue), NameOf(YAxisMaxZoomValue), NameOf(ZoomMode)}
    Private Shared ReadOnly LayoutFormMembers As String() = {NameOf(PhaseWindowForm.Left), NameOf(PhaseWindowForm.Top), NameOf(PhaseWindowForm.Width), NameOf(PhaseWindowForm.Height), NameOf(PhaseWindowForm.DoublePhaseView), NameOf(PhaseWindowForm.ReverseYAxis), NameOf(PhaseWindowForm.PhasePointsSize), NameOf(PhaseWindowForm.BackColor), NameOf(PhaseWindowForm.ChartAreaBackColor), NameOf(PhaseWindowForm.GridColor), NameOf(PhaseWindowForm.MarginCursorColor), NameOf(PhaseWindowForm.ExtremumColor), NameOf(PhaseWindowForm.LeftMarginCursorVisible), NameOf(PhaseWindowForm.RightMarginCursorVisible), NameOf(PhaseWindowForm.LeftMarginCursorPhase), NameOf(PhaseWindowForm.RightMarginCursorPhase), NameOf(PhaseWindowForm.ExtremumCursorVisible), NameOf(PhaseWindowForm.ExtremumCursorPhase), NameOf(PhaseWindowForm.ExtremumCursorPhaseErr)}

    ''' <summary>
    ''' Writes the phase window into the open section of its period window (PerWindow.SaveLayoutPerWin);
    ''' each key is csPhaseWin and the member name.
    ''' </summary>
    Public Sub SaveLayoutPhaseWin()
        For Each Name As String In LayoutModelMembers
            WriteLayoutMember(Me, Name)
        Next
        For Each Name As String In LayoutFormMembers
            WriteLayoutMember(PhaseWinForm, Name)
        Next
    End Sub

    ''' <summary>
    ''' Reads back what SaveLayoutPhaseWin wrote, in the same order, once the form is shown (its Load
    ''' parks it off-screen). A missing key keeps the current value.
    ''' </summary>
    Public Sub LoadLayoutPhaseWin()
        LoadLayoutOngoing = True
        For Each Name As String In LayoutModelMembers
            ReadLayoutMember(Me, Name)
        Next
        For Each Name As String In LayoutFormMembers
            ReadLayoutMember(PhaseWinForm, Name)
        Next
        LoadLayoutOngoing = False
        PhaseWinForm.SetFormDimensionsToCurrentValues()
    End Sub

    Private Shared Sub WriteLayoutMember(ByVal Target As Object, ByVal Name As String)
        Dim Value As Object = CallByName(Target, Name, CallType.Get)
        If TypeOf Value Is Color Then Value = Belreno.CM.ColorToHex(CType(Value, Color))
        PerWindow.WriteLayout(ObsWindow.csPhaseWin & Name, Value)
    End Sub

    Private Shared Sub ReadLayoutMember(ByVal Target As Object, ByVal Name As String)
        Dim Text As String = PerWindow.ReadLayout(ObsWindow.csPhaseWin & Name)
        If Text = "" Then Exit Sub
        Dim Current As Object = CallByName(Target, Name, CallType.Get)
        Dim Value As Object = If(TypeOf Current Is Color, Belreno.CM.StrToColor(Text), Convert.ChangeType(Text, Current.GetType, Globalization.CultureInfo.InvariantCulture))
        CallByName(Target, Name, CallType.Let, Value)
    End Sub

End Class
