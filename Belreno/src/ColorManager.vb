Option Compare Text

Imports System.Globalization

''' <summary>
''' The colour schemes of the program (palettes of the colour combo boxes and of new observation
''' sets, filter and ASAS grade colours) and the colour/text conversions of the layout files.
''' A scheme is an ordered list of (key, colour); in a palette the key is the colour name.
''' </summary>
Partial Public Class ColorManager
    Private ReadOnly Schemes As New Dictionary(Of String, List(Of KeyValuePair(Of String, Color)))(StringComparer.OrdinalIgnoreCase)

    Private Const PublicColors As String = "_publicColors"
    Private Const ASASGrades As String = "ASAS"
    ' Colour of a key that no scheme lists and that names no colour.
    Private Const UnknownKeyColorName As String = "Black"

    ''' <summary>
    ''' Builds the schemes; called once at start-up, before any window asks for a colour.
    ''' </summary>
    Public Sub AssignColorSchemes()
        Schemes.Clear()
        Dim Palette As String() = {"Blue", "Red", "Green", "DarkOrange", "Purple", "Black", "Brown", "Magenta", "Teal", "Olive",
                                   "Navy", "Maroon", "DeepSkyBlue", "LimeGreen", "Gold", "DeepPink", "SlateBlue", "Chocolate", "Gray", "Silver"}
        AddScheme(PublicColors, Palette, Palette)
        AddScheme(cCaptions.AddObsSetForm_ColorType_MagDotColor, Palette, Palette)
        ' Error bars: the greys first, then the marker palette.
        Dim ErrorPalette As String() = {"Gray", "Silver", "DarkGray", "DimGray"}.Union(Palette).ToArray()
        AddScheme(cCaptions.AddObsSetForm_ColorType_MagDotErrorColor, ErrorPalette, ErrorPalette)
        ' Photometric filters (Johnson-Cousins, Sloan, visual, unfiltered with tricolour/V/R zero points).
        AddScheme(AAVSOFileMarkers.cfmFilter,
                  {"U", "B", "V", "R", "I", "SG", "g", "SR", "SI", "Vis.", "TG", "TB", "TR", "CV", "CR"},
                  {"DarkViolet", "Blue", "Green", "Red", "DarkRed", "Teal", "Teal", "OrangeRed", "Maroon", "Black", "LimeGreen", "RoyalBlue", "Tomato", "Gray", "DarkOrange"})
        ' The data-grid column caption "Filter" names the same scheme.
        Schemes(ML.LangPack.Get("ObsWinColumnFilter")) = Schemes(AAVSOFileMarkers.cfmFilter)
        ' ASAS photometric grades, in the slot order of ObsWindow.ASASGradesColors.
        AddScheme(ASASGrades, {"AA", "A", "B", "C"}, {"Blue", "Green", "DarkOrange", "Red"})
    End Sub

    Private Sub AddScheme(SchemeName As String, Keys As String(), ColorNames As String())
        Dim Entries As New List(Of KeyValuePair(Of String, Color))
        For i As Integer = 0 To Keys.Length - 1
            Entries.Add(New KeyValuePair(Of String, Color)(Keys(i), Color.FromName(ColorNames(i))))
        Next
        Schemes(SchemeName) = Entries
    End Sub

    ''' <summary>
    ''' The colours of a scheme, in scheme order (the items of a ColorComboBox).
    ''' </summary>
    Public Function GetColors(SchemeName As String) As Color()
        Return Schemes(SchemeName).Select(Function(e) e.Value).ToArray()
    End Function

    ''' <summary>
    ''' Position of the named colour in the scheme, -1 if absent (a combo box SelectedIndex).
    ''' </summary>
    Public Function GetColorIndex(SchemeName As String, ColorName As String) As Integer
        Return Schemes(SchemeName).FindIndex(Function(e) e.Value.Name = ColorName)
    End Function

    Public Function GetColorName(SchemeName As String, Index As Integer) As String
        Return Schemes(SchemeName)(Index).Value.Name
    End Function

    Public Function GetColor(SchemeName As String, Index As Integer) As Color
        Return Schemes(SchemeName)(Index).Value
    End Function

    ''' <summary>
    ''' The colour the scheme gives to Key (e.g. a filter name). A key the scheme lacks gets the
    ''' colour it names, or black.
    ''' </summary>
    Public Function GetColor(SchemeName As String, Key As String) As Color
        Dim Entries As List(Of KeyValuePair(Of String, Color)) = Nothing
        If Schemes.TryGetValue(SchemeName, Entries) Then
            For Each e In Entries
                If e.Key = Key Then Return e.Value
            Next
        End If
        Return GetColorByName(UnknownKeyColorName, Key)
    End Function

    ''' <summary>
    ''' The known colour called ColorName; DefaultColorName when ColorName is no colour name
    ''' (e.g. a target name read from a file).
    ''' </summary>
    Public Function GetColorByName(DefaultColorName As String, ColorName As String) As Color
        Dim c As Color = Color.FromName(ColorName)
        If c.IsKnownColor Then Return c
        Return Color.FromName(DefaultColorName)
    End Function

    ''' <summary>
    ''' The named colour with the same ARGB value as c (so that its Name can be found in a
    ''' palette); c itself when no known colour matches.
    ''' </summary>
    Public Function GetColorByName(c As Color) As Color
        If c.IsNamedColor Then Return c
        For Each k As KnownColor In [Enum].GetValues(GetType(KnownColor))
            Dim Known As Color = Color.FromKnownColor(k)
            If Not Known.IsSystemColor AndAlso Known.ToArgb() = c.ToArgb() Then Return Known
        Next
        Return c
    End Function

    ''' <summary>
    ''' Colour of a new ASAS-SN observation set: the colour of the best ASAS grade.
    ''' </summary>
    Public Function GetColor_ASASObservation() As Color
        Return GetColor(ASASGrades, 0)
    End Function

    ''' <summary>
    ''' Layout-file text of a colour: "#AARRGGBB".
    ''' </summary>
    Public Function ColorToHex(c As Color) As String
        Return "#" & c.ToArgb().ToString("X8", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reads "#AARRGGBB" or "#RRGGBB" (opaque) as written by ColorToHex, or a colour name;
    ''' an empty text gives Color.Empty.
    ''' </summary>
    Public Function StrToColor(Text As String) As Color
        If String.IsNullOrEmpty(Text) Then Return Color.Empty
        Text = Text.Trim()
        If Not Text.StartsWith("#") Then Return Color.FromName(Text)
        Dim Argb As Integer = Integer.Parse(Text.Substring(1), NumberStyles.HexNumber, CultureInfo.InvariantCulture)
        If Text.Length = 7 Then Argb = Argb Or &HFF000000
        Return Color.FromArgb(Argb)
    End Function
End Class
