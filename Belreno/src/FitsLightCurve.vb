Imports System.Text

''' <summary>
''' Reads the light-curve table (first binary-table extension) of a Kepler/K2 FITS file: header
''' cards of 80 bytes in 2880-byte blocks, then big-endian rows of NAXIS1 bytes.
''' </summary>
Public NotInheritable Class FitsLightCurve

    Private Const BlockSize As Integer = 2880

    ''' <summary>
    ''' Rows "time,value,error" with time = TIME + BJDREFI + BJDREFF; rows with a NaN time or flux
    ''' are left out. With magnitudes the flux becomes 12 - 2.5 log10(flux / 1.74e5) (Kepler
    ''' magnitude scale) and the error 1.0857 error / flux.
    ''' </summary>
    Public Shared Function ReadRows(fits As Byte(), fluxColumn As String, magnitudes As Boolean) As StringBuilder
        Dim pos As Integer = 0
        SkipHeader(fits, pos, Nothing)
        Dim cards As New Dictionary(Of String, String)
        SkipHeader(fits, pos, cards)

        Dim offsets As New Dictionary(Of String, Integer)
        Dim offset As Integer = 0
        For n As Integer = 1 To CInt(cards("TFIELDS"))
            offsets(cards("TTYPE" & n)) = offset
            offset += FieldSize(cards("TFORM" & n))
        Next
        Dim rowSize As Integer = CInt(cards("NAXIS1"))
        Dim timeRef As Double = CardValue(cards, "BJDREFI") + CardValue(cards, "BJDREFF")
        Dim inv = Globalization.CultureInfo.InvariantCulture

        Dim sb As New StringBuilder
        For r As Integer = 0 To CInt(cards("NAXIS2")) - 1
            Dim row As Integer = pos + r * rowSize
            Dim t As Double = ReadDouble(fits, row + offsets("TIME"))
            Dim flux As Double = ReadSingle(fits, row + offsets(fluxColumn))
            Dim err As Double = ReadSingle(fits, row + offsets(fluxColumn & "_ERR"))
            If Double.IsNaN(t) OrElse Double.IsNaN(flux) Then Continue For
            If magnitudes Then
                err = 2.5 / Math.Log(10) * err / flux
                flux = 12 - 2.5 * Math.Log10(flux / 174000.0)
            End If
            sb.AppendLine(String.Format(inv, "{0:0.000000},{1:0.00000},{2:0.00000}", t + timeRef, flux, err))
        Next
        Return sb
    End Function

    ''' <summary>
    ''' Moves pos past one header (to the block after its END card), keeping its cards.
    ''' </summary>
    Private Shared Sub SkipHeader(fits As Byte(), ByRef pos As Integer, cards As Dictionary(Of String, String))
        Do
            Dim card As String = Encoding.ASCII.GetString(fits, pos, 80)
            pos += 80
            If card.StartsWith("END ") Then Exit Do
            If cards IsNot Nothing AndAlso card.Length > 10 AndAlso card.Substring(8, 2) = "= " Then
                Dim value As String = card.Substring(10)
                If value.TrimStart.StartsWith("'") Then
                    value = value.Trim.Substring(1)
                    value = value.Substring(0, value.IndexOf("'"c))
                ElseIf value.Contains("/") Then
                    value = value.Substring(0, value.IndexOf("/"c))
                End If
                cards(card.Substring(0, 8).Trim) = value.Trim
            End If
        Loop
        pos = CInt(Math.Ceiling(pos / BlockSize)) * BlockSize
    End Sub

    Private Shared Function CardValue(cards As Dictionary(Of String, String), key As String) As Double
        If Not cards.ContainsKey(key) Then Return 0
        Return Double.Parse(cards(key), Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Bytes of a TFORM such as "D", "E", "J", "16A" or "2D".
    ''' </summary>
    Private Shared Function FieldSize(tform As String) As Integer
        Dim digits As String = New String(tform.TakeWhile(AddressOf Char.IsDigit).ToArray())
        Dim repeat As Integer = If(digits.Length = 0, 1, CInt(digits))
        Select Case tform.Substring(digits.Length, 1)
            Case "L", "B", "A" : Return repeat
            Case "X" : Return (repeat + 7) \ 8
            Case "I" : Return 2 * repeat
            Case "J", "E" : Return 4 * repeat
            Case "K", "D", "C" : Return 8 * repeat
            Case "M" : Return 16 * repeat
            Case Else : Throw New FormatException("TFORM " & tform)
        End Select
    End Function

    Private Shared Function ReadDouble(fits As Byte(), at As Integer) As Double
        Dim b(7) As Byte
        Array.Copy(fits, at, b, 0, 8)
        Array.Reverse(b)
        Return BitConverter.ToDouble(b, 0)
    End Function

    Private Shared Function ReadSingle(fits As Byte(), at As Integer) As Single
        Dim b(3) As Byte
        Array.Copy(fits, at, b, 0, 4)
        Array.Reverse(b)
        Return BitConverter.ToSingle(b, 0)
    End Function

End Class
