''' <summary>
''' Addresses, request formats and FITS card patterns of the TESS provider. The MAST API takes
''' "request=" plus a URL-encoded JSON request and answers CSV; light curves are FITS files in the
''' MAST per-target folders.
''' </summary>
Partial Public Class TessSurveyProvider

    Public Shared ArchiveAddress As String = "https://archive.stsci.edu"

    Private Shared ReadOnly Property TESS_REQ_URL As String
        Get
            Return TessCutResolver.MastAddress & "/api/v0/invoke"
        End Get
    End Property
    Private Shared ReadOnly Property TESS_COUNT_REQ_URL As String
        Get
            Return TESS_REQ_URL
        End Get
    End Property
    Private Shared ReadOnly Property TESS_LC_DOWNLOAD_URL_FORMAT As String
        Get
            Return ArchiveAddress & "/missions/tess/tid/s{0:0000}/{1}"
        End Get
    End Property

    Private Const TESS_POST_METHOD As String = "POST"
    Private Const TESS_POST_ACCEPT As String = "text/plain"
    Private Const TESS_POST_CONTENT_TYPE As String = "application/x-www-form-urlencoded"
    Private Const TESS_REQ_PARAM_CAT_FORMAT As String = "request="
    ' {0} ra, {1} dec, {2} radius, all in degrees
    Private Const TESS_REQ_FORMAT As String = "{{""service"":""Mast.Catalogs.Tic.Cone"",""params"":{{""ra"":{0},""dec"":{1},""radius"":{2}}},""format"":""csv"",""pagesize"":500}}"
    Private Const TESS_COUNT_POST_METHOD As String = TESS_POST_METHOD
    Private Const TESS_COUNT_POST_ACCEPT As String = TESS_POST_ACCEPT
    Private Const TESS_COUNT_POST_CONTENT_TYPE As String = TESS_POST_CONTENT_TYPE
    Private Const TESS_COUNT_REQ_PARAM_CAT_FORMAT As String = TESS_REQ_PARAM_CAT_FORMAT
    Private Const TESS_COUNT_REQ_FORMAT As String = "{{""service"":""Mast.Caom.Filtered.Position"",""params"":{{""columns"":""COUNT_BIG(*)"",""filters"":[{{""paramName"":""obs_collection"",""values"":[""TESS""]}}],""position"":""{0}, {1}, {2}""}},""format"":""csv""}}"

    ' TIC rows: 0 ID, 1 ra, 2 dec, 5 Tmag, 6 objType, 9-17 HIP, TYC, UCAC, TWOMASS, SDSS, ALLWISE,
    ' GAIA, APASS, KIC, 61 e_Tmag
    Private Const TESS_REQ_COL_QUERY As String = "STAR"
    Private Const TESS_REQ_COL_REC_TITLE As String = "TIC {0}"
    Private Const TESS_REQ_COL_REC_TMAG As String = "{0:0.000}"
    Private Const TESS_REQ_COL_REC_TMAGERR As String = "{0:0.000}"

    Private Const TESS_ID_REGEX_PATTERN As String = "^TIC \d+$"
    Private Const TESS_SURVEY_NAME As String = "TESS: "
    Private Const TESS_LC_ERR_SECTOR_LIMITS_EXCEEDED As String = "{1}sector {0} is outside 1 to {2}."
    Private Const TESS_LC_NOTES_INFO As String = "TESS light curves from MAST (Ricker et al., SPIE, 2014).{0}"
    Private Const TESS_LC_NOTES_SECTOR_STATUS_ERROR As String = "Sector {0}: the light curve could not be loaded.{1}"
    Private Const TESS_LC_NOTES_SUMMARY As String = "{0} obs. in total."
    Private Const TESS_LC_NOT_A_NUMBER As String = "NaN"

    ' The folder listing is reduced to its href="..." links, then split into file names.
    Private Const TESS_LC_DOWNLOAD_REGEX_PATTERN As String = "href=""[^""]+\.fits"""
    Private Const TESS_LC_DOWNLOAD_DIR_SPLIT As String = "href="""
    Private Const TESS_LC_DOWNLOAD_FILE_SPLIT As String = """"
    Private Const TESS_LIGHT_CURVE_120_FILESUFFIX As String = "s_lc.fits"
    Private Const TESS_LIGHT_CURVE_20_FILESUFFIX As String = "fast-lc.fits"
    Private Const TESS_LIGHT_CURVE_DOWNLOAD_PATH_PREFIX As String = ""

    Private Const TESS_BINTABLE_HDU_CARDS_SEPARATOR As String = vbLf
    Private Const TESS_PRIMARY_END_OF_SECTION_REGEX_PATTERN As String = "^END\s"
    Private Const TESS_PRIMARY_HDU_TICID_CARDNAME As String = "TICID"
    Private Const TESS_PRIMARY_HDU_TICID_REGEX_PATTERN As String = "^TICID\s*=\s*(\d+)"
    Private Const TESS_PRIMARY_HDU_OBJID_CARDNAME As String = "OBJID"
    Private Const TESS_PRIMARY_HDU_OBJID_REGEX_PATTERN As String = "^OBJID\s*=\s*(\d+)"
    Private Const TESS_PRIMARY_HDU_SECTOR_CARDNAME As String = "SECTOR"
    Private Const TESS_PRIMARY_HDU_SECTOR_REGEX_PATTERN As String = "^SECTOR\s*=\s*(\d+)"
    ' The time offset is BJDREFI + BJDREFF (2457000 + 0.0 for TESS).
    Private Const TESS_PRIMARY_HDU_TSTART_CARDNAME As String = "BJDREFI"
    Private Const TESS_PRIMARY_HDU_TSTART_REGEX_PATTERN As String = "^BJDREFI\s*=\s*(\d+)"
    Private Const TESS_PRIMARY_HDU_TSTOP_CARDNAME As String = "BJDREFF"
    Private Const TESS_PRIMARY_HDU_TSTOP_REGEX_PATTERN As String = "^BJDREFF\s*=\s*([-+.\dEe]+)"
    ' Row count of the light-curve table.
    Private Const TESS_BINTABLE_HDU_TDIM_CARDNAME As String = "NAXIS2"
    Private Const TESS_BINTABLE_HDU_TDIM_REGEX_PATTERN As String = "^NAXIS2\s*=\s*(\d+)"
    Private Const TESS_BINTABLE_HDU_OBJECT_CARDNAME As String = "OBJECT"
    Private Const TESS_BINTABLE_HDU_INSTRUMENT_CARDNAME As String = "INSTRUME"
    Private Const TESS_BINTABLE_HDU_INSTRUMENT_REGEX_PATTERN As String = "^INSTRUME\s*=\s*'([^']*)'"

End Class
