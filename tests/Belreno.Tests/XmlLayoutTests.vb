Imports Belreno

' Layout/settings XML (XmWriter then XmReader, as the save and open code calls them), the
' settings encryption and the layout zip archive.
<Collection("Main form")>
Public Class XmlLayoutTests
    Private Function TempPath(name As String) As String
        Return Path.Combine(Path.GetTempPath(), "XmlLayoutTests_" & Guid.NewGuid().ToString("N") & name)
    End Function

    <Fact>
    Public Sub NestedSectionsAndValuesReadBackByKey()
        Dim file As String = TempPath(".xml")
        Dim w As New XmWriter()
        w.SetAFile(file)
        w.OpenXmFile()
        w.WriteStartNode("Header")
        w.WriteXmValue("Version", 3.044)
        w.WriteXmValue("NbrWins", 2)
        For i As Integer = 1 To 2
            w.WriteStartNode("Win" & i)
            w.WriteXmValue("Title", "window " & i)
            w.WriteStartNode("ObsSets" & i)
            w.WriteXmValue("NbrObsSets", i * 10)
            w.WriteEndNode()
            w.WriteXmValue("Visible", i = 1)
            w.WriteEndNode()
        Next
        w.WriteEndNode()
        w.CloseXmlFile()

        Dim r As New XmReader()
        r.OpenXmlFile(file)
        r.MoveToSection(gNodeRoot)
        r.MoveToSection("Header")
        Assert.Equal(3.044, CDbl(r.ReadProperty("Version")))
        Assert.Equal("2", r.ReadProperty("NbrWins"))
        r.MoveToSection("Win2")
        Assert.Equal("window 2", r.ReadProperty("Title"))
        r.MoveToSection("ObsSets2")
        Assert.Equal("20", r.ReadProperty("NbrObsSets"))
        r.MoveToSection("Win1")
        Assert.Equal("window 1", r.ReadProperty("Title"))
        Assert.Equal("True", r.ReadProperty("Visible"))
        Assert.Equal("", r.ReadProperty("Missing"))
        r.CloseXmlFile()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub FileAddedToZipArchiveIsExtractedUnchanged()
        Dim folder As String = TempPath("")
        Directory.CreateDirectory(folder)
        Dim zipFile As String = Path.Combine(folder, "layout.pml")
        Dim note As String = Path.Combine(folder, "note.rtf")
        IO.File.WriteAllText(note, "sticky note")
        Dim zip As New aZipArchive()
        zip.CreateZipArchive(zipFile)
        Assert.True(zip.AddFileToZipArchive(note))
        IO.File.Delete(note)
        Assert.True(zip.TestForZipArchive(zipFile))
        Dim reader As New aZipArchive()
        reader.LoadZipArchive(zipFile)
        reader.ExtractFileFromZipArchive(note)
        Assert.Equal("sticky note", IO.File.ReadAllText(note))
        Directory.Delete(folder, True)
    End Sub

    ' The note is kept in the .pml itself: a copy of that file alone, in another folder, opens with it.
    <Fact>
    Public Sub StickyNoteIsKeptInTheLayoutFile()
        Dim main = FileFormatTests.MainForm()
        main.ObsWins.Clear() ' the layout holds only this window, not those other tests left
        Dim win As ObsWindow = main.CreateNewObsWin(False, True)
        win.ObsWinForm.StickyNoteKey = "note16"
        win.ObsWinForm.StickyNoteRichTB.Text = "kept in the layout"
        Dim saved As String = TempPath("")
        Directory.CreateDirectory(saved)
        FileFormatTests.Run(main, "AutoSaveLayoutFile", Path.Combine(saved, "lay1.pml"))
        Dim copy As String = TempPath("copy.pml")
        IO.File.Copy(Path.Combine(saved, "lay1.pml"), copy)
        Directory.Delete(saved, True)

        FileFormatTests.Run(main, "OpenLayoutFile", copy, CShort(1))
        Assert.Equal("kept in the layout", main.ObsWins.Last.ObsWinForm.StickyNoteRichTB.Text.TrimEnd()) ' Mono's RTF ends the text with a line break
        IO.File.Delete(copy)
    End Sub
End Class
