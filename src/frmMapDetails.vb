''' <summary>
''' Handles a dialog for choosing the map centre. Loading it selects RadioButton1 and fills in a
''' default locator. OK stores the typed Maidenhead text in Coordinates.MH_Center, passes it to
''' MH2latlon, converts the returned lat and lon strings with CDbl into Center_Lat and Center_Lon,
''' and hides the form. Quit only hides the form, leaving Coordinates unchanged.
''' </summary>
Public Class frmMapDetails

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Coordinates.MH_Center = txtMaidenhead.Text
        Dim lat As String = ""
        Dim lon As String = ""
        MH2latlon(Coordinates.MH_Center, lat, lon)
        Debug.Print("lat lon = " & lat & ", " & lon)

        Coordinates.Center_Lat = CDbl(lat)
        Coordinates.Center_Lon = CDbl(lon)
        Me.Hide()
    End Sub

    Private Sub btnQuit_Click(sender As System.Object, e As System.EventArgs) Handles btnQuit.Click
        Me.Hide()
    End Sub

    Private Sub frmMapDetails_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        RadioButton1.Select()

        txtMaidenhead.Text = "JO21DU"

    End Sub

End Class
