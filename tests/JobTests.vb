''' <summary>
''' One test a job of the program, through Form1's default instance and the modules as the
''' program runs them.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub Start_MakesFolders_ReadsIni_FillsLanguageMenu()
        ' Form1() shows the form once with its own INI file: window at 20,30 sized 700 x 500,
        ' locator JO22AA, zoom 11, language English. The Start values were taken right after that
        ' first show.
        Dim f = Form1()
        Assert.True(IO.Directory.Exists(cThisApp.strAppDataPath))
        Assert.True(IO.Directory.Exists(cThisApp.strLogFileFolder))
        Assert.Equal("OSMMapViewer V1.0.0", StartTitle)
        Assert.Equal(New Rectangle(20, 30, 700, 500), StartBounds)
        ' StartCenter holds latitude in X and longitude in Y. JO22AA gives the middle of its
        ' subsquare: lat 50 + 2 + 1.25' = 52.02083, lon 0 + 4 + 2.5' = 4.04167.
        Assert.Equal(52.02083, StartCenter.X, 4)
        Assert.Equal(4.04167, StartCenter.Y, 4)
        ' The names carry a * on the checked item. English is checked because LastUsed names it.
        Assert.Equal("English*,Nederlands", StartLanguages)
        ' The tile folder is read from the [OpenStreetMap] section that Form1() wrote.
        Assert.Equal(TileFolder, OSM_settings.OSM_LocalPath)
    End Sub

    <Fact>
    Public Sub MapView_DrawsBoxLinesAndTileOfPosition()
        Dim f = Form1()
        ' 1047/676 is the zoom-11 tile of 52.0 N, 4.2 E, as TileNumbers_AtKnownPoints shows. It is
        ' painted blue so it can be told apart in the drawing.
        MakeTile(11, 1047, 676, Color.Blue)
        Dim bmp As Bitmap = Nothing
        ' The position is set and the box drawn on the UI thread, which owns the form's controls.
        OnUi(Sub()
                 Coordinates.zoom = 11
                 Coordinates.Lat = 52.0
                 Coordinates.Lon = 4.2
                 bmp = New Bitmap(f.pboxMap.Width, f.pboxMap.Height)
                 f.pboxMap.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
             End Sub)
        ' The tile of the position fills the middle of the box.
        Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(bmp.Width \ 2, bmp.Height \ 2).ToArgb())
        ' The red box line lies five pixels in from the right edge.
        Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(bmp.Width - 5, bmp.Height \ 2).ToArgb())
        ' The point (7w/8, 7h/8) lies on the line from the top-left to the bottom-right corner.
        ' Seven rows, from 3 above to 3 below, allow for rounding and line width.
        Dim x As Integer = bmp.Width * 7 \ 8
        Dim onLine As Boolean = Enumerable.Range(bmp.Height * 7 \ 8 - 3, 7).Any(Function(y) bmp.GetPixel(x, y).ToArgb() = Color.Black.ToArgb())
        Assert.True(onLine, "no diagonal")
    End Sub

    <Fact>
    Public Sub PositionReadout_FollowsThePointer()
        Dim f = Form1()
        OnUi(Sub()
                 Coordinates.Center_Lat = 52.01
                 Coordinates.Center_Lon = 4.01
                 Coordinates.zoom = 11
                 ' The pointer sits at the box's centre, so the readout equals the centre
                 ' position.
                 Dim e As New MouseEventArgs(MouseButtons.None, 0, f.pboxMap.Width \ 2, f.pboxMap.Height \ 2, 0)
                 Raise(f.pboxMap, "OnMouseMove", e)
                 Raise(f.pboxMap, "OnMouseMove", e)
             End Sub)
        Assert.Equal("X=" & f.pboxMap.Width \ 2 & ", Y=" & f.pboxMap.Height \ 2, f.stsMouseXY.Text)
        ' Latitude has three decimals; longitude is padded to three integer digits, so 4.01 shows
        ' as 004.010.
        Assert.Equal("Lat=52.010, Lon=004.010", f.stsLatLon.Text)
        ' For 52.01, 4.01: lon + 180 = 184.01 gives J and 2, then 0.01 x 12 = 0.12 gives A and
        ' 0.01 x 120 = 1.2 gives 1. Lat + 90 = 142.01 gives O and 2, then 0.01 x 24 gives A and
        ' 0.01 x 240 = 2.4 gives 2.
        Assert.Equal("MH=JO22AA12", f.stsMaidenhead.Text)
        Assert.Equal("Zoom=11", f.stsZoom.Text)
        ' 156543.034 m at zoom 0 x cos 52.01 degrees (0.61552) / 2^11 = 47.05 m a pixel.
        Assert.Equal("Resolution=47.05", f.stsResolution.Text)
        ' The column is floor(184.01 / 360 x 2048) = floor(1046.8) = 1046. The row is 676, as for
        ' 52.0.
        Assert.Equal("Tile=11/1046/676", f.stsTile.Text)
    End Sub

    <Fact>
    Public Sub MouseWheel_ZoomsOneLevelWithin0To19()
        Dim f = Form1()
        Dim zooms As New List(Of Integer)
        OnUi(Sub()
                 Raise(f.pboxMap, "OnMouseEnter", EventArgs.Empty)
                 Assert.True(f.pboxMap.Focused, "the wheel goes to the focused control")
                 Coordinates.zoom = 18
                 ' The steps are one notch up, three notches up and one notch down. Each event
                 ' moves one level whatever its size and is held at 19 at the top, so the zooms
                 ' are 19, 19 and 18.
                 For Each delta In {120, 360, -120}
                     Raise(f.pboxMap, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, delta))
                     zooms.Add(Coordinates.zoom)
                 Next
                 ' At 0 a notch down stays at 0, and the status label follows.
                 Coordinates.zoom = 0
                 Raise(f.pboxMap, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, -120))
                 zooms.Add(Coordinates.zoom)
             End Sub)
        Assert.Equal({19, 19, 18, 0}, zooms)
        Assert.Equal("Zoom=0", f.stsZoom.Text)
    End Sub

    <Fact>
    Public Sub ZoomCombo_SetsNumbersOnly()
        Dim f = Form1()
        OnUi(Sub()
                 ' Setting the zoom box's text applies a number at once.
                 f.ToolStripComboBox1.Text = "7"
                 Assert.Equal(7, Coordinates.zoom)
                 ' Text that is no number leaves the zoom at 7.
                 f.ToolStripComboBox1.Text = "seven"
                 Assert.Equal(7, Coordinates.zoom)
             End Sub)
    End Sub

    <Fact>
    Public Sub CenterAt_OkSetsCenter_QuitHides()
        Dim f = Form1()
        OnUi(Sub()
                 ' Both OK and Quit leave d hidden, and the second click works with the same
                 ' instance.
                 f.CenterAtToolStripMenuItem.PerformClick()
                 Dim d = OSMMapViewer.My.MyProject.Forms.frmMapDetails
                 Assert.True(d.Visible)
                 ' JO21DU gives lon 4 + 3 x 5' = 4.25, plus half a subsquare (2.5') = 4.29167, and
                 ' lat 51 + 20 x 2.5' = 51.8333, plus 1.25' = 51.85417.
                 d.txtMaidenhead.Text = "JO21DU"
                 d.btnOK.PerformClick()
                 Assert.False(d.Visible)
                 Assert.Equal("JO21DU", Coordinates.MH_Center)
                 Assert.Equal(51.85417, Coordinates.Center_Lat, 4)
                 Assert.Equal(4.29167, Coordinates.Center_Lon, 4)
                 f.CenterAtToolStripMenuItem.PerformClick()
                 d.txtMaidenhead.Text = "AA00AA"
                 ' Quit drops the typed locator, so the centre stays at JO21DU's.
                 d.btnQuit.PerformClick()
                 Assert.False(d.Visible)
                 Assert.Equal(51.85417, Coordinates.Center_Lat, 4)
             End Sub)
    End Sub

    <Fact>
    Public Sub ClickOnMap_ShowsTestTile()
        Dim f = Form1()
        ' The click is expected to show tile 11/1048/677 whole in the box, so pixel 100,100 falls
        ' inside the 256 x 256 green tile.
        MakeTile(11, 1048, 677, Color.Green)
        OnUi(Sub() Raise(f.pboxMap, "OnClick", EventArgs.Empty))
        Assert.Equal(Color.Green.ToArgb(), CType(f.pboxMap.Image, Bitmap).GetPixel(100, 100).ToArgb())
        ' A missing tile shows the white placeholder.
        IO.File.Delete(IO.Path.Combine(TileFolder, "11", "1048", "677.png"))
        OnUi(Sub() Raise(f.pboxMap, "OnClick", EventArgs.Empty))
        Assert.Equal(Color.White.ToArgb(), CType(f.pboxMap.Image, Bitmap).GetPixel(100, 100).ToArgb())
        ' Clears the image the clicks left, so later tests start without it.
        OnUi(Sub() f.pboxMap.Image = Nothing)
    End Sub

    <Fact>
    Public Sub ShowDetails_HidesStatusStripAndRefitsMap()
        Dim f = Form1()
        OnUi(Sub()
                 ' The item toggles the status strip. DoEvents lets the layout run before the
                 ' heights are compared.
                 f.ShowStatusstripToolStripMenuItem.PerformClick()
                 Application.DoEvents()
                 Assert.False(f.StatusStrip1.Visible)
                 ' Without the strip, the map fills the client area below the menu.
                 Assert.Equal(f.ClientSize.Height - f.MenuStrip1.Height, f.pboxMap.Height)
                 f.ShowStatusstripToolStripMenuItem.PerformClick()
                 Application.DoEvents()
                 Assert.True(f.StatusStrip1.Visible)
                 Assert.Equal(f.ClientSize.Height - f.MenuStrip1.Height - f.StatusStrip1.Height, f.pboxMap.Height)
             End Sub)
    End Sub

    <Fact>
    Public Sub Fullscreen_BorderlessMaximised_ThenBack()
        Dim f = Form1()
        OnUi(Sub()
                 ' The state is kept to check that leaving full screen restores it.
                 Dim before As FormWindowState = f.WindowState
                 f.FullscreenToolStripMenuItem.PerformClick()
                 ' Xvfb has no window manager to maximise the window, so the state is not read back.
                 Assert.Equal(FormBorderStyle.None, f.FormBorderStyle)
                 f.FullscreenToolStripMenuItem.PerformClick()
                 Assert.Equal(FormBorderStyle.Sizable, f.FormBorderStyle)
                 Assert.Equal(before, f.WindowState)
             End Sub)
        ' The hint appears in a message box, which the UI thread's timer closes and records, so it
        ' is looked for after OnUi returns.
        Assert.NotNull(WaitForMessage("Press F11 to return"))
    End Sub

    <Fact>
    Public Sub Language_TranslatesMenusAndIsKept()
        Dim f = Form1()
        ' Finds a language item by its shown text; Single fails if none or more than one match.
        Dim item = Function(name As String) f.LanguageToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem).Single(Function(i) i.Text = name)
        OnUi(Sub()
                 ' Choosing Nederlands retranslates the menu texts and moves the check mark.
                 item("Nederlands").PerformClick()
                 Assert.Equal({"Bestand", "Afsluiten", "Opties", "Over", "Informatie voor probleemoplossing", "Controleren op updates"},
                              {f.FileToolStripMenuItem.Text, f.ExitToolStripMenuItem.Text, f.OptionsToolStripMenuItem.Text, f.AboutToolStripMenuItem.Text, f.ProblemSolvingInformationToolStripMenuItem.Text, f.CheckForUpdateToolStripMenuItem.Text})
                 Assert.True(item("Nederlands").Checked)
                 Assert.False(item("English").Checked)
                 ' Only the value in memory is reset. IniReadLanguage then brings back Nederlands,
                 ' which shows that the click also wrote LastUsed to the INI file.
                 m_Lang.language = "English"
                 IniReadLanguage()
                 Assert.Equal("Nederlands", m_Lang.language)
                 ' Returns to English so later tests see English menus and settings.
                 item("English").PerformClick()
                 Assert.Equal("File", f.FileToolStripMenuItem.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub OpenLogFolder_HandsFolderToExplorer_FailureShown()
        Dim f = Form1()
        ' The explorer.exe here is a shell script that writes its first argument, with no newline,
        ' to opened.txt.
        Dim bin As String = IO.Path.Combine(IO.Path.GetTempPath(), "OSMMapViewerExplorer")
        Dim output As String = IO.Path.Combine(bin, "opened.txt")
        IO.Directory.CreateDirectory(bin)
        ' An output left from an earlier run would end the wait below at once, so it is deleted
        ' first.
        IO.File.Delete(output)
        IO.File.WriteAllText(IO.Path.Combine(bin, "explorer.exe"), "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > " & output & vbLf)
        ' The script must be executable to be started.
        Process.Start("chmod", "+x " & IO.Path.Combine(bin, "explorer.exe")).WaitForExit()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        Try
            ' The folder goes first on the PATH, where ":" separates entries, so the menu item's
            ' start of explorer finds the script.
            Environment.SetEnvironmentVariable("PATH", bin & ":" & path)
            OnUi(Sub() f.OpenLogfileFolderToolStripMenuItem.PerformClick())
            ' The script runs in its own process; polling up to 50 x 100 ms gives it 5 s.
            For i As Integer = 1 To 50
                If IO.File.Exists(output) AndAlso IO.File.ReadAllText(output) <> "" Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal(cThisApp.strLogFileFolder, IO.File.ReadAllText(output))
            ' With only the temp folder on the PATH, no explorer is found, and the failure is
            ' shown in a message box.
            Environment.SetEnvironmentVariable("PATH", IO.Path.GetTempPath())
            OnUi(Sub() f.OpenLogfileFolderToolStripMenuItem.PerformClick())
            Assert.NotNull(WaitForMessage("Can not open the logfile folder : " & cThisApp.strLogFileFolder))
        Finally
            ' The PATH is restored even when an assertion fails.
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

    <Fact>
    Public Sub About_ShowsNameVersionCompany()
        Dim f = Form1()
        OnUi(Sub()
                 ' The box must be shown without blocking, since the test goes on while it is
                 ' visible.
                 f.AboutToolStripMenuItem.PerformClick()
                 Dim a = OSMMapViewer.My.MyProject.Forms.AboutBox1
                 Assert.True(a.Visible)
                 Assert.Equal("OSMMapViewer", a.LabelProductName.Text)
                 ' The label holds "Version " and all four parts of the assembly version.
                 Assert.Equal("Version 1.0.0.0", a.LabelVersion.Text)
                 Assert.Equal("VELSAVIO", a.LabelCompanyName.Text)
                 a.OKButton.PerformClick()
                 Assert.False(a.Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub CheckForUpdate_FailureShownAndLogged()
        Dim f = Form1()
        Try
            ' Sets the download address to port 9 on the loopback address, where the check fails,
            ' so the error path runs.
            Environment.SetEnvironmentVariable("VELSAVIO_DOWNLOAD", "http://127.0.0.1:9")
            OnUi(Sub() f.CheckForUpdateToolStripMenuItem.PerformClick())
            Assert.NotNull(WaitForMessage("An error occurred"))
        Finally
            ' The variable is cleared in Finally so later checks use the normal address.
            Environment.SetEnvironmentVariable("VELSAVIO_DOWNLOAD", Nothing)
        End Try
        Dim log As String = IO.File.ReadAllText(IO.Path.Combine(cThisApp.strLogFileFolder, cThisApp.strLogFileName))
        Assert.Contains("I Manual checking for update", log)
        Assert.Contains("displayed this text in a messagebox : An error occurred", log)
    End Sub

    <Fact>
    Public Sub ProblemSolvingInformation_ShowsPathsAndSizes()
        Dim f = Form1()
        OnUi(Sub() f.ProblemSolvingInformationToolStripMenuItem.PerformClick())
        ' The returned string is the box's title and text joined by " | ".
        Dim m As String = WaitForMessage("Problemsolvinginformation")
        Assert.Contains("Configuration file = " & cThisApp.strIniFilePath, m)
        ' Width and height are those of the whole window, not its client area.
        Assert.Contains("Window width, height = " & f.Width & ", " & f.Height, m)
    End Sub

    <Fact>
    Public Sub ExitSettings_IniWriteThenIniReadRestoresThem()
        Form1()
        ' saved is put back and written again in Finally, so the INI file that later tests read
        ' holds those settings.
        Dim saved = cThisApp
        Try
            ' The fields are set, written, scrambled and read back, so each one passes only if
            ' IniWrite stores it and IniRead restores it.
            cThisApp.MainWindow_Width = 640
            cThisApp.MainWindow_TL_X = 33
            Coordinates.zoom = 5
            Coordinates.MH_Center = "IO91WM"
            IniWrite()
            cThisApp.MainWindow_Width = 1
            cThisApp.MainWindow_TL_X = 1
            Coordinates.zoom = 1
            Coordinates.MH_Center = ""
            IniRead()
            Assert.Equal(640, cThisApp.MainWindow_Width)
            Assert.Equal(33, cThisApp.MainWindow_TL_X)
            Assert.Equal(5, Coordinates.zoom)
            Assert.Equal("IO91WM", Coordinates.MH_Center)
            ' The tile folder, untouched here, survives the write and the read.
            Assert.Equal(TileFolder, OSM_settings.OSM_LocalPath)
        Finally
            cThisApp = saved
            IniWrite()
        End Try
    End Sub

    <Fact>
    Public Sub Logging_WritesLines_PurgesOldFiles()
        Form1()
        Log("a line of the test", "W", 1)
        ' The written line ends with the level letter, a space, the text and CRLF.
        Assert.EndsWith("W a line of the test" & vbCrLf, IO.File.ReadAllText(IO.Path.Combine(cThisApp.strLogFileFolder, cThisApp.strLogFileName)))
        Dim old As String = IO.Path.Combine(cThisApp.strLogFileFolder, "old.log")
        Dim recent As String = IO.Path.Combine(cThisApp.strLogFileFolder, "recent.log")
        IO.File.WriteAllText(old, "")
        IO.File.WriteAllText(recent, "")
        ' One file is one day past the retention limit and the other one day inside it; purging
        ' removes only the older.
        IO.File.SetLastWriteTime(old, Now.AddDays(-cThisApp.LogfileRetentionDays - 1))
        IO.File.SetLastWriteTime(recent, Now.AddDays(-cThisApp.LogfileRetentionDays + 1))
        purge_old_logfiles()
        Assert.False(IO.File.Exists(old))
        Assert.True(IO.File.Exists(recent))
        ' The recent file is deleted here so the log folder is left as it was found.
        IO.File.Delete(recent)
    End Sub

End Class
