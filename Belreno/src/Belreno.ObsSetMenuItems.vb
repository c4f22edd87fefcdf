Imports System.Drawing.Imaging
Imports AutoUpdaterDotNET
Imports InteractiveToolTip
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Newtonsoft.Json
Imports OxyPlot
Imports OxyPlot.Series
Imports OxyPlot.WindowsForms
Imports Simplifynet
Imports Accord.Math.Optimization
Imports System.IO.Compression
Imports Accord.Math
Imports System.Data.SqlClient
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class Belreno
    Inherits Form

    ''' <summary>
    ''' Friend makes these items reachable from any code in the same assembly, not only from this
    ''' form. WithEvents lets a method bind to an item with a Handles clause. Renaming a field means
    ''' renaming it in every Handles clause that names it too.
    ''' </summary>
    Friend WithEvents ObsSet_DeleteToolStripMenuItem1 As ToolStripMenuItem
    ''' <summary>
    ''' Every field here starts as Nothing, so reading a member such as Enabled or Checked before an
    ''' item has been assigned throws a NullReferenceException; code that adjusts these items must
    ''' run only after the items exist.
    ''' </summary>
    Friend WithEvents ObsSet_ZoomToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObsSet_SubtractAvgMagToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObsSet_TimeBrightnessOffsetToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' CheckOnClick defaults to False on a ToolStripMenuItem, so an item that is meant to show an
    ''' on or off state changes its Checked mark only if CheckOnClick is set or its handler sets
    ''' Checked itself.
    ''' </summary>
    Friend WithEvents ObsSet_ShowTrendlineToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObsSet_DetrendToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObsSet_DeleteInactiveObservationsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObsSet_CopyObservationsToClipboardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObsSet_ExportObservationsToFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObsSet_PropertiesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObsSet_DeactivateToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a different ToolStripMenuItem to one of them
    ''' moves every Handles-bound handler from the old item to the new one, and assigning Nothing
    ''' detaches those handlers.
    ''' </summary>
    Friend WithEvents ObservationsWindowToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PeriodAnalysisToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddObservationSetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddMultipleObservationSetsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObservationSetsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LightcurveWorkbenchToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FullViewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopyImageToClipboardToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' This field and ObsSet_CopyObservationsToClipboardToolStripMenuItem are separate fields, so a
    ''' handler bound to one through Handles does not fire for the other unless its Handles clause
    ''' lists both; the ExportObservationsToFile pair works the same way.
    ''' </summary>
    Friend WithEvents CopyObservationsToClipboardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportObservationsToFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TextualViewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PropertiesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem1 As ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripItem belongs to only one owner at a time, so offering the same command in two
    ''' menus takes two separate items, each with its own field.
    ''' </summary>
    Friend WithEvents ActivateAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeactivateAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SubtractAvToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimeAndBrightnessOffsetAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowHideTrendlineAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DetrendAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HeliocentricCorrectAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteInactiveObservationsAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SortByToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RightClick_ImportFromObsWin As ToolStripMenuItem
    Friend WithEvents RightClick_CopyObservations As ToolStripMenuItem
    Friend WithEvents AllObservationsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AllActiveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AllCurrentlyVisibleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AllActiveCurrentlyVisibleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ObsSet_SplitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' A disabled ToolStripMenuItem raises no Click event for user clicks, so setting Enabled to
    ''' False on any of these items also keeps its Handles-bound handler from running when the user
    ''' clicks it.
    ''' </summary>
    Friend WithEvents LombScargleToolStripMenuItem As ToolStripMenuItem
End Class
