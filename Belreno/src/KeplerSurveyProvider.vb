Imports System.Net

''' <summary>
''' Kepler and K2 light curves from the MAST archive. Searches use the mission's data_search form
''' with CSV output (a column-name line and a column-type line, then one row per dataset); the
''' light curves are the FITS files of the archive's public folders.
''' </summary>
Public Class KeplerSurveyProvider

    Public Shared ArchiveAddress As String = "https://archive.stsci.edu"

    ' Columns: 0 target id, 1 dataset, 2 quarter or campaign, 3 start, 4 end, 5 Kp, 6 2MASS id,
    ' 7 ra, 8 dec
    Private Const KeplerColumns As String = "ktc_kepler_id,sci_data_set_name,sci_data_quarter,sci_start_time,sci_end_time,kic_kepmag,twoMass_2mass_id,sci_ra,sci_dec"
    Private Const K2Columns As String = "ktc_k2_id,sci_data_set_name,sci_campaign,sci_start_time,sci_end_time,k2_kepmag,twoMass_2mass_id,sci_ra,sci_dec"

    Public Property ParentObsWin As ObsWindow

    Private Shared Function SearchUrl(mission As KeplerMission) As String
        Dim isK2 As Boolean = mission = KeplerMission.K2EPIC
        Return String.Format("{0}/{1}/data_search/search.php?action=Search&outputformat=CSV&coordformat=dec&max_records=2000&selectedColumnsCsv={2}",
            ArchiveAddress, If(isK2, "k2", "kepler"), If(isK2, K2Columns, KeplerColumns))
    End Function

    ''' <summary>
    ''' options.Radius is in degrees. When quarters is given, only datasets of those quarters (or
    ''' campaigns) are kept.
    ''' </summary>
    Public Function SearchByTargetName(name As String, quarters As Byte(), mission As KeplerMission, options As KeplerSearchOptions) As AstroSurveySearchResult(Of KeplerSearchResult)
        Dim url = SearchUrl(mission) & "&target=" & SurveyCsv.Q(name) & "&radius=" & SurveyCsv.Q(CDbl(options.Radius) * 60)
        Return Search(url, mission, quarters)
    End Function

    ''' <summary>
    ''' radius in degrees; ra and dec as typed (degrees or sexagesimal).
    ''' </summary>
    Public Function SearchByCoordinates(ra As String, dec As String, radius As Double, mission As KeplerMission) As AstroSurveySearchResult(Of KeplerSearchResult)
        Dim url = SearchUrl(mission) & "&ra=" & SurveyCsv.Q(ra) & "&dec=" & SurveyCsv.Q(dec) & "&radius=" & SurveyCsv.Q(radius * 60)
        Return Search(url, mission, Nothing)
    End Function

    Private Function Search(url As String, mission As KeplerMission, quarters As Byte()) As AstroSurveySearchResult(Of KeplerSearchResult)
        Dim sres As New AstroSurveySearchResult(Of KeplerSearchResult)
        Try
            sres.Records.AddRange(GroupDatasets(WebUtil.GetStringFromUrl(url, "GET"), mission, quarters))
            sres.Status = SurveyRequestStatus.LOAD_SUCCESS
        Catch ex As Exception
            sres.ErrorMsg = ex.Message
            sres.Status = SurveyRequestStatus.LOAD_FAILED
        End Try
        Return sres
    End Function

    ''' <summary>
    ''' One result per target id, holding its datasets in reply order.
    ''' </summary>
    Public Shared Function GroupDatasets(csv As String, mission As KeplerMission, quarters As Byte()) As List(Of KeplerSearchResult)
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Dim targets As New List(Of KeplerSearchResult)
        For Each c In SurveyCsv.ReadRows(csv, 2)
            Dim quarter As Byte = Byte.Parse(c(2))
            If quarters IsNot Nothing AndAlso Not quarters.Contains(quarter) Then Continue For
            Dim target = targets.Find(Function(t) t.ID = c(0))
            If target Is Nothing Then
                target = New KeplerSearchResult With {.ID = c(0), .Title = If(mission = KeplerMission.K2EPIC, "EPIC ", "KIC ") & c(0),
                    .RA = Double.Parse(c(7), inv), .DEC = Double.Parse(c(8), inv), .Mission = mission}
                targets.Add(target)
            End If
            target.Datasets.Add(New KeplerDatasetMeta With {.DatasetKey = c(1), .Quarter = quarter, .StartDate = c(3), .EndDate = c(4),
                .MedianRMag = If(c(5).Length = 0, 0.0, Double.Parse(c(5), inv)), .TwoMassId = c(6)})
        Next
        Return targets
    End Function

    ''' <summary>
    ''' Downloads each dataset's FITS file and joins their rows into one light curve.
    ''' </summary>
    Public Function SearchByDatasets(datasets As String(), options As KeplerSearchOptions) As AstroSurveyRecord(Of LightCurveCsvModel)
        Dim rec As New AstroSurveyRecord(Of LightCurveCsvModel)
        Dim fluxColumn As String = If(options.FluxType = KeplerFluxType.SAP, "SAP_FLUX", "PDCSAP_FLUX")
        Dim suffix As String = If(options.CadenceType = KeplerCadenceType.SHORT_CADENCE, "_slc.fits", "_llc.fits")
        Try
            Using client As New WebClient()
                For Each key In datasets
                    Dim fits = client.DownloadData(DatasetUrl(key, suffix))
                    rec.LC.InitFromText(FitsLightCurve.ReadRows(fits, fluxColumn, options.FluxUnits = KeplerFluxUnits.MAGNITUDES), True)
                    rec.LC.Notes &= key & " (" & fluxColumn & ")" & Environment.NewLine
                Next
            End Using
            rec.Status = SurveyRequestStatus.LOAD_SUCCESS
        Catch ex As Exception
            rec.ErrorMsg = ex.Message
            rec.Status = SurveyRequestStatus.LOAD_FAILED
        End Try
        Return rec
    End Function

    ''' <summary>
    ''' KPLR011446443-2009131110544 is /pub/kepler/lightcurves/0114/011446443/kplr011446443-
    ''' 2009131110544_llc.fits; KTWO201121245-C01 is /pub/k2/lightcurves/c1/201100000/21000/
    ''' ktwo201121245-c01_llc.fits.
    ''' </summary>
    Public Shared Function DatasetUrl(datasetKey As String, suffix As String) As String
        Dim key As String = datasetKey.ToLowerInvariant()
        Dim id As String = key.Substring(4, 9)
        If key.StartsWith("ktwo") Then
            Dim campaign As Integer = CInt(key.Substring(key.IndexOf("-c") + 2))
            Return String.Format("{0}/pub/k2/lightcurves/c{1}/{2}00000/{3}000/{4}{5}", ArchiveAddress, campaign, id.Substring(0, 4), id.Substring(4, 2), key, suffix)
        End If
        Return String.Format("{0}/pub/kepler/lightcurves/{1}/{2}/{3}{4}", ArchiveAddress, id.Substring(0, 4), id, key, suffix)
    End Function

End Class
