''' <summary>
''' Edits the weather area (setting WeatherAreaID) whose forecasts Menu fetches at start. An empty
''' area fetches nothing.
''' </summary>
Public Class WeatherSettings

    Private Sub WeatherSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtWeatherAreaID.Text = My.Settings.WeatherAreaID
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        My.Settings.WeatherAreaID = txtWeatherAreaID.Text.Trim()
        My.Settings.Save()
        DialogResult = DialogResult.OK
    End Sub
End Class
