' An owner-drawn WinForms combo box that lists Color values, each drawn as a swatch beside its
' name. The private colors list is the source of truth: every constructor, property setter and
' public method edits that list and then calls AddTheColors, which rebuilds Items from a copy of
' it. Each constructor calls InitializeMe first, because it creates the list and fixes the draw
' mode, style, sorting and minimum size on the base control. The shadowed Sorted, DrawMode,
' DropDownStyle and MinimumSize properties report those fixed values and are hidden from the
' designer. In design mode the list-building methods stop early, so Items stays empty.
Imports System.ComponentModel

''' <summary>
''' A class for enabling selection of colors from the standard colors.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(ColorComboBox), "ColorComboBox.bmp"), _
System.Diagnostics.DebuggerStepThrough(), _
System.ComponentModel.ToolboxItem(True)> _
Public Class ColorComboBox
    Inherits System.Windows.Forms.ComboBox

#Region "Member variables"
    ''' <summary>
    ''' Backing list of colors to offer; Items is rebuilt from it. The add paths skip colors already
    ''' present, but the array constructor copies its argument as given, so duplicates in that array
    ''' are kept.
    ''' </summary>
    Private colors As List(Of Color)
    Private psv_SortAlphabetically As Boolean
    Private psv_IncludeTransparent As Boolean
    Private psv_IncludeSystemColors As Boolean
    ''' <summary>
    ''' Applied to the base control in InitializeMe and returned by the shadowed MinimumSize, so
    ''' both report 60 by 21 pixels.
    ''' </summary>
    Private ReadOnly intMinimumSize As New System.Drawing.Size(60, 21)

#End Region

#Region "Constructors"
    ''' <summary>
    ''' All three flags keep their default False, so the list holds the non-system known colors
    ''' without Transparent, in enumeration order.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeMe()
        SetTheColors()
    End Sub

    ''' <summary>
    ''' The flags are stored before SetTheColors runs, because SetTheColors reads them to choose
    ''' which known colors to include.
    ''' </summary>
    Public Sub New(ByVal IncludeTransparent As Boolean, ByVal IncludeSystemColors As Boolean, ByVal Alphabetical As Boolean)
        MyBase.New()
        psv_IncludeTransparent = IncludeTransparent
        psv_IncludeSystemColors = IncludeSystemColors
        psv_SortAlphabetically = Alphabetical
        InitializeMe()
        SetTheColors()
    End Sub

    ''' <summary>
    ''' Only the given colors are listed and SetTheColors is not called. The flags stay False even
    ''' if the array holds Transparent or system colors, so a later IncludeTransparent = True finds
    ''' Transparent already present and does not rebuild.
    ''' </summary>
    Public Sub New(ByVal TheColors As Color())
        MyBase.New()
        InitializeMe()
        colors.AddRange(TheColors)
        AddTheColors()
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Gets or sets whether the color combo box sorts the colors alphabetically.
    ''' </summary>
    ''' <value>A boolean indicating whether the color combo box sorts the colors alphabetically.</value>
    <System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Sort the colors in the DropDown alphabetically"), System.ComponentModel.Category("Colors")> Public Property SortAlphabetically() As Boolean
        Get
            Return psv_SortAlphabetically
        End Get
        Set(ByVal Value As Boolean)
            ' Returning on an unchanged value avoids rebuilding Items and losing the current
            ' selection for nothing.
            If psv_SortAlphabetically = Value Then Return
            psv_SortAlphabetically = Value
            AddTheColors()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets whether the transparent color is included in the DropDown.
    ''' </summary>
    ''' <value>A boolean telling whether the transparent color is included in the DropDown.</value>
    <System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Include the transparent color in the DropDown"), System.ComponentModel.Category("Colors")> _
    Public Property IncludeTransparent() As Boolean
        Get
            Return psv_IncludeTransparent
        End Get
        Set(ByVal Value As Boolean)
            ' Only the Transparent entry is added or removed; other colors are untouched, and the
            ' rebuild is skipped when the list already matches.
            If psv_IncludeTransparent = Value Then Return
            psv_IncludeTransparent = Value
            If Value Then
                If colors.Contains(Color.Transparent) Then Return
                colors.Add(Color.Transparent)
                AddTheColors()
            Else
                If Not colors.Contains(Color.Transparent) Then Return
                colors.Remove(Color.Transparent)
                AddTheColors()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets whether the system colors are included in the DropDown.
    ''' </summary>
    ''' <value>A boolean telling whether the system colors are included in the DropDown.</value>
    <System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Include the system colors in the DropDown"), System.ComponentModel.Category("Colors")> _
    Public Property IncludeSystemColors() As Boolean
        Get
            Return psv_IncludeSystemColors
        End Get
        Set(ByVal Value As Boolean)
            If psv_IncludeSystemColors = Value Then Return
            psv_IncludeSystemColors = Value
            ' The flag is updated before the helper runs, so in design mode the flag changes even
            ' though the helpers leave the list as it is.
            If Value Then
                IncludeTheSystemColors()
            Else
                RemoveTheSystemColors()
            End If
        End Set
    End Property

#End Region

#Region "Hidden properties"

    ''' <summary>
    ''' Always False; ordering is controlled by SortAlphabetically, which sorts a copy in
    ''' AddTheColors.
    ''' </summary>
    <Browsable(False), DefaultValue(False), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Sorted() As Boolean
        Get
            Return False
        End Get
    End Property

    <Browsable(False), DefaultValue(System.Windows.Forms.DrawMode.OwnerDrawFixed), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DrawMode() As System.Windows.Forms.DrawMode
        Get
            Return Windows.Forms.DrawMode.OwnerDrawFixed
        End Get
    End Property

    <Browsable(False), DefaultValue(ComboBoxStyle.DropDownList), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return ComboBoxStyle.DropDownList
        End Get
    End Property

    <Browsable(False), DefaultValue("60, 21"), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property MinimumSize() As System.Drawing.Size
        Get
            Return intMinimumSize
        End Get
    End Property

#End Region

#Region "Methods"
    <System.ComponentModel.Description("Add a color to the DropDown")> _
    Public Sub AddColor(ByVal Item As Color)
        ' Contains uses Color equality, which also compares the name, so Color.Red and
        ' Color.FromArgb(255, 0, 0) count as different entries.
        If colors.Contains(Item) Then Return
        colors.Add(Item)
        AddTheColors()
    End Sub

    <System.ComponentModel.Description("Add an array of colors to the DropDown")> _
    Public Sub AddColors(ByVal Items As Color())
        For Each col As Color In Items
            If colors.Contains(col) Then Continue For
            colors.Add(col)
        Next col
        AddTheColors()
    End Sub

    <System.ComponentModel.Description("Removes a color from the DropDown")> _
    Public Sub RemoveColor(ByVal Item As Color)
        If colors.Contains(Item) Then
            colors.Remove(Item)
            AddTheColors()
        End If
    End Sub

    ''' <summary>
    ''' Items is rebuilt even when none of the given colors was present.
    ''' </summary>
    Public Sub RemoveColors(ByVal Items As Color())
        For Each col As Color In Items
            If colors.Contains(col) Then colors.Remove(col)
        Next col
        AddTheColors()
    End Sub

    ''' <summary>
    ''' Empties both the backing list and Items; the Include flags keep their values.
    ''' </summary>
    Public Sub Clear()
        colors.Clear()
        AddTheColors()
    End Sub

#End Region

#Region "Private stuff"
    ''' <summary>
    ''' Must run before anything touches colors, since this is where the list is created.
    ''' </summary>
    Private Sub InitializeMe()
        MyBase.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        MyBase.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        MyBase.Sorted = False
        MyBase.MinimumSize = intMinimumSize
        colors = New List(Of Color)
    End Sub

    Private Sub SetTheColors()
        If Me.DesignMode Then Return

        colors.Clear()
        Dim c As Color
        ' Walks every KnownColor name. Four cases: with both flags, every known color; with system
        ' colors only, all but Transparent; with Transparent only, the non-system colors including
        ' Transparent; with neither, the non-system colors except Transparent.
        For Each col As String In [Enum].GetNames(GetType(KnownColor))
            c = Color.FromName(col)
            If psv_IncludeSystemColors Then
                If psv_IncludeTransparent Then
                    If Not colors.Contains(c) Then colors.Add(c)
                Else
                    If c <> Color.Transparent AndAlso Not colors.Contains(c) Then colors.Add(c)
                End If
            Else
                If psv_IncludeTransparent Then
                    If Not c.IsSystemColor AndAlso Not colors.Contains(c) Then colors.Add(c)
                Else
                    If Not c.IsSystemColor AndAlso c <> Color.Transparent AndAlso Not colors.Contains(c) Then colors.Add(c)
                End If
            End If
        Next col
        AddTheColors()
    End Sub

    ''' <summary>
    ''' Items is filled from a copy, so sorting never reorders the backing list. Turning sorting off
    ''' again restores insertion order: after adding Red then Blue, sorted shows Blue, Red, and
    ''' unsorted shows Red, Blue.
    ''' </summary>
    Private Sub AddTheColors()
        Items.Clear()
        If Me.DesignMode Then Return
        Items.Clear()
        Dim shown As New List(Of Color)(colors)
        ' Compares names with String.CompareTo, which is culture-sensitive.
        If psv_SortAlphabetically Then shown.Sort(AddressOf ColorCompare_Name)
        For i As Integer = 0 To shown.Count - 1
            Items.Add(shown(i))
        Next i
    End Sub

    Private Sub IncludeTheSystemColors()
        If Me.DesignMode Then Return

        Dim c As Color
        For Each col As String In [Enum].GetNames(GetType(KnownColor))
            c = Color.FromName(col)
            If c.IsSystemColor AndAlso Not colors.Contains(c) Then colors.Add(c)
        Next col
        AddTheColors()
    End Sub

    Private Sub RemoveTheSystemColors()
        If Me.DesignMode Then Return

        ' Walks backwards so that RemoveAt does not shift indices that have not been checked yet.
        For i As Integer = colors.Count - 1 To 0 Step -1
            If colors(i).IsSystemColor Then
                colors.RemoveAt(i)
            End If
        Next i
        AddTheColors()
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        ' Clamps the font to between 8 and 12 points. Assigning Font raises this handler again,
        ' and that call, now in range, reaches the base handler: 14 pt becomes 12 pt, and only
        ' then does MyBase.OnFontChanged run.
        If True = Font.SizeInPoints > 12 Then
            Font = New Font(Font.FontFamily, 12, Font.Style)
        ElseIf True = Font.SizeInPoints < 8 Then
            Font = New Font(Font.FontFamily, 8, Font.Style)
        Else
            MyBase.OnFontChanged(e)
        End If
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        MyBase.OnDrawItem(e)

        ' Draw the background of the item.
        e.DrawBackground()

        ' Draw the focus rectangle if the mouse hovers over an item.
        e.DrawFocusRectangle()

        ' Index is -1 when there is nothing to draw, so only the background and focus rectangle
        ' are painted.
        If Not (e.Index > -1) OrElse Not (Items.Count > 0) Then Return
        ' White text on the selection highlight, black otherwise.
        Dim brush As System.Drawing.Brush = If(((e.State And DrawItemState.Selected) = DrawItemState.Selected), Brushes.White, Brushes.Black)
        If TypeOf Items(e.Index) Is Color Then
            ' The swatch sits 5 pixels from the left and 2 below the item top. It is Height - 3
            ' wide and Height - 5 tall, so a 21-pixel item gets an 18 by 16 swatch.
            Dim cl As System.Drawing.Color = CType(Items(e.Index), Color), rect As New System.Drawing.Rectangle(5, e.Bounds.Top + 2, e.Bounds.Height - 3, e.Bounds.Height - 5)
            Using p As New Pen(cl), sb As New SolidBrush(cl)
                e.Graphics.DrawRectangle(p, rect)
                e.Graphics.FillRectangle(sb, rect)
            End Using
            ' Growing the rectangle by one pixel on every side puts the black border just outside
            ' the colored fill.
            rect.Inflate(1, 1)
            e.Graphics.DrawRectangle(Pens.Black, rect)
            Dim br As System.Drawing.Brush = brush
            If Not Enabled Then br = System.Drawing.Brushes.Gray
            ' Text starts 5 pixels past a square the height of the item and is centred vertically
            ' with integer division: a 21-pixel item with a 13-pixel font gives an offset of (21 -
            ' 13) \ 2 = 4.
            e.Graphics.DrawString(cl.Name, Font, br, e.Bounds.Height + 5, ((e.Bounds.Height - Font.Height) \ 2) + e.Bounds.Top)
        Else
            ' Items that are not Color values are drawn as their ToString text, with no swatch.
            e.Graphics.DrawString(Items(e.Index).ToString, Font, brush, e.Bounds.Height + 5, ((e.Bounds.Height - Font.Height) \ 2) + e.Bounds.Top)
        End If
    End Sub

#Region "Sort comparers"
    ''' <summary>
    ''' Orders colors by hue, then saturation, then brightness, falling through to the next key only
    ''' when the previous one is equal.
    ''' </summary>
    Private Function ColorCompare_Hue(ByVal a As Color, ByVal b As Color) As Integer
        Dim hc As Integer = a.GetHue().CompareTo(b.GetHue()), sc As Integer = a.GetSaturation().CompareTo(b.GetSaturation()), bc As Integer = a.GetBrightness().CompareTo(b.GetBrightness())
        If True = ((hc <> 0)) Then Return hc
        If True = ((sc <> 0)) Then Return sc
        Return If((True = ((bc <> 0))), bc, 0)
    End Function

    Private Function ColorCompare_Name(ByVal a As Color, ByVal b As Color) As Integer
        Return a.Name.CompareTo(b.Name)
    End Function

#End Region

#End Region

End Class
