' Reads observations saved as XML in an older layout (jd, mag, mag_error, phi) and copies them
' into PerWindow.pObservation records. Each record also gets the black color, which the old layout
' lacks. BigN is the last index, so both arrays hold BigN+1 elements.
Imports System.Xml.Serialization


Public Class PerWinReadOldAarray


    Public Function ReadOldArray(ByVal ArrayStr As String, ByVal BigN As Long) As PerWindow.pObservation()
        Dim newArray(BigN) As PerWindow.pObservation

        Dim oldArray(BigN) As pObservation

        ReadMyOldArrayFromXML(ArrayStr, oldArray)

        'Convert old array to new array
        For i As Long = 0 To BigN
            newArray(i).jd = oldArray(i).jd
            newArray(i).mag = oldArray(i).mag
            newArray(i).mag_error = oldArray(i).mag_error
            newArray(i).phi = oldArray(i).phi
            newArray(i).obscolor = Color.Black
        Next

        ReDim oldArray(1)

        Return newArray
    End Function
    ''' <summary>
    ''' ByRef lets the deserialized array replace the caller's; on failure the exception is logged
    ''' and the caller keeps its zero-filled array.
    ''' </summary>
    Private Sub ReadMyOldArrayFromXML(ByVal str As String, ByRef myarray() As pObservation)
        Try


            Dim serialStream As New IO.StringReader(str)

            Dim xmlserial As New XmlSerializer(myarray.GetType)
            myarray = xmlserial.Deserialize(serialStream)
            serialStream.Dispose()
        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub

    Public Structure pObservation

        Public jd As Double
        Public mag As Double

        Public mag_error As Double
        Public phi As Double

    End Structure


End Class
