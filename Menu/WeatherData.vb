''' <summary>
''' One day of the weather service's answer.
''' </summary>
Public Class WeatherData
    Public Property WeatherNo As Integer
    Public Property HighTemp As Double
    Public Property LowTemp As Double
End Class
