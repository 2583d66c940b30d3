''' <summary>
''' The texts of the menus in each language. A language is one file beside the program, named
''' after the language (English.lng): an INI file whose [Language] section names the translator
''' and whose [Text] section holds the texts by key.
''' </summary>
Public Class clsLanguage

    Public DefaultLanguage As String = "English"
    ''' <summary>
    ''' The language that get_translate answers in.
    ''' </summary>
    Public language As String = "English"
    ''' <summary>
    ''' Keys that were missing since translate_start; each is written to logfilename.
    ''' </summary>
    Public translate_errors As Integer
    Public logfilename As String

    Private Function LanguageFile(ByVal name As String) As String
        Return IO.Path.Combine(My.Application.Info.DirectoryPath, name & ".lng")
    End Function

    ''' <summary>
    ''' The languages found beside the program, joined by "," with no spaces.
    ''' </summary>
    Public ReadOnly Property LanguageList As String
        Get
            Dim names As New List(Of String)
            For Each strFile As String In IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "*.lng")
                names.Add(IO.Path.GetFileNameWithoutExtension(strFile))
            Next
            names.Sort()
            Return String.Join(",", names)
        End Get
    End Property

    ''' <summary>
    ''' One line per language: its name and its translator.
    ''' </summary>
    Public ReadOnly Property translators As String
        Get
            Dim s As String = ""
            For Each name As String In Split(LanguageList, ",")
                s &= name & " : " & New IniFile(LanguageFile(name)).GetString("Language", "Translator", "") & vbCrLf
            Next
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Begins a translation run: no errors yet, and a new error log in the Logs folder.
    ''' </summary>
    Public Sub translate_start()
        translate_errors = 0
        logfilename = cThisApp.strLogFileFolder & "\" & Application.ProductName & "_translate.log"
        If IO.File.Exists(logfilename) Then IO.File.Delete(logfilename)
    End Sub

    ''' <summary>
    ''' The text of key in the current language. A missing key is counted, logged and returned as
    ''' itself.
    ''' </summary>
    Public Function get_translate(ByVal key As String) As String
        Dim text As String = New IniFile(LanguageFile(language)).GetString("Text", key, Nothing)
        If text Is Nothing Then
            translate_errors += 1
            IO.File.AppendAllText(logfilename, Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & language & " : " & key & " is missing" & vbCrLf)
            Return key
        End If
        Return text
    End Function

End Class
