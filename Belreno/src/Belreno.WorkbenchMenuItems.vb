Imports System
Imports System.IO.Compression
Imports Microsoft
Imports Microsoft.Office.Interop
Imports System.Math
Imports Accord.Math
Imports System.Security.AccessControl
Imports System.Security
Imports Microsoft.Win32
Imports System.Net.Http
Imports System.Runtime.CompilerServices
Imports System.Numerics
Imports System.Windows.Forms
Imports Newtonsoft
Imports Newtonsoft.Json


Partial Public Class Belreno
   Inherits System.Windows.Forms.Form


   ''' <summary>
   ''' WithEvents lets Handles clauses bind to these items. Assigning a new object to a field moves
   ''' its handlers to that object.
   ''' </summary>
   Friend WithEvents CLEANestWorkbenchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
   ''' <summary>
   ''' Declared without New, so the field holds Nothing until code assigns a ToolStripMenuItem;
   ''' reading a member before then throws NullReferenceException, and its Handles clauses fire only
   ''' after assignment.
   ''' </summary>
   Friend WithEvents RightClick_ConvertFromAAVSOtoRegularObsWin As System.Windows.Forms.ToolStripMenuItem

   ''' <summary>
   ''' Friend scope limits these fields to this assembly, so code outside it cannot reach the menu
   ''' items directly.
   ''' </summary>
   Friend WithEvents FullViewToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents SinglePhaseViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents DoublePhaseViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
   ''' <summary>
   ''' A ToolStripSeparator draws a divider line between the items next to it in its strip.
   ''' </summary>
   Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents FitCurveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents CopyImageToClipboardToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents CopyDataToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents ExportDataToFileToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents InfoToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents TextualViewToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents PropertiesToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem

   ''' <summary>
   ''' The numeric suffix is only part of the field name; where an item shows in a menu is set when
   ''' it is added to a strip, not by this number or by declaration order.
   ''' </summary>
   Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
   Friend WithEvents CloseToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents RightClick_SetEpoch As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents FALCHarrisWorkbenchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

   ''' <summary>
   ''' From here the short type name resolves through the System.Windows.Forms import to the same
   ''' ToolStripMenuItem type used in the fully qualified declarations above.
   ''' </summary>
   Friend WithEvents RightClick_CopyImageToPngFile As ToolStripMenuItem
   Friend WithEvents RightClick_DaschShowHideObs As ToolStripMenuItem
   Friend WithEvents RightClick_ShowHideEEBLSfit As ToolStripMenuItem
   Friend WithEvents UserGuidelocalToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents UserGuideinternetToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents TechnicalSupportToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents ToolStripSeparator33 As ToolStripSeparator
   Friend WithEvents RegisterOnlineToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents ToolStripSeparator38 As ToolStripSeparator
   Friend WithEvents BelrenoWebsiteToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents SortByJD_TSMI As ToolStripMenuItem

   Friend WithEvents SortByObserver_TSMI As ToolStripMenuItem
   Friend WithEvents SortByDescription_TSMI As ToolStripMenuItem
   Friend WithEvents TessSectorCacheToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents ShowHWFPToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents CEToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents CleanAllLPReportFilesToolStripMenuItem As ToolStripMenuItem
   Friend WithEvents RightClick_ExportMeanCurveToFile As ToolStripMenuItem

   ''' <summary>
   ''' Values are explicit and start at 1, so an unassigned BelrenoFileType (0) matches no member.
   ''' </summary>
   Public Enum BelrenoFileType
      ''' <summary>
      ''' Members run 1 through 13 with no gaps. CType of an integer outside that range, such as 14,
      ''' still yields a BelrenoFileType value that equals no named member.
      ''' </summary>
      cBelreno3File = 1
      cLPAAVSOFile = 2
      cLPCBAFile = 3
      ''' <summary>
      ''' Values do not follow format age: cBelreno2File is 4 while cBelreno3File is 1. Compare
      ''' members by name, never by numeric order.
      ''' </summary>
      cBelreno2File = 4
      ''' <summary>
      ''' cASAS (5) and cASASSN (6) share a name prefix but are distinct values, so a Select Case
      ''' arm for one never matches the other.
      ''' </summary>
      cASAS = 5
      cASASSN = 6
      cAAVSOeff = 7
      cAAVSOaid = 8
      cAIP4Win2 = 9
      cDASCH = 10
      cALCDEF = 11
      cTxt = 12
      ''' <summary>
      ''' cUnknown has the highest value, 13; Enum.IsDefined returns False for 0 and for any number
      ''' above 13, which gives a range check on stored values.
      ''' </summary>
      cUnknown = 13
   End Enum


End Class
