''' <summary>
''' Start, the trial nag, registration info, About, Help and Quit (jobs 1, 2, 3, 9, 10 and 11),
''' and the trial rules they rest on.
''' </summary>
Public Class StartTests
    ''' <summary>
    ''' Reset restores the shipped wc.config with a use count of 0, which StartProgram's argument
    ''' replaces before the start.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    <Fact>
    Public Sub StartCountsAUseOpensTheNagAndShowsNoWeatherYet()
        ' A start adds one to the stored count and opens the trial window. With no city assigned,
        ' it shows no weather and unassigned menus.
        Dim Main As frmWeather = StartProgram()
        Assert.Contains("Value=""1""", File.ReadAllText(Beside("wc.config")))
        Assert.Single(OpenOf(Of frmRegister)())
        Assert.False(boolCurrentData)
        Assert.Equal("Home City: <Unassigned>", Main.mnuHomeCity.Text)
        Assert.Equal("1. <Unassigned>", Main.mnuPreset1.Text)
    End Sub

    <Fact>
    Public Sub ContinueWithTrialClosesTheNagAndCountsTheUses()
        StartProgram()
        OpenOf(Of frmRegister)().Single().btnContinue.PerformClick()
        Pump()
        Assert.Empty(OpenOf(Of frmRegister)())
        Assert.Contains("You have used this program once. You have 9 remaining.", Messages.Single())
    End Sub

    <Fact>
    Public Sub EachStartWritesTheCountBack()
        ' StartProgram replaces only a count of 0. The second start therefore reads the 1 written
        ' by the first and writes 2, and the message reports twice used, 8 left.
        StartPastTheNag()
        StartProgram()
        Assert.Contains("Value=""2""", File.ReadAllText(Beside("wc.config")))
        OpenOf(Of frmRegister)().Single().btnContinue.PerformClick()
        Pump()
        Assert.Contains("You have used this program twice. You have 8 remaining.", Messages.Single())
    End Sub

    <Fact>
    Public Sub TheTenthUseIsTheLastAllowed()
        ' With 9 earlier uses this start is the tenth: the message reports 0 remaining and the
        ' main window stays open.
        Dim Main As frmWeather = StartProgram(9)
        OpenOf(Of frmRegister)().Single().btnContinue.PerformClick()
        Pump()
        Assert.Contains("You have used this program ten times. You have 0 remaining.", Messages.Single())
        Assert.Contains(Main, OpenOf(Of frmWeather)())
    End Sub

    <Fact>
    Public Sub PastTenUsesTheProgramEnds()
        ' Ten earlier uses make this the eleventh. The count is still written back, the first
        ' message names the limit, and Continue leaves no window open.
        StartProgram(10)
        Assert.Contains("Value=""11""", File.ReadAllText(Beside("wc.config")))
        OpenOf(Of frmRegister)().Single().btnContinue.PerformClick()
        Pump()
        Assert.Contains("You have used the product ten times.", Messages.First())
        Assert.Empty(Application.OpenForms.Cast(Of Form)())
    End Sub

    <Fact>
    Public Sub AWrongCodeIsRefusedAndTheBoxCleared()
        ' A rejected code gives one message, empties the box, keeps the window open and leaves the
        ' stored code empty.
        StartProgram()
        Dim Nag As frmRegister = OpenOf(Of frmRegister)().Single()
        Nag.txtRegCode.Text = "NOT-A-CODE"
        Nag.btnCode.PerformClick()
        Pump()
        Assert.Equal("Invalid registration code. Please try again.", Messages.Single())
        Assert.Equal("", Nag.txtRegCode.Text)
        Assert.Contains(Nag, OpenOf(Of frmRegister)())
        Assert.False(g_Registered)
        Assert.Contains("Code=""""", File.ReadAllText(Beside("wc.config")))
    End Sub

    <Fact>
    Public Sub RegistrationInfoOpensTheNagWithItsMessage()
        StartPastTheNag().mnuRegister.PerformClick()
        Pump()
        ' The message sits in a private field of the window, read through reflection.
        Assert.StartsWith("This version of Weather Center is not registered.", CStr(FieldOf(OpenOf(Of frmRegister)().Single(), "strMessage")))
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramOrTheCompanyPanelAndCloses()
        Dim Main As frmWeather = StartPastTheNag()
        Main.mnuAboutProgram.PerformClick()
        Pump()
        Dim About As frmAbout = OpenOf(Of frmAbout)().Single()
        Assert.True(About.pnlProgram.Visible)
        Assert.False(About.pnlFentabex.Visible)
        ' Widening by one pixel runs the window's resize handling, which must keep the chosen
        ' panel showing.
        About.Width += 1
        Assert.True(About.pnlProgram.Visible)
        About.btnClose2.PerformClick()
        Pump()
        Assert.Empty(OpenOf(Of frmAbout)())

        Main.mnuAboutFentabex.PerformClick()
        Pump()
        About = OpenOf(Of frmAbout)().Single()
        About.Width += 1
        Assert.True(About.pnlFentabex.Visible)
        Assert.StartsWith("fentabex produces", About.lblAbout.Text)
        About.btnClose1.PerformClick()
        Pump()
        Assert.Empty(OpenOf(Of frmAbout)())
    End Sub

    <Fact>
    Public Sub HelpDescribesTheCitiesAndOptionsMenus()
        ' Help puts the text for both menus into a single message box.
        StartPastTheNag().mnuHelp.PerformClick()
        Pump()
        Assert.StartsWith("The Cities menu provides", Messages.Single())
        Assert.Contains("The Options menu enables", Messages.Single())
    End Sub

    <Fact>
    Public Sub ClosingTheMainWindowEndsTheProgramWithItsOtherWindows()
        ' Closing the main window also closes the trial window opened at the start.
        StartProgram().Close()
        Pump()
        Assert.Empty(Application.OpenForms.Cast(Of Form)())
    End Sub
End Class
