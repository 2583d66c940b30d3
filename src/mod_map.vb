Option Strict Off
Option Explicit On
Module Module1
    ''' <summary>
    ''' Metres in one nautical mile, which the code treats as one minute of arc, so metres / 1852 /
    ''' 60 gives degrees.
    ''' </summary>
    Private Const NauticalMileMeter As Integer = 1852

    ''' <summary>
    ''' Holds the current view: picture box size and pointer position in pixels, screen dpi, centre
    ''' and pointer coordinates with their grid references, zoom, metres per pixel and scale.
    ''' </summary>
    Public Structure Coordinates_Struct
        Dim pbox_Height As Integer
        Dim pbox_Width As Integer
        Dim pbox_X As Integer
        Dim pbox_Y As Integer
        Dim dpiX As Single
        Dim dpiY As Single
        Dim MH_Center As String
        Dim MH As String
        Dim Lat As Double
        Dim Lon As Double
        Dim Center_Lat As Double
        Dim Center_Lon As Double
        Dim zoom As Integer
        Dim Resolution As Double
        Dim scale As Double
    End Structure

    ''' <summary>
    ''' Single module-wide view state. Being a structure, copying it to a local gives an independent
    ''' copy, so updates must be made on Coordinates itself.
    ''' </summary>
    Public Coordinates As Coordinates_Struct

    Private Declare Function InternetGetConnectedState Lib "wininet.dll" (ByRef lpdwFlags As Integer, ByVal dwReserved As Integer) As Boolean

    Public Function map_X_to_Lon2(ByVal TL_Lon As Double, ByVal BR_Lon As Double, ByVal X As Integer) As Double
        ' Degrees per pixel across the map box, from edge to edge.
        Dim nResolution As Double = Math.Abs(BR_Lon - TL_Lon) / Form1.get_pboxWidth()
        If (TL_Lon < BR_Lon) Then
            map_X_to_Lon2 = TL_Lon + X * nResolution
        Else
            map_X_to_Lon2 = BR_Lon + (Form1.get_pboxWidth() - X) * nResolution

        End If
    End Function

    Public Function map_Y_to_Lat2(ByVal TL_Lat As Double, ByVal BR_Lat As Double, ByVal Y As Integer) As Double
        Dim nResolution As Double = Math.Abs(BR_Lat - TL_Lat) / Form1.get_pboxHeight()
        If (TL_Lat < BR_Lat) Then
            map_Y_to_Lat2 = TL_Lat + Y * nResolution
        Else
            map_Y_to_Lat2 = BR_Lat + (Form1.get_pboxHeight() - Y) * nResolution
        End If
    End Function

    Public Function map_X_to_Lon() As Double
        Dim nDegrees As Double
        Dim nFraction As Double

        ' Span of the box in degrees. Example: 10 m per pixel and a width of 1852 pixels give
        ' 18520 m, which is 10 nautical miles or 10/60 of a degree.
        nDegrees = (Coordinates.Resolution * Coordinates.pbox_Width / NauticalMileMeter) / 60
        nFraction = Coordinates.pbox_X / Coordinates.pbox_Width


        ' Pixel 0 is the left edge at centre minus half the span, and pixel Width/2 maps to
        ' Center_Lon.
        map_X_to_Lon = Coordinates.Center_Lon - nDegrees / 2 + nFraction * nDegrees

    End Function

    Public Function map_Y_to_Lat() As Double
        Dim nDegrees As Double
        Dim nFraction As Double

        nDegrees = (Coordinates.Resolution * Coordinates.pbox_Height / NauticalMileMeter) / 60
        nFraction = Coordinates.pbox_Y / Coordinates.pbox_Height

        If (Coordinates.Center_Lat > 0) Then
            ' Screen Y grows downwards, so the fraction is subtracted: pixel 0 is the top edge at
            ' centre plus half the span.
            map_Y_to_Lat = Coordinates.Center_Lat + nDegrees / 2 - nFraction * nDegrees
        Else
            map_Y_to_Lat = Coordinates.Center_Lat + nDegrees / 2 - nFraction * nDegrees
        End If
    End Function

    ''' <summary>
    ''' Ground metres per pixel. Example: latitude 0 at zoom 0 gives 156543.034, zoom 3 divides that
    ''' by 8 to about 19567.9, and latitude 60 halves either value.
    ''' </summary>
    Public Function resolution(ByVal lat As Double, ByVal zoom As Integer) As Double
        'The actual resolution depends on the screen resolution. For example, at zoom level 3 LatLng (0,0) and zoom level 0 LatLng (-179,0)
        'at 96dpi resolution is 39135.758482448855676582248802545m
        'at 120dpi resolution is 48919.698103061069595727811003181m
        '
        'http://wiki.openstreetmap.org/wiki/Zoom_levels
        '
        resolution = 156543.034 * Math.Cos(deg2rad(lat)) / (2 ^ zoom)
    End Function

    Public Function deg2rad(ByVal deg As Double) As Double
        deg2rad = deg * Math.PI / 180
    End Function

    ''' <summary>
    ''' Column of the OpenStreetMap tile (zoom\x\y.png) that holds the longitude.
    ''' </summary>
    Public Function tilex(ByVal lon As Double, ByVal zoom As Integer) As Integer
        tilex = CInt(Math.Floor((lon + 180) / 360 * (2 ^ zoom)))
    End Function

    ''' <summary>
    ''' Row of the OpenStreetMap tile that holds the latitude, counted from the north.
    ''' </summary>
    Public Function tiley(ByVal lat As Double, ByVal zoom As Integer) As Integer
        tiley = CInt(Math.Floor((1 - Math.Log(Math.Tan(deg2rad(lat)) + 1 / Math.Cos(deg2rad(lat))) / Math.PI) / 2 * (2 ^ zoom)))
    End Function

    Public Function scale() As Double
        'https://help.arcgis.com/en/arcgisdesktop/10.0/help/index.html#/How_Scales_work/003r00000006000000/
        'Map scale = (map distance) / (ground distance)
        'Map scale =          2.54          /           100
        'Ground distance =   100cm          *          39.37
        'Ground distance =  3937 inches
        'Ground resolution =Ground distance / display dpi
        'Map scale = (Display resolution * Inches in 100cm) / ((96 * 39.37) * Map Resolution)

        scale = (Coordinates.dpiY * 39.37) * Coordinates.Resolution
    End Function


    Public Function latlon2MH(ByVal lengte As Double, ByVal breedte As Double) As String
        'Maidenhead ver 1.1.1
        'Alpha-numeric grid system
        '5.Test for valid input latitude/longitude values.
        'Longitude: -180 to 180, Latitude: -90 to 90
        latlon2MH = ""

        ' Out-of-range input is clamped rather than rejected, so the result is always 8
        ' characters.
        If lengte < -180 Then lengte = -180
        If lengte > 180 Then lengte = 180
        If breedte < -90 Then breedte = -90
        If breedte > 90 Then breedte = 90

        '6.Adjust latitude (0<= lat <= 180, 0 <= lon <= 360) and decode into zones, squares, points...
        lengte = lengte * 3600 '7.Convert 'lon/lat' to seconds
        ' 648000 is 180 x 3600 and 324000 is 90 x 3600, so both values are zero or positive and
        ' Fix below acts as a floor.
        lengte = 648000 + lengte '8.Add offset to ensure positive positioning value of longitude
        breedte = breedte * 3600
        breedte = 324000 + breedte '9.Add offset to ensure positive positioning value of lattitude

        Dim strZoneLng As String
        Dim strSubSquareLng As String
        Dim strSquareLng As String
        Dim strSquareLat As String
        Dim strSubSquareLat As String
        Dim strZoneLat As String
        Dim strSubZoneLng As String
        Dim strSubZoneLat As String

        Dim tmpZoneLng As Long
        Dim tmpZoneCLng As Long
        Dim tmpSubSquareLng As Long
        Dim tmpSubSquareCLng As Long
        Dim tmpSquareLng As Long
        Dim tmpSquareCLng As Long
        Dim tmpSquareLat As Long
        Dim tmpSquareCLat As Long
        Dim tmpSubSquareLat As Long
        Dim tmpSubSquareCLat As Long
        Dim tmpZoneLat As Long
        Dim tmpZoneCLat As Long
        Dim tmpSubZoneLng As Long
        Dim tmpSubZoneCLng As Long
        Dim tmpSubZoneLat As Long
        Dim tmpSubZoneCLat As Long

        ' Longitude steps: zone 72000 s = 20 degrees (letter), sub-square 7200 s = 2 degrees
        ' (digit 0-9), square 300 s = 5 minutes (letter A-X), sub-zone 30 s (digit 0-9). Each step
        ' works on the remainder left by the one before.
        tmpZoneLng = Fix(lengte / 72000) '10.Convert longitude into Zone using 72000 seconds.
        tmpZoneCLng = tmpZoneLng * 72000 '11.Calculate Zone seconds to deduct for longitude.
        strZoneLng = Mid$("ABCDEFGHIJKLMNOPQRSTUVWXY", tmpZoneLng + 1, 1) '12.Substring zone identification letter from string
        lengte = lengte - tmpZoneCLng '13.Deduct Zone to obtain seconds for longitude with respect to relevant zone.

        tmpSubSquareLng = Fix(lengte / 7200) '14.Convert longitude into Sub-square using 7200 seconds.
        strSubSquareLng = CStr(tmpSubSquareLng)
        tmpSubSquareCLng = tmpSubSquareLng * 7200 '15.Calculate Sub-square seconds to deduct for longitude.
        lengte = lengte - tmpSubSquareCLng '16.Deduct Sub-square to obtain seconds for longitude with respect to relevant Sub-square.

        tmpSquareLng = Fix(lengte / 300) '17.Convert longitude into Square using 300 seconds.
        tmpSquareCLng = tmpSquareLng * 300 '18.Calculate Square seconds to deduct for longitude.
        lengte = lengte - tmpSquareCLng '20.Deduct Square to obtain seconds for longitude with respect to relevant Square.
        strSquareLng = Mid$("ABCDEFGHIJKLMNOPQRSTUVWXY", tmpSquareLng + 1, 1) '19.Substring square identification letter from string

        tmpSubZoneLng = Fix(lengte / 30) '21.Convert longitude into Sub-zone using 30 seconds.
        tmpSubZoneCLng = tmpSubZoneLng * 30 '22.Calculate Sub-zone seconds to deduct for longitude.
        lengte = lengte - tmpSubZoneCLng '23.Deduct Sub-zone to obtain seconds for longitude with respect to relevant Sub-zone.
        strSubZoneLng = CStr(tmpSubZoneLng)

        ' Latitude steps: zone 36000 s = 10 degrees, sub-square 3600 s = 1 degree, square 150 s =
        ' 2.5 minutes, sub-zone 15 s, with the same letter and digit pattern as longitude.
        tmpZoneLat = Fix(breedte / 36000) '24.Convert lattitude into Zone using 36000 seconds.
        tmpZoneCLat = tmpZoneLat * 36000 '25.Calculate Zone seconds to deduct for lattitude.
        strZoneLat = Mid$("ABCDEFGHIJKLMNOPQRSTUVWXY", tmpZoneLat + 1, 1) '26.Substring zone identification letter from string
        breedte = breedte - tmpZoneCLat '27.Deduct Zone to obtain seconds for lattitude with respect to relevant zone.

        tmpSubSquareLat = Fix(breedte / 3600) '28.Convert lattitude into Sub_square using 3600 seconds.
        tmpSubSquareCLat = tmpSubSquareLat * 3600 '29.Calculate Sub_square seconds to deduct for lattitude.
        breedte = breedte - tmpSubSquareCLat '30.Deduct Sub_square to obtain seconds for lattitude with respect to relevant Sub_square.
        strSubSquareLat = CStr(tmpSubSquareLat)

        tmpSquareLat = Fix(breedte / 150) '31.Convert lattitude into Square using 150 seconds.
        tmpSquareCLat = tmpSquareLat * 150 '32.Calculate Square seconds to deduct for lattitude.
        breedte = breedte - tmpSquareCLat '34.Deduct Square to obtain degrees for lattitude with respect to relevant square.
        strSquareLat = Mid$("ABCDEFGHIJKLMNOPQRSTUVWXY", tmpSquareLat + 1, 1) '33.Substring square identification letter from string

        tmpSubZoneLat = Fix(breedte / 15) '35.Convert lattitude into Sub-zone using 15 seconds.
        tmpSubZoneCLat = tmpSubZoneLat * 15 '36.Calculate Sub-zone seconds to deduct for lattitude.
        breedte = breedte - tmpSubZoneCLat '37.Deduct Sub-zone to obtain degrees for lattitude with respect to relevant Sub-zone.
        strSubZoneLat = CStr(tmpSubZoneLat)

        '38.Collate the positional characters to form the 8 character Maidenhead map reference.
        latlon2MH = strZoneLng & strZoneLat & strSubSquareLng & strSubSquareLat & strSquareLng & strSquareLat & strSubZoneLng & strSubZoneLat
    End Function

    ''' <summary>
    ''' Inverse of latlon2MH. Needs at least 6 characters, and characters 7 and 8 add the sub-zone
    ''' digits. Results go to strLat and strLong as text, converted from Double under Option Strict
    ''' Off using the current culture.
    ''' </summary>
    Public Sub MH2latlon(ByVal strMH As String, ByRef strLat As String, ByRef strLong As String)
        'Maidenhead ver 1.1.1
        'Alpha-numeric grid system
        '5. Prepare reference.
        'Convert mapreference to upper-case, extract and convert MH substring characters to ASCII.
        Dim a, b, c, d, e, f, g, h As Integer
        Dim nDegrees, nSubDegrees As Integer
        Dim nMinutes, nSubMinutes As Double
        'Alpha-numeric grid system valid worldwide
        'Latitude: 90S - 90N [latitude zone letter] [latitude zone number]
        'Longitude: 180W - 180E [longitude zone letter] [longitude zone number]

        strMH = UCase(strMH)
        a = Asc(Mid$(strMH, 1, 1))
        b = Asc(Mid$(strMH, 2, 1))
        c = Asc(Mid$(strMH, 3, 1))
        d = Asc(Mid$(strMH, 4, 1))
        e = Asc(Mid$(strMH, 5, 1))
        f = Asc(Mid$(strMH, 6, 1))
        If Len(strMH) > 6 Then
            g = Asc(Mid$(strMH, 7, 1))
            h = Asc(Mid$(strMH, 8, 1))
        End If

        '6.Derive latitude by stripping out lattitude zone characters, evaluate lattitude zones as specified.
        nDegrees = (b - Asc("A")) * 10 '7.Derive Lattitude zone in degrees
        nSubDegrees = d - Asc("0")
        '8.Derive Lattitude zone seconds by stripping out zones and sub_zones from lattitude reference.
        nMinutes = (f - Asc("A")) * 2.5 / 60
        If Len(strMH) > 6 Then
            nSubMinutes = (h - Asc("0")) * 0.25 / 60
        Else
            '9.Include centre point of zone/sub_zone if lattitude reference minute resolution is stopped at zone/sub-zone.
            nSubMinutes = 1.25 / 60
        End If
        '10.Set latitude with offset applied(deducted) to convert positional array of + values to -/+ above/below equator.
        strLat = nDegrees + nSubDegrees + nMinutes + nSubMinutes - 90

        '11.Derive longitude by stripping out longitude zone characters, evaluate longitude zones as specified.
        nDegrees = (a - Asc("A")) * 20
        nSubDegrees = (c - Asc("0")) * 2
        '12.Derive longitude zone seconds by stripping out zones and sub_zones longitude from latitude reference.
        nMinutes = (e - Asc("A")) * (5 / 60)
        If Len(strMH) > 6 Then
            nSubMinutes = (g - Asc("0")) * 0.5 / 60
        Else
            '13.Include centre point of zone/subzone if longitude reference minute resolution is stopped at zone/subzone.
            nSubMinutes = 1.25 / 30
        End If
        '14.Set longitude with offset applied(deducted) to convert positional array of + values to -/+ above/below equator
        strLong = nDegrees + nSubDegrees + nMinutes + nSubMinutes - 180

    End Sub

    ''' <summary>
    ''' True when Windows reports a connection; the returned flags are discarded.
    ''' </summary>
    Public Function Internet() As Boolean
        Dim Desc As Integer

        Internet = InternetGetConnectedState(Desc, 0)

    End Function

    ''' <summary>
    ''' Wraps by one turn only: 190 gives -170 and -200 gives 160, but 600 gives 240 and stays out
    ''' of range.
    ''' </summary>
    Public Function adjust_lon(ByVal Lon As Double) As Double
        If (Lon < -180) Then
            adjust_lon = Lon + 360
        ElseIf (Lon > 180) Then
            adjust_lon = Lon - 360
        Else
            adjust_lon = Lon
        End If
    End Function

    ''' <summary>
    ''' Version pairs not listed below keep "Unknown". The service pack text is always appended
    ''' after a space, so the result ends in a space when there is no service pack.
    ''' </summary>
    Public Function GetOSName() As String
        Dim Res As String = "Unknown"
        'Get OS name (example; Windows 7 64 bit)
        Select Case Environment.OSVersion.Platform

            Case PlatformID.Win32S
                Res = "Win 3.1"
                Return Res

            Case PlatformID.Win32Windows
                Select Case Environment.OSVersion.Version.Minor
                    Case 0 : Res = "Win95"
                    Case 10 : Res = "Win98"
                    Case 90 : Res = "WinME"
                    Case Else : Res = "Unknown"
                End Select

            Case PlatformID.Win32NT
                Select Case Environment.OSVersion.Version.Major
                    Case 3 'from 3.51 -> 5.2.3790 => from Win NT3.51 -> Win 2003
                        Res = "NT 3.51"
                    Case 4
                        Res = "NT 4.0"
                    Case 5
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                Res = "Win2000"
                            Case 1
                                Res = "WinXP"
                            Case 2
                                Res = "Win2003"
                        End Select

                    Case 6 '>= Vista/2008Server/W7/W8
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                Res = "Vista/Win2008Server"
                            Case 1
                                Res = "Windows 7"
                            Case 2
                                Res = "Windows 8"
                        End Select

                    Case Else
                        Res = "Unknown"
                End Select
            Case Else
                Res = Environment.OSVersion.Platform.ToString
        End Select

        Res &= " " & Environment.OSVersion.ServicePack

        Return Res

    End Function

    Public Function GetOSVersion() As String
        Dim s As String
        Dim longVer1 As Integer
        Dim longVer2 As Integer
        Dim longVer3 As Integer
        Dim lngarch As Integer

        longVer1 = System.Environment.OSVersion.Version.Major
        longVer2 = System.Environment.OSVersion.Version.Minor
        longVer3 = System.Environment.OSVersion.Version.Build
        lngarch = System.Environment.OSVersion.Version.Revision

        ' Four dotted parts in the order major, minor, build, revision.
        s = longVer1 & "." & longVer2 & "." & longVer3 & "." & lngarch

        Return s

    End Function

    Public Function get_regionalsettings() As String
        Dim s As String

        ' Decimal separator, LCID and full date/time pattern of the current culture, which decide
        ' how numbers converted to text are written.
        s = "Number seperator = " & System.Windows.Forms.Application.CurrentCulture.NumberFormat.NumberDecimalSeparator & _
            ", LCID = " & System.Windows.Forms.Application.CurrentCulture.LCID & _
            ", Datetime format = " & System.Windows.Forms.Application.CurrentCulture.DateTimeFormat.FullDateTimePattern

        Return s

    End Function

    'Usage:
    ' 0 = Yes
    ' < 0 means Error


    Public Function isUpToDate(ByVal version As String, ByVal check As String) As Integer
        ' Compares dotted versions: 0 when equal, -1 when check is newer, 1 when version is newer,
        ' -2 when the part counts differ. Both need at least three numeric parts, and parts after
        ' the third are ignored.
        Dim retvalue As Integer
        Dim v_major As Integer
        Dim v_minor As Integer
        Dim v_build As Integer
        Dim c_major As Integer
        Dim c_minor As Integer
        Dim c_build As Integer


        Dim tmp_version() As String
        Dim tmp_check() As String

        retvalue = -3

        tmp_version = version.Split(".")
        tmp_check = check.Split(".")

        If tmp_check.Count = tmp_version.Count Then
        Else
            Return -2

        End If

        v_major = tmp_version(0)
        v_minor = tmp_version(1)
        v_build = tmp_version(2)
        c_major = tmp_check(0)
        c_minor = tmp_check(1)
        c_build = tmp_check(2)

        ' A major part of -1 in version gives -3.
        If v_major = -1 Then
            retvalue = -3
        ElseIf c_major > v_major Then
            retvalue = -1
        ElseIf c_major = v_major Then
            If c_minor > v_minor Then
                retvalue = -1
            ElseIf c_minor = v_minor Then
                If c_build > v_build Then
                    retvalue = -1
                ElseIf c_build = v_build Then
                    retvalue = 0
                Else
                    retvalue = 1
                End If
            Else
                retvalue = 1
            End If

        Else
            retvalue = 1

        End If

        Return retvalue

    End Function

    Public Function TestFolderWriteable(ByVal strFoldername As String) As String

        Dim strMsgOK As String = "Folder checked OK"
        Dim sMessage As String

        Dim MyFile As String

        ' A timestamp down to the millisecond makes a clash with an existing file unlikely.
        MyFile = "Testfile_" & System.DateTime.Now.ToString("yyyyMMddHHmmssfff") & ".txt"

        Dim MyPath As String = strFoldername & "\" & MyFile

        If Not (System.IO.File.Exists(MyPath)) Then

            Try
                ' Dispose closes the handle at once; while a handle is open the Delete below
                ' cannot remove the file.
                System.IO.File.Create(MyPath).Dispose()
            Catch ex As Exception
                sMessage = "Cannot write in this folder"
                Return sMessage
            End Try
        End If

        ' A failed create returns a fixed text, a failed delete returns the exception message, and
        ' success returns strMsgOK.
        If System.IO.File.Exists(MyPath) Then
            Try
                System.IO.File.Delete(MyPath)
            Catch ex As Exception
                sMessage = ex.Message
                Return sMessage
            End Try
        End If

        sMessage = strMsgOK
        Return sMessage

    End Function

    ''' <summary>
    ''' Spins for interval milliseconds while pumping messages, so other event handlers, including
    ''' ones that call back into this code, can run before it returns.
    ''' </summary>
    Public Sub wait(ByVal interval As Integer)
        Dim sw As New Stopwatch
        sw.Start()
        Do While sw.ElapsedMilliseconds < interval
            ' Allows UI to remain responsive
            Application.DoEvents()
        Loop
        sw.Stop()
    End Sub

    Public Sub check4update()
        Dim ou As New clsUpdate
        ou.AppPath = Application.ExecutablePath
        ou.Interactive = False

        Dim nURL As String
        Dim nURL2 As String

        ' The first non-empty variable wins. An unset variable gives Nothing, which VB compares as
        ' equal to "", so it falls through to the built-in address.
        nURL = Environment.GetEnvironmentVariable("VELSAVIO_DOWNLOAD")
        nURL2 = Environment.GetEnvironmentVariable("VELSAVIO_DOWNLOAD_OSMMAPTOOL")

        If Not nURL = "" Then
            ou.DownloadURL = nURL
        ElseIf Not nURL2 = "" Then
            ou.DownloadURL = nURL2
        Else
            ou.DownloadURL = "http://www.velsavio.nl/downloads"
        End If

        ' Non-interactive, so a failure is not reported here.
        ou.Process()


    End Sub


    Public Sub check4updateInteractive()
        Dim ou As New clsUpdate
        ou.AppPath = Application.ExecutablePath
        ou.Interactive = True

        Dim sMessage As String
        Dim nURL As String
        Dim nURL2 As String

        nURL = Environment.GetEnvironmentVariable("VELSAVIO_DOWNLOAD")
        nURL2 = Environment.GetEnvironmentVariable("VELSAVIO_DOWNLOAD_OSMMAPTOOL")

        If Not nURL = "" Then
            ou.DownloadURL = nURL
        ElseIf Not nURL2 = "" Then
            ou.DownloadURL = nURL2
        Else
            ou.DownloadURL = "http://www.velsavio.nl/downloads"
        End If

        ou.Process()

        ' Only the interactive check shows a failure to the user and logs it.
        If Not ou.Status Then
            sMessage = "An error occurred: " & vbCrLf & ou.StatusText & vbCrLf & vbCrLf & "please try again later."
            MsgBox(sMessage, MsgBoxStyle.Exclamation, cThisApp.strTitle & ", Manual check for update")
            Log("displayed this text in a messagebox : " & sMessage, "I", 1)
        End If


    End Sub


End Module

Module Module2

    Dim pen1 As New Pen(Color.Black)
    Dim pen2 As Pen

    Dim rectangle As Rectangle
    Dim theRectangle As Rectangle


    ''' <summary>
    ''' Test drawing: both diagonals, a 256-pixel circle centred in the box, and the tile for the
    ''' current position, with a placeholder image used when the tile file is absent.
    ''' </summary>
    Public Sub test_screen(ByVal pbox As Control, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim x1, y1, x2, y2, x_cor, y_cor, x_cor2, y_cor2 As Integer
        Dim sFilename As String
        Dim nImage As Bitmap

        x1 = 0
        y1 = 0
        x2 = pbox.Width
        y2 = pbox.Height

        x_cor = pbox.Width
        y_cor = 0

        x_cor2 = 0
        y_cor2 = pbox.Height

        pbox.BackColor = Color.Red


        e.Graphics.DrawLine(pen1, x1, y1, x2, y2)
        e.Graphics.DrawLine(pen1, x_cor, y_cor, x_cor2, y_cor2)

        Dim nDim As Integer = 256
        Dim nx As Integer
        Dim ny As Integer

        ' Centres a 256 by 256 square. Example: an 800 x 600 box gives nx 272 and ny 172.
        nx = CInt((pbox.Width / 2) - (nDim / 2))
        ny = CInt((pbox.Height / 2) - (nDim / 2))


        e.Graphics.DrawEllipse(pen1, nx, ny, nDim, nDim)

        sFilename = OSM_settings.OSM_LocalPath & "\" & Coordinates.zoom & "\" & tilex(Coordinates.Lon, Coordinates.zoom) & "\" & tiley(Coordinates.Lat, Coordinates.zoom) & ".png"

        If Not (System.IO.File.Exists(sFilename)) Then
            sFilename = Application.StartupPath & "\uiview_missing.png"
        End If

        Dim fs As New System.IO.FileStream(sFilename, IO.FileMode.Open, IO.FileAccess.Read)
        nImage = Bitmap.FromStream(fs)
        e.Graphics.DrawImage(nImage, New Rectangle(nx, ny, nDim, nDim))
        e.Graphics.DrawImage(nImage, New Rectangle(-150, -100, nDim, nDim))
        nImage.Dispose()
        fs.Close()

    End Sub

End Module
