' Main form of a weather viewer that shows a home city and up to five preset cities, downloads
' their forecasts and current conditions on request, and paints the results into PictureBox1.
' Startup in frmWeather_Load checks registration, computes weekday names, reads the city settings,
' builds the Cities menu captions and loads the home city's stored data. The Update command swaps
' to the download panel and arms Timer1, whose single tick counts the expected downloads, fetches
' each assigned city in turn and returns to the main panel. The paint handlers do all the text
' drawing from shared state: the current city's forecast and conditions objects, the
' Day1Day–Day7Day names and several flags. There are separate hard-coded layouts for landscape and
' portrait screens. Small formatting functions turn raw feed values into display strings in the
' user's chosen units.
Partial Public Class frmWeather

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Entry point: Application.Run shows a new frmWeather and keeps the message loop running until
    ''' the form closes, at which point frmWeather_Closed calls Application.Exit.
    ''' </summary>
    Public Shared Sub Main() 'MAIN 
        Application.Run(New frmWeather())
    End Sub 'Main 

    Private strWeatherURL As String
    Private GMTMargin As Long
    Private mnuAppear As Boolean
    Private CurrentStep As Integer
    Private lngTempHigh As Long
    Private lngTempLow As Long
    Private strPhrase1 As String
    Private strPhrase2 As String
    Private strPhrase3 As String
    Private strPhrase4 As String
    Private strPhrase5 As String
    Private strPhrase6 As String
    Private strPhrase7 As String
    Private strPhrase8 As String
    Private strPhrase9 As String
    Private strPhrase1Name As String
    Private strPhrase2Name As String
    Private strPhrase3Name As String
    Private strPhrase4Name As String
    Private strPhrase5Name As String
    Private strPhrase6Name As String
    Private strPhrase7Name As String
    Private strPhrase8Name As String
    Private strPhrase9Name As String
    Private strWeatherDetails As String
    Private datWeatherText As Date
    Private ds As New DataSet
    ''' <summary>
    ''' Last mouse-down position, starting at (40, 70); frmWeather_MouseDown overwrites both.
    ''' </summary>
    Private xDraw As Single = 40, yDraw As Single = 70
    Private CurrentNumber As Single
    ''' <summary>
    ''' NumberOfFilesToDownload is rebuilt by CalculateNumberOfDownloads as two per assigned city
    ''' and becomes ProgressBar1.Maximum.
    ''' </summary>
    Private NumberOfFilesToDownload As Integer
    Private NumberOfFilesDownloaded As Integer
    ''' <summary>
    ''' Weekday names for today (Day1Day) through six days ahead (Day7Day), written by SetDayLabels
    ''' or SetShortDayLabels and read by PictureBox1_Paint and by the picture click handlers for the
    ''' dialog title.
    ''' </summary>
    Private Day1Day As String
    Private Day2Day As String
    Private Day3Day As String
    Private Day4Day As String
    Private Day5Day As String
    Private Day6Day As String
    Private Day7Day As String
    ''' <summary>
    ''' Fonts used by the paint handlers: fnt for day names and headings, fnt1 for the condition
    ''' caption and the portrait day temperatures, fnt2 for the city name, and fnt3 for the large
    ''' current temperature and the download message. fnt4 draws the detail lines, and fnt6 and
    ''' fnt6Underline draw the portrait Today block.
    ''' </summary>
    Private fnt As New Font("Arial", 8, FontStyle.Bold)
    Private fnt1 As New Font("Arial", 9, FontStyle.Bold)
    Private fnt2 As New Font("Arial", 12, FontStyle.Bold)
    Private fnt3 As New Font("Arial", 14, FontStyle.Bold)
    Private fnt4 As New Font("Arial", 8, FontStyle.Regular)
    Private fnt5 As New Font("Arial", 8, FontStyle.Underline)
    Private fnt6 As New Font("Arial", 10, FontStyle.Bold)
    Private fnt6Bold As New Font("Arial", 7, FontStyle.Regular)
    Private fnt6Underline As New Font("Arial", 8, FontStyle.Underline)
    ''' <summary>
    ''' brush (dark blue) draws low temperatures, brush1 (white) draws ordinary text and brush2
    ''' (dark red) draws high temperatures; penLine draws the separator lines.
    ''' </summary>
    Dim brush As New SolidBrush(Color.DarkBlue)
    Dim brush1 As New SolidBrush(Color.White)
    Dim brush2 As New SolidBrush(Color.DarkRed)
    Dim brush3 As New SolidBrush(Color.Blue)
    Private penLine As New Pen(Color.DarkBlue)

    ''' <summary>
    ''' Builds and shows the per-day dialog for a tapped forecast picture. The sky code is mapped to
    ''' a phrase, and the dialog appears only when a phrase was found, so an empty code or one
    ''' outside 65–94 shows nothing. Highs and lows go through GetTemperature, so they follow the
    ''' unit preference, while the sunrise and sunset text is shown as received. Example: code "82"
    ''' with high "68" under the F preference gives "High: 68°F", the low, "Rain", then the two
    ''' times, titled "Tuesday's Forecast" when strDayofWeek is Tuesday.
    ''' </summary>
    Private Sub GetPictureForecast(ByVal strCond As String, ByVal strHigh As String, _
        ByVal strLow As String, ByVal strSunrise As String, _
        ByVal strSunset As String, ByVal strDayofWeek As String)

        Dim strForecast As String
        Dim strMsgBoxText As String

        'Add the condition to the MsgBox string

        If strCond <> "" Then
            ' The codes arrive as text and are matched as exact strings; both 85 and 86 give
            ' Sunny.
            Select Case strCond
                Case "65"
                    strForecast = "Mostly Sunny"
                Case "66"
                    strForecast = "Partly Cloudy"
                Case "67"
                    strForecast = "Cloudy"
                Case "68"
                    strForecast = "Dust"
                Case "69"
                    strForecast = "Mostly Cloudy"
                Case "70"
                    strForecast = "Foggy"
                Case "71"
                    strForecast = "Hot"
                Case "72"
                    strForecast = "Hazy"
                Case "73"
                    strForecast = "Very Cold"
                Case "74"
                    strForecast = "Snow Shower"
                Case "75"
                    strForecast = "Smoke"
                Case "76"
                    strForecast = "Drizzle"
                Case "77"
                    strForecast = "Flurries"
                Case "78"
                    strForecast = "Windy"
                Case "79"
                    strForecast = "Mixed"
                Case "80"
                    strForecast = "Blizzard"
                Case "81"
                    strForecast = "Blowing Snow"
                Case "82"
                    strForecast = "Rain"
                Case "83"
                    strForecast = "Snow"
                Case "84"
                    strForecast = "Thunderstorms"
                Case "85"
                    strForecast = "Sunny"
                Case "86"
                    strForecast = "Sunny"
                Case "87"
                    strForecast = "Showers"
                Case "88"
                    strForecast = "Sleet"
                Case "89"
                    strForecast = "Freezing Rain"
                Case "90"
                    strForecast = "Freezing Drizzle"
                Case "91"
                    strForecast = "Morning Rain/Afternoon Sun"
                Case "92"
                    strForecast = "Morning Sun/Afternoon Rain"
                Case "93"
                    strForecast = "Morning Sun/Afternoon Thunderstorms"
                Case "94"
                    strForecast = "Morning Thunderstorms/Afternoon Sun"
            End Select
        End If

        ' strForecast is assigned only inside the Select, and an unassigned string compares equal
        ' to "" in Visual Basic, so this test is what suppresses the dialog for unknown or empty
        ' codes.
        If strForecast <> "" Then
            'The MsgBox will show the highest and lowest temperatures for the day and sunrise/sunset times.
            strMsgBoxText = "High: " & GetTemperature(strHigh) & vbCrLf & "Low: " & GetTemperature(strLow)
            strMsgBoxText = strMsgBoxText & vbCrLf & strForecast
            'Add the time
            strMsgBoxText = strMsgBoxText & vbCrLf & vbCrLf & "Sunrise: " & strSunrise
            strMsgBoxText = strMsgBoxText & vbCrLf & "Sunset: " & strSunset
            'Call the dialog box with the weather forecast
            MsgBox(strMsgBoxText, MsgBoxStyle.Information, strDayofWeek & "'s Forecast")
        End If

    End Sub

    ''' <summary>
    ''' Writes the Cities menu captions from the settings strings: a non-empty city shows its
    ''' city/state text, and an empty one shows &lt;Unassigned&gt;. ShowMainPanel and the Cities
    ''' menu click handlers compare against the exact captions built here ("Home City:
    ''' &lt;Unassigned&gt;", "1. &lt;Unassigned&gt;" and so on), so changing the wording here means
    ''' changing those tests too. Called on load, on every form paint and on activation.
    ''' </summary>
    Private Sub SetMenuLabels()

        'Set the menu labels for the home city and preset cities
        'to the city and state.
        If strHomeCity <> "" Then
            ' Emptiness is tested on the city name, but the caption uses the combined city/state
            ' string.
            mnuHomeCity.Text = "Home City: " & strHomeCityState
        Else
            mnuHomeCity.Text = "Home City: <Unassigned>"
        End If

        If strPreset1City <> "" Then
            mnuPreset1.Text = "1. " & strPreset1CityState
        Else
            mnuPreset1.Text = "1. " & "<Unassigned>"
        End If

        If strPreset2City <> "" Then
            mnuPreset2.Text = "2. " & strPreset2CityState
        Else
            mnuPreset2.Text = "2. " & "<Unassigned>"
        End If

        If strPreset3City <> "" Then
            mnuPreset3.Text = "3. " & strPreset3CityState
        Else
            mnuPreset3.Text = "3. " & "<Unassigned>"
        End If

        If strPreset4City <> "" Then
            mnuPreset4.Text = "4. " & strPreset4CityState
        Else
            mnuPreset4.Text = "4. " & "<Unassigned>"
        End If

        If strPreset5City <> "" Then
            mnuPreset5.Text = "5. " & strPreset5CityState
        Else
            mnuPreset5.Text = "5. " & "<Unassigned>"
        End If

    End Sub

    ''' <summary>
    ''' Returns the raw index followed by a category, e.g. "7" gives "7, High" and "10" gives "10,
    ''' Very High". Any value not listed, including an empty string, leaves the phrase empty, so
    ''' "12" gives "12, " and "" gives ", ".
    ''' </summary>
    Private Function GetUVIdx(ByVal strUVIdx As String) As String

        Dim strUVIdxPhrase As String

        Select Case strUVIdx
            Case "0"
                strUVIdxPhrase = "None"
            Case "1"
                strUVIdxPhrase = "Minimal"
            Case "2"
                strUVIdxPhrase = "Minimal"
            Case "3"
                strUVIdxPhrase = "Low"
            Case "4"
                strUVIdxPhrase = "Low"
            Case "5"
                strUVIdxPhrase = "Moderate"
            Case "6"
                strUVIdxPhrase = "Moderate"
            Case "7"
                strUVIdxPhrase = "High"
            Case "8"
                strUVIdxPhrase = "High"
            Case "9"
                strUVIdxPhrase = "High"
            Case "10"
                strUVIdxPhrase = "Very High"
            Case "11"
                strUVIdxPhrase = "Extreme"
        End Select

        'Return a string with the UV index and UV index phrase.
        GetUVIdx = strUVIdx & ", " & strUVIdxPhrase

    End Function

    ''' <summary>
    ''' Writes N/A into both passed labels; nothing else is read or changed.
    ''' </summary>
    Private Sub GetNowWeather(ByVal lblTempHigh As Label, ByVal lblTempLow As Label)

        lblTempHigh.Text = "N/A"
        lblTempLow.Text = "N/A"

    End Sub

    ''' <summary>
    ''' The order matters here. Registration is checked first, and weekday names are computed before
    ''' any painting. City settings are read before SetMenuLabels builds captions from them, and the
    ''' home city's data is loaded before PictureBox1 is refreshed to draw it.
    ''' </summary>
    Private Sub frmWeather_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Check if the program is registered.  If it isn't, check to see how many
        'times it has been run, and display the registration form if necessary.
        If g_Registered = False Then
            ' CheckRegistration may open the registration form with Show, which is modeless, so
            ' loading continues behind it.
            CheckRegistration()
        End If

        'Set the day labels
        SetDayLabels()

        'Open the connection to the XML file.  An XML file is used instead of 
        'a database because the operations that are performed (simple read/write,
        'no deletions, and little updating after the initial download's done)
        'can be handled better by an XML document.
        GetCitySettings()

        'Set the menu labels
        SetMenuLabels()

        'Load the forecasts for the home city
        LoadCityForecast("homeforecast")
        ' The "homeforecast" and "homecurrent" keys follow the same pattern as the preset keys
        ' used by the Cities menu handlers, such as "preset1forecast" and "preset1current".
        LoadCityConditions("homecurrent")

        'Refresh the PictureBox
        PictureBox1.Refresh()

    End Sub

    ''' <summary>
    ''' Reads the stored registration data, then does one of two things. It either marks the program
    ''' registered for this session, or it counts one more unregistered run, saves that count and
    ''' shows the registration form. The count is incremented before saving, so each unregistered
    ''' start adds exactly one.
    ''' </summary>
    Private Sub CheckRegistration()

        'Get the registration settings
        RegReadingWithDOM()

        'Pass the registration information
        If strMyRegCode = "YOUR_REGISTRATION_CODE" Then
            g_Registered = True
        Else
            intNumberOfTimes += 1
            RegSaveXMLFile()
            GotoRegForm()
        End If

    End Sub

    ''' <summary>
    ''' Opens a new registration form modelessly; reached both from CheckRegistration and from the
    ''' Register menu.
    ''' </summary>
    Public Sub GotoRegForm()
        Dim NewFrm As New frmRegister()
        NewFrm.Show()
    End Sub

    ''' <summary>
    ''' Stores the click position in xDraw and yDraw and invalidates the form so it repaints, which
    ''' also runs frmWeather_Paint and therefore SetMenuLabels.
    ''' </summary>
    Private Sub frmWeather_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        'Get the coordinates of the mouse click
        xDraw = e.X
        yDraw = e.Y
        'This should cause the picture to redraw.
        Invalidate()
    End Sub

    ''' <summary>
    ''' Moves and resizes controls to fixed pixel positions for a 320-pixel-wide screen. Today's
    ''' picture goes at (4, 52), and the six other day pictures go in two rows of three at y = 118
    ''' and y = 153, with columns at x = 4, 107 and 210. The landscape branch of PictureBox1_Paint
    ''' draws day names 35 pixels to the right of each 32-pixel picture (4 + 35 = 39, 107 + 35 =
    ''' 142, 210 + 35 = 245), so moving a picture here means moving its text there.
    ''' </summary>
    Private Sub LandscapeMode()

        'Reformat the forms.

        Label1.Location = New System.Drawing.Point(-3, -20)
        Label1.Size = New System.Drawing.Size(100, 14)
        Label1.Text = "Chicago, IL"

        pnlMain.Size = New System.Drawing.Size(320, 188)
        pnlDownload.Size = New System.Drawing.Size(320, 188)

        bmpWeather1.Location = New System.Drawing.Point(4, 52)
        bmpWeather1.Size = New System.Drawing.Size(32, 32)

        bmpWeather7.Location = New System.Drawing.Point(210, 153)
        bmpWeather7.Size = New System.Drawing.Size(32, 32)

        bmpWeather6.Location = New System.Drawing.Point(107, 153)
        bmpWeather6.Size = New System.Drawing.Size(32, 32)

        bmpWeather5.Location = New System.Drawing.Point(4, 153)
        bmpWeather5.Size = New System.Drawing.Size(32, 32)

        bmpWeather4.Location = New System.Drawing.Point(210, 118)
        bmpWeather4.Size = New System.Drawing.Size(32, 32)

        bmpWeather3.Location = New System.Drawing.Point(107, 118)
        bmpWeather3.Size = New System.Drawing.Size(32, 32)

        bmpWeather2.Location = New System.Drawing.Point(4, 118)
        bmpWeather2.Size = New System.Drawing.Size(32, 32)

        ' Both picture boxes are 320 by 320, so the paint handlers' coordinates, none beyond 320,
        ' stay inside them.
        PictureBox1.Size = New System.Drawing.Size(320, 320)

        ProgressBar1.Location = New System.Drawing.Point(78, 80)
        PictureBox2.Location = New System.Drawing.Point(0, 0)
        PictureBox2.Size = New System.Drawing.Size(320, 320)

    End Sub

    ''' <summary>
    ''' Resets and recounts the expected downloads, then sets ProgressBar1 to run from 0 to that
    ''' count. Example: home plus presets 2 and 4 assigned gives 3 × 2 = 6, so the bar's Maximum is
    ''' 6. This must run before BeginDownloading, because the steps of 2 taken by
    ''' StartSectionDownload assume this Maximum.
    ''' </summary>
    Private Sub CalculateNumberOfDownloads()

        'All five presets may have been set, so the number of downloads
        'might be as high as six.
        NumberOfFilesToDownload = 0

        ' Visual Basic names are not case-sensitive, so strHomeLocationId here and
        ' strHomeLocationID in BeginDownloading are the same variable; the count and the downloads
        ' therefore test the same six values.
        DoCalculation(strHomeLocationId)
        DoCalculation(strPreset1LocationId)
        DoCalculation(strPreset2LocationId)
        DoCalculation(strPreset3LocationId)
        DoCalculation(strPreset4LocationId)
        DoCalculation(strPreset5LocationId)

        'Set the progress bars
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = NumberOfFilesToDownload
        ProgressBar1.Value = 0

    End Sub

    ''' <summary>
    ''' Adds 2 for a non-empty location id and nothing for an empty one. This matches the two
    ''' downloads, forecast and current conditions, that StartSectionDownload makes for each
    ''' assigned city.
    ''' </summary>
    Private Sub DoCalculation(ByVal strLoc As String)

        'If a city has been chosen for this preset, increment the
        'number of downloads by two (one for five-day and one for current).
        If strLoc <> "" Then
            NumberOfFilesToDownload += 2
        End If

    End Sub

    ''' <summary>
    ''' Downloads one slot: records the slot name in CurrentSlotName, fetches the forecast by
    ''' location id, then fetches current conditions by the separate condition id, then advances the
    ''' progress bar by 2. An empty location id skips the slot entirely, including the progress
    ''' step, which keeps the bar in step with the count from DoCalculation.
    ''' </summary>
    Private Sub StartSectionDownload(ByVal strLoc As String, ByVal strCondId As String, ByVal strSlotName As String, ByVal strCityName As String)

        If strLoc <> "" Then
            'Set the CurrentSlotName string value so the program knows
            'which preset slot is being updated.
            CurrentSlotName = strSlotName

            'Begin the download process for the selected city.
            GetForecast(strLoc)

            'Get the current conditions
            GetCurrentConditions(strCondId)
        Else
            Exit Sub
        End If

        'Increment the progress of the progress bar.
        If ProgressBar1.Value <> ProgressBar1.Maximum Then
            ' Maximum is always even (2 per assigned city) and Value starts at 0, so steps of 2
            ' land exactly on it; the equality test above stops a step once it is reached.
            ProgressBar1.Value = ProgressBar1.Value + 2
        Else
            'Do nothing
        End If

    End Sub

    ''' <summary>
    ''' Checks connectivity, then fetches the slots in a fixed order: Home, then Preset1 through
    ''' Preset5. After that it returns to the main panel, resets the bar and calls BoolsFalse.
    ''' Without a connection it only warns and returns to the main panel, so no slot is fetched and
    ''' the bar is left at 0.
    ''' </summary>
    Private Sub BeginDownloading()

        'Check whether the phone is connected to the Internet.
        If GotInternet() = True Then

            'Cycle through the six sections, starting with Home and then continuing
            'with the five presets.
            StartSectionDownload(strHomeLocationID, strHomeCurrCondID, "Home", strHomeCity)
            ' Each call overwrites CurrentSlotName before its downloads, so the slot name always
            ' matches the city being fetched at that moment.
            StartSectionDownload(strPreset1LocationID, strPreset1CurrCondID, "Preset1", strPreset1City)
            StartSectionDownload(strPreset2LocationID, strPreset2CurrCondID, "Preset2", strPreset2City)
            StartSectionDownload(strPreset3LocationID, strPreset3CurrCondID, "Preset3", strPreset3City)
            StartSectionDownload(strPreset4LocationID, strPreset4CurrCondID, "Preset4", strPreset4City)
            StartSectionDownload(strPreset5LocationID, strPreset5CurrCondID, "Preset5", strPreset5City)

            'Back to the main panel.
            ShowMainPanel()

            'Reset the progress bars
            ProgressBar1.Value = 0

            'Set the bools so that the labels won't display "As of..."
            BoolsFalse()
        Else
            'Display message box that tells user to either connect a modem/network card and dial
            'in or check to see if there's an active connection.
            MsgBox("You do not have an active Internet connection. Establish an Internet connection or put your device into a cradle attached to an Internet-connected PC.", MsgBoxStyle.Exclamation, "Weather Center")
            ShowMainPanel()
        End If

    End Sub

    ''' <summary>
    ''' Hides the download panel, re-enables the three top menus that mnuUpdate_Click disabled, and
    ''' shows the main panel at the origin. If the home caption isn't the unassigned text, the home
    ''' city's data is reloaded. After an update the display therefore switches back to the home
    ''' city, even if a preset was showing before.
    ''' </summary>
    Private Sub ShowMainPanel()

        'Show the main panel

        'Set the left and top properties of the main panel so that it fits on the screen.
        pnlMain.Left = 0
        pnlMain.Top = 0
        pnlDownload.Visible = False

        'Enable the menu items again
        MenuItem1.Enabled = True
        MenuItem2.Enabled = True
        MenuItem3.Enabled = True
        pnlMain.Visible = True

        ' This compares against the exact caption SetMenuLabels writes for an empty home city.
        If mnuHomeCity.Text <> "Home City: <Unassigned>" Then
            LoadCityForecast("homeforecast")
            LoadCityConditions("homecurrent")
            PictureBox1.Refresh()
        End If
        'Refresh the PictureBox
        PictureBox1.Refresh()

    End Sub

    ''' <summary>
    ''' Timer1 is used as a one-shot: mnuUpdate_Click enables it, and the first tick disables it
    ''' before doing any work, so each Update command triggers exactly one download pass.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        'Stop the timer
        Timer1.Enabled = False

        'Determine the number of necessary downloads.
        CalculateNumberOfDownloads()

        'Start the downloading process. 
        BeginDownloading()

    End Sub

    ''' <summary>
    ''' Loads one bitmap per forecast day from the application folder, named after that day's sky
    ''' code; e.g. a Day3Sky of "82" loads AppPath() &amp; "/82.bmp" into bmpWeather3. An empty or
    ''' "--" code loads nodata.bmp instead, so every other code that appears needs a matching file.
    ''' It runs from PictureBox1_Paint, so the files are reopened on each repaint, and it ends by
    ''' making all seven boxes visible.
    ''' </summary>
    Private Sub GetImages()

        'Set the image path of the forecast images.  These illustrate
        'the conditions for each day of the forecast.
        'If the condition number received from the download matches the file's
        'name, the file is shown.  Otherwise, a blank "no data" bitmap appears.
        If CurrentCityWeatherForecast.Day1Sky <> "" And CurrentCityWeatherForecast.Day1Sky <> "--" Then
            bmpWeather1.Image = New Bitmap(AppPath() & "/" & CurrentCityWeatherForecast.Day1Sky & ".bmp")
        Else
            bmpWeather1.Image = New Bitmap(AppPath() & "/" & "nodata.bmp")
        End If

        If CurrentCityWeatherForecast.Day2Sky <> "" And CurrentCityWeatherForecast.Day2Sky <> "--" Then
            bmpWeather2.Image = New Bitmap(AppPath() & "/" & CurrentCityWeatherForecast.Day2Sky & ".bmp")
        Else
            bmpWeather2.Image = New Bitmap(AppPath() & "/" & "nodata.bmp")
        End If

        If CurrentCityWeatherForecast.Day3Sky <> "" And CurrentCityWeatherForecast.Day3Sky <> "--" Then
            bmpWeather3.Image = New Bitmap(AppPath() & "/" & CurrentCityWeatherForecast.Day3Sky & ".bmp")
        Else
            bmpWeather3.Image = New Bitmap(AppPath() & "/" & "nodata.bmp")
        End If

        If CurrentCityWeatherForecast.Day4Sky <> "" And CurrentCityWeatherForecast.Day4Sky <> "--" Then
            bmpWeather4.Image = New Bitmap(AppPath() & "/" & CurrentCityWeatherForecast.Day4Sky & ".bmp")
        Else
            bmpWeather4.Image = New Bitmap(AppPath() & "/" & "nodata.bmp")
        End If

        If CurrentCityWeatherForecast.Day5Sky <> "" And CurrentCityWeatherForecast.Day5Sky <> "--" Then
            bmpWeather5.Image = New Bitmap(AppPath() & "/" & CurrentCityWeatherForecast.Day5Sky & ".bmp")
        Else
            bmpWeather5.Image = New Bitmap(AppPath() & "/" & "nodata.bmp")
        End If

        If CurrentCityWeatherForecast.Day6Sky <> "" And CurrentCityWeatherForecast.Day6Sky <> "--" Then
            bmpWeather6.Image = New Bitmap(AppPath() & "/" & CurrentCityWeatherForecast.Day6Sky & ".bmp")
        Else
            bmpWeather6.Image = New Bitmap(AppPath() & "/" & "nodata.bmp")
        End If

        If CurrentCityWeatherForecast.Day7Sky <> "" And CurrentCityWeatherForecast.Day7Sky <> "--" Then
            bmpWeather7.Image = New Bitmap(AppPath() & "/" & CurrentCityWeatherForecast.Day7Sky & ".bmp")
        Else
            bmpWeather7.Image = New Bitmap(AppPath() & "/" & "nodata.bmp")
        End If

        MakeBoxesVisible()

    End Sub

    ''' <summary>
    ''' Appends a percent sign, e.g. "65" gives "65%"; empty gives N/A, and any other text, such as
    ''' "--", is passed through with the sign added.
    ''' </summary>
    Private Function GetHumidity(ByVal strValue As String) As String

        ' Add a % at the end of the humidity value.
        If strValue <> "" Then
            GetHumidity = strValue & "%"
        Else
            GetHumidity = "N/A"
        End If

    End Function

    ''' <summary>
    ''' Returns the time text unchanged, or N/A when it is empty.
    ''' </summary>
    Private Function GetSunriseSunsetTime(ByVal strValue As String) As String

        If strValue <> "" Then
            GetSunriseSunsetTime = strValue
        Else
            GetSunriseSunsetTime = "N/A"
        End If

    End Function

    ''' <summary>
    ''' Formats a Fahrenheit reading in the unit named by strTempPref. With F the value passes
    ''' through, so "72" gives "72°F". Any other preference converts to Celsius in whole degrees,
    ''' because decCelsius is a Long: "50" gives 50 − 32 = 18, then 18 × 5 / 9 = 10, so "10°C"; "75"
    ''' gives 43 × 5 / 9 = 23.9, stored as 24. Empty, "--" and "*" all produce two dashes followed
    ''' by the degree sign and the preference letter.
    ''' </summary>
    Private Function GetTemperature(ByVal strValue As String) As String

        Dim decCelsius As Long
        If strValue = "" Then
            GetTemperature = "--" & Chr(176) & strTempPref
        ElseIf strValue <> "--" And strValue <> "*" Then
            'Check to see which setting appears on the window
            If strTempPref = "F" Then
                'The value of strValue will be added to the degree
                'symbol and the temperature units
                GetTemperature = strValue & Chr(176) & strTempPref
            Else
                'Converts the value to Celsius.
                decCelsius = CSng(strValue) - 32
                ' The subtraction result is already stored as a whole number. For "50.6", 50.6 −
                ' 32 = 18.6 is stored as 19, then 19 × 5 / 9 = 10.6 is stored as 11.
                decCelsius = decCelsius * 5 / 9
                GetTemperature = decCelsius & Chr(176) & strTempPref
            End If
        Else
            'The temperature is not available.
            GetTemperature = "--" & Chr(176) & strTempPref
        End If

    End Function

    ''' <summary>
    ''' Formats a speed given in miles per hour. The mph preference passes the text through with "
    ''' mph" added. Any other preference multiplies by 1.609344 and rounds with CInt, e.g. "10"
    ''' gives 16.09 and so "16 kph". Empty and "--" give N/A.
    ''' </summary>
    Private Function GetWindSpeed(ByVal strValue As String) As String

        Dim decKPH As Single
        If strValue = "" Then
            GetWindSpeed = "N/A"
        ElseIf strValue <> "--" Then
            'Check to see which setting appears on the window
            If strWindspeedPref = "mph" Then
                'The value of strValue will be added to the
                'speed units
                GetWindSpeed = strValue & " " & "mph"
            Else
                'Converts the value to kilometers per hour.
                decKPH = CDbl(strValue) * 1.609344
                GetWindSpeed = CInt(decKPH) & " " & "kph"
            End If
        Else
            'The wind speed is not available.
            GetWindSpeed = "N/A"
        End If

    End Function

    ''' <summary>
    ''' Maps the same sky codes as GetPictureForecast to shorter captions for today's line, using
    ''' AM/PM forms and the singular "Thunderstorm". Empty and "--" give N/A. The Case values are
    ''' numbers while the argument is text, so the text is compared numerically; a code with no
    ''' matching Case leaves strCondition empty, and nothing is drawn.
    ''' </summary>
    Private Function GetCondition(ByVal strvalue As String) As String

        Dim strCondition As String

        If strvalue = "" Then
            GetCondition = "N/A"
        ElseIf strvalue = "--" Then
            GetCondition = "N/A"
        Else
            Select Case strvalue
                Case 65
                    strCondition = "Mostly Sunny"
                Case 66
                    strCondition = "Partly Cloudy"
                Case 67
                    strCondition = "Cloudy"
                Case 68
                    strCondition = "Dust"
                Case 69
                    strCondition = "Mostly Cloudy"
                Case 70
                    strCondition = "Foggy"
                Case 71
                    strCondition = "Hot"
                Case 72
                    strCondition = "Hazy"
                Case 73
                    strCondition = "Very Cold"
                Case 74
                    strCondition = "Snow Shower"
                Case 75
                    strCondition = "Smoke"
                Case 76
                    strCondition = "Drizzle"
                Case 77
                    strCondition = "Flurries"
                Case 78
                    strCondition = "Windy"
                Case 79
                    strCondition = "Mixed"
                Case 80
                    strCondition = "Blizzard"
                Case 81
                    strCondition = "Blowing Snow"
                Case 82
                    strCondition = "Rain"
                Case 83
                    strCondition = "Snow"
                Case 84
                    strCondition = "Thunderstorm"
                Case 85
                    strCondition = "Sunny"
                Case 87
                    strCondition = "Showers"
                Case 88
                    strCondition = "Sleet"
                Case 89
                    strCondition = "Freezing Rain"
                Case 90
                    strCondition = "Freezing Drizzle"
                Case 91
                    strCondition = "AM Rain/PM Sun"
                Case 92
                    strCondition = "AM Sun/PM Rain"
                Case 93
                    strCondition = "AM Sun/PM T-Storms"
                Case 94
                    strCondition = "AM T-Storms/PM Sun"
            End Select
            'Return the condition we've chosen.
            GetCondition = strCondition
        End If

    End Function

    ''' <summary>
    ''' Formats a distance given in miles and takes its unit from the wind speed preference rather
    ''' than a separate setting. With mph it keeps miles; anything else converts to whole
    ''' kilometres, e.g. "10" gives 16.09 and so "16 km". Empty or non-numeric text, including "--",
    ''' gives N/A.
    ''' </summary>
    Private Function GetVisibility(ByVal strvalue As String) As String

        'Convert the visibility number into the preferred units
        Dim decKM As Single
        If strvalue = "" Then
            GetVisibility = "N/A"
        ElseIf IsNumeric(strvalue) = False Then
            GetVisibility = "N/A"
        ElseIf strvalue <> "--" Then
            'Check to see which setting appears on the window
            If strWindspeedPref = "mph" Then
                'The value of strValue will be added to the
                'distance units
                GetVisibility = strvalue & " " & "mi"
            Else
                'Converts the value to kilometers.
                decKM = CDbl(strvalue) * 1.609344
                GetVisibility = CInt(decKM) & " " & "km"
            End If
        Else
            'The Visibility is not available.
            GetVisibility = "N/A"
        End If

    End Function

    ''' <summary>
    ''' Formats a pressure in inches of mercury. The "in" preference passes it through; anything
    ''' else converts to millibars at 33.8639 per inch, rounded to two places, e.g. "30.00" gives
    ''' 1015.917 and so "1015.92 mb". Empty or non-numeric text gives N/A.
    ''' </summary>
    Private Function GetPressure(ByVal strValue As String) As String

        Dim decMB As Single
        If strValue = "" Then
            GetPressure = "N/A"
        ElseIf IsNumeric(strValue) = False Then
            GetPressure = "N/A"
        ElseIf strValue <> "--" Then
            'Check to see which setting appears on the window
            If strPressurePref = "in" Then
                'The value of strValue will be added to the
                'pressure units
                GetPressure = strValue & " " & "in"
            Else
                'Converts the value to millibars.
                decMB = CSng(strValue) * 33.8639
                GetPressure = Math.Round(decMB, 2) & " " & "mb"
            End If
        Else
            'The pressure is not available.
            GetPressure = "N/A"
        End If

    End Function

    ''' <summary>
    ''' Weekday returns 1 for Sunday through 7 for Saturday by default, and adding the days before
    ''' calling it handles the wrap past Saturday. On a Friday (6), Day2Day is Saturday (7) and
    ''' Day3Day is Sunday (1). PictureBox1_Paint calls this on every repaint, so the names follow
    ''' the clock across midnight.
    ''' </summary>
    Private Sub SetDayLabels()

        'Set labels for the day
        Day1Day = GetWeekdayName(Weekday(Now))

        Day2Day = GetWeekdayName(Weekday(DateAdd(DateInterval.Day, 1, Now)))
        Day3Day = GetWeekdayName(Weekday(DateAdd(DateInterval.Day, 2, Now)))
        Day4Day = GetWeekdayName(Weekday(DateAdd(DateInterval.Day, 3, Now)))
        Day5Day = GetWeekdayName(Weekday(DateAdd(DateInterval.Day, 4, Now)))
        Day6Day = GetWeekdayName(Weekday(DateAdd(DateInterval.Day, 5, Now)))
        Day7Day = GetWeekdayName(Weekday(DateAdd(DateInterval.Day, 6, Now)))

    End Sub

    ''' <summary>
    ''' Same as SetDayLabels with three-letter names; whichever of the two ran last decides the Day
    ''' fields, and PictureBox1_Paint calls SetDayLabels on each repaint.
    ''' </summary>
    Private Sub SetShortDayLabels()

        'Set labels for the day
        Day1Day = GetShortWeekdayName(Weekday(Now))

        Day2Day = GetShortWeekdayName(Weekday(DateAdd(DateInterval.Day, 1, Now)))
        Day3Day = GetShortWeekdayName(Weekday(DateAdd(DateInterval.Day, 2, Now)))
        Day4Day = GetShortWeekdayName(Weekday(DateAdd(DateInterval.Day, 3, Now)))
        Day5Day = GetShortWeekdayName(Weekday(DateAdd(DateInterval.Day, 4, Now)))
        Day6Day = GetShortWeekdayName(Weekday(DateAdd(DateInterval.Day, 5, Now)))
        Day7Day = GetShortWeekdayName(Weekday(DateAdd(DateInterval.Day, 6, Now)))

    End Sub

    ''' <summary>
    ''' Maps 1–7 to names starting from Sunday, matching Weekday's default; any other number returns
    ''' Nothing.
    ''' </summary>
    Private Function GetWeekdayName(ByVal intA As Integer) As String

        Select Case intA
            Case 1
                GetWeekdayName = "Sunday"
            Case 2
                GetWeekdayName = "Monday"
            Case 3
                GetWeekdayName = "Tuesday"
            Case 4
                GetWeekdayName = "Wednesday"
            Case 5
                GetWeekdayName = "Thursday"
            Case 6
                GetWeekdayName = "Friday"
            Case 7
                GetWeekdayName = "Saturday"
        End Select

    End Function

    Private Function GetShortWeekdayName(ByVal intA As Integer) As String

        Select Case intA
            Case 1
                GetShortWeekdayName = "Sun"
            Case 2
                GetShortWeekdayName = "Mon"
            Case 3
                GetShortWeekdayName = "Tue"
            Case 4
                GetShortWeekdayName = "Wed"
            Case 5
                GetShortWeekdayName = "Thu"
            Case 6
                GetShortWeekdayName = "Fri"
            Case 7
                GetShortWeekdayName = "Sat"
        End Select

    End Function

    ''' <summary>
    ''' Shows the stored data for the home city, but only if the slot hasn't changed since the last
    ''' update and has a city. The changed flag is checked first, so a changed slot gets the update
    ''' reminder even when its caption reads unassigned. The caption test relies on the exact text
    ''' written by SetMenuLabels.
    ''' </summary>
    Private Sub mnuHomeCity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHomeCity.Click
        If boolHomeChanged = False Then
            If mnuHomeCity.Text <> "Home City: <Unassigned>" Then
                LoadCityForecast("homeforecast")
                LoadCityConditions("homecurrent")
                PictureBox1.Refresh()
            Else
                MsgBox("You do not have a home city selected. You can change your preset cities by selecting Change Cities from the Options menu.", MsgBoxStyle.Exclamation, "Weather Center")
            End If
        Else
            MsgBox("You have changed this preset city since your last weather update. Please update the weather content.", MsgBoxStyle.Exclamation, "Weather Center")
        End If
    End Sub

    ''' <summary>
    ''' Same checks as mnuHomeCity_Click, for preset 1 with the "preset1forecast" and
    ''' "preset1current" data. The handlers for presets 2–5 below follow the same pattern, each with
    ''' its own flag, caption and keys.
    ''' </summary>
    Private Sub mnuPreset1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreset1.Click
        If boolPreset1Changed = False Then
            If mnuPreset1.Text <> "1. <Unassigned>" Then
                LoadCityForecast("preset1forecast")
                LoadCityConditions("preset1current")
                PictureBox1.Refresh()
            Else
                MsgBox("You do not have a city selected for this preset. You can change your preset cities by selecting Change Cities from the Options menu.", MsgBoxStyle.Exclamation, "Weather Center")
            End If
        Else
            MsgBox("You have changed this preset city since your last weather update. Please update the weather content.", MsgBoxStyle.Exclamation, "Weather Center")
        End If
    End Sub

    Private Sub mnuPreset2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreset2.Click
        If boolPreset2Changed = False Then
            If mnuPreset2.Text <> "2. <Unassigned>" Then
                LoadCityForecast("preset2forecast")
                LoadCityConditions("preset2current")
                PictureBox1.Refresh()
            Else
                MsgBox("You do not have a city selected for this preset. You can change your preset cities by selecting Change Cities from the Options menu.", MsgBoxStyle.Exclamation, "Weather Center")
            End If
        Else
            MsgBox("You have changed this preset city since your last weather update. Please update the weather content.", MsgBoxStyle.Exclamation, "Weather Center")
        End If
    End Sub

    Private Sub mnuPreset3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreset3.Click
        If boolPreset3Changed = False Then
            If mnuPreset3.Text <> "3. <Unassigned>" Then
                LoadCityForecast("preset3forecast")
                LoadCityConditions("preset3current")
                PictureBox1.Refresh()
            Else
                MsgBox("You do not have a city selected for this preset. You can change your preset cities by selecting Change Cities from the Options menu.", MsgBoxStyle.Exclamation, "Weather Center")
            End If
        Else
            MsgBox("You have changed this preset city since your last weather update. Please update the weather content.", MsgBoxStyle.Exclamation, "Weather Center")
        End If
    End Sub

    Private Sub mnuPreset4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreset4.Click
        If boolPreset4Changed = False Then
            If mnuPreset4.Text <> "4. <Unassigned>" Then
                LoadCityForecast("preset4forecast")
                LoadCityConditions("preset4current")
                PictureBox1.Refresh()
            Else
                MsgBox("You do not have a city selected for this preset. You can change your preset cities by selecting Change Cities from the Options menu.", MsgBoxStyle.Exclamation, "Weather Center")
            End If
        Else
            MsgBox("You have changed this preset city since your last weather update. Please update the weather content.", MsgBoxStyle.Exclamation, "Weather Center")
        End If
    End Sub

    Private Sub mnuPreset5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreset5.Click
        If boolPreset5Changed = False Then
            If mnuPreset5.Text <> "5. <Unassigned>" Then
                LoadCityForecast("preset5forecast")
                LoadCityConditions("preset5current")
                PictureBox1.Refresh()
            Else
                MsgBox("You do not have a city selected for this preset. You can change your preset cities by selecting Change Cities from the Options menu.", MsgBoxStyle.Exclamation, "Weather Center")
            End If
        Else
            MsgBox("You have changed this preset city since your last weather update. Please update the weather content.", MsgBoxStyle.Exclamation, "Weather Center")
        End If
    End Sub

    ''' <summary>
    ''' Switches to the download panel and disables the three top menus so no other command can
    ''' start during the pass; ShowMainPanel re-enables them. The work itself is left to Timer1_Tick
    ''' rather than done inside this handler.
    ''' </summary>
    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        'Disable the menu items
        pnlMain.Visible = False
        MenuItem1.Enabled = False
        MenuItem2.Enabled = False
        MenuItem3.Enabled = False
        pnlDownload.Left = 0
        pnlDownload.Top = 0
        pnlDownload.Visible = True
        'Start the timer.
        'This triggers the timer that kicks off the download process.
        Timer1.Enabled = True
    End Sub

    Private Sub mnuPrefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrefs.Click
        Dim NewFrm As New frmPrefs()
        NewFrm.Show()
    End Sub

    Private Sub mnuModifyCities_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuModifyCities.Click
        Dim NewFrm As New frmSelectCity()
        NewFrm.Show()
    End Sub

    ''' <summary>
    ''' Rebuilds the menu captions on every form repaint, so city changes made in other forms appear
    ''' as soon as this form redraws.
    ''' </summary>
    Private Sub frmWeather_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        'Set the menu labels
        SetMenuLabels()
    End Sub

    ''' <summary>
    ''' When the form regains focus, for example after one of the modeless forms opened from the
    ''' menus is closed, the captions are rebuilt and PictureBox1 repaints with the current data.
    ''' </summary>
    Private Sub frmWeather_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        SetMenuLabels()
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' AboutView is assigned before frmAbout is constructed and shown; the two About commands
    ''' differ only in this value.
    ''' </summary>
    Private Sub mnuAboutProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAboutProgram.Click
        AboutView = "Program"
        Dim NewFrm As New frmAbout()
        NewFrm.Show()
    End Sub

    Private Sub mnuAboutFentabex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAboutFentabex.Click
        AboutView = "fentabex"
        Dim NewFrm As New frmAbout()
        NewFrm.Show()
    End Sub

    ''' <summary>
    ''' Picture clicks for days 2–7 each pass that day's forecast fields and weekday name to
    ''' GetPictureForecast, and the dialog title uses the name, e.g. "Saturday's Forecast".
    ''' </summary>
    Private Sub bmpWeather2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bmpWeather2.Click
        GetPictureForecast(CurrentCityWeatherForecast.Day2Sky, CurrentCityWeatherForecast.Day2High, CurrentCityWeatherForecast.Day2Low, CurrentCityWeatherForecast.Day2Sunrise, CurrentCityWeatherForecast.Day2Sunset, Day2Day)
    End Sub

    Private Sub bmpWeather3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bmpWeather3.Click
        GetPictureForecast(CurrentCityWeatherForecast.Day3Sky, CurrentCityWeatherForecast.Day3High, CurrentCityWeatherForecast.Day3Low, CurrentCityWeatherForecast.Day3Sunrise, CurrentCityWeatherForecast.Day3Sunset, Day3Day)
    End Sub

    Private Sub bmpWeather4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bmpWeather4.Click
        GetPictureForecast(CurrentCityWeatherForecast.Day4Sky, CurrentCityWeatherForecast.Day4High, CurrentCityWeatherForecast.Day4Low, CurrentCityWeatherForecast.Day4Sunrise, CurrentCityWeatherForecast.Day4Sunset, Day4Day)
    End Sub

    Private Sub bmpWeather5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bmpWeather5.Click
        GetPictureForecast(CurrentCityWeatherForecast.Day5Sky, CurrentCityWeatherForecast.Day5High, CurrentCityWeatherForecast.Day5Low, CurrentCityWeatherForecast.Day5Sunrise, CurrentCityWeatherForecast.Day5Sunset, Day5Day)
    End Sub

    Private Sub bmpWeather6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bmpWeather6.Click
        GetPictureForecast(CurrentCityWeatherForecast.Day6Sky, CurrentCityWeatherForecast.Day6High, CurrentCityWeatherForecast.Day6Low, CurrentCityWeatherForecast.Day6Sunrise, CurrentCityWeatherForecast.Day6Sunset, Day6Day)
    End Sub

    Private Sub bmpWeather7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bmpWeather7.Click
        GetPictureForecast(CurrentCityWeatherForecast.Day7Sky, CurrentCityWeatherForecast.Day7High, CurrentCityWeatherForecast.Day7Low, CurrentCityWeatherForecast.Day7Sunrise, CurrentCityWeatherForecast.Day7Sunset, Day7Day)
    End Sub

    ''' <summary>
    ''' Hides all seven day pictures; PictureBox1_Paint calls this when there is no current data.
    ''' </summary>
    Private Sub MakeBoxesInvisible()

        bmpWeather1.Visible = False
        bmpWeather2.Visible = False
        bmpWeather3.Visible = False
        bmpWeather4.Visible = False
        bmpWeather5.Visible = False
        bmpWeather6.Visible = False
        bmpWeather7.Visible = False

    End Sub

    ''' <summary>
    ''' Shows all seven day pictures; GetImages calls this after loading their bitmaps.
    ''' </summary>
    Private Sub MakeBoxesVisible()

        'Make the boxes visible
        bmpWeather1.Visible = True
        bmpWeather2.Visible = True
        bmpWeather3.Visible = True
        bmpWeather4.Visible = True
        bmpWeather5.Visible = True
        bmpWeather6.Visible = True
        bmpWeather7.Visible = True

    End Sub

    ''' <summary>
    ''' The seven boxes are hidden only when boolCurrentData is False, and GetImages shows them
    ''' otherwise; hiding and showing them on every paint would raise this paint again. Landscape
    ''' means screen width greater than height. Each branch uses its own hard-coded coordinates, so
    ''' an item moved in one layout has to be moved in the other as well.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        'Set the forecast images.  This will occur once the XML download
        'has been completed.
        Dim g As Graphics = e.Graphics

        ' When there is data, each repaint recomputes the day names, reloads the bitmaps and draws
        ' every value from CurrentCityWeatherForecast and CurrentCityWeatherConditions, so any
        ' change to them shows on the next Refresh.
        If boolCurrentData = True Then
            'Find out if the screen is landscape or portrait mode.
            If Screen.PrimaryScreen.Bounds.Width > Screen.PrimaryScreen.Bounds.Height Then

                ' In the landscape layout, a line at y = 116 separates today from the six-day
                ' grid. The grid rows sit at y = 118 and y = 153, with columns at x = 39, 142 and
                ' 245, 103 pixels apart. Each high is drawn 17 pixels below its day name, and each
                ' low 38 pixels to the right of the high; e.g. day 2's name is at (39, 118), its
                ' high at (39, 135) and its low at (77, 135).
                g.DrawLine(penLine, 0, 116, 320, 116)
                SetDayLabels()
                g.DrawString(Day2Day, fnt, brush1, 39, 118)
                g.DrawString(Day3Day, fnt, brush1, 142, 118)
                g.DrawString(Day4Day, fnt, brush1, 245, 118)
                g.DrawString(Day5Day, fnt, brush1, 39, 153)
                g.DrawString(Day6Day, fnt, brush1, 142, 153)
                g.DrawString(Day7Day, fnt, brush1, 245, 153)

                GetImages()

                ' With boolShowCurrentConditions False, only the detail block is replaced by the
                ' out-of-date notice; the heading, today's condition, city, country and all highs
                ' and lows below are still drawn.
                If boolShowCurrentConditions = True Then
                    g.DrawString(GetTemperature(CurrentCityWeatherConditions.Temperature), fnt3, brush1, 41, 50)
                    g.DrawString("Wind Chill: " & GetTemperature(CurrentCityWeatherConditions.WindChill), fnt4, brush1, 230, 39)
                    g.DrawString("Humidity: " & GetHumidity(CurrentCityWeatherConditions.RelativeHumidity), fnt4, brush1, 230, 87)
                    g.DrawString("Visibility: " & GetVisibility(CurrentCityWeatherConditions.Visibility), fnt4, brush1, 230, 63)
                    ' The UV index comes from the forecast's first day, not from the conditions
                    ' object.
                    g.DrawString("UV: " & GetUVIdx(CurrentCityWeatherForecast.Day1UVIdx), fnt4, brush1, 230, 99)
                    g.DrawString("Wind: " & GetWindDirection(CurrentCityWeatherConditions.WindDirection) & " " & GetWindSpeed(CurrentCityWeatherConditions.WindSpeed), fnt4, brush1, 130, 39)
                    g.DrawString("Heat Index: " & GetTemperature(CurrentCityWeatherConditions.HeatIndex), fnt4, brush1, 230, 51)
                    g.DrawString("Pressure: " & GetPressure(CurrentCityWeatherConditions.Pressure), fnt4, brush1, 130, 51)
                    g.DrawString("Dew Point: " & GetTemperature(CurrentCityWeatherConditions.DewPoint), fnt4, brush1, 230, 75)

                    g.DrawString("Rise: " & GetSunriseSunsetTime(CurrentCityWeatherForecast.Day1Sunrise) & "/Set: " & GetSunriseSunsetTime(CurrentCityWeatherForecast.Day1Sunset), fnt4, brush1, 4, 99)
                Else
                    g.DrawString("Current conditions are more than 12 hours out of date. Please update your data.", fnt4, brush1, New RectangleF(130, 50, 184, 45))
                End If
                g.DrawString("Current Conditions:", fnt, brush1, 4, 36)
                ' Today's caption uses the forecast's Day1Sky code, the same code that picks
                ' bmpWeather1's image.
                g.DrawString(GetCondition(CurrentCityWeatherForecast.Day1Sky), fnt1, brush1, 41, 71)
                g.DrawString(strCurrentCityState, fnt2, brush1, 4, 1)
                g.DrawString(strCurrentCountry, fnt4, brush1, 4, 17)

                ' In both layouts, highs for days 2–7 use the dark red brush and lows use the dark
                ' blue one.
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day2High), fnt4, brush2, 39, 135)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day3High), fnt4, brush2, 142, 135)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day4High), fnt4, brush2, 245, 135)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day5High), fnt4, brush2, 39, 170)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day6High), fnt4, brush2, 142, 170)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day7High), fnt4, brush2, 245, 170)

                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day2Low), fnt4, brush, 77, 135)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day3Low), fnt4, brush, 180, 135)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day4Low), fnt4, brush, 283, 135)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day5Low), fnt4, brush, 77, 170)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day6Low), fnt4, brush, 180, 170)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day7Low), fnt4, brush, 283, 170)

                g.DrawString("High: " & GetTemperature(CurrentCityWeatherForecast.Day1High), fnt, brush2, 4, 86)
                g.DrawString("Low: " & GetTemperature(CurrentCityWeatherForecast.Day1Low), fnt, brush, 69, 86)

                'Display the date - the date that's on record
                If CurrentCityWeatherConditions.ExportDate <> "" Then
                    ' ExportDate is parsed by CDate using the current culture, and both the short
                    ' date and the short time come from that one parsed value.
                    g.DrawString("As of " & FormatDateTime(CDate(CurrentCityWeatherConditions.ExportDate), DateFormat.ShortDate) & " at " & FormatDateTime(CDate(CurrentCityWeatherConditions.ExportDate), DateFormat.ShortTime), fnt4, brush1, 150, 17)
                End If

            Else
                'Draw horizontal lines
                g.DrawLine(penLine, 0, 87, 246, 87)
                g.DrawLine(penLine, 0, 165, 246, 165)

                SetDayLabels()

                ' In the portrait grid, columns sit at x = 8, 84 and 160 (76 apart) and day rows
                ' at y = 167 and y = 220. Each day's high and low are drawn at x + 34 below its
                ' name; e.g. day 2's name is at (8, 167), its high at (42, 182) and its low at
                ' (42, 200).
                g.DrawString(Day2Day, fnt, brush1, 8, 167)
                g.DrawString(Day3Day, fnt, brush1, 84, 167)
                g.DrawString(Day4Day, fnt, brush1, 160, 167)
                g.DrawString(Day5Day, fnt, brush1, 8, 220)
                g.DrawString(Day6Day, fnt, brush1, 84, 220)
                g.DrawString(Day7Day, fnt, brush1, 160, 220)

                GetImages()

                ' Portrait detail lines form two columns at x = 8 and x = 131, stepping down 12
                ' pixels at a time from y = 88 to y = 136.
                If boolShowCurrentConditions = True Then
                    g.DrawString(GetTemperature(CurrentCityWeatherConditions.Temperature), fnt3, brush1, 44, 48)
                    g.DrawString("UV: " & GetUVIdx(CurrentCityWeatherForecast.Day1UVIdx), fnt4, brush1, 8, 136)
                    g.DrawString("Wind: " & GetWindDirection(CurrentCityWeatherConditions.WindDirection) & " " & GetWindSpeed(CurrentCityWeatherConditions.WindSpeed), fnt4, brush1, 131, 136)
                    g.DrawString("Heat Index: " & GetTemperature(CurrentCityWeatherConditions.HeatIndex), fnt4, brush1, 8, 88)
                    g.DrawString("Pressure: " & GetPressure(CurrentCityWeatherConditions.Pressure), fnt4, brush1, 8, 100)
                    g.DrawString("Dew Point: " & GetTemperature(CurrentCityWeatherConditions.DewPoint), fnt4, brush1, 8, 112)
                    g.DrawString("Wind Chill: " & GetTemperature(CurrentCityWeatherConditions.WindChill), fnt4, brush1, 131, 88)
                    g.DrawString("Humidity: " & GetHumidity(CurrentCityWeatherConditions.RelativeHumidity), fnt4, brush1, 131, 100)
                    g.DrawString("Visibility: " & GetVisibility(CurrentCityWeatherConditions.Visibility), fnt4, brush1, 131, 112)
                    g.DrawString("Sunrise: " & GetSunriseSunsetTime(CurrentCityWeatherForecast.Day1Sunrise), fnt4, brush1, 8, 124)
                    g.DrawString("Sunset: " & GetSunriseSunsetTime(CurrentCityWeatherForecast.Day1Sunset), fnt4, brush1, 131, 124)

                Else
                    ' Drawing into a RectangleF wraps the notice inside a 184-by-45 box instead of
                    ' running it off the edge.
                    g.DrawString("Current conditions are more than 12 hours out of date. Please update your data.", fnt4, brush1, New RectangleF(28, 100, 184, 45))
                End If
                g.DrawString("Current Conditions:", fnt, brush1, 44, 36)
                g.DrawString(GetCondition(CurrentCityWeatherForecast.Day1Sky), fnt1, brush1, 8, 70)
                g.DrawString(strCurrentCityState, fnt2, brush1, 2, 2)
                g.DrawString(strCurrentCountry, fnt4, brush1, 2, 20)

                ' At y = 34 this line falls between the country text at y = 20 and the Current
                ' Conditions heading at y = 36.
                g.DrawLine(penLine, 0, 34, 246, 34)

                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day2High), fnt1, brush2, 42, 182)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day3High), fnt1, brush2, 118, 182)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day4High), fnt1, brush2, 194, 182)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day5High), fnt1, brush2, 42, 234)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day6High), fnt1, brush2, 118, 234)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day7High), fnt1, brush2, 194, 234)

                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day2Low), fnt1, brush, 42, 200)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day3Low), fnt1, brush, 118, 200)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day4Low), fnt1, brush, 194, 200)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day5Low), fnt1, brush, 42, 252)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day6Low), fnt1, brush, 118, 252)
                g.DrawString(GetTemperature(CurrentCityWeatherForecast.Day7Low), fnt1, brush, 194, 252)

                'Draw the today text
                g.DrawString("Today", fnt6Underline, brush1, 164, 36)

                'Draw the highest and lowest temperatures for the current day
                g.DrawString("High: " & GetTemperature(CurrentCityWeatherForecast.Day1High), fnt6, brush2, 164, 50)
                g.DrawString("Low: " & GetTemperature(CurrentCityWeatherForecast.Day1Low), fnt6, brush, 164, 64)

                'Display the date - the date that's on record
                If CurrentCityWeatherConditions.ExportDate <> "" Then
                    ' Portrait shows the record time under the detail lines with "Last update on"
                    ' wording, where landscape shows it beside the city with "As of".
                    g.DrawString("Last update on " & FormatDateTime(CDate(CurrentCityWeatherConditions.ExportDate), DateFormat.ShortDate) & " at " & FormatDateTime(CDate(CurrentCityWeatherConditions.ExportDate), DateFormat.ShortTime), fnt4, brush1, 8, 150)
                End If

            End If
        Else
            'Make all images invisible
            MakeBoxesInvisible()
            'Find out if the screen is landscape or portrait mode.
            If Screen.PrimaryScreen.Bounds.Width > Screen.PrimaryScreen.Bounds.Height Then
                ' Without data only this prompt is drawn; landscape has room for the longer
                ' wording.
                g.DrawString("Please update your weather content to get the latest forecasts.", fnt4, brush1, 8, 100)
            Else
                g.DrawString("Please update your weather content.", fnt4, brush1, 28, 100)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns a bearing in degrees into one of sixteen compass labels through a chain of range tests
    ''' that don't overlap, so at most one assigns. North, east, south, west and the four
    ''' intercardinal points each cover 30 degrees, and the eight in-between points cover 15.
    ''' Examples: "200" falls in 195–209 and gives SSW, while "350" and "5" both give N. CInt
    ''' rounds, so "14.6" becomes 15 and gives NNE. Text CInt can't convert throws, and a number
    ''' below 0 or above 360 matches no band and returns Nothing.
    ''' </summary>
    Private Function GetWindDirection(ByVal strWindDir As String) As String

        If strWindDir <> "" Then

            If CInt(strWindDir) >= 0 And CInt(strWindDir) < 15 Then
                GetWindDirection = "N"
            End If

            If CInt(strWindDir) >= 15 And CInt(strWindDir) < 30 Then
                GetWindDirection = "NNE"
            End If

            If CInt(strWindDir) >= 30 And CInt(strWindDir) < 60 Then
                GetWindDirection = "NE"
            End If

            If CInt(strWindDir) >= 60 And CInt(strWindDir) < 75 Then
                GetWindDirection = "ENE"
            End If

            If CInt(strWindDir) >= 75 And CInt(strWindDir) < 105 Then
                GetWindDirection = "E"
            End If

            If CInt(strWindDir) >= 105 And CInt(strWindDir) < 120 Then
                GetWindDirection = "ESE"
            End If

            If CInt(strWindDir) >= 120 And CInt(strWindDir) < 150 Then
                GetWindDirection = "SE"
            End If

            If CInt(strWindDir) >= 150 And CInt(strWindDir) < 165 Then
                GetWindDirection = "SSE"
            End If

            If CInt(strWindDir) >= 165 And CInt(strWindDir) < 195 Then
                GetWindDirection = "S"
            End If

            If CInt(strWindDir) >= 195 And CInt(strWindDir) < 210 Then
                GetWindDirection = "SSW"
            End If

            If CInt(strWindDir) >= 210 And CInt(strWindDir) < 240 Then
                GetWindDirection = "SW"
            End If

            If CInt(strWindDir) >= 240 And CInt(strWindDir) < 255 Then
                GetWindDirection = "WSW"
            End If

            If CInt(strWindDir) >= 255 And CInt(strWindDir) < 285 Then
                GetWindDirection = "W"
            End If

            If CInt(strWindDir) >= 285 And CInt(strWindDir) < 300 Then
                GetWindDirection = "WNW"
            End If

            If CInt(strWindDir) >= 300 And CInt(strWindDir) < 330 Then
                GetWindDirection = "NW"
            End If

            If CInt(strWindDir) >= 330 And CInt(strWindDir) < 345 Then
                GetWindDirection = "NNW"
            End If

            If CInt(strWindDir) >= 345 And CInt(strWindDir) <= 360 Then
                GetWindDirection = "N"
            End If
        Else
            ' An empty bearing gives an empty label, so the Wind line shows only the speed.
            GetWindDirection = ""
        End If

    End Function

    ''' <summary>
    ''' Draws the progress message on the download panel, placed for landscape or portrait by the
    ''' same width-versus-height test as PictureBox1_Paint.
    ''' </summary>
    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        Dim g As Graphics = e.Graphics
        ' Find out if the screen is landscape or portrait mode.
        If Screen.PrimaryScreen.Bounds.Width > Screen.PrimaryScreen.Bounds.Height Then
            g.DrawString("Downloading forecasts...", fnt3, brush1, 37, 50)
        Else
            g.DrawString("Downloading forecasts...", fnt3, brush1, 4, 70)
        End If
    End Sub

    ''' <summary>
    ''' Only landscape gets a layout change here; in portrait the controls keep the positions they
    ''' already have.
    ''' </summary>
    Private Sub frmWeather_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'Find out if the screen is landscape or portrait mode.
        If Screen.PrimaryScreen.Bounds.Width > Screen.PrimaryScreen.Bounds.Height Then
            LandscapeMode()
        End If
    End Sub

    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        Dim NewFrm As New frmRegister()
        NewFrm.Show()
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Dim strText As String
        strText = "The Cities menu provides you with instant access to your home an preset cities." & vbCrLf & vbCrLf
        strText = strText & "The Options menu enables you to update the weather content, change your preset cities, and modify other preferences."
        MsgBox(strText, MsgBoxStyle.Information, "Weather Center")
    End Sub

    'Exit the application when the form is closed
    Private Sub frmWeather_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Application.Exit ends the message loop started by Application.Run in Main, closing any
        ' modeless forms still open.
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Shows the current month as a number, e.g. 3 in March.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strA As String
        strA = CStr(Month(Now))
        MsgBox(strA)
    End Sub


End Class
