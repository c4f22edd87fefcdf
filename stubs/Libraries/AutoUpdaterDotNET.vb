' Stands in for AutoUpdater.NET (namespace AutoUpdaterDotNET): the update service cannot be reached here,
' so Start checks nothing and reports no update.
Namespace AutoUpdaterDotNET

    Public NotInheritable Class AutoUpdater

        Public Shared Property InstalledVersion As Version

        Public Shared Sub Start(appCast As String)
        End Sub

    End Class

End Namespace
