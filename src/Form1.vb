' This is the main map window. It restores and stores its own position and size through cThisApp
' and IniWrite, and fits the map picture box between the menu and the status strip. It also turns
' the mouse position and wheel into map values shown on the status strip. State passes through the
' shared Coordinates structure: fit_form_content stores the box size and DPI, and the mouse
' handlers store the pixel position and zoom. From these, set_coordinates derives latitude,
' longitude, resolution, scale and locator, then calls display_statusbar. Load calls init_app
' before it reads any cThisApp value.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Threading

Public Class Form1

    ''' <summary>
    ''' Holds the window state from before fullscreen was entered, so leaving fullscreen can return
    ''' to it, and the flag that fit_form_content reads to decide the menu height.
    ''' </summary>
    Public Structure FullScreen_Struct
        Dim lastWindowState As System.Windows.Forms.FormWindowState
        Dim blnFullscreen As Boolean
    End Structure

    Dim FullScreen As FullScreen_Struct
    Dim strOutputFilename As String = ""

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Window geometry is stored before IniWrite so the next Load can restore it. End then
        ' stops the program at once. A minimized window stands off screen, so the bounds it
        ' returns to are stored instead.
        Dim rBounds As Rectangle = Me.Bounds
        If Me.WindowState = FormWindowState.Minimized Then rBounds = Me.RestoreBounds
        cThisApp.MainWindow_Width = rBounds.Width
        cThisApp.MainWindow_Height = rBounds.Height
        cThisApp.MainWindow_TL_Y = rBounds.Top
        cThisApp.MainWindow_TL_X = rBounds.Left
        IniWrite()
        End
    End Sub

    ''' <summary>
    ''' Each stored size is used only when it is above zero and no larger than the primary screen;
    ''' otherwise the window fills that dimension. For example, a stored width of 2500 on a 1920
    ''' wide screen gives 1920. Top and left are restored without that check.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        init_app()
        Me.Text = cThisApp.strTitle
        If cThisApp.MainWindow_Width > 0 And cThisApp.MainWindow_Width <= Screen.PrimaryScreen.Bounds.Width Then
            Me.Width = cThisApp.MainWindow_Width
        Else
            Me.Width = Screen.PrimaryScreen.Bounds.Width
        End If
        If cThisApp.MainWindow_Height > 0 And cThisApp.MainWindow_Height <= Screen.PrimaryScreen.Bounds.Height Then
            Me.Height = cThisApp.MainWindow_Height
        Else
            Me.Height = Screen.PrimaryScreen.Bounds.Height
        End If
        Me.Top = cThisApp.MainWindow_TL_Y
        Me.Left = cThisApp.MainWindow_TL_X

        frmMapDetails.txtMaidenhead.Text = Coordinates.MH_Center
        Dim lat, lon As String
        lat = ""
        lon = ""
        ' MH2latlon returns latitude and longitude as strings through its ByRef arguments, and
        ' CDbl then turns them into the centre values.
        MH2latlon(Coordinates.MH_Center, lat, lon)
        Coordinates.Center_Lat = CDbl(lat)
        Coordinates.Center_Lon = CDbl(lon)

        ' Runs after the window is sized, so Coordinates gets the final box size and DPI.
        fit_form_content()

    End Sub

    ''' <summary>
    ''' Unlike FormClosing, this takes the current bounds even when the window is minimized. The End
    ''' that follows stops the program at once, so FormClosing does not run and store the geometry
    ''' again.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        cThisApp.MainWindow_Width = Me.Width
        cThisApp.MainWindow_Height = Me.Height
        cThisApp.MainWindow_TL_Y = Me.Top
        cThisApp.MainWindow_TL_X = Me.Left
        IniWrite()
        End
    End Sub
    Private Sub AboutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Show()
    End Sub
    Private Sub CheckForUpdateToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CheckForUpdateToolStripMenuItem.Click
        Log("Manual checking for update", "I", 1)
        ' The update check runs on its own thread, so the menu click returns at once. The thread
        ' name carries the program title.
        Dim t As Thread = New Thread(AddressOf check4updateInteractive)
        t.Name = cThisApp.strTitle & " CheckUpdate"
        t.Start()
    End Sub
    Private Sub ProblemSolvingInformationToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ProblemSolvingInformationToolStripMenuItem.Click
        Dim strMessage As String
        strMessage = "Operating System = " & GetOSName() & ", Version " & GetOSVersion()
        strMessage = strMessage & vbCrLf & "Program Path = " & Application.StartupPath
        strMessage = strMessage & vbCrLf & "App Data Path = " & cThisApp.strAppDataPath
        strMessage = strMessage & vbCrLf & "Configuration file = " & cThisApp.strIniFilePath
        strMessage = strMessage & vbCrLf & vbCrLf & "Window width, height = " & Me.Width & ", " & Me.Height
        strMessage = strMessage & vbCrLf & "Window top, left = " & Me.Top & ", " & Me.Left
        strMessage = strMessage & vbCrLf & "Screen width, height = " & Screen.PrimaryScreen.Bounds.Width & ", " & Screen.PrimaryScreen.Bounds.Height

        MsgBox(strMessage, MsgBoxStyle.MsgBoxSetForeground, cThisApp.strTitle & " Problemsolvinginformation")
    End Sub

    Private Sub OpenLogfileFolderToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OpenLogfileFolderToolStripMenuItem.Click
        Try
            ' The folder path is wrapped in quotes so a path with spaces reaches explorer as one
            ' argument.
            Process.Start("explorer.exe", """" & cThisApp.strLogFileFolder & """")
        Catch ex As Exception
            MsgBox("Can not open the logfile folder : " & cThisApp.strLogFileFolder & vbCrLf & ex.Message, MsgBoxStyle.Critical, cThisApp.strTitle & " , Error")
        End Try
    End Sub

    ''' <summary>
    ''' The pixel position is stored before the no-argument conversions run. Resolution comes after
    ''' Lat because it needs Lat and the current zoom. Note that latlon2MH takes longitude first,
    ''' then latitude.
    ''' </summary>
    Private Sub set_coordinates(x As Integer, y As Integer)
        Coordinates.pbox_X = x
        Coordinates.pbox_Y = y
        Coordinates.Lat = map_Y_to_Lat()
        Coordinates.Lon = map_X_to_Lon()
        Coordinates.Resolution = resolution(Coordinates.Lat, Coordinates.zoom)
        Coordinates.scale = Module1.scale()
        Coordinates.MH = latlon2MH(Coordinates.Lon, Coordinates.Lat)

        display_statusbar()

    End Sub
    Sub display_statusbar()
        ' "00.000" pads to two integer digits and rounds to three decimals; for example, 5.12345
        ' shows as 05.123. Longitude gets three integer digits.
        Const strFormatLat As String = "00.000"
        Const strFormatLon As String = "000.000"
        Const strFormatCoord As String = "0"

        ' Display the details on the status strip
        stsMouseXY.Text = "X=" & Format(Coordinates.pbox_X, strFormatCoord) & ", Y=" & Coordinates.pbox_Y
        stsLatLon.Text = "Lat=" & Format(Coordinates.Lat, strFormatLat) & ", Lon=" & Format(Coordinates.Lon, strFormatLon)
        stsMaidenhead.Text = "MH=" & Coordinates.MH
        stsZoom.Text = "Zoom=" & Format(Coordinates.zoom, "0")
        stsResolution.Text = "Resolution=" & Format(Coordinates.Resolution, "0.00")
        stsScale.Text = "Scale=" & Format(Coordinates.scale, "0.00")
        ' Shows the tile as zoom/x/y, with x from longitude and y from latitude at the current
        ' zoom.
        stsTile.Text = "Tile=" & Coordinates.zoom & "/" & tilex(Coordinates.Lon, Coordinates.zoom) & "/" & tiley(Coordinates.Lat, Coordinates.zoom)

    End Sub

    ''' <summary>
    ''' The map box starts below the menu and leaves room for the status strip when it is visible.
    ''' For example, with a client height of 600, a menu of 24 and a strip of 22, the box gets top
    ''' 24 and height 554. In fullscreen the menu height counts as 0, so the box starts at the top.
    ''' </summary>
    Private Sub fit_form_content()
        Dim g As System.Drawing.Graphics
        Dim iMenuHeight As Integer
        Dim iStatusStripHeight As Integer

        If Not FullScreen.blnFullscreen Then
            iMenuHeight = MenuStrip1.Height
        Else
            iMenuHeight = 0
        End If

        If StatusStrip1.Visible Then
            iStatusStripHeight = StatusStrip1.Height
        Else
            iStatusStripHeight = 0
        End If

        Debug.Print("clientsize height = " & Me.ClientSize.Height)
        Debug.Print("me  height = " & Me.Height)

        With pboxMap
            .Top = iMenuHeight
            .Left = 0
            .Width = Me.ClientSize.Width
            .Height = Me.ClientSize.Height - iStatusStripHeight - iMenuHeight
            .BorderStyle = BorderStyle.FixedSingle
            .BackColor = Drawing.Color.MidnightBlue
        End With

        ' A Graphics object for the form is created only to read the screen DPI into Coordinates.
        g = Me.CreateGraphics()

        ' stores the size of the picturebox map in the Coordinates structure
        Coordinates.pbox_Height = pboxMap.Height
        Coordinates.pbox_Width = pboxMap.Width
        Coordinates.dpiX = g.DpiX
        Coordinates.dpiY = g.DpiY
        ' Dispose frees the Graphics object once the DPI has been read.
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Any resize, including a change between minimized, normal and maximized, refits the map box
    ''' and refreshes the stored size.
    ''' </summary>
    Private Sub Form1_SizeChanged(sender As System.Object, e As System.EventArgs) Handles Me.SizeChanged
        Debug.Print("size changed")
        fit_form_content()
    End Sub


    Private Sub pboxMap_Click(sender As Object, e As System.EventArgs) Handles pboxMap.Click
        ' Uses a fixed tile at level 11, x 1048, y 677 under the local tile path.
        Dim strFilename As String = OSM_settings.OSM_LocalPath & "\11\1048\677.png"
        ' test the picture handling; a missing tile shows the placeholder, as the map does
        If Not System.IO.File.Exists(strFilename) Then strFilename = Application.StartupPath & "\uiview_missing.png"
        Dim fs As New System.IO.FileStream(strFilename, IO.FileMode.Open, IO.FileAccess.Read)
        ' An image needs its stream as long as it lives, so the map box gets a copy.
        Dim nImage As Image = System.Drawing.Image.FromStream(fs)
        pboxMap.Image = New Bitmap(nImage)
        ' The copy is made before the source image is disposed and its stream is closed.
        nImage.Dispose()
        fs.Close()
    End Sub

    Private Sub pboxMap_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pboxMap.MouseDown

    End Sub


    Private Sub pboxMap_MouseEnter(sender As Object, e As System.EventArgs) Handles pboxMap.MouseEnter
        ' Mono sends the wheel to the control that has the focus, so the map takes it.
        pboxMap.Focus()
    End Sub

    Private Sub pboxMap_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pboxMap.MouseMove
        set_coordinates(e.X, e.Y)
    End Sub

    Private Sub pboxMap_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pboxMap.MouseUp

    End Sub

    ''' <summary>
    ''' Each wheel event moves the zoom by exactly one step, whatever the size of Delta. For
    ''' example, a Delta of -240 still lowers the zoom by one. The result is kept between 0 and 19.
    ''' </summary>
    Private Sub pboxMap_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pboxMap.MouseWheel
        Debug.Print("Mouse wheel " & e.X & ", " & e.Y & ", delta = " & e.Delta)
        If e.Delta < 0 Then
            Coordinates.zoom -= 1
        Else
            Coordinates.zoom += 1
        End If
        If Coordinates.zoom < 0 Then Coordinates.zoom = 0
        If Coordinates.zoom > 19 Then Coordinates.zoom = 19
        ' Recomputes the values under the mouse for the new zoom and refreshes the status strip.
        set_coordinates(e.X, e.Y)
    End Sub


    Private Sub ToolStripTextBox1_Enter(sender As Object, e As System.EventArgs)
        Debug.Print("txtbox Enter ")
    End Sub

    Private Sub ToolStripTextBox1_Leave(sender As Object, e As System.EventArgs)
        Debug.Print("txtbox leave ")
    End Sub

    Private Sub ToolStripTextBox1_TextChanged(sender As Object, e As System.EventArgs)
        Debug.Print("text changed")
    End Sub

    Private Sub ShowStatusstripToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowStatusstripToolStripMenuItem.Click
        ShowStatusstripToolStripMenuItem.Checked = Not ShowStatusstripToolStripMenuItem.Checked
        If ShowStatusstripToolStripMenuItem.Checked Then
            StatusStrip1.Visible = True
        Else
            StatusStrip1.Visible = False
        End If

        ' fix position of the picturebox
        Select Case Me.WindowState
            ' Minimizing and then restoring the same state forces the form through a resize, which
            ' lays out the controls again.
            Case FormWindowState.Maximized
                WindowState = FormWindowState.Minimized
                WindowState = FormWindowState.Maximized
            Case FormWindowState.Normal
                WindowState = FormWindowState.Minimized
                WindowState = FormWindowState.Normal

        End Select
        ' Under Mono the state change leaves the size as it is, so the map is refitted here too.
        fit_form_content()
    End Sub
    Public Function get_pboxHeight() As Integer
        Return pboxMap.Height
    End Function
    Public Function get_pboxWidth() As Integer
        Return pboxMap.Width
    End Function
    Private Sub CenterAtToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CenterAtToolStripMenuItem.Click
        frmMapDetails.Show()
    End Sub

    ''' <summary>
    ''' All drawing of the map box is passed to test_screen, together with this paint event's
    ''' Graphics.
    ''' </summary>
    Private Sub pboxMap_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pboxMap.Paint
        test_screen(pboxMap, e)
    End Sub

    Private Sub FullscreenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FullscreenToolStripMenuItem.Click
        FullscreenToolStripMenuItem.Checked = Not FullscreenToolStripMenuItem.Checked
        toggle_fullscreen(FullscreenToolStripMenuItem.Checked)
    End Sub
    ''' <summary>
    ''' The flag is set before the border and state change. The resize that follows then runs
    ''' fit_form_content with the new flag, so the menu height is dropped or restored. The border is
    ''' removed before maximizing so the maximized window covers the whole screen, and the earlier
    ''' state is saved first so that leaving fullscreen returns to it.
    ''' </summary>
    Sub toggle_fullscreen(setfullscreen As Boolean)
        FullScreen.blnFullscreen = setfullscreen
        If setfullscreen Then
            FullScreen.lastWindowState = WindowState
            FormBorderStyle = Windows.Forms.FormBorderStyle.None
            WindowState = FormWindowState.Maximized
            MsgBox("Press F11 to return from Full Screen Mode", vbInformation Or vbOKOnly, "Full Screen")
        Else
            FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            WindowState = FullScreen.lastWindowState
        End If
    End Sub

    Private Sub ToolStripComboBox1_Leave(sender As Object, e As System.EventArgs) Handles ToolStripComboBox1.Leave
        Debug.Print("combo zoom leave")
    End Sub

    ''' <summary>
    ''' Non-numeric text leaves the zoom unchanged. Numbers are clamped and then rounded by CInt,
    ''' which rounds halves to even. For example, "25" gives 19, "-3" gives 0, "7.6" gives 8 and
    ''' "2.5" gives 2.
    ''' </summary>
    Private Sub ToolStripComboBox1_TextChanged(sender As Object, e As System.EventArgs) Handles ToolStripComboBox1.TextChanged
        Debug.Print("combo zoom text changed")
        If IsNumeric(ToolStripComboBox1.Text) Then
            ' Kept in 0 to 19, as the mouse wheel keeps it.
            Coordinates.zoom = CInt(Math.Min(19, Math.Max(0, CDbl(ToolStripComboBox1.Text))))
        End If
    End Sub

End Class
