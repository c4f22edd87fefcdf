' Stands in for the Simplify.NET polyline simplifier (namespace Simplify, point type sPoint carrying the
' observation's fields): radial-distance pre-pass, then Ramer-Douglas-Peucker.
Namespace Simplify

    Public Class sPoint
        Public X As Double
        Public Y As Double
        Public Z As Double
        Public mag_error As Double
        Public Active As Boolean
        Public FainterThan As Boolean
        Public Filter As String
        Public ObsSetKey As String
        Public ObsCode As String

        Public Sub New(x As Double, y As Double, z As Double, magError As Double, active As Boolean, fainterThan As Boolean, filter As String, obsSetKey As String, obsCode As String)
            Me.X = x
            Me.Y = y
            Me.Z = z
            mag_error = magError
            Me.Active = active
            Me.FainterThan = fainterThan
            Me.Filter = filter
            Me.ObsSetKey = obsSetKey
            Me.ObsCode = obsCode
        End Sub
    End Class

    Public Class SimplifyUtility

        ' Keeps the first and last point and every point that lies farther than tolerance from the
        ' simplified line. highestQuality skips the faster radial-distance pass.
        Public Function Simplify(points As sPoint(), tolerance As Double, highestQuality As Boolean) As List(Of sPoint)
            If points.Length <= 2 Then Return New List(Of sPoint)(points)
            Dim sqTolerance As Double = tolerance * tolerance
            Dim pts As IList(Of sPoint) = points
            If Not highestQuality Then pts = SimplifyRadialDistance(points, sqTolerance)
            Return SimplifyDouglasPeucker(pts, sqTolerance)
        End Function

        Private Shared Function SqDistance(a As sPoint, b As sPoint) As Double
            Dim dx As Double = a.X - b.X, dy As Double = a.Y - b.Y, dz As Double = a.Z - b.Z
            Return dx * dx + dy * dy + dz * dz
        End Function

        ' Squared distance from p to the segment a-b.
        Private Shared Function SqSegmentDistance(p As sPoint, a As sPoint, b As sPoint) As Double
            Dim x As Double = a.X, y As Double = a.Y, z As Double = a.Z
            Dim dx As Double = b.X - x, dy As Double = b.Y - y, dz As Double = b.Z - z
            Dim len As Double = dx * dx + dy * dy + dz * dz
            If len > 0 Then
                Dim t As Double = ((p.X - x) * dx + (p.Y - y) * dy + (p.Z - z) * dz) / len
                If t > 1 Then
                    x = b.X : y = b.Y : z = b.Z
                ElseIf t > 0 Then
                    x += dx * t : y += dy * t : z += dz * t
                End If
            End If
            dx = p.X - x : dy = p.Y - y : dz = p.Z - z
            Return dx * dx + dy * dy + dz * dz
        End Function

        Private Shared Function SimplifyRadialDistance(points As sPoint(), sqTolerance As Double) As List(Of sPoint)
            Dim prev As sPoint = points(0)
            Dim result As New List(Of sPoint) From {prev}
            Dim p As sPoint = Nothing
            For i As Integer = 1 To points.Length - 1
                p = points(i)
                If SqDistance(p, prev) > sqTolerance Then
                    result.Add(p)
                    prev = p
                End If
            Next
            If prev IsNot p Then result.Add(p)
            Return result
        End Function

        Private Shared Function SimplifyDouglasPeucker(points As IList(Of sPoint), sqTolerance As Double) As List(Of sPoint)
            Dim last As Integer = points.Count - 1
            Dim keep(last) As Boolean
            keep(0) = True
            keep(last) = True
            Dim ranges As New Stack(Of Integer())
            ranges.Push({0, last})
            While ranges.Count > 0
                Dim r As Integer() = ranges.Pop()
                Dim maxSqDist As Double = 0, index As Integer = 0
                For i As Integer = r(0) + 1 To r(1) - 1
                    Dim sqDist As Double = SqSegmentDistance(points(i), points(r(0)), points(r(1)))
                    If sqDist > maxSqDist Then
                        index = i
                        maxSqDist = sqDist
                    End If
                Next
                If maxSqDist > sqTolerance Then
                    keep(index) = True
                    ranges.Push({r(0), index})
                    ranges.Push({index, r(1)})
                End If
            End While
            Dim result As New List(Of sPoint)
            For i As Integer = 0 To last
                If keep(i) Then result.Add(points(i))
            Next
            Return result
        End Function

    End Class

End Namespace
