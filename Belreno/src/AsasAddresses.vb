''' <summary>
''' ASAS-3 catalogue: a star's photometry file is ASASWebAddress &amp; id ("hhmmss+ddmm.m") &amp;
''' ASASFileExt; the same suffix names the downloaded copy.
''' </summary>
Public Module AsasAddresses
    Public ASASWebAddress As String = "http://www.astrouw.edu.pl/cgi-asas/asas_cgi_get_data?"
    Public Const ASASFileExt As String = ",asas3"
End Module
