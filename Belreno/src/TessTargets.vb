Imports System.IO

''' <summary>
''' The TESS sector cache on disk: for each TIC id the sector codes in which it has a light
''' curve (sector, plus 128 for short cadence).
''' </summary>
Public NotInheritable Class TessTargets

    Public Shared ReadOnly Property CacheFolder As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Belreno", "TESS")
        End Get
    End Property

    Public NotInheritable Class Cache

        Private Shared mInstance As Cache

        Public ReadOnly Property Targets As New Dictionary(Of Integer, Byte())

        Public Shared ReadOnly Property FileName As String
            Get
                Return Path.Combine(CacheFolder, "targets.csv")
            End Get
        End Property

        ''' <summary>
        ''' Loads the cache file once; each line is "ticid,code,code,...".
        ''' </summary>
        Public Shared Function GetInstance() As Cache
            If mInstance Is Nothing Then
                Dim c As New Cache
                If File.Exists(FileName) Then
                    For Each line In File.ReadAllLines(FileName)
                        Dim cols = line.Split(","c)
                        Dim tic As Integer
                        If cols.Length < 2 OrElse Not Integer.TryParse(cols(0), tic) Then Continue For
                        c.Targets(tic) = cols.Skip(1).Select(Function(v) Byte.Parse(v)).ToArray()
                    Next
                End If
                mInstance = c
            End If
            Return mInstance
        End Function

    End Class

End Class
