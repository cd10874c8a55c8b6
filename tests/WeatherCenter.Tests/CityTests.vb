Imports System.Xml

''' <summary>
''' Change Cities and Preferences (jobs 4 and 5), with the file tables, the nearest-match rule and
''' the positions of config.xml that they rest on.
''' </summary>
Public Class CityTests
    ''' <summary>
    ''' Reset gives each test fresh shipped files, no open windows and cleared flags, so the checks
    ''' on config.xml and the menus below start from the shipped state.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' Pump runs the pending window messages so the new window is listed in Application.OpenForms;
    ''' Single then fails the test unless exactly one such window is open.
    ''' </summary>
    Private Function OpenChangeCities(ByVal Main As frmWeather) As frmSelectCity
        Main.mnuModifyCities.PerformClick()
        Pump()
        Return OpenOf(Of frmSelectCity)().Single()
    End Function

    ''' <summary>
    ''' Same pattern for Preferences: click, let the window open, then demand exactly one.
    ''' </summary>
    Private Function OpenPreferences(ByVal Main As frmWeather) As frmPrefs
        Main.mnuPrefs.PerformClick()
        Pump()
        Return OpenOf(Of frmPrefs)().Single()
    End Function

    ''' <summary>
    ''' A slot button swaps the main panel for the list panel. The four UK cities come back in
    ''' alphabetical order and typing "lo" jumps to London. Save returns to the main panel and
    ''' writes the Home city, country and both ids into config.xml.
    ''' </summary>
    <Fact>
    Public Sub ChangeCitiesSavesAUkCityToHomeAndTheMenuNamesIt()
        Dim Main As frmWeather = StartPastTheNag()
        Dim Cities As frmSelectCity = OpenChangeCities(Main)
        Cities.btnHome.PerformClick()
        Assert.True(Cities.pnlList.Visible)
        Cities.cboCountries.SelectedItem = "United Kingdom"
        Assert.Equal({"Birmingham", "Edinburgh", "London", "Manchester"}, Cities.lstCities.Items.Cast(Of String)())
        Cities.txtLookup.Text = "lo"
        Assert.Equal("London", Cities.lstCities.Text)
        Cities.btnSave.PerformClick()
        Assert.True(Cities.pnlMain.Visible)
        Assert.True(boolHomeChanged)
        Dim Config As String = File.ReadAllText(Beside("config.xml"))
        Assert.Contains("HomeCity=""London""", Config)
        Assert.Contains("HomeCountry=""United Kingdom""", Config)
        Assert.Contains("HomeLocationId=""UK03""", Config)
        Assert.Contains("HomeCurrentCondId=""UK03C""", Config)
        ' The menu caption is read only after Refresh, once the main window has redrawn with the
        ' new Home city.
        Main.Refresh()
        Assert.Equal("Home City: London", Main.mnuHomeCity.Text)
    End Sub

    ''' <summary>
    ''' For the USA a state list appears, starting on its first entry, Alabama, whose cities fill
    ''' the list. Saving Chicago under Illinois stores the state, the city with the two-letter state
    ''' code, and the city's location id for preset 1.
    ''' </summary>
    <Fact>
    Public Sub TheUsaShowsItsStatesFirstAndSavesTheState()
        Dim Cities As frmSelectCity = OpenChangeCities(StartPastTheNag())
        Cities.btnPreset1.PerformClick()
        Cities.cboCountries.SelectedItem = "United States of America"
        Assert.True(Cities.cboUSStates.Visible)
        Assert.Equal("Alabama", Cities.cboUSStates.Text)
        Assert.Equal({"Birmingham", "Montgomery"}, Cities.lstCities.Items.Cast(Of String)())
        Cities.cboUSStates.SelectedItem = "Illinois"
        Cities.lstCities.SelectedItem = "Chicago"
        Cities.btnSave.PerformClick()
        Assert.Equal("Illinois", strPreset1State)
        Assert.Equal("Chicago, IL", strPreset1CityState)
        Assert.Equal("USIL01", strPreset1LocationId)
        Assert.Contains("Preset1State=""Illinois""", File.ReadAllText(Beside("config.xml")))
    End Sub

    ''' <summary>
    ''' A country with one city lists only that city. The second half saves preset 4 with nothing
    ''' selected, which writes empty strings for its city and id.
    ''' </summary>
    <Fact>
    Public Sub SaintHelenaListsItsCity()
        Dim Cities As frmSelectCity = OpenChangeCities(StartPastTheNag())
        Cities.btnPreset3.PerformClick()
        Cities.cboCountries.SelectedItem = "Saint Helena"
        Assert.Equal({"Jamestown"}, Cities.lstCities.Items.Cast(Of String)())
        Cities.lstCities.SelectedIndex = 0
        Cities.btnSave.PerformClick()
        Assert.Equal("Jamestown", strPreset3City)
        Assert.Equal("SH01", strPreset3LocationId)

        Cities.btnPreset4.PerformClick()
        Cities.lstCities.SelectedIndex = -1
        Cities.btnSave.PerformClick()
        Assert.Equal("", strPreset4City)
        Assert.Equal("", strPreset4LocationId)
    End Sub

    ''' <summary>
    ''' A place written into config.xml before the start is preselected when its slot is opened:
    ''' country, state and city. Saving that same place does not mark the slot as changed.
    ''' </summary>
    <Fact>
    Public Sub ChangeOpensTheListsOnTheSavedPlace()
        ChooseCities({"Preset2", "Peoria", "Illinois", "United States of America", "USIL02", "USIL02C"})
        Dim Cities As frmSelectCity = OpenChangeCities(StartPastTheNag())
        Cities.btnPreset2.PerformClick()
        Assert.Equal("United States of America", Cities.cboCountries.Text)
        Assert.Equal("Illinois", Cities.cboUSStates.Text)
        Assert.Equal("Peoria", Cities.lstCities.Text)
        Cities.btnSave.PerformClick()
        Assert.False(boolPreset2Changed)
    End Sub

    ''' <summary>
    ''' Clear empties the slot at once, in memory and in config.xml, and returns to the main panel.
    ''' Done then closes the window, and the Home menu falls back to &lt;Unassigned&gt;.
    ''' </summary>
    <Fact>
    Public Sub ClearEmptiesTheSlotAndDoneCloses()
        ChooseCities({"Home", "London", "", "United Kingdom", "UK03", "UK03C"})
        Dim Main As frmWeather = StartPastTheNag()
        Dim Cities As frmSelectCity = OpenChangeCities(Main)
        Cities.btnHome.PerformClick()
        Cities.btnClear.PerformClick()
        Assert.True(Cities.pnlMain.Visible)
        Assert.Equal("", strHomeCity)
        Assert.Contains("HomeCity=""""", File.ReadAllText(Beside("config.xml")))
        Cities.btnDone.PerformClick()
        Pump()
        Assert.Empty(OpenOf(Of frmSelectCity)())
        Main.Refresh()
        Assert.Equal("Home City: <Unassigned>", Main.mnuHomeCity.Text)
    End Sub

    ''' <summary>
    ''' The first Close, made while a city list is showing, saves the choice and brings back the
    ''' main panel with the window still open. Only the second Close, from the main panel, removes
    ''' the window.
    ''' </summary>
    <Fact>
    Public Sub ClosingWithAListOpenSavesAndStaysOpen()
        Dim Cities As frmSelectCity = OpenChangeCities(StartPastTheNag())
        Cities.btnPreset4.PerformClick()
        Cities.cboCountries.SelectedItem = "France"
        Cities.lstCities.SelectedItem = "Paris"
        Cities.Close()
        Pump()
        Assert.Equal("Paris", strPreset4City)
        Assert.True(Cities.pnlMain.Visible)
        Assert.Contains(Cities, OpenOf(Of frmSelectCity)())
        Cities.Close()
        Pump()
        Assert.Empty(OpenOf(Of frmSelectCity)())
    End Sub

    ''' <summary>
    ''' Every City of every bundled list is listed when its country (or US state) is chosen, and
    ''' saving it finds its ids again: the country, state and FindLocationId tables agree with the
    ''' files.
    ''' </summary>
    <Fact>
    Public Sub EveryBundledCityIsFoundThroughTheFileTables()
        ' Walks every City element of the list*.xml and us*.xml files beside the program, picks
        ' its country or US state by code, selects it by name and saves it to Home. Any
        ' disagreement between a file and the code tables then shows up in the saved ids.
        Dim Cities As frmSelectCity = OpenChangeCities(StartPastTheNag())
        Dim States As List(Of String) = Cities.cboUSStates.Items.Cast(Of String)().ToList()
        Dim Countries As List(Of String) = Cities.cboCountries.Items.Cast(Of String)().ToList()
        Dim Checked As Integer = 0
        For Each ListFile As String In Directory.GetFiles(AppPath(), "list*.xml").Concat(Directory.GetFiles(AppPath(), "us*.xml"))
            Dim Doc As New XmlDocument()
            Doc.Load(ListFile)
            For Each City As XmlElement In Doc.GetElementsByTagName("City")
                Dim Code As String = City.GetAttribute("CountryCode")
                Cities.btnHome.PerformClick()
                ' A four-character code starting with US is a state code, matched through
                ' GetStateCode among the state names. Any other code must match exactly one
                ' country through GetCountryCode, since Single throws on none or on two.
                If Code.StartsWith("US") AndAlso Code.Length = 4 Then
                    Cities.cboCountries.SelectedItem = "United States of America"
                    Cities.cboUSStates.SelectedItem = States.Single(Function(s) GetStateCode(s) = Code)
                Else
                    Cities.cboCountries.SelectedItem = Countries.Single(Function(c) GetCountryCode(c) = Code)
                End If
                Cities.lstCities.SelectedItem = City.GetAttribute("Name")
                Assert.Equal(City.GetAttribute("Name"), Cities.lstCities.Text)
                Cities.btnSave.PerformClick()
                Assert.Equal(City.GetAttribute("LocationID"), strHomeLocationId)
                Assert.Equal(City.GetAttribute("CurrentCondId"), strHomeCurrCondId)
                Checked += 1
            Next
        Next
        ' Keeps the test from passing when no files, or only a few cities, were found.
        Assert.True(Checked > 13)
    End Sub

    <Fact>
    Public Sub QuickLookupSelectsTheFirstCityAtOrAfterTheText()
        ' The lookup is case-blind and picks the first city at or after the text: "EDIN" finds
        ' Edinburgh, and "Lz" sorts after London, giving Manchester. "Zz" is past every name, and
        ' the selection stays on Manchester. Empty text returns to the first city, Birmingham.
        Dim Cities As frmSelectCity = OpenChangeCities(StartPastTheNag())
        Cities.btnHome.PerformClick()
        Cities.cboCountries.SelectedItem = "United Kingdom"
        Cities.txtLookup.Text = "EDIN"
        Assert.Equal("Edinburgh", Cities.lstCities.Text)
        Cities.txtLookup.Text = "Lz"
        Assert.Equal("Manchester", Cities.lstCities.Text)
        Cities.txtLookup.Text = "Zz"
        Assert.Equal("Manchester", Cities.lstCities.Text)
        Cities.txtLookup.Text = ""
        Assert.Equal("Birmingham", Cities.lstCities.Text)
    End Sub

    <Fact>
    Public Sub CitySettingsKeepTheirPositionsThroughConfigXml()
        ' Each of the 33 settings gets a distinct value, so one read back into the wrong position
        ' shows as a mismatch. Texas is used because it has a real state code for the city-state
        ' text.
        strHomeCity = "H1" : strHomeState = "Texas" : strHomeCountry = "H3" : strHomeLocationId = "H4" : strHomeCurrCondId = "H5"
        strPreset1City = "A1" : strPreset1State = "A2" : strPreset1Country = "A3" : strPreset1LocationId = "A4" : strPreset1CurrCondId = "A5"
        strPreset2City = "B1" : strPreset2State = "B2" : strPreset2Country = "B3" : strPreset2LocationId = "B4" : strPreset2CurrCondId = "B5"
        strPreset3City = "C1" : strPreset3State = "C2" : strPreset3Country = "C3" : strPreset3LocationId = "C4" : strPreset3CurrCondId = "C5"
        strPreset4City = "D1" : strPreset4State = "D2" : strPreset4Country = "D3" : strPreset4LocationId = "D4" : strPreset4CurrCondId = "D5"
        strPreset5City = "E1" : strPreset5State = "E2" : strPreset5Country = "E3" : strPreset5LocationId = "E4" : strPreset5CurrCondId = "E5"
        strTempPref = "C" : strWindspeedPref = "kph" : strPressurePref = "mb"
        ' A function rather than an array, so each call reads the fields' current values, slot by
        ' slot.
        Dim Positions As Func(Of String()) = Function() {strHomeCity, strHomeState, strHomeCountry, strHomeLocationId, strHomeCurrCondId,
            strPreset1City, strPreset1State, strPreset1Country, strPreset1LocationId, strPreset1CurrCondId,
            strPreset2City, strPreset2State, strPreset2Country, strPreset2LocationId, strPreset2CurrCondId,
            strPreset3City, strPreset3State, strPreset3Country, strPreset3LocationId, strPreset3CurrCondId,
            strPreset4City, strPreset4State, strPreset4Country, strPreset4LocationId, strPreset4CurrCondId,
            strPreset5City, strPreset5State, strPreset5Country, strPreset5LocationId, strPreset5CurrCondId,
            strTempPref, strWindspeedPref, strPressurePref}
        SaveCitySettings()
        Dim Saved As String() = Positions()
        ' Blanking a sample of fields before GetCitySettings proves that the values come back from
        ' config.xml and did not just stay in memory.
        strHomeCity = "" : strPreset3LocationId = "" : strPreset5CurrCondId = "" : strTempPref = "" : strPressurePref = ""
        GetCitySettings()
        Assert.Equal(Saved, Positions())
        ' The city-state text is rebuilt on reading: city H1 with state Texas gives "H1, TX".
        Assert.Equal("H1, TX", strHomeCityState)
    End Sub

    <Fact>
    Public Sub PreferencesAreSavedAndReadAtTheNextStart()
        ' The shipped defaults are Fahrenheit, mph and inches. Choosing Celsius, kph and millibars
        ' and pressing Done closes the window and writes C, kph and mb to config.xml.
        Dim Prefs As frmPrefs = OpenPreferences(StartPastTheNag())
        Assert.True(Prefs.rdoTempFahrenheit.Checked)
        Assert.True(Prefs.rdoWindMPH.Checked)
        Assert.True(Prefs.rdoPressureIN.Checked)
        Prefs.rdoTempCelsius.Checked = True
        Prefs.rdoWindKPH.Checked = True
        Prefs.rdoPressureMB.Checked = True
        Prefs.btnDone.PerformClick()
        Pump()
        Assert.Empty(OpenOf(Of frmPrefs)())
        Dim Config As String = File.ReadAllText(Beside("config.xml"))
        Assert.Contains("TempPrefs=""C""", Config)
        Assert.Contains("WindSpeedPref=""kph""", Config)
        Assert.Contains("PressurePref=""mb""", Config)

        ' With the three fields blanked, the radio buttons at the second start can only come from
        ' config.xml.
        strTempPref = "" : strWindspeedPref = "" : strPressurePref = ""
        Prefs = OpenPreferences(StartPastTheNag())
        Assert.True(Prefs.rdoTempCelsius.Checked)
        Assert.True(Prefs.rdoWindKPH.Checked)
        Assert.True(Prefs.rdoPressureMB.Checked)
    End Sub

    <Fact>
    Public Sub ClosingPreferencesWithoutDoneKeepsTheChoice()
        ' Closing Preferences without Done still writes the choice to config.xml.
        Dim Prefs As frmPrefs = OpenPreferences(StartPastTheNag())
        Prefs.rdoTempCelsius.Checked = True
        Prefs.Close()
        Pump()
        Assert.Empty(OpenOf(Of frmPrefs)())
        Assert.Contains("TempPrefs=""C""", File.ReadAllText(Beside("config.xml")))
    End Sub
End Class
