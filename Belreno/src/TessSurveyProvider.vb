' Queries a remote catalogue for stars around a sky position, and downloads and decodes
' light-curve files for a target id sector by sector. A search by id first resolves coordinates
' through TessCutResolver. It then posts a cone query and turns each catalogue row into a
' TessSearchResult. Each result gets the sectors from the TessTargets cache that also appear in
' the sector list loaded for the cone. For light curves, GetTessLcDownloadUrl finds the file in a
' remote directory listing, the bytes are buffered in memory, and ProcessTessLc walks the FITS
' headers and then the fixed-width binary rows, appending CSV text to one shared
' LightCurveCsvModel. Each result status becomes LOAD_SUCCESS only if it is still INITIAL after
' every step.
Option Compare Text

Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Net

Public Class TessSurveyProvider

	Sub New()
			' ServicePointManager is process-wide, so constructing a provider changes the allowed
			' TLS versions for every later HttpWebRequest and WebClient in the application, not
			' just this class's requests.
			ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
	End Sub

	''' <summary>
	''' Resolves a designation to coordinates. Success requires the resolver to return a non-empty
	''' designation, any exception becomes FAILED instead of propagating, and only RA, DEC and
	''' Status are filled.
	''' </summary>
	Public Function CheckCoverage(designation As String) As TessCoverage
		Dim tessCoverageResult As TessCoverage = New TessCoverage()
		Try
				Dim targetObject As SkyObject = TessCutResolver.InternalGetTargetRADEC(designation)
				If Not String.IsNullOrEmpty(targetObject.Designation) Then
					tessCoverageResult.RA = targetObject.RA
					tessCoverageResult.DEC = targetObject.DEC
					tessCoverageResult.Status = TessCoverageResolverStatus.SUCCESS
				Else
					tessCoverageResult.Status = TessCoverageResolverStatus.FAILED
				End If
		Catch ex As Exception
				tessCoverageResult.Status = TessCoverageResolverStatus.FAILED
		End Try
		Return tessCoverageResult
	End Function

	''' <summary>
	''' Because options is ByRef, a caller that passes Nothing gets the defaults written back into
	''' its own variable. An id that can't be resolved returns the preset LOAD_FAILED result without
	''' any catalogue request.
	''' </summary>
	Public Function Search(TicId As String, Optional ByRef options As TessSearchOptions = Nothing) As AstroSurveySearchResult(Of TessSearchResult)
			If options Is Nothing Then
				options = TessSearchOptions.GetDefaults()
			End If

			Dim result As AstroSurveySearchResult(Of TessSearchResult) = New AstroSurveySearchResult(Of TessSearchResult) With {
				.Status = SurveyRequestStatus.LOAD_FAILED
			}

			Dim coverage = CheckCoverage(TicId)
			If TessCoverageResolverStatus.SUCCESS.Equals(coverage.Status) Then
				result = InternalSearchByCoordinates(coverage.RA, coverage.DEC, options)
			End If

			Return result
	End Function


		''' <summary>
		''' Radius is in arcminutes, like options.Radius, so the default 0.5 becomes 0.5/60 ≈
		''' 0.00833 degrees in the query.
		''' </summary>
		Public Function Search(ra As Double, dec As Double, Optional radius As Double = 0.5) As AstroSurveySearchResult(Of TessSearchResult)
			Dim options As TessSearchOptions = TessSearchOptions.GetDefaults()
			options.Radius = radius
			Return InternalSearchByCoordinates(ra, dec, options)
		End Function

		''' <summary>
		''' Posts a cone query, skips the first five non-empty response lines as header, and maps
		''' each qualifying comma-separated row to a TessSearchResult.
		''' </summary>
		Private Function InternalSearchByCoordinates(ra As Double, dec As Double, ByRef options As TessSearchOptions) As AstroSurveySearchResult(Of TessSearchResult)
			Dim surveyRecord As AstroSurveySearchResult(Of TessSearchResult) = New AstroSurveySearchResult(Of TessSearchResult)()
			surveyRecord.RAcenter = ra
			surveyRecord.DECcenter = dec
			surveyRecord.Radius = options.Radius 'arcmin

			'' execute a webrequest
			Dim requestQueryFormat As String = TESS_REQ_FORMAT
			Dim requestUrl As String = TESS_REQ_URL
			Dim request As HttpWebRequest = WebRequest.Create(requestUrl)
			request.CookieContainer = request.CookieContainer
			request.Method = TESS_POST_METHOD
			request.Accept = TESS_POST_ACCEPT
			request.ContentType = TESS_POST_CONTENT_TYPE

			Dim sbuf As StringBuilder = New StringBuilder()

			' The query format receives RA, DEC and the radius converted from arcminutes to
			' degrees; the whole query is then URL-encoded and appended to the parameter prefix.
			sbuf.Append(TESS_REQ_PARAM_CAT_FORMAT & WebUtility.UrlEncode(String.Format(requestQueryFormat, ra, dec, options.Radius * 1.0 / 60)))
			Dim postData As Byte() = Encoding.UTF8.GetBytes(sbuf.ToString())
			' ContentLength must be set before GetRequestStream. The body is sent outside the Try,
			' so a failure while connecting or writing reaches the caller as an exception, not as
			' a LOAD_FAILED result.
			request.ContentLength = postData.Length

			Dim requestStream As Stream = request.GetRequestStream()
			requestStream.Write(postData, 0, postData.Length)
			requestStream.Close()

			Try
				Dim responseStr As String = String.Empty
				Using response = request.GetResponse()
					Using reader = New StreamReader(response.GetResponseStream(), Encoding.UTF8)
						responseStr = reader.ReadToEnd()
					End Using
				End Using

				Dim lines As Integer = 5
				' Splitting on LF with empty entries removed means blank lines don't count toward
				' the five header lines skipped below.
				Dim records As String() = responseStr.Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)


				'' load tess sectors
				Dim tessSectors As TessSector()
				' Sectors are fetched only when at least one line follows the five header lines.
				' Otherwise tessSectors stays Nothing, which the sector loop never sees because no
				' data row follows.
				If records.Length > 5 Then
					tessSectors = TessCutResolver.GetTessSectors(ra, dec, options.Radius * 1.0 / 60)
				End If

				For Each record As String In records
					If lines > 0 Then
						lines = lines - 1
						Continue For
					End If

					Dim values As String() = record.Split(","c)
					' Rows with fewer than 20 fields, or whose seventh field differs from
					' TESS_REQ_COL_QUERY, are ignored.
					If values.Length < 20 Or Not TESS_REQ_COL_QUERY.Equals(values(6)) Then
						Continue For
					End If

					Dim ticid As Integer = Convert.ToInt32(values(0))
					Dim tessSectorsResults = New List(Of TessSectorResult)
					Dim cache = TessTargets.Cache.GetInstance()
					' The cache maps a catalogue id to an array of sector codes; ids missing from
					' the cache or holding an empty array get no sectors.
					If cache.Targets.ContainsKey(ticid) AndAlso cache.Targets(ticid).Length > 0 Then
						Dim arr As Byte()
						arr = cache.Targets(ticid)
						For Each v As Byte In arr
							Dim letSector As Byte = v
							Dim cadence = TessCadenceType.LONG_CADENCE
							' A code above 128 flags short cadence, and XOR 128 strips the flag.
							' For example, 141 gives sector 13 with short cadence, while 13 gives
							' sector 13 with long cadence; exactly 128 stays long cadence as
							' sector 128.
							If v > 128 Then
								letSector = (v Xor 128)
								cadence = TessCadenceType.SHORT_CADENCE
							End If
							' Only sectors present in the list loaded for this cone are kept, so a
							' code with no matching sector is dropped without notice.
							For Each knownSector As TessSector In tessSectors
								If knownSector.Sector = letSector Then
									tessSectorsResults.Add(New TessSectorResult(knownSector, cadence))
								End If
							Next
						Next
					End If

						'' prepare tess search result
						Dim searchResult As TessSearchResult = New TessSearchResult() With {
								.ID = CStr(ticid),
								.Title = String.Format(TESS_REQ_COL_REC_TITLE, ticid),
								.RA = Convert.ToDouble(values(1)),
								.DEC = Convert.ToDouble(values(2)),
								.MedianMag = Convert.ToDouble(String.Format(TESS_REQ_COL_REC_TMAG, Convert.ToDouble(values(5)))),
								.MedianErr = Convert.ToDouble(String.Format(TESS_REQ_COL_REC_TMAGERR, Convert.ToDouble(values(61))))
						}
						' Fields 9 through 17 are copied verbatim as cross-match identifiers. The
						' magnitude and error set above pass through format strings and are parsed
						' back, so those formats set their precision.
						searchResult.CrossMatching.HipparcosId = values(9)
						searchResult.CrossMatching.TychoId = values(10)
						searchResult.CrossMatching.Ucac4Id = values(11)
						searchResult.CrossMatching.TwoMassId = values(12)
						searchResult.CrossMatching.SdssId = values(13)
						searchResult.CrossMatching.AllWiseId = values(14)
						searchResult.CrossMatching.GaiaDr2Id = values(15)
						searchResult.CrossMatching.ApassId = values(16)
						searchResult.CrossMatching.KeplerId = values(17)
						searchResult.Sectors = tessSectorsResults.ToArray()
						' Each record is added as soon as it is built, so rows parsed before an
						' exception stay in Records even though Status becomes LOAD_FAILED.
						surveyRecord.Records.Add(searchResult)
				Next

			Catch ex As Exception
				' Any download or parse error fails the whole search and keeps only the exception
				' message.
				Dim msg As String = ex.Message
				surveyRecord.ErrorMsg = msg
				surveyRecord.Status = SurveyRequestStatus.LOAD_FAILED
			End Try

			' Promotes to LOAD_SUCCESS only if no step set another status.
			If surveyRecord.Status.Equals(SurveyRequestStatus.INITIAL) Then
				surveyRecord.Status = SurveyRequestStatus.LOAD_SUCCESS
			End If

			Return surveyRecord
		End Function

		''' <summary>
		''' Posts the count query and returns the first line after the five header lines as an
		''' integer. It returns -1 when there is no such line or when reading or parsing fails.
		''' Radius is in arcminutes, as in Search.
		''' </summary>
		Public Function AvailableObservations(ra As Double, dec As Double, radius As Double) As Integer
			Dim requestQueryFormat As String = TESS_COUNT_REQ_FORMAT
			Dim requestUrl As String = TESS_COUNT_REQ_URL
			Dim request As HttpWebRequest = WebRequest.Create(requestUrl)
			request.CookieContainer = New CookieContainer()
			request.Method = TESS_COUNT_POST_METHOD
			request.Accept = TESS_COUNT_POST_ACCEPT
			request.ContentType = TESS_COUNT_POST_CONTENT_TYPE

			Dim sbuff As StringBuilder = New StringBuilder()
			sbuff.Append(TESS_COUNT_REQ_PARAM_CAT_FORMAT & WebUtility.UrlEncode(String.Format(requestQueryFormat, ra, dec, radius * 1.0 / 60)))
			Dim postData As Byte() = Encoding.UTF8.GetBytes(sbuff.ToString())
			request.ContentLength = postData.Length

			' As in the search request, errors while sending the body are not caught here.
			Dim requestStream As Stream = request.GetRequestStream()
			requestStream.Write(postData, 0, postData.Length)
			requestStream.Close()

			Try
				Dim responseStr As String = String.Empty
				Using response = request.GetResponse()
					Using reader = New StreamReader(response.GetResponseStream(), Encoding.UTF8)
						responseStr = reader.ReadToEnd()
					End Using
				End Using

				Dim lines As Integer = 5
				Dim records As String() = responseStr.Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)

				For Each record As String In records
					If lines > 0 Then
						lines = lines - 1
						Continue For
					End If

					' Trim removes surrounding whitespace, including a CR left by CRLF endings; a
					' non-numeric line throws and yields -1.
					Return Convert.ToInt32(record.Trim())
				Next
			Catch ex As Exception
				Return -1
			End Try
			Return -1
		End Function

		''' <summary>
		''' Downloads and decodes each requested sector into one LightCurveCsvModel, summing the
		''' parsed rows into a closing note.
		''' </summary>
		Public Function GetLightCurve(ticId As String, sectors() As Byte, Optional options As TessSearchOptions = Nothing) As AstroSurveyRecord(Of LightCurveCsvModel)
			If options Is Nothing Then
				options = TessSearchOptions.GetDefaults()
			End If

			''normalize tic id
			If New Regex(TESS_ID_REGEX_PATTERN).IsMatch(ticId) Then
				' When the id matches TESS_ID_REGEX_PATTERN, its first four characters are
				' dropped, leaving the part used in file paths and names.
				ticId = ticId.Substring(4)
			End If

			Dim NOTES_SECTOR_STATUS As String = "Tess, the Transiting Exoplanet Survey Satellite (Ricker et al., SPIE, 2014),  MAST: https://dx.doi.org/10.17909/t9-nmc8-f686." & Environment.NewLine & "Data in Sector {0} is not available from MAST."
			Dim surveyName As String = TESS_SURVEY_NAME
			Dim surveyRecord As AstroSurveyRecord(Of LightCurveCsvModel) = New AstroSurveyRecord(Of LightCurveCsvModel)()
			surveyRecord.Status = SurveyRequestStatus.INITIAL
			surveyRecord.LC.Notes = String.Format(TESS_LC_NOTES_INFO, Environment.NewLine)
			Dim records As Integer = 0

			' After the first failure the status is no longer INITIAL, so the remaining sectors
			' are skipped without being downloaded.
			For Each letSector As Byte In sectors
				If Not surveyRecord.Status.Equals(SurveyRequestStatus.INITIAL) Then
					Continue For
				End If

				' Valid sectors run from 1 through TessMetadata.NumberOfSectors; because the value
				' is a Byte, only 0 fails the lower bound.
				If letSector < 1 Or letSector > TessMetadata.NumberOfSectors Then
					surveyRecord.LC.Notes &= String.Format(NOTES_SECTOR_STATUS, letSector, Environment.NewLine, TessMetadata.NumberOfSectors)
					surveyRecord.ErrorMsg = String.Format(TESS_LC_ERR_SECTOR_LIMITS_EXCEEDED, letSector, surveyName, TessMetadata.NumberOfSectors)
					surveyRecord.Status = SurveyRequestStatus.LOAD_FAILED
					Continue For
				End If

				Try
					Dim downloadUrl As String = GetTessLcDownloadUrl(ticId, letSector, options)
					Using client = New WebClient()
						' The whole file is buffered in memory because ProcessTessLc reads it as a
						' MemoryStream.
						Dim rawBytes As Byte() = client.DownloadData(downloadUrl)
						Dim length As Int32 = rawBytes.Length

						Using lcStream = New MemoryStream(rawBytes)
							records += ProcessTessLc(letSector, lcStream, surveyRecord.LC, options)
						End Using
					End Using

				Catch ex As Exception
					' Missing files, network errors and parse errors all land here: a note names
					' the sector, and the error message is prefixed with the survey name.
					Dim msg As String = ex.Message
					surveyRecord.LC.Notes &= String.Format(TESS_LC_NOTES_SECTOR_STATUS_ERROR, letSector, Environment.NewLine)
					surveyRecord.ErrorMsg = surveyName & msg
					surveyRecord.Status = SurveyRequestStatus.LOAD_FAILED
				End Try
			Next

			If surveyRecord.Status.Equals(SurveyRequestStatus.INITIAL) Then
				surveyRecord.Status = SurveyRequestStatus.LOAD_SUCCESS
			End If

			' The summary counts only rows that were written, across all processed sectors.
			surveyRecord.LC.Notes &= String.Format(TESS_LC_NOTES_SUMMARY, records)
			Return surveyRecord
		End Function

		''' <summary>
		''' Reads FITS header cards until two section ends have been seen and the card count is a
		''' multiple of 36. It then reads tabDim fixed-width big-endian rows, appends those with a
		''' usable magnitude to lc as CSV, and returns how many it wrote.
		''' </summary>
		Private Function ProcessTessLc(sector As Byte, ByRef fitsStream As MemoryStream, ByRef lc As LightCurveCsvModel, ByRef options As TessSearchOptions) As Integer
			Dim hdus As Integer = 0
			Dim blocks As Integer = 0
			Dim records As Integer = 0
			Dim ticId As String = ""
			Dim objectId As String = ""
			Dim SectorStr As String = ""
			Dim Tstart As Double = 0.0
			Dim Tstop As Double = 0.0
			Dim tabDim As Integer = 0
			Dim buff As StringBuilder = New StringBuilder()
			' Maps each header card name to a regex whose first group captures that card's value.
			Dim FetchHeader As Dictionary(Of String, Regex) = New Dictionary(Of String, Regex)()
			FetchHeader.Add(TESS_PRIMARY_HDU_TICID_CARDNAME, New Regex(TESS_PRIMARY_HDU_TICID_REGEX_PATTERN))
			FetchHeader.Add(TESS_PRIMARY_HDU_OBJID_CARDNAME, New Regex(TESS_PRIMARY_HDU_OBJID_REGEX_PATTERN))
			FetchHeader.Add(TESS_PRIMARY_HDU_SECTOR_CARDNAME, New Regex(TESS_PRIMARY_HDU_SECTOR_REGEX_PATTERN))
			FetchHeader.Add(TESS_PRIMARY_HDU_TSTART_CARDNAME, New Regex(TESS_PRIMARY_HDU_TSTART_REGEX_PATTERN))
			FetchHeader.Add(TESS_PRIMARY_HDU_TSTOP_CARDNAME, New Regex(TESS_PRIMARY_HDU_TSTOP_REGEX_PATTERN))
			FetchHeader.Add(TESS_BINTABLE_HDU_TDIM_CARDNAME, New Regex(TESS_BINTABLE_HDU_TDIM_REGEX_PATTERN))
			FetchHeader.Add(TESS_BINTABLE_HDU_OBJECT_CARDNAME, New Regex("OBJECT\s*=\s*'([^/]+)'\s*/"))
			FetchHeader.Add(TESS_BINTABLE_HDU_INSTRUMENT_CARDNAME, New Regex(TESS_BINTABLE_HDU_INSTRUMENT_REGEX_PATTERN))
			Dim b4 As Byte() = New Byte(4) {}
			Dim b8 As Byte() = New Byte(8) {}
			Dim b76 As Byte() = New Byte(76) {}
			Dim b80 As Byte() = New Byte(80) {}
			Dim responseStr As String = ""

			' FITS headers fill 2880-byte blocks of 36 cards of 80 bytes, so looping until blocks
			' Mod 36 is 0 and two end cards were seen leaves the stream at the start of the table
			' data. For example, a 36-card primary header plus a 180-card table header stops at
			' 216 cards. Past 300 cards without an end card, the scan stops wherever the stream
			' is.
			While blocks Mod 36 > 0 Or hdus < 2
				Dim card As String
				fitsStream.Read(b80, 0, 80)
				blocks += 1
				' Each card is 80 bytes. The text is trimmed before key matching, but the
				' end-of-section test runs on the untrimmed bytes.
				card = Encoding.UTF8.GetString(b80).Trim()
				responseStr &= TESS_BINTABLE_HDU_CARDS_SEPARATOR & card

				If New Regex(TESS_PRIMARY_END_OF_SECTION_REGEX_PATTERN).IsMatch(Encoding.UTF8.GetString(b80)) Then
					hdus += 1
				ElseIf blocks > 300 Then
					Exit While
				Else

					' A cheap substring pre-check, so the regexes run only on cards that contain
					' one of the key names.
					If Array.Exists(FetchHeader.Keys.ToArray(), Function(x) Not (card.IndexOf(x) = -1)) Then

						For Each key As String In FetchHeader.Keys

							Dim cardMatch As Match = FetchHeader(key).Match(card)

							If Not cardMatch.Success Then
								Continue For
							End If

							' Option Compare Text makes the Select Case below compare key names
							' case-insensitively. A card value that fails conversion throws out of
							' this method.
							Dim value As String = cardMatch.Groups(1).Value.Trim()

							Select key
							Case TESS_BINTABLE_HDU_TDIM_CARDNAME
								tabDim = Convert.ToInt32(value)
							Case TESS_PRIMARY_HDU_TSTART_CARDNAME
								Tstart = Convert.ToDouble(value)
							Case TESS_PRIMARY_HDU_TSTOP_CARDNAME
								Tstop = Convert.ToDouble(value)
							Case TESS_PRIMARY_HDU_TICID_CARDNAME
								ticId = Convert.ToDouble(value)
							Case TESS_PRIMARY_HDU_OBJID_CARDNAME
								objectId = Convert.ToDouble(value)
							Case TESS_BINTABLE_HDU_OBJECT_CARDNAME
								lc.Title = value
							End Select
						Next
					End If
				End If
			End While

			' The sum of the two header values parsed above (0 when absent), added to every row
			' time.
			Dim timeOffsetFix As Double = Tstart + Tstop

			' Each row is 100 bytes: an 8-byte time, a 4-byte value, then 88 bytes from which flux
			' and its error are taken. Both branches must consume the same 88 bytes so the next
			' row starts aligned.
			For i As Integer = 1 To tabDim
				Dim tim_i As Double = ReadDouble(fitsStream, b8, 8)
				Dim dq_i As Single = ReadFloat(fitsStream, b4, 4)
				Dim mag_i As Single = 0
				Dim min_i As Single = 0

				' SAP flux sits right after a background value; otherwise flux and error are taken
				' after skipping 20 bytes.
				If TessFluxType.SAP.Equals(options.FluxType) Then
					Dim sap_bkg_i As Single = ReadFloat(fitsStream, b4, 4)
					mag_i = ReadFloat(fitsStream, b4, 4)
					min_i = ReadFloat(fitsStream, b4, 4)
					fitsStream.Read(b76, 0, 76)
				Else
					fitsStream.Read(b76, 0, 20)
					mag_i = ReadFloat(fitsStream, b4, 4)
					min_i = ReadFloat(fitsStream, b4, 4)
					fitsStream.Read(b76, 0, 60)
				End If

				' Gives the row time plus the header offset; for JD_UTC, the 4-byte value and a
				' seconds offset are also subtracted.
				Dim timeinMjd As Double = GetTimeInMjd(tim_i, timeOffsetFix, dq_i, options.TimeUnits)
				Dim mag As Double, fMag As Double

				' In magnitude mode, flux 1000 and error 10 give 20.44 − 7.5 = 12.94 and about
				' 0.0109.
				If TessFluxUnits.MAGNITUDES.Equals(options.FluxUnits) Then
					mag = ToMagnitude(mag_i)
					fMag = ToFMag(min_i, mag_i)
				Else
					mag = mag_i
					fMag = min_i
				End If

				' Rows whose magnitude formats to the not-a-number marker are skipped and not
				' counted.
				If TESS_LC_NOT_A_NUMBER.Equals(String.Format("{0:.0000}", mag)) Then
					Continue For
				End If

				buff.AppendLine(String.Format("{0:.000000},{1:0.00000},{2:0.00000}", timeinMjd, mag, fMag))
				records += 1
			Next

			' The sector dates for the note come from TessCutResolver, not from the header times.
			Dim sect As TessSector = TessCutResolver.GetTessSector(sector)
			lc.Notes &= String.Format("Sector {0}: {1} obs. between {2} and {3}{4}", sector, records, sect.StartDate, sect.EndDate, Environment.NewLine)
			lc.InitFromText(buff, True)
			Return records
		End Function

		''' <summary>
		''' Returns 69.184, 68.184 or 67.184 by threshold, and 0 for values at or below 2456109.5
		''' because the variable defaults to 0. The caller divides by 86400, so 69.184 becomes about
		''' 0.000801 days.
		''' </summary>
		Private Function GetJulianOffset(mjd As Double) As Double
			Dim julianOffset As Double

			If mjd > 2457754.5 Then
				julianOffset = 69.184
			ElseIf mjd > 2457204.5 Then
				julianOffset = 68.184
			ElseIf mjd > 2456109.5 Then
				julianOffset = 67.184
			End If

			Return julianOffset
		End Function

		''' <summary>
		''' For units other than JD_UTC, returns tim + toffset unchanged. For JD_UTC, tim + toffset
		''' = 2458000.0 with dq = 0 gives 2458000.0 − 69.184/86400 ≈ 2457999.999199.
		''' </summary>
		Private Function GetTimeInMjd(tim As Double, toffset As Double, dq As Double, timeUnits As TessTimeUnits) As Double
			Dim mjd As Double = tim + toffset

			If TessTimeUnits.JD_UTC.Equals(timeUnits) Then
				''tjd => JD (UTC)
				mjd = tim + toffset - dq - GetJulianOffset(tim + toffset) / 86400
			End If

			Return mjd
		End Function

		Private Function ToMagnitude(mag_i As Double) As Double
			' Zero flux makes Log10 return −Infinity, so the result is +Infinity; negative flux
			' gives NaN.
			Return 20.44 - 2.5 * Math.Log10(mag_i)
		End Function

		Private Function ToFMag(magstd As Double, mag_i As Double) As Double
			' The factor 2.5/ln 10 ≈ 1.0857 turns relative flux error into magnitude error; zero
			' flux divides by zero.
			Return 2.5 / Math.Log(10) * magstd / mag_i
		End Function

		''' <summary>
		''' FITS data is big-endian, so reversing the first n bytes lets BitConverter decode them on
		''' a little-endian host. The buffer is reused between calls.
		''' </summary>
		Private Function ReadDouble(input As MemoryStream, ByRef b As Byte(), n As Byte) As Double
			input.Read(b, 0, n)
			Array.Reverse(b, 0, n)
			Return BitConverter.ToDouble(b, 0)
		End Function

		''' <summary>
		''' Applies the same byte reversal as ReadDouble, for 4-byte floats.
		''' </summary>
		Private Function ReadFloat(input As MemoryStream, ByRef b As Byte(), n As Byte) As Single
			input.Read(b, 0, n)
			Array.Reverse(b, 0, n)
			Return BitConverter.ToSingle(b, 0)
		End Function

		''' <summary>
		''' Builds the listing directory from the id padded to 16 digits in four 4-digit groups, so
		''' 12345 gives 0000/0000/0001/2345. It then picks the first listed entry that ends with the
		''' cadence suffix and contains the id.
		''' </summary>
		Private Function GetTessLcDownloadUrl(ticId As String, sector As Byte, options As TessSearchOptions) As String
			Dim ticIdPad As String = ticId.PadLeft(16, "0"c)
			ticIdPad = ticIdPad.Insert(4, "/").Insert(9, "/").Insert(14, "/")
			Dim strURL As String = String.Format(TESS_LC_DOWNLOAD_URL_FORMAT, sector, ticIdPad)
			Dim HTML As String = WebUtil.GrabPageDoc(strURL, TESS_LC_DOWNLOAD_REGEX_PATTERN)
			Dim folders As String() = HTML.Split(New String() {TESS_LC_DOWNLOAD_DIR_SPLIT}, StringSplitOptions.RemoveEmptyEntries)
			' The long-cadence suffix is the default; only SHORT_CADENCE switches to the other
			' suffix.
			Dim cadence As String = TESS_LIGHT_CURVE_120_FILESUFFIX
			If TessCadenceType.SHORT_CADENCE.Equals(options.CadenceType) Then
				cadence = TESS_LIGHT_CURVE_20_FILESUFFIX
			End If

			Dim fileName As String = String.Empty

			For Each folder As String In folders
				Dim entryName As String = folder.Split(New String() {TESS_LC_DOWNLOAD_FILE_SPLIT}, StringSplitOptions.RemoveEmptyEntries)(0)

				If Not entryName.EndsWith(cadence) Then
					Continue For
				End If

				' Matches on the unpadded id, so the first suffix-matching entry whose name
				' contains these digits wins.
				If entryName.Contains(ticId) Then
					fileName = TESS_LIGHT_CURVE_DOWNLOAD_PATH_PREFIX & entryName
					Exit For
				End If
			Next

			If String.IsNullOrEmpty(fileName) Then
				' Thrown when no entry matches; GetLightCurve catches it and marks that sector as
				' failed.
				Throw New FileNotFoundException(String.Format("No light curve file for {0} in sector {1}.", ticId, sector))
			End If

			Dim url = strURL & "/" & fileName
			Return url
		End Function
	End Class
