''' <summary>
''' Checks whether a newer version of the program is published. The newest version is the text of
''' the file &lt;program&gt;_version.txt under DownloadURL (OSMMapViewer_version.txt).
''' </summary>
Public Class clsUpdate

    Public AppPath As String
    Public Interactive As Boolean
    Public DownloadURL As String
    ''' <summary>
    ''' True when the check completed; else StatusText says why not.
    ''' </summary>
    Public Status As Boolean
    Public StatusText As String = ""

    Public Sub Process()
        Dim strVersion As String
        Dim strNewest As String
        Dim strURL As String
        Status = False
        Try
            strVersion = FileVersionInfo.GetVersionInfo(AppPath).FileVersion
            strURL = DownloadURL & "/" & IO.Path.GetFileNameWithoutExtension(AppPath) & "_version.txt"
            Using wc As New Net.WebClient
                strNewest = wc.DownloadString(strURL).Trim()
            End Using
            Select Case isUpToDate(strVersion, strNewest)
                Case -1
                    StatusText = "A newer version " & strNewest & " of " & Application.ProductName & " is available at " & DownloadURL
                Case 0, 1
                    StatusText = "This version " & strVersion & " of " & Application.ProductName & " is up to date."
                Case Else
                    StatusText = "The published version " & strNewest & " can not be compared with this version " & strVersion
                    Return
            End Select
        Catch ex As Exception
            StatusText = ex.Message
            Return
        End Try
        Status = True
        If Interactive Then
            MsgBox(StatusText, MsgBoxStyle.Information, cThisApp.strTitle & ", Check for update")
        End If
    End Sub

End Class
