Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing


Partial Public Class Belreno

    Private WithEvents mPrintDocument As New PrintDocument

    ''' <summary>
    ''' Called at the start of page setup, preview and print, so the document is ready for use:
    ''' Mono's preview leaves its own print controller on it, so each use starts from a standard one.
    ''' </summary>
    Private Sub CreatePrintDocument()
        mPrintDocument.PrintController = New StandardPrintController()
    End Sub

    Private Sub DoPageSetup()
        Try
            CreatePrintDocument()
            ' PageSetupDialog needs Document, PageSettings or PrinterSettings set before
            ' ShowDialog. Here Document supplies them.
            With mPageSetupDialog
                .AllowMargins = True
                .AllowOrientation = True
                .AllowPaper = True
                .AllowPrinter = True
                .ShowHelp = False
                .ShowNetwork = True
                .EnableMetric = True
                .Document = Me.mPrintDocument
            End With
            ' With OriginAtMargins, the page origin is the top-left margin, so PrintImage drawing
            ' at (0,0) lands inside the margins.
            Me.mPrintDocument.OriginAtMargins = True

            ' Standard Page Set up dialog box
            If mPageSetupDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Settings are copied back only on OK; Cancel leaves the previous page settings in
                ' place.
                Me.mPrintDocument.DefaultPageSettings.Margins = Me.mPageSetupDialog.PageSettings.Margins
                Me.mPrintDocument.DefaultPageSettings.Landscape = Me.mPageSetupDialog.PageSettings.Landscape
                Me.mPrintDocument.DefaultPageSettings.PaperSize = Me.mPageSetupDialog.PageSettings.PaperSize
                Me.mPrintDocument.DefaultPageSettings.PaperSource = Me.mPageSetupDialog.PageSettings.PaperSource
            End If

        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    Private Sub PrintPreview()
        Try
            CreatePrintDocument()
            With mPrintPreviewDialog
                .ClientSize = New System.Drawing.Size(800, 600)
                .Location = New System.Drawing.Point(20, 20)
                ' Uses ActiveMDIChild.Text. With no active child this throws and the message is
                ' shown.
                .Name = ActiveMDIChild.Text
                .MinimumSize = New Size(600, 400)
                .UseAntiAlias = True
                mPrintDocument.DocumentName = ActiveMDIChild.Text
                .Document = Me.mPrintDocument
                ' Toolbar items are hidden by index in Controls(1). This relies on the fixed order
                ' of PrintPreviewDialog's built-in toolbar. Items 9 and those beyond 11 stay
                ' visible. In Mono's dialog Controls(1) is the preview control (its toolbar is a
                ' ToolBar), so there nothing is hidden.
                If TypeOf .Controls(1) Is ToolStrip Then
                    CType(.Controls(1), ToolStrip).Items(3).Visible = False ' Removing Toolstrip image display button, it is working though.
                    CType(.Controls(1), ToolStrip).Items(4).Visible = False ' Removing Toolstrip zoom down minus
                    CType(.Controls(1), ToolStrip).Items(5).Visible = False ' Removing Toolstrip speed scrollbar
                    CType(.Controls(1), ToolStrip).Items(6).Visible = False ' Removing Toolstrip zoom up plus
                    CType(.Controls(1), ToolStrip).Items(7).Visible = False ' Removing Toolstrip speed combobox
                    CType(.Controls(1), ToolStrip).Items(8).Visible = False ' Removing Toolstrip Zoom out option for single , Multi, pagewidth, ...
                    CType(.Controls(1), ToolStrip).Items(10).Visible = False ' Removing Toolstrip
                    CType(.Controls(1), ToolStrip).Items(11).Visible = False ' Removing Toolstrip
                End If
                .ShowDialog(Me)
            End With
        Catch ex As Exception
            LogException(ex, False)
        End Try

    End Sub

    Private Sub DoPrintObservationWindow()
        Try
            CreatePrintDocument()
            With mPrintDialog
                ' Standard print dialog box
                .Document = Me.mPrintDocument
                ' The dialog edits the document's printer settings; they are copied back only on
                ' OK.
                .PrinterSettings = mPrintDocument.PrinterSettings
                ' No page range can be chosen. PrintImage never sets HasMorePages, so exactly one
                ' page prints.
                .AllowSomePages = False
                Dim Result As DialogResult = mPrintDialog.ShowDialog(Me)
                If Result = DialogResult.OK Then
                    mPrintDocument.PrinterSettings = .PrinterSettings
                    mPrintDocument.Print()
                End If
            End With
        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The bitmap comes from whichever window type is active. It is drawn at the margin origin in
    ''' the default print unit of 1/100 inch, so an 800-pixel-wide image prints 8 inches wide.
    ''' </summary>
    Private Sub PrintImage(pSender As Object, pE As PrintPageEventArgs) Handles mPrintDocument.PrintPage
        Try
            Dim ImageToPrint As Bitmap
            If IsObsWinActive() Then
                ImageToPrint = CType(ActiveMDIChild, ObsWindowForm).GetObsWinDataBitmap()
            ElseIf IsPerWinActive() Then
                ImageToPrint = CType(ActiveMDIChild, PerWindowForm).GetDataBitmap()
            ElseIf IsPer3DCurrentWinActive() Then
                ImageToPrint = CType(ActiveMDIChild, PerWindowForm).GetDataBitmap()
            ElseIf Falc3DwwzperWindowIsCurrentlyActive Then
                ImageToPrint = CType(ActiveMDIChild, WWZPerWindowForm).GetDataBitmap()
            ElseIf IsPhaseWindowActive() Then
                ImageToPrint = CType(ActiveMDIChild, PhaseWindowForm).CopyChartAndLabelsToBmp()
            End If

            pE.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            pE.Graphics.DrawImage(ImageToPrint, 0, 0, ImageToPrint.Width, ImageToPrint.Height)
            ' The bitmap is disposed right after drawing and is not kept past this page.
            ImageToPrint.Dispose()

        Catch ex As Exception
            LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' The button and the menu item share DoPageSetup.
    ''' </summary>
    Private Sub PageSetupToolStripButton_Click(sender As Object, e As EventArgs) Handles PageSetupToolStripButton.Click
        DoPageSetup()
    End Sub

    Private Sub PageSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PageSetupToolStripMenuItem.Click
        DoPageSetup()
    End Sub


    ''' <summary>
    ''' The menu item and the toolbar button share one print path.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click
        DoPrintObservationWindow()

    End Sub

    Private Sub PrintToolStripButton_Click(sender As Object, e As EventArgs) Handles PrintToolStripButton.Click
        DoPrintObservationWindow()

    End Sub

End Class
