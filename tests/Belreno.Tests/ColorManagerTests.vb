Imports System.Drawing
Imports Belreno

' Colour/text conversions of the layout files and the colour lookups of ColorManager.
Public Class ColorManagerTests
    Private Function NewManager() As ColorManager
        Dim CM As New ColorManager()
        CM.AssignColorSchemes()
        Return CM
    End Function

    <Fact>
    Public Sub HexTextRoundTripsEveryColour()
        Dim CM = NewManager()
        Assert.Equal("#FF0000FF", CM.ColorToHex(Color.Blue))
        Assert.Equal("#80336699", CM.ColorToHex(Color.FromArgb(128, 51, 102, 153)))
        For Each c In {Color.Blue, Color.Transparent, Color.FromArgb(128, 51, 102, 153), Color.FromArgb(255, 1, 2, 3)}
            Assert.Equal(c.ToArgb(), CM.StrToColor(CM.ColorToHex(c)).ToArgb())
        Next
    End Sub

    <Fact>
    Public Sub TextIsReadAsShortHexNameOrNothing()
        Dim CM = NewManager()
        Assert.Equal(Color.FromArgb(255, 51, 102, 153).ToArgb(), CM.StrToColor("#336699").ToArgb())
        Assert.Equal(Color.Red, CM.StrToColor("Red"))
        Assert.Equal(Color.Empty, CM.StrToColor(""))
    End Sub

    <Fact>
    Public Sub NamesAreLookedUpWithADefault()
        Dim CM = NewManager()
        Assert.Equal(Color.Green, CM.GetColorByName("Black", "Green"))
        Assert.Equal(Color.Black, CM.GetColorByName("Black", "RR Lyr"))
        ' An ARGB colour gets the name of the known colour with that value.
        Assert.Equal("Red", CM.GetColorByName(Color.FromArgb(255, 0, 0)).Name)
        Dim Odd As Color = Color.FromArgb(255, 1, 2, 3)
        Assert.Equal(Odd, CM.GetColorByName(Odd))
    End Sub

    <Fact>
    Public Sub PaletteIndexAndNameAgree()
        Dim CM = NewManager()
        Dim Colors As Color() = CM.GetColors("_publicColors")
        Dim i As Integer = CM.GetColorIndex("_publicColors", "Gray")
        Assert.Equal("Gray", Colors(i).Name)
        Assert.Equal("Gray", CM.GetColorName("_publicColors", i))
        Assert.Equal(-1, CM.GetColorIndex("_publicColors", "NoSuchColour"))
        ' The AddObsSetForm defaults are in their palettes.
        Assert.True(CM.GetColorIndex(cCaptions.AddObsSetForm_ColorType_MagDotColor, cCaptions.AddObsSetForm_PM_MagColorName_Default) >= 0)
        Assert.True(CM.GetColorIndex(cCaptions.AddObsSetForm_ColorType_MagDotErrorColor, cCaptions.AddObsSetForm_PM_MagErrorColorName_Default) >= 0)
    End Sub

    <Fact>
    Public Sub FiltersAndGradesHaveTheirColours()
        Dim CM = NewManager()
        Assert.Equal(Color.Green, CM.GetColor(AAVSOFileMarkers.cfmFilter, "V"))
        Assert.Equal(CM.GetColor(AAVSOFileMarkers.cfmFilter, "g"), CM.GetColor(ML.LangPack.Get("ObsWinColumnFilter"), "g"))
        Assert.Equal(Color.Black, CM.GetColor(AAVSOFileMarkers.cfmFilter, "XYZ"))
        Assert.Equal(CM.GetColor("ASAS", 0), CM.GetColor_ASASObservation())
        Assert.Equal(Color.Red, CM.GetColor("ASAS", 3))
    End Sub
End Class
