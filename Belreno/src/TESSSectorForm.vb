Option Compare Text

''' <summary>
''' Shows the TESS sector cache on disk (TessTargets.Cache: TIC id to the sectors it was observed
''' in, a code above 128 meaning 20 s cadence) and updates it with the 2-minute target list of
''' every sector not yet in it, up to TessMetadata.NumberOfSectors (the sector table).
''' </summary>
Public Class TESSSectorForm

    ''' <summary>The published 2-minute (120 s) target list of a sector: comment lines, a TICID header, then one target a line.</summary>
    Private Const TargetListUrlFormat As String = "https://tess.mit.edu/wp-content/uploads/all_targets_S{0:000}_v1.csv"

    Private Downloading As Boolean
    Private StopRequested As Boolean

    ' Mono crashed with the MDI parent set in Load; given here, before the window exists.
    Public Sub New()
        InitializeComponent()
        MdiParent = My.Forms.Belreno
    End Sub

    Private Sub TESSSectorForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
    End Sub

    Private Sub TESSSectorForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        StopRequested = True
        Belreno.TESSSectorFormVisible = False
    End Sub

    Private Sub TESSSectorForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Me.BringToFront()
    End Sub

    Public Sub InitializeForm()
        Status_Lbl.Text = ""
        Stop_Btn.Enabled = False
        ShowCache()
    End Sub

    ''' <summary>Number of cached targets per sector: index 0 for 120 s, index 1 for 20 s cadence.</summary>
    Private Function CountTargetsPerSector() As SortedDictionary(Of Integer, Integer())
        Dim Counts As New SortedDictionary(Of Integer, Integer())
        For Each Sectors As Byte() In TessTargets.Cache.GetInstance().Targets.Values
            For Each v As Byte In Sectors
                Dim Sector As Integer = If(v > 128, v Xor 128, v)
                If Not Counts.ContainsKey(Sector) Then Counts(Sector) = {0, 0}
                Counts(Sector)(If(v > 128, 1, 0)) += 1
            Next
        Next
        Return Counts
    End Function

    Private Sub ShowCache()
        Try
            Dim Counts = CountTargetsPerSector()
            Sectors_LV.BeginUpdate()
            Sectors_LV.Items.Clear()
            For Each Sector In Counts
                Sectors_LV.Items.Add(New ListViewItem({Sector.Key.ToString, Sector.Value(0).ToString, Sector.Value(1).ToString}))
            Next
            Sectors_LV.EndUpdate()
            Dim Stored As String = TessTargets.Cache.GetInstance().Targets.Count & " targets, "
            Info_Lbl.Text = Stored & Counts.Count & " sectors."
            ' The sector table is downloaded on its first use.
            Info_Lbl.Text = Stored & Counts.Count & " of " & TessMetadata.NumberOfSectors & " sectors."
        Catch ex As Net.WebException
            MsgBox(My.Resources.Constants.TessSectorNoInternet, MsgBoxStyle.Exclamation, My.Resources.Constants.TessSectorNoInternetTitle)
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>The TIC ids of a sector's target list; Nothing when the list is not published (yet).</summary>
    Private Function DownloadTargetList(Sector As Integer) As List(Of Integer)
        Dim ListText As String
        Try
            Using Client As New Net.WebClient
                ListText = Client.DownloadString(String.Format(TargetListUrlFormat, Sector))
            End Using
        Catch ex As Net.WebException When TypeOf ex.Response Is Net.HttpWebResponse AndAlso CType(ex.Response, Net.HttpWebResponse).StatusCode = Net.HttpStatusCode.NotFound
            Return Nothing
        End Try
        Dim TicIds As New List(Of Integer)
        For Each OneLine As String In ListText.Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Dim TicId As Integer
            If Integer.TryParse(OneLine.Split(","c)(0).Trim, TicId) Then TicIds.Add(TicId)
        Next
        Return TicIds
    End Function

    Private Sub Update_Btn_Click(sender As Object, e As EventArgs) Handles Update_Btn.Click
        If Downloading Then Exit Sub
        Dim Cache = TessTargets.Cache.GetInstance()
        Dim Cached = CountTargetsPerSector()
        Dim Added As Integer = 0
        Downloading = True
        StopRequested = False
        Update_Btn.Enabled = False
        Stop_Btn.Enabled = True
        Try
            Net.ServicePointManager.SecurityProtocol = Net.ServicePointManager.SecurityProtocol Or Net.SecurityProtocolType.Tls12
            For Sector As Integer = 1 To TessMetadata.NumberOfSectors
                If Cached.ContainsKey(Sector) AndAlso Cached(Sector)(0) > 0 Then Continue For
                SetStatus("Downloading the target list of sector " & Sector & "...")
                Application.DoEvents()
                If StopRequested Then Exit For
                Dim TicIds As List(Of Integer) = DownloadTargetList(Sector)
                If TicIds Is Nothing Then Continue For
                For Each TicId As Integer In TicIds
                    If Not Cache.Targets.ContainsKey(TicId) Then
                        Cache.Targets(TicId) = {CByte(Sector)}
                    ElseIf Not Cache.Targets(TicId).Contains(CByte(Sector)) Then
                        Cache.Targets(TicId) = Cache.Targets(TicId).Concat({CByte(Sector)}).ToArray
                    End If
                Next
                Added += 1
            Next
            SetStatus(Added & " sector(s) added to the cache.")
        Catch ex As Net.WebException
            SetStatus("")
            MsgBox(My.Resources.Constants.TessSectorNoInternet, MsgBoxStyle.Exclamation, My.Resources.Constants.TessSectorNoInternetTitle)
        Catch ex As Exception
            SetStatus("")
            Base.LogException(ex, False)
        End Try
        Try
            If Added > 0 Then SaveCache(Cache)
        Catch ex As Exception
            Base.LogException(ex, False)
        End Try
        Downloading = False
        If Me.IsDisposed Then Exit Sub
        Update_Btn.Enabled = True
        Stop_Btn.Enabled = False
        ShowCache()
    End Sub

    ''' <summary>Writes the cache file in the form TessTargets.Cache reads: one "ticid,code,code,..." line a target.</summary>
    Private Sub SaveCache(Cache As TessTargets.Cache)
        IO.Directory.CreateDirectory(TessTargets.CacheFolder)
        IO.File.WriteAllLines(TessTargets.Cache.FileName, Cache.Targets.Select(Function(t) t.Key & "," & String.Join(",", t.Value)))
    End Sub

    ''' <summary>The closing form stops the download; its controls are then gone.</summary>
    Private Sub SetStatus(Message As String)
        If Me.IsDisposed Then Exit Sub
        Status_Lbl.Text = Message
        Status_Lbl.Refresh()
    End Sub

    Private Sub Stop_Btn_Click(sender As Object, e As EventArgs) Handles Stop_Btn.Click
        StopRequested = True
    End Sub

    Private Sub Close_Btn_Click(sender As Object, e As EventArgs) Handles Close_Btn.Click
        Me.Close()
    End Sub

End Class
