Imports Belreno

' Rules of Module Base that the light curve, period and axis code rests on.
Public Class BaseTests
    <Fact>
    Public Sub NumbersAreFormattedWithTheGivenDecimals()
        Assert.Equal("2.500", Base.FormatDecimals(2.5, 3))
        Assert.Equal("1.23", Base.FormatDecimals(1.23456, 2))
        Assert.Equal("12", Base.FormatDecimals(12.0, 0))
        Assert.Equal("12 30 00.00", Base.RAorDeclStringfromDouble(12.5, 2))
        Assert.Equal("-05 15 00.0", Base.RAorDeclStringfromDouble(-5.25, 1))
    End Sub

    <Fact>
    Public Sub IntervalTestAcceptsBoundsInEitherOrder()
        Assert.True(Base.IsInRange(5, 0, 10))
        Assert.True(Base.IsInRange(5, 10, 0))
        Assert.True(Base.IsInRange(10, 0, 10))
        Assert.False(Base.IsInRange(11, 10, 0))
        Assert.False(Base.IsInRange(-1, 0, 10))
    End Sub

    <Fact>
    Public Sub MinMaxUpdatesCoverJDsAndMagnitudesWithErrors()
        Dim MinJD As Double = Double.MaxValue, MaxJD As Double = Double.MinValue
        For Each jd In {2459001.5, 2459000.25, 2459003.0}
            Base.UpdateMinMaxValue(jd, MinJD, MaxJD)
        Next
        Assert.Equal(2459000.25, MinJD)
        Assert.Equal(2459003.0, MaxJD)

        Dim MinMag As Double = Double.MaxValue, MaxMag As Double = Double.MinValue
        For Each p In {(Mag:=12.0, Err:=0.1), (Mag:=12.5, Err:=0.25)}
            Base.UpdateMinMaxValue(p.Mag - p.Err, MinMag, MaxMag)
            Base.UpdateMinMaxValue(p.Mag + p.Err, MinMag, MaxMag)
        Next
        Assert.Equal(11.9, MinMag, 10)
        Assert.Equal(12.75, MaxMag, 10)
    End Sub

    <Fact>
    Public Sub PhasesPeriodsAndJulianDates()
        Assert.Equal(0.25, Base.Frac(2.25), 10)
        Assert.Equal(0.75, Base.Frac(-0.25), 10)
        Assert.Equal(0.5, Base.ToDaysTime(12, True, False), 10)
        Assert.Equal(0.5, Base.ToDaysTime(2, False, True), 10)
        Assert.Equal(0.5, Base.ToDaysTime(1 / 12, False, False), 10)
        Assert.Equal(2.0, Base.Frequency_FromPeriodUnitConvertedValue(12, True, False), 10)
        Assert.Equal(12.0, Base.Frequency_FromPeriodUnitConvertedValue(0.5, False, False), 10)
        Assert.Equal(2451545.0, Base.DateToJD(2000, 1, 1, 12, 0, 0), 6)
        Assert.Equal(New Date(2000, 1, 1, 12, 0, 0), Base.JDToDate(2451545.0))
    End Sub

    <Fact>
    Public Sub AxisTicksUseNiceStepsAndTheDecimalsTheyNeed()
        Dim TickStep, TickStart As Double, Digits As Integer
        Base.CalculateScaleParameters(0.13, 0.87, 10, TickStep, TickStart, Digits)
        Assert.Equal(0.1, TickStep, 10)
        Assert.Equal(0.1, TickStart, 10)
        Assert.Equal(1, Digits)
        Base.CalculateScaleParameters(2459000.3, 2459087.0, 5, TickStep, TickStart, Digits)
        Assert.Equal(20.0, TickStep, 10)
        Assert.Equal(2459000.0, TickStart, 10)
        Assert.Equal(0, Digits)
        Dim Rounded As Double
        Base.RoundToSignificantDigitsFloat(0.30000000000000004, 1, Rounded)
        Assert.Equal(0.3, Rounded)
    End Sub

    <Fact>
    Public Sub PeriodMethodsKeepTheirStoredNumbersAndNames()
        Assert.Equal(14, CInt(Base.PMethod.cFALCAnalysis))
        For Each m As Base.PMethod In [Enum].GetValues(GetType(Base.PMethod))
            Assert.Equal(m, Base.GetPMethod(Base.GetMethodStr(m)))
            Assert.False(String.IsNullOrEmpty(Base.GetPeriodMethodName(m)))
        Next
    End Sub
End Class
