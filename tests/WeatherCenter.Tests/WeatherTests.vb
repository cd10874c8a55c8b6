''' <summary>
''' Update Content, showing a city and a day's detail (jobs 6, 7 and 8) through the feed stand-in,
''' with the parsing, the day shift, the 12-hour rule and the units they rest on.
''' </summary>
Public Class WeatherTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets fresh files and a running feed server. Dispose stops it, so the next test's
    ''' StartFeed can bind the same port kept in http_proxy.
    ''' </summary>
    Public Sub New()
        Reset()
        StartFeed()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopFeed()
    End Sub

    ''' <summary>
    ''' London at home, Chicago in preset 1 and Jamestown in preset 3, downloaded through
    ''' Options > Update Content.
    ''' </summary>
    Private Function StartAndUpdate() As frmWeather
        ' Three of the six slots get places. Presets 2, 4 and 5 stay unassigned, so their files
        ' keep the shipped empty content.
        ChooseCities({"Home", "London", "", "United Kingdom", "UK03", "UK03C"},
                     {"Preset1", "Chicago", "Illinois", "United States of America", "USIL01", "USIL01C"},
                     {"Preset3", "Jamestown", "", "Saint Helena", "SH01", "SH01C"})
        Dim Main As frmWeather = StartPastTheNag()
        Main.mnuUpdate.PerformClick()
        ' During the download the progress panel shows and the menu is disabled. WaitFor pumps
        ' messages for up to 30 seconds until the main panel returns.
        Assert.True(Main.pnlDownload.Visible)
        Assert.False(Main.MenuItem1.Enabled)
        WaitFor(Function() Main.pnlMain.Visible)
        Return Main
    End Function

    <Fact>
    Public Sub UpdateContentDownloadsEveryAssignedSlotAndShowsHome()
        ' Set before the update so the test can show that the update clears it.
        boolPreset1Changed = True
        Dim Main As frmWeather = StartAndUpdate()
        Assert.Empty(Messages)
        Assert.Contains("LocationId=""UK03""", File.ReadAllText(Beside("homeforecast.xml")))
        Assert.Contains("ConditionsId=""UK03C""", File.ReadAllText(Beside("homecurrent.xml")))
        Assert.Contains("LocationId=""USIL01""", File.ReadAllText(Beside("preset1forecast.xml")))
        Assert.Contains("LocationId=""SH01""", File.ReadAllText(Beside("preset3forecast.xml")))
        ' Preset 2 has no city, so nothing is fetched for it and its file stays as shipped.
        Assert.Equal("<Content />", File.ReadAllText(Beside("preset2forecast.xml")).Trim())
        Assert.True(Main.MenuItem1.Enabled)
        Assert.False(Main.pnlDownload.Visible)
        Assert.False(boolPreset1Changed)
        Assert.True(boolCurrentData)
        Assert.True(boolShowCurrentConditions)
        Assert.Equal("London", strCurrentCity)
        ' These values come from the London records in the feeds folder, which the server dates
        ' today so they count as current.
        Assert.Equal("78", CurrentCityWeatherForecast.Day1High)
        Assert.Equal("28", CurrentCityWeatherConditions.Temperature)
    End Sub

    <Fact>
    Public Sub UpdateWithoutAConnectionSaysSoAndReturns()
        ' With the server stopped, the connection probe through the proxy fails, and no file is
        ' written.
        StopFeed()
        Dim Main As frmWeather = StartAndUpdate()
        Assert.StartsWith("You do not have an active Internet connection.", Messages.Single())
        Assert.True(Main.MenuItem2.Enabled)
        Assert.Equal("<Content />", File.ReadAllText(Beside("homeforecast.xml")).Trim())
    End Sub

    <Fact>
    Public Sub TheCitiesMenuShowsEachSlotsSavedWeather()
        Dim Main As frmWeather = StartAndUpdate()
        Main.mnuPreset1.PerformClick()
        Assert.Equal("Chicago, IL", strCurrentCityState)
        Assert.Equal("69", CurrentCityWeatherForecast.Day1High)
        Assert.Equal("81", CurrentCityWeatherConditions.Temperature)

        Main.mnuPreset2.PerformClick()
        Assert.StartsWith("You do not have a city selected for this preset.", Messages.Single())

        ' Marking preset 2 as changed does not block showing preset 3. Marking preset 1 makes its
        ' own click warn and keep Jamestown as the shown city.
        boolPreset2Changed = True
        Main.mnuPreset3.PerformClick()
        Assert.Single(Messages)
        Assert.Equal("Jamestown", strCurrentCity)
        Assert.Equal("72", CurrentCityWeatherForecast.Day1High)

        boolPreset1Changed = True
        Main.mnuPreset1.PerformClick()
        Assert.StartsWith("You have changed this preset city since your last weather update.", Messages.Last())
        Assert.Equal("Jamestown", strCurrentCity)
    End Sub

    <Fact>
    Public Sub ClickingADayPictureShowsThatDaysForecast()
        Dim Main As frmWeather = StartAndUpdate()
        Main.PictureBox1.Refresh()
        Assert.True(Main.bmpWeather2.Visible)
        Assert.NotNull(Main.bmpWeather2.Image)
        ' PictureBox has no PerformClick, so its protected OnClick is invoked through reflection.
        ' The message lists the day's high, low, sky and sun times.
        CallPrivate(Main.bmpWeather2, "OnClick", EventArgs.Empty)
        Pump()
        Assert.Equal("High: 61" & Chr(176) & "F" & vbCrLf & "Low: 56" & Chr(176) & "F" & vbCrLf & "Mixed" & vbCrLf & vbCrLf &
                     "Sunrise: 5:46 AM" & vbCrLf & "Sunset: 6:10 PM", Messages.Single())
    End Sub

    <Fact>
    Public Sub ParsersSkipZzzRecordsAndSaveNothingWithoutAComma()
        CurrentSlotName = "Preset5"
        ' Each day has nine fields, each ending in a comma, and seven copies make up the forecast
        ' part of a record.
        Dim Days As String = String.Concat(Enumerable.Repeat("70,60,85,3,6:00 AM,6:00 PM,1:00 PM,1:00 AM,Full,", 7))
        ' Input with no comma is refused and leaves the preset 5 files as shipped.
        Assert.False(ParseData("no record here", New tForecastRecord()))
        Assert.False(ParseConditionsData("", New tConditionsRecord()))
        Assert.Equal("<Content />", File.ReadAllText(Beside("preset5forecast.xml")).Trim())
        ' The ZZZ record comes first with highs of 99. The file holds XX01 with a high of 70, so
        ' the ZZZ record was skipped. The moon phase Full is stored as F.
        Assert.True(ParseData("349,ZZZ," & Days.Replace("70,", "99,") & vbCrLf & "349,XX01," & Days & vbCrLf, New tForecastRecord()))
        Dim Saved As String = File.ReadAllText(Beside("preset5forecast.xml"))
        Assert.Contains("LocationId=""XX01""", Saved)
        Assert.Contains("Day7High=""70""", Saved)
        Assert.Contains("Day7Moonphase=""F""", Saved)
        ' Removing the last "Full," and adding a comma leaves the last day's moon phase empty, and
        ' the record is still accepted.
        Assert.True(ParseData("349,XX02," & Days.Remove(Days.Length - 5) & "," & vbCrLf, New tForecastRecord()))
        Assert.Contains("LocationId=""XX02""", File.ReadAllText(Beside("preset5forecast.xml")))
        ' Conditions follow the same rule: the ZZZ record is skipped and the XX01C record is
        ' saved.
        Assert.True(ParseConditionsData("349,ZZZ,1,2,3,4,5,6,7,8,9,10,11,12,13," & vbCrLf & "349,XX01C,50,40,70,5,90,0,30.01,Fog,70,900,3,50,48," & vbCrLf, New tConditionsRecord()))
        Saved = File.ReadAllText(Beside("preset5current.xml"))
        Assert.Contains("ConditionsId=""XX01C""", Saved)
        Assert.Contains("Temperature=""50""", Saved)
    End Sub

    <Fact>
    Public Sub ASavedForecastIsShiftedByTheDaysSinceItWasSaved()
        GetDayOfYear()
        ' Saved two days ago, the highs move up two places: day 3's value becomes day 1, and the
        ' last two days have no data and show "--".
        tTemporaryForecastRecord = New tForecastRecord() With {.LocationId = "UK03", .ExportDate = CStr(intDayOfYear - 2),
            .Day1High = "1", .Day2High = "2", .Day3High = "3", .Day4High = "4", .Day5High = "5", .Day6High = "6", .Day7High = "7"}
        SaveForecastsToFile("homeforecast")
        LoadCityForecast("homeforecast")
        Assert.True(boolCurrentData)
        Assert.Equal({"3", "4", "5", "6", "7", "--", "--"}, {CurrentCityWeatherForecast.Day1High, CurrentCityWeatherForecast.Day2High,
            CurrentCityWeatherForecast.Day3High, CurrentCityWeatherForecast.Day4High, CurrentCityWeatherForecast.Day5High,
            CurrentCityWeatherForecast.Day6High, CurrentCityWeatherForecast.Day7High})

        GetDayOfYear()
        ' Saved seven days ago, no day is left, so the forecast is not current and day 1 shows
        ' "--".
        tTemporaryForecastRecord.ExportDate = CStr(intDayOfYear - 7)
        SaveForecastsToFile("homeforecast")
        LoadCityForecast("homeforecast")
        Assert.False(boolCurrentData)
        Assert.Equal("--", CurrentCityWeatherForecast.Day1High)
    End Sub

    <Fact>
    Public Sub ConditionsOverTwelveHoursOldAreHidden()
        tTemporaryConditionsRecord = New tConditionsRecord() With {.StationId = "UK03C", .Temperature = "40"}
        SaveConditionsToFile("homecurrent")
        Dim Saved As String = File.ReadAllText(Beside("homecurrent.xml"))
        ' The saved stamp is the current time as CStr writes it. Rewriting it to one hour ago
        ' keeps the conditions shown; fourteen hours ago hides them behind "--".
        Dim Stamp As String = "ExportDate=""" & CStr(Now()) & """"
        Assert.Contains(Stamp, Saved)
        File.WriteAllText(Beside("homecurrent.xml"), Saved.Replace(Stamp, "ExportDate=""" & CStr(Now().AddHours(-1)) & """"))
        LoadCityConditions("homecurrent")
        Assert.True(boolShowCurrentConditions)
        Assert.Equal("40", CurrentCityWeatherConditions.Temperature)

        File.WriteAllText(Beside("homecurrent.xml"), Saved.Replace(Stamp, "ExportDate=""" & CStr(Now().AddHours(-14)) & """"))
        LoadCityConditions("homecurrent")
        Assert.False(boolShowCurrentConditions)
        Assert.Equal("--", CurrentCityWeatherConditions.Temperature)
    End Sub

    <Fact>
    Public Sub TheMainScreenShowsTheChosenUnits()
        Dim Main As New frmWeather()
        strTempPref = "F" : strWindspeedPref = "mph" : strPressurePref = "in"
        ' In US units each value passes through with its unit.
        Assert.Equal("75" & Chr(176) & "F", CallPrivate(Main, "GetTemperature", "75"))
        Assert.Equal("10 mph", CallPrivate(Main, "GetWindSpeed", "10"))
        Assert.Equal("10 mi", CallPrivate(Main, "GetVisibility", "10"))
        Assert.Equal("30 in", CallPrivate(Main, "GetPressure", "30"))
        strTempPref = "C" : strWindspeedPref = "kph" : strPressurePref = "mb"
        ' Metric converts: 75°F is (75 − 32) × 5 / 9 = 23.9, shown as 24°C; 10 mph is 16.09 km/h,
        ' shown as 16; 30 inches of mercury is 1015.92 mb. A "--" temperature keeps its unit,
        ' while a "--" pressure shows N/A.
        Assert.Equal("24" & Chr(176) & "C", CallPrivate(Main, "GetTemperature", "75"))
        Assert.Equal("16 kph", CallPrivate(Main, "GetWindSpeed", "10"))
        Assert.Equal("16 km", CallPrivate(Main, "GetVisibility", "10"))
        Assert.Equal("1015.92 mb", CallPrivate(Main, "GetPressure", "30"))
        Assert.Equal("--" & Chr(176) & "C", CallPrivate(Main, "GetTemperature", "--"))
        Assert.Equal("N/A", CallPrivate(Main, "GetPressure", "--"))
        Main.Dispose()
    End Sub
End Class
