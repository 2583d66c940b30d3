''' <summary>
''' The rules that the map, the settings, the language and the update check rest on.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub TileNumbers_AtKnownPoints()
        ' Zoom 0 is one tile, so the origin falls in tile 0,0.
        Assert.Equal({0, 0}, {tilex(0, 0), tiley(0, 0)})
        ' At zoom 11 there are 2048 columns: (4.2 + 180) / 360 x 2048 = 1047.9 gives column 1047,
        ' and 52.0 N gives row 676.
        Assert.Equal({1047, 676}, {tilex(4.2, 11), tiley(52.0, 11)})
        ' At zoom 1 there are two columns: -180 starts column 0 and 179.9 lies in column 1. 85 N
        ' lies in the top row and 85 S in the bottom row.
        Assert.Equal({0, 1}, {tilex(-180, 1), tilex(179.9, 1)})
        Assert.Equal({0, 1}, {tiley(85, 1), tiley(-85, 1)})
    End Sub

    <Fact>
    Public Sub Resolution_HalvesPerZoomAndWithLatitude60()
        ' 156543.034 m a pixel is the Equator's length spread over the 256 pixels of zoom 0.
        Assert.Equal(156543.034, resolution(0, 0), 3)
        ' cos 60 degrees = 0.5, and zoom 3 divides by 8: 156543.034 x 0.5 / 8 = 9783.94.
        Assert.Equal(9783.94, resolution(60, 3), 2)
    End Sub

    <Fact>
    Public Sub Locator_RoundTripsAndClamps()
        Dim lat As String = "", lon As String = ""
        ' Lower case is accepted. JO21DU gives the middle of its subsquare: lat 51 + 20 x 2.5' +
        ' 1.25' = 51.85417, lon 4 + 3 x 5' + 2.5' = 4.29167.
        MH2latlon("jo21du", lat, lon)
        Assert.Equal(51.85417, CDbl(lat), 4)
        Assert.Equal(4.29167, CDbl(lon), 4)
        ' StartsWith is used because more characters may follow the six.
        Assert.StartsWith("JO21DU", latlon2MH(CDbl(lon), CDbl(lat)))
        MH2latlon("JO21DU37", lat, lon)
        ' With eight characters the point expected is the square's south-west corner: 51.8333 + 7
        ' x 0.25' = 51.8625 and 4.25 + 3 x 0.5' = 4.275.
        Assert.Equal(51.8625, CDbl(lat), 4)
        Assert.Equal(4.275, CDbl(lon), 4)
        ' A nudge of 0.001 degrees moves the point off the corner into the square, giving the same
        ' locator back.
        Assert.Equal("JO21DU37", latlon2MH(CDbl(lon) + 0.001, CDbl(lat) + 0.001))
        ' Out-of-range values are held at the edges: 180 and 90 each give 360 / 20 = 180 / 10 =
        ' 18, field letter S, with zeros below.
        Assert.Equal("SS00AA00", latlon2MH(200, 100))
        Assert.Equal("AA00AA00", latlon2MH(-200, -100))
    End Sub

    <Fact>
    Public Sub MapPixels_ToLonLat_AtEdgesAndCentre()
        Dim saved = Coordinates
        Try
            ' 10 m a pixel over 1852 pixels spans 10 nautical miles, a sixth of a degree.
            Coordinates.Resolution = 10
            Coordinates.pbox_Width = 1852
            Coordinates.pbox_Height = 1852
            Coordinates.Center_Lon = 4
            Coordinates.Center_Lat = 52
            Dim lons As New List(Of Double), lats As New List(Of Double)
            ' Pixels 0, 926 and 1852 are the left or top edge, the centre and the right or bottom
            ' edge. Half the box is 926 x 10 m = 5 nautical miles = 1/12 degree, used on both axes
            ' with no cos(latitude) factor on longitude.
            For Each p In {0, 926, 1852}
                Coordinates.pbox_X = p
                Coordinates.pbox_Y = p
                lons.Add(map_X_to_Lon())
                lats.Add(map_Y_to_Lat())
            Next
            Assert.Equal({3.916666667, 4, 4.083333333}, lons.Select(Function(v) Math.Round(v, 9)))
            ' Latitude falls as Y grows, so pixel 0 is the north edge.
            Assert.Equal({52.083333333, 52, 51.916666667}, lats.Select(Function(v) Math.Round(v, 9)))
            Coordinates.Center_Lat = -30
            Coordinates.pbox_Y = 0
            ' South of the Equator too, the top edge lies 1/12 degree north of the centre.
            Assert.Equal(-30 + 1 / 12, map_Y_to_Lat(), 9)
            ' From the two edges, either way round: the left or top edge at pixel 0.
            Dim f = Form1()
            OnUi(Sub()
                     Dim w As Integer = f.pboxMap.Width, h As Integer = f.pboxMap.Height
                     ' The value is interpolated in a straight line across the box's width; w \ 2
                     ' lands on 4.5 once rounded to two places.
                     Assert.Equal({4, 4.5, 5}, {map_X_to_Lon2(4, 5, 0), map_X_to_Lon2(4, 5, w \ 2), map_X_to_Lon2(4, 5, w)}.Select(Function(v) Math.Round(v, 2)))
                     Assert.Equal({5, 4}, {map_X_to_Lon2(5, 4, 0), map_X_to_Lon2(5, 4, w)})
                     Assert.Equal({51, 52}, {map_Y_to_Lat2(51, 52, 0), map_Y_to_Lat2(51, 52, h)})
                     Assert.Equal({52, 51.5, 51}, {map_Y_to_Lat2(52, 51, 0), map_Y_to_Lat2(52, 51, h \ 2), map_Y_to_Lat2(52, 51, h)}.Select(Function(v) Math.Round(v, 2)))
                 End Sub)
        Finally
            Coordinates = saved
        End Try
    End Sub

    <Fact>
    Public Sub IniFile_ReadsBackEachType_DefaultsWhenMissing_KeepsTheRest()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "OSMMapViewerTest.ini")
        ' The file is deleted first so each run starts with no file.
        IO.File.Delete(path)
        Dim ini As New IniFile(path)
        ' With no file, the default comes back.
        Assert.Equal("none", ini.GetString("A", "s", "none"))
        ini.WriteString("A", "s", "text")
        ' Each write reads and rewrites the whole file; B is appended as a new section after A.
        ini.WriteInteger("B", "i", 42)
        ini.WriteBoolean("A", "b", True)
        Assert.Equal("text", ini.GetString("A", "s", ""))
        Assert.Equal(42, ini.GetInteger("B", "i", 0))
        Assert.True(ini.GetBoolean("A", "b", False))
        ' A missing section and a missing key in a present section both give the default.
        Assert.Equal(7, ini.GetInteger("C", "i", 7))
        Assert.Equal(7, ini.GetInteger("A", "i", 7))
        ini.WriteString("A", "s", "other")
        ' b went after s inside [A], before [B]; rewriting s kept its place, and True is written
        ' as Boolean.ToString gives it.
        Assert.Equal({"[A]", "s=other", "b=True", "[B]", "i=42"}, IO.File.ReadAllLines(path))
    End Sub

    <Fact>
    Public Sub IsUpToDate_ComparesMajorMinorBuild()
        ' 0 means equal, -1 that the published version is newer in major, minor or build, and 1
        ' that it is older.
        Assert.Equal(0, isUpToDate("1.2.3", "1.2.3"))
        Assert.Equal({-1, -1, -1}, {isUpToDate("1.2.3", "2.0.0"), isUpToDate("1.2.3", "1.3.0"), isUpToDate("1.2.3", "1.2.4")})
        Assert.Equal({1, 1, 1}, {isUpToDate("1.2.3", "0.9.9"), isUpToDate("1.2.3", "1.1.9"), isUpToDate("1.2.3", "1.2.2")})
        ' A different number of parts gives -2, which Process reports as not comparable, leaving
        ' Status False.
        Assert.Equal(-2, isUpToDate("1.2.3", "1.2.3.0"))
    End Sub

    <Fact>
    Public Sub Update_NewerCurrentAndNoAnswer()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "OSMMapViewerDownload")
        IO.Directory.CreateDirectory(folder)
        ' AppPath is the program's assembly, whose file version Process compares.
        Dim exe As String = GetType(OSMMapViewer.Form1).Assembly.Location
        Dim check = Function(url As String) As clsUpdate
                        Dim u As New clsUpdate With {.AppPath = exe, .Interactive = False, .DownloadURL = url}
                        u.Process()
                        Return u
                    End Function
        ' Trim in Process removes the trailing line feed before the versions are compared.
        IO.File.WriteAllText(IO.Path.Combine(folder, "OSMMapViewer_version.txt"), "1.0.1.0" & vbLf)
        Dim u1 = check(New Uri(folder).AbsoluteUri)
        Assert.True(u1.Status)
        Assert.StartsWith("A newer version 1.0.1.0", u1.StatusText)
        ' The assembly's own file version is written, so the check reports it up to date.
        IO.File.WriteAllText(IO.Path.Combine(folder, "OSMMapViewer_version.txt"), FileVersionInfo.GetVersionInfo(exe).FileVersion)
        Dim u2 = check(New Uri(folder).AbsoluteUri)
        Assert.True(u2.Status)
        Assert.EndsWith("is up to date.", u2.StatusText)
        ' Nothing answers on port 9 of the loopback address; the exception's message becomes
        ' StatusText and Status stays False.
        Dim u3 = check("http://127.0.0.1:9")
        Assert.False(u3.Status)
        Assert.NotEmpty(u3.StatusText)
    End Sub

    <Fact>
    Public Sub Language_UnknownLastUsedFallsBackToEnglish()
        Form1()
        ' With no Klingon.lng beside the program, reading this last-used name back falls back to
        ' English.
        m_Lang.language = "Klingon"
        IniWriteLanguage()
        m_Lang.language = "Nederlands"
        IniReadLanguage()
        Assert.Equal("English", m_Lang.language)
        ' Writes English back for later tests.
        IniWriteLanguage()
    End Sub

    <Fact>
    Public Sub Language_MissingKeyCountedLoggedAndReported()
        Dim f = Form1()
        ' A fresh clsLanguage answers in English; translate_start clears the count and deletes the
        ' old log.
        Dim lang As New clsLanguage
        lang.translate_start()
        ' A missing key comes back as itself, is counted once and is logged with the language.
        Assert.Equal("MENU9999", lang.get_translate("MENU9999"))
        Assert.Equal(1, lang.translate_errors)
        Assert.Contains("English : MENU9999 is missing", IO.File.ReadAllText(lang.logfilename))
        OnUi(Sub()
                 ' With no Missing.lng, every key that do_translate asks for is missing, so the
                 ' menus show their keys, such as MENU0100 on File.
                 m_Lang.language = "Missing"
                 m_Lang.translate_start()
                 do_translate()
                 Assert.Equal("MENU0100", f.FileToolStripMenuItem.Text)
                 m_Lang.language = "English"
                 ' English again, with a fresh count, restores the menus for later tests.
                 m_Lang.translate_start()
                 do_translate()
             End Sub)
        ' The report of the first run, counting six missing keys, is a message box that the UI
        ' thread's timer closed, so it is looked for after OnUi.
        Assert.NotNull(WaitForMessage("There are 6 translation errors, language is Missing"))
    End Sub

End Class
