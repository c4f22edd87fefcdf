' Stands in for the Excel program behind Microsoft.Office.Interop.Excel (COM, not available here): it
' opens a CSV file as a workbook with one sheet named after the file and returns cell values as Excel
' does (numbers as Double, text as String, empty cells as Nothing).
Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public ReadOnly Property Workbooks As New Global.Microsoft.Office.Interop.Excel.Workbooks()

        ' Ends the Excel program; no program runs behind this stand-in.
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Public Function Open(fileName As String) As Workbook
            Return New Workbook(fileName)
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Sheets As New Global.Microsoft.Office.Interop.Excel.Sheets()

        Friend Sub New(fileName As String)
            Dim name As String = Path.GetFileNameWithoutExtension(fileName)
            If name.Length > 31 Then name = name.Substring(0, 31)
            Dim rows As New List(Of Object())
            Using parser As New Global.Microsoft.VisualBasic.FileIO.TextFieldParser(fileName)
                parser.SetDelimiters(",")
                parser.HasFieldsEnclosedInQuotes = True
                While Not parser.EndOfData
                    Dim fields As String() = parser.ReadFields()
                    Dim cells(fields.Length - 1) As Object
                    For i As Integer = 0 To fields.Length - 1
                        Dim d As Double
                        If fields(i) = "" Then
                            cells(i) = Nothing
                        ElseIf Double.TryParse(fields(i), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then
                            cells(i) = d
                        Else
                            cells(i) = fields(i)
                        End If
                    Next
                    rows.Add(cells)
                End While
            End Using
            Sheets.List.Add(New Worksheet(name, rows))
        End Sub

        Public Sub Close()
            Sheets.List.Clear()
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly List As New List(Of Worksheet)

        ' index: a sheet name (case-insensitive) or a 1-based number.
        Default Public ReadOnly Property Item(index As Object) As Worksheet
            Get
                If TypeOf index Is String Then
                    Dim s As Worksheet = List.Find(Function(w) String.Equals(w.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                    If s Is Nothing Then Throw New ArgumentException("No sheet named '" & CStr(index) & "'.")
                    Return s
                End If
                Return List(CInt(index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Public ReadOnly Property Name As String
        Friend ReadOnly Rows As List(Of Object())

        Friend Sub New(name As String, rows As List(Of Object()))
            Me.Name = name
            Me.Rows = rows
        End Sub

        ' address: A1 style, e.g. "A1", "A1:F99999", "$A$2:$C$10" or whole columns "A:F".
        Public ReadOnly Property Range(address As String) As Global.Microsoft.Office.Interop.Excel.Range
            Get
                Dim parts As String() = address.Replace("$", "").Split(":"c)
                If parts.Length > 2 Then Throw New ArgumentException("Not a range address: '" & address & "'.")
                Dim r1, c1, r2, c2 As Integer
                ParseCell(parts(0), r1, c1, If(parts.Length = 2, 1, 0))
                ParseCell(parts(parts.Length - 1), r2, c2, If(parts.Length = 2, 1048576, 0))
                Return New Global.Microsoft.Office.Interop.Excel.Range(Me, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2))
            End Get
        End Property

        ' wholeColumnRow: the row a column-only part stands for (0 where none is allowed).
        Private Shared Sub ParseCell(cell As String, ByRef row As Integer, ByRef col As Integer, wholeColumnRow As Integer)
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(cell.Trim(), "^([A-Za-z]{1,3})([0-9]*)$")
            If Not m.Success Then Throw New ArgumentException("Not a cell address: '" & cell & "'.")
            col = 0
            For Each ch As Char In m.Groups(1).Value.ToUpperInvariant()
                col = col * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            row = If(m.Groups(2).Value = "", wholeColumnRow, CInt(m.Groups(2).Value))
            If row < 1 Then Throw New ArgumentException("Not a cell address: '" & cell & "'.")
        End Sub
    End Class

    Public Class Range
        Private ReadOnly mSheet As Worksheet
        Private ReadOnly mRow1, mCol1, mRow2, mCol2 As Integer

        Friend Sub New(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            mSheet = sheet
            mRow1 = row1 : mCol1 = col1 : mRow2 = row2 : mCol2 = col2
        End Sub

        ' One cell gives its value; several give a 1-based Object(rows, columns).
        Public ReadOnly Property Value As Object
            Get
                If mRow1 = mRow2 AndAlso mCol1 = mCol2 Then Return Cell(mRow1, mCol1)
                Dim arr As Object(,) = CType(Array.CreateInstance(GetType(Object), {mRow2 - mRow1 + 1, mCol2 - mCol1 + 1}, {1, 1}), Object(,))
                For r As Integer = mRow1 To Math.Min(mRow2, mSheet.Rows.Count)
                    For c As Integer = mCol1 To mCol2
                        arr(r - mRow1 + 1, c - mCol1 + 1) = Cell(r, c)
                    Next
                Next
                Return arr
            End Get
        End Property

        Private Function Cell(row As Integer, col As Integer) As Object
            If row > mSheet.Rows.Count Then Return Nothing
            Dim cells As Object() = mSheet.Rows(row - 1)
            Return If(col > cells.Length, Nothing, cells(col - 1))
        End Function
    End Class

End Namespace
