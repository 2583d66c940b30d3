' Holds the application's shared state and startup sequence: cThisApp for paths and window
' settings, OSM_settings for tile options, and m_Lang for translations. init_app sets the title
' and paths, creates the app-data and Logs folders, and loads the INI file with IniRead. It then
' purges old logs using the retention value just read. Finally it builds the language menu on
' Form1, restores the last language, and translates the form. Choosing a language from the menu
' stores it with IniWriteLanguage and translates again, while IniWrite saves the same keys that
' IniRead loads.
Imports System.IO
Imports System
Imports System.Security.Permissions
Imports System.Text
Module mod_AppConfig

    ''' <summary>
    ''' Filled by init_app and IniRead. Log and purge_old_logfiles depend on its strLogFileFolder
    ''' and LogfileRetentionDays, so init_app must run before either of them.
    ''' </summary>
    Public cThisApp As ThisApp_Struct
    ''' <summary>
    ''' Shared by init_app, MyMenuItems_Click and do_translate. Its language property is the one
    ''' value that the menu check marks and the INI LastUsed key are kept in step with.
    ''' </summary>
    Public m_Lang As New clsLanguage()

    Public Const APP_XXX = "yyy"

    ''' <summary>
    ''' Passed to IniRead as the default for LogfileRetention_days, and the same goes for the window
    ''' constants below with their keys.
    ''' </summary>
    Public Const APP_LOGGING_RETENTION_DAYS = 100
    Public Const APP_WINDOW_WIDTH = 800
    Public Const APP_WINDOW_HEIGHT = 600
    Public Const APP_WINDOW_TL_X = 0
    Public Const APP_WINDOW_TL_Y = 0

    ''' <summary>
    ''' Loaded by IniRead from the [OpenStreetMap] section and saved back under the same key names
    ''' by IniWrite.
    ''' </summary>
    Public OSM_settings As OSM_Struct

    Public Structure OSM_Struct
        Public max_zoom As Integer
        Public min_zoom As Integer
        Public OSM_URL As String
        Public OSM_LocalPath As String
        Public Allow_Mixed As Boolean
        Public Prefer_LeadingZero As Boolean
        Public expiration_days As Integer
        Public download_tiles As Boolean
        Public download_expired_tiles As Boolean
        Public MapOpacity As Integer
    End Structure

    Public Structure ThisApp_Struct
        Public strTitle As String
        Public strAppDataPath As String
        Public strIniFilePath As String
        Public strBackupFolder As String
        Public strLogFileFolder As String
        Public LogfileRetentionDays As Integer
        Public strLogFileName As String
        Public DetailedLogging As Boolean
        Public strCompany As String
        Public strApplication As String
        Public blnAppStatusOK As Boolean
        Public blnDebug As Boolean
        Public MainWindow_Width As Integer
        Public MainWindow_Height As Integer
        Public MainWindow_TL_X As Integer
        Public MainWindow_TL_Y As Integer
        Public MainWindow_Maximized As Boolean
    End Structure

    Public Structure commandline_struct
        Public version As String
        Public filename As String
        Public filename_map As String
        Public filename_inf As String
        Public filename_present As Boolean
        Public width As Integer
        Public width_present As Boolean
        Public height As Integer
        Public height_present As Boolean
        Public lat1 As Double
        Public lat1_present As Boolean
        Public lon1 As Double
        Public lon1_present As Boolean
        Public lat2 As Double
        Public lat2_present As Boolean
        Public lon2 As Double
        Public lon2_present As Boolean
        Public magnify As Integer
        Public magnify_present As Boolean
    End Structure
    Private commandline As commandline_struct
    Private commanderror As String

    Public Sub init_app()

        ' Initialise key application variables
        ' and directory structure
        '

        cThisApp.strTitle = Application.ProductName & " V" & Application.ProductVersion
        cThisApp.strCompany = "VELSAVIO"
        cThisApp.strApplication = Application.ProductName

        ' The data folder is the parent of the all-users application data folder (see
        ' getAppDataPath). It must exist before the INI file and the Logs folder can live inside
        ' it.
        cThisApp.strAppDataPath = getAppDataPath()
        Debug.Print("Path Common ApplicationData= " & cThisApp.strAppDataPath)

        If Not System.IO.Directory.Exists(cThisApp.strAppDataPath) Then
            Debug.Print("App data folder not found (" & cThisApp.strAppDataPath & ").")
            System.IO.Directory.CreateDirectory(cThisApp.strAppDataPath)
        End If

        cThisApp.strIniFilePath = cThisApp.strAppDataPath & "\" & Application.ProductName & ".ini"
        Debug.Print("Path INI file = " & cThisApp.strIniFilePath)

        cThisApp.strLogFileFolder = cThisApp.strAppDataPath & "\Logs"
        ' The folder must exist before purge_old_logfiles, because Directory.GetFiles throws
        ' DirectoryNotFoundException for a missing folder.
        If Not System.IO.Directory.Exists(cThisApp.strLogFileFolder) Then
            System.IO.Directory.CreateDirectory(cThisApp.strLogFileFolder)
        End If

        cThisApp.LogfileRetentionDays = 30
        ' IniRead assigns LogfileRetentionDays again, so the 30 above lasts only until this call.
        ' IniRead has to come before the purge so that the retention from the INI file applies.
        IniRead()

        purge_old_logfiles()

        Debug.Print("Language list : " & m_Lang.LanguageList)

        'Add some language menu-items
        Dim item_name As String
        Dim strList As String
        Dim a() As String
        strList = m_Lang.LanguageList
        ' LanguageList is comma separated. Each entry becomes a menu item whose Text and Name are
        ' both the language name, so the click handler can use Text and the check-mark loop below
        ' can compare Name with m_Lang.language.
        a = Split(strList, ",")
        For Each item_name In a
            Debug.Print("Lang : " & item_name & ".")
            Dim NewItem As New System.Windows.Forms.ToolStripMenuItem With {.Text = item_name, .Name = item_name}
            ' Each new item is added to, and wired to MyMenuItems_Click by, only the Options
            ' drop-down entry named LanguageToolStripMenuItem.
            For Each MenuItem As ToolStripMenuItem In Form1.OptionsToolStripMenuItem.DropDownItems
                If MenuItem.Name = "LanguageToolStripMenuItem" Then
                    MenuItem.DropDownItems.Add(NewItem)
                    AddHandler NewItem.Click, AddressOf MyMenuItems_Click
                End If
            Next
        Next item_name
        ' Runs after the items exist so that the stored language can be marked among them.
        IniReadLanguage()
        ' Exactly the item whose Name equals the restored language is checked, and every other
        ' item is cleared.
        For Each MenuItem As ToolStripMenuItem In Form1.LanguageToolStripMenuItem.DropDownItems
            If MenuItem.Name = m_Lang.language Then
                MenuItem.CheckState = CheckState.Checked
            Else
                MenuItem.CheckState = CheckState.Unchecked
            End If
        Next
        Debug.Print("translators : " & vbCrLf & m_Lang.translators)
        m_Lang.translate_start()
        do_translate()
    End Sub

    ''' <summary>
    ''' Click handler for the language items created in init_app. The Menu1 and Menu2 cases only
    ''' show a message and do not stop the language update that follows.
    ''' </summary>
    Private Sub MyMenuItems_Click(sender As Object, e As EventArgs)
        'New language selected. Store
        Dim MenuItem As ToolStripMenuItem = sender
        Debug.Print("Menu item : " & MenuItem.Text)
        Select Case MenuItem.Text
            Case "Menu1"
                MessageBox.Show("Menu1 was clicked")
            Case "Menu2"
                MessageBox.Show("Menu2 was clicked")
        End Select
        ' The item's Text is the language name taken from LanguageList, so it is a value that
        ' IniReadLanguage will accept on the next start.
        m_Lang.language = MenuItem.Text
        IniWriteLanguage()
        ' All items are cleared before the clicked one is checked, so that a single language stays
        ' marked.
        For Each item As ToolStripMenuItem In Form1.LanguageToolStripMenuItem.DropDownItems
            item.CheckState = CheckState.Unchecked
        Next
        MenuItem.CheckState = CheckState.Checked

        do_translate()
    End Sub

    ''' <summary>
    ''' Sets the text of a fixed set of Form1 menu items from m_Lang keys in the current language.
    ''' It runs at startup and after each language change. If m_Lang reports translate_errors above
    ''' zero, it shows the count, the language and the name of the log file.
    ''' </summary>
    Public Sub do_translate()
        Debug.Print("translators : " & vbCrLf & m_Lang.translators)
        With Form1
            'Translate form items
            .FileToolStripMenuItem.Text = m_Lang.get_translate("MENU0100")
            .ExitToolStripMenuItem.Text = m_Lang.get_translate("MENU0102")
            .OptionsToolStripMenuItem.Text = m_Lang.get_translate("MENU0200")
            .AboutToolStripMenuItem.Text = m_Lang.get_translate("MENU0301")
            .ProblemSolvingInformationToolStripMenuItem.Text = m_Lang.get_translate("MENU0304")
            .CheckForUpdateToolStripMenuItem.Text = m_Lang.get_translate("MENU0307")

        End With

        'Display message when facing translations errors
        If m_Lang.translate_errors > 0 Then
            MsgBox("There are " & m_Lang.translate_errors & " translation errors, language is " & m_Lang.language & vbCrLf & "please see for detail file " & m_Lang.logfilename, MsgBoxStyle.Information, Application.ProductName)
        End If
    End Sub

    ''' <summary>
    ''' Writes [Language] LastUsed, which IniReadLanguage reads back at the next start.
    ''' </summary>
    Public Sub IniWriteLanguage()
        Dim oIniFile As New IniFile(cThisApp.strIniFilePath)
        Dim Section As String
        Section = "Language"
        oIniFile.WriteString(Section, "LastUsed", m_Lang.language)
    End Sub

    ''' <summary>
    ''' Accepts the stored LastUsed value only when it equals one entry of LanguageList exactly. For
    ''' example, with the list "en,nl" and LastUsed "de", no entry matches and the language falls
    ''' back to DefaultLanguage; a missing key gives "" and the same fallback.
    ''' </summary>
    Public Sub IniReadLanguage()
        Dim oIniFile As New IniFile(cThisApp.strIniFilePath)
        Dim Section As String
        Dim LastUsed As String
        Dim a() As String
        Dim strList As String
        Dim item_name As String
        Dim store_lang As String = ""

        Section = "Language"
        LastUsed = oIniFile.GetString(Section, "LastUsed", "")

        'Get list of languages 
        strList = m_Lang.LanguageList
        a = Split(strList, ",")

        'Determine if lastLanguage is in the language button list
        For Each item_name In a
            If item_name = LastUsed Then
                store_lang = item_name
                Exit For
            End If
        Next item_name
        ' An empty store_lang means no match was found. Even an empty LastUsed that matches an
        ' empty list entry leads to the default language.
        If store_lang <> "" Then
            m_Lang.language = store_lang
        Else
            m_Lang.language = m_Lang.DefaultLanguage
        End If

    End Sub

    ''' <summary>
    ''' Reads three sections, each key with a hard-coded default. [Map] fills only MH_Center and
    ''' zoom in Coordinates, so latitude and longitude are not set here.
    ''' </summary>
    Public Sub IniRead()
        Dim oIniFile As New IniFile(cThisApp.strIniFilePath)
        Dim Section As String

        Section = "OpenStreetMap"
        OSM_settings.OSM_URL = oIniFile.GetString(Section, "OSM_URL", "http://tile.openstreetmap.org/")
        OSM_settings.OSM_LocalPath = oIniFile.GetString(Section, "OSM_LocalPath", "C:\OSMTiles")
        OSM_settings.Allow_Mixed = oIniFile.GetBoolean(Section, "FolderAllowMixedFormat", False)
        OSM_settings.Prefer_LeadingZero = oIniFile.GetBoolean(Section, "PreferLeadingZeroFolderFormat", False)
        OSM_settings.max_zoom = oIniFile.GetInteger(Section, "Max_Zoom", 13)
        OSM_settings.min_zoom = oIniFile.GetInteger(Section, "Min_Zoom", 5)
        OSM_settings.expiration_days = oIniFile.GetInteger(Section, "Expiration_days", 200)
        OSM_settings.download_expired_tiles = oIniFile.GetBoolean(Section, "DownloadExpiredTiles", True)
        OSM_settings.download_tiles = oIniFile.GetBoolean(Section, "DownloadTiles", True)

        Section = "App"
        cThisApp.blnDebug = oIniFile.GetBoolean(Section, "Debug", False)
        cThisApp.DetailedLogging = oIniFile.GetBoolean(Section, "DetailedLogging", False)
        cThisApp.LogfileRetentionDays = oIniFile.GetInteger(Section, "LogfileRetention_days", APP_LOGGING_RETENTION_DAYS)
        cThisApp.MainWindow_Width = oIniFile.GetInteger(Section, "WindowWidth", APP_WINDOW_WIDTH)
        cThisApp.MainWindow_Height = oIniFile.GetInteger(Section, "WindowHeight", APP_WINDOW_HEIGHT)
        cThisApp.MainWindow_TL_X = oIniFile.GetInteger(Section, "Window_TL_X", APP_WINDOW_TL_X)
        cThisApp.MainWindow_TL_Y = oIniFile.GetInteger(Section, "Window_TL_Y", APP_WINDOW_TL_Y)

        Section = "Map"
        ' This is the same locator that frmMapDetails puts into its text box on load.
        Coordinates.MH_Center = oIniFile.GetString(Section, "MH_Center", "JO21DU")
        Coordinates.zoom = oIniFile.GetInteger(Section, "Zoom", 11)

    End Sub

    ''' <summary>
    ''' Writes the same sections and keys that IniRead reads, so that a save followed by a load
    ''' returns the values. The language is written separately by IniWriteLanguage.
    ''' </summary>
    Public Sub IniWrite()
        Dim oIniFile As New IniFile(cThisApp.strIniFilePath)
        Dim Section As String

        Section = "OpenStreetMap"
        oIniFile.WriteString(Section, "OSM_URL", OSM_settings.OSM_URL)
        oIniFile.WriteString(Section, "OSM_LocalPath", OSM_settings.OSM_LocalPath)
        oIniFile.WriteInteger(Section, "Max_Zoom", OSM_settings.max_zoom)
        oIniFile.WriteInteger(Section, "Min_Zoom", OSM_settings.min_zoom)
        oIniFile.WriteInteger(Section, "Expiration_days", OSM_settings.expiration_days)
        oIniFile.WriteBoolean(Section, "DownloadExpiredTiles", OSM_settings.download_expired_tiles)
        oIniFile.WriteBoolean(Section, "DownloadTiles", OSM_settings.download_tiles)
        oIniFile.WriteBoolean(Section, "FolderAllowMixedFormat", OSM_settings.Allow_Mixed)
        oIniFile.WriteBoolean(Section, "PreferLeadingZeroFolderFormat", OSM_settings.Prefer_LeadingZero)

        Section = "App"
        oIniFile.WriteBoolean(Section, "Debug", cThisApp.blnDebug)
        oIniFile.WriteBoolean(Section, "DetailedLogging", cThisApp.DetailedLogging)
        oIniFile.WriteInteger(Section, "LogfileRetention_days", cThisApp.LogfileRetentionDays)
        oIniFile.WriteInteger(Section, "WindowWidth", cThisApp.MainWindow_Width)
        oIniFile.WriteInteger(Section, "WindowHeight", cThisApp.MainWindow_Height)
        oIniFile.WriteInteger(Section, "Window_TL_X", cThisApp.MainWindow_TL_X)
        oIniFile.WriteInteger(Section, "Window_TL_Y", cThisApp.MainWindow_TL_Y)

        Section = "Map"
        oIniFile.WriteString(Section, "MH_Center", Coordinates.MH_Center)
        oIniFile.WriteInteger(Section, "Zoom", Coordinates.zoom)

    End Sub

    Public Function getAppDataPath() As String
        Dim p As String = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
        p = p.Substring(0, p.LastIndexOf(IO.Path.DirectorySeparatorChar))
        Return p
    End Function

    ''' <summary>
    ''' Appends one line (date and time, type, text) to the log file of the day in the Logs folder.
    ''' </summary>
    Public Sub Log(ByVal strText As String, ByVal strType As String, ByVal level As Integer)
        ' The file name is rebuilt on every call as ProductName_yyyyMMdd.log, so entries written
        ' after midnight go into a new file. AppendAllText creates the file when it does not
        ' exist.
        cThisApp.strLogFileName = Application.ProductName & "_" & Format(Now, "yyyyMMdd") & ".log"
        IO.File.AppendAllText(cThisApp.strLogFileFolder & "\" & cThisApp.strLogFileName, Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & strType & " " & strText & vbCrLf)
    End Sub

    ''' <summary>
    ''' Deletes the files in the Logs folder that are older than LogfileRetentionDays.
    ''' </summary>
    Public Sub purge_old_logfiles()
        For Each strFile As String In IO.Directory.GetFiles(cThisApp.strLogFileFolder)
            ' Every file in the Logs folder is checked, whatever its extension. With a retention
            ' of 100, any file last written more than 100 days before now is deleted.
            If IO.File.GetLastWriteTime(strFile) < Now.AddDays(-cThisApp.LogfileRetentionDays) Then
                IO.File.Delete(strFile)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the help text from the application name plus an example in which the client name and
    ''' each name=value parameter are joined by '&amp;'.
    ''' </summary>
    Public Function usage() As String
        Dim amp As String = "&"
        Dim example As String = "UIView32Mapserver" & amp & "version=2.0.1" & amp & "filename=c:\temp\b.gif" & amp & "width=600" & amp & "height=400" & amp & "lat1=52.0" & amp & "lon1=4" & amp & "lat2=51.5" & amp & "lon2=5.0"
        Return "Usage:" & vbCrLf & cThisApp.strApplication & "<client-app> <param1=value> <param2=value> ..." & vbCrLf & vbCrLf & "Example:" & vbCrLf & example
    End Function

End Module
