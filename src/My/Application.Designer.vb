Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The window that My.Application shows is the default instance of Form1, the one that
        ''' init_app and do_translate work on.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.OSMMapViewer.Form1
        End Sub

    End Class

End Namespace
