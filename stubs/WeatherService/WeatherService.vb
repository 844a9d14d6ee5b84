' Stand-in for the weather forecast service that Menu asks at start (setting GetWeatherURL).
' It is not the real service: it answers from forecast data it is given, a CSV file of lines
' "area,yyyy-MM-dd,weather_no,high_temp,low_temp,issued" (issued as yyyyMMddHHmmss), read anew on
' every request. GET ?area=A&date_from=T answers the forecasts of area A issued after T (all of them
' when T is empty) as a JSON object keyed by date, the latest issue of each date winning:
' {"2026-12-16": {"WeatherNo": 1, "HighTemp": 12.5, "LowTemp": 3}}, or [] when there are none.
' Start: mono WeatherService.exe PORT FORECAST_FILE (listens on 127.0.0.1).
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json

Module WeatherService

    Sub Main(args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", args(0)))
        listener.Start()
        Console.WriteLine("weather stand-in listening on port {0}", args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim body As Byte() = Encoding.UTF8.GetBytes(Answer(args(1), context.Request.QueryString("area"), context.Request.QueryString("date_from")))
            context.Response.ContentType = "application/json; charset=utf-8"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

    Function Answer(forecastFile As String, area As String, dateFrom As String) As String
        Dim forecasts As New SortedDictionary(Of String, Object)
        Dim issuedOf As New Dictionary(Of String, String)
        For Each line As String In File.ReadAllLines(forecastFile)
            Dim f As String() = line.Split(","c)
            If f.Length < 6 OrElse f(0) <> area OrElse String.CompareOrdinal(f(5), If(dateFrom, "")) <= 0 Then Continue For
            If issuedOf.ContainsKey(f(1)) AndAlso String.CompareOrdinal(issuedOf(f(1)), f(5)) > 0 Then Continue For
            issuedOf(f(1)) = f(5)
            forecasts(f(1)) = New With {.WeatherNo = Integer.Parse(f(2)), .HighTemp = Double.Parse(f(3)), .LowTemp = Double.Parse(f(4))}
        Next
        Return If(forecasts.Count = 0, "[]", JsonConvert.SerializeObject(forecasts))
    End Function

End Module
