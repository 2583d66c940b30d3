<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's forms live on one thread with a message loop, as under My.Application; the
''' default form instances belong to that thread, so every test does its form work through OnUi.
''' A timer on that thread closes each message box, from any thread, and keeps its title and text.
''' </summary>
Public Module UiThread

    Public ReadOnly TileFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "OSMMapViewerTiles")
    Private ReadOnly Messages As New List(Of String)
    Private ctl As Control
    ' What Form1 showed right after its start, before other tests change it.
    Public StartTitle, StartLanguages As String
    Public StartBounds As Rectangle
    Public StartCenter As PointF

    Public Sub OnUi(ByVal action As Action)
        If ctl Is Nothing Then
            Dim ready As New Threading.ManualResetEvent(False)
            Dim failure As Exception = Nothing
            Dim t As New Threading.Thread(
                Sub()
                    Try
                        ctl = New Control()
                        ctl.CreateControl()
                        Dim timer As New Timer With {.Interval = 100}
                        AddHandler timer.Tick, AddressOf CloseMessageBoxes
                        AddHandler Application.ThreadException, Sub(s, e) Console.WriteLine(e.Exception)
                        timer.Start()
                    Catch ex As Exception
                        failure = ex
                    End Try
                    ready.Set()
                    If failure Is Nothing Then Application.Run()
                End Sub)
            t.IsBackground = True
            t.SetApartmentState(Threading.ApartmentState.STA)
            t.Start()
            If Not ready.WaitOne(20000) Then Throw New Exception("UI thread did not start: " & t.ThreadState.ToString())
            If failure IsNot Nothing Then Throw New Exception("UI thread: " & failure.ToString())
        End If
        Dim err As Exception = Nothing
        ctl.Invoke(Sub()
                       Try
                           action()
                       Catch ex As Exception
                           err = ex
                       End Try
                   End Sub)
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>
    ''' Form1's default instance, shown once as My.Application shows it, after an INI file with
    ''' the window's place, the locator and the tile folder was written where init_app reads it.
    ''' </summary>
    Public Function Form1() As OSMMapViewer.Form1
        Dim f As OSMMapViewer.Form1 = Nothing
        OnUi(Sub()
                 f = OSMMapViewer.My.MyProject.Forms.Form1
                 If f.Visible Then Return
                 Dim folder As String = getAppDataPath()
                 IO.Directory.CreateDirectory(folder)
                 IO.Directory.CreateDirectory(TileFolder)
                 ' The map's placeholder is read beside the running program, here the test host.
                 Dim placeholder As String = IO.Path.Combine(Application.StartupPath, "uiview_missing.png")
                 If Not IO.File.Exists(placeholder) Then IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "uiview_missing.png"), placeholder)
                 IO.File.WriteAllText(IO.Path.Combine(folder, "OSMMapViewer.ini"),
                     "[OpenStreetMap]" & vbLf & "OSM_LocalPath=" & TileFolder & vbLf &
                     "[App]" & vbLf & "WindowWidth=700" & vbLf & "WindowHeight=500" & vbLf & "Window_TL_X=20" & vbLf & "Window_TL_Y=30" & vbLf &
                     "[Map]" & vbLf & "MH_Center=JO22AA" & vbLf & "Zoom=11" & vbLf & "[Language]" & vbLf & "LastUsed=English" & vbLf)
                 f.Show()
                 Application.DoEvents()
                 StartTitle = f.Text
                 StartBounds = f.Bounds
                 StartCenter = New PointF(CSng(Coordinates.Center_Lat), CSng(Coordinates.Center_Lon))
                 StartLanguages = String.Join(",", f.LanguageToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem).Select(Function(i) i.Name & If(i.Checked, "*", "")))
             End Sub)
        Return f
    End Function

    ''' <summary>
    ''' Raises a control's event as Windows Forms does, through its protected On... method.
    ''' </summary>
    Public Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>
    ''' Writes a 256 x 256 tile of one colour into the tile folder.
    ''' </summary>
    Public Sub MakeTile(ByVal zoom As Integer, ByVal x As Integer, ByVal y As Integer, ByVal c As Color)
        Dim folder As String = IO.Path.Combine(TileFolder, CStr(zoom), CStr(x))
        IO.Directory.CreateDirectory(folder)
        Using bmp As New Bitmap(256, 256), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(c)
            bmp.Save(IO.Path.Combine(folder, y & ".png"), Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>
    ''' Waits up to 10 s for a closed message box whose title or text holds part, and returns it.
    ''' </summary>
    Public Function WaitForMessage(ByVal part As String) As String
        For i As Integer = 1 To 100
            SyncLock Messages
                Dim m As String = Messages.FirstOrDefault(Function(s) s.Contains(part))
                If m IsNot Nothing Then
                    Messages.Remove(m)
                    Return m
                End If
            End SyncLock
            Threading.Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    Private Sub CloseMessageBoxes(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Modal AndAlso f.Visible Then
                Dim text As Object = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                SyncLock Messages
                    Messages.Add(f.Text & " | " & CStr(text))
                End SyncLock
                f.Close()
            End If
        Next
    End Sub

End Module
