Imports System.Reflection
Imports WeatherFeed

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What every test needs: the shipped data files laid fresh beside the program, the message boxes
''' that the program shows answered with OK and their texts kept, and the weather feed stand-in.
''' </summary>
Friend Module Ui
    Friend ReadOnly Messages As New List(Of String)
    Private WithEvents Answerer As New System.Windows.Forms.Timer() With {.Interval = 50}
    Private Feed As FeedServer
    Private FeedPort As Integer

    Friend Function Beside(ByVal FileName As String) As String
        Return Path.Combine(AppPath(), FileName)
    End Function

    ''' <summary>
    ''' Closes what an earlier test left open, copies the shipped files back and clears what a run
    ''' leaves in the modules, so that each test starts as a new run of the program does.
    ''' </summary>
    Friend Sub Reset()
        Answerer.Stop()
        Answerer.Start()
        For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Open.Dispose()
        Next
        Pump()
        For Each Shipped As String In Directory.GetFiles(Beside("shipped"))
            File.Copy(Shipped, Beside(Path.GetFileName(Shipped)), True)
        Next
        g_Registered = False
        boolCurrentData = False
        boolShowCurrentConditions = False
        Messages.Clear()
    End Sub

    ''' <summary>
    ''' Starts the program's main window as Sub Main does, after setting the use count in wc.config.
    ''' </summary>
    Friend Function StartProgram(Optional ByVal UsesSoFar As Integer = 0) As frmWeather
        File.WriteAllText(Beside("wc.config"), File.ReadAllText(Beside("wc.config")).Replace("Value=""0""", "Value=""" & UsesSoFar & """"))
        Dim Main As New frmWeather()
        Main.Show()
        Pump()
        Return Main
    End Function

    ''' <summary>
    ''' Starts the program and answers the trial nag with Continue with Trial.
    ''' </summary>
    Friend Function StartPastTheNag() As frmWeather
        Dim Main As frmWeather = StartProgram()
        OpenOf(Of frmRegister)().Single().btnContinue.PerformClick()
        Pump()
        Messages.Clear()
        Return Main
    End Function

    ''' <summary>
    ''' Gives config.xml these places, in the order SaveCitySettings writes: slot name, city, state,
    ''' country, location id and conditions id.
    ''' </summary>
    Friend Sub ChooseCities(ByVal ParamArray Places()() As String)
        Dim Config As String = File.ReadAllText(Beside("config.xml"))
        For Each Place As String() In Places
            Config = Config.Replace(Place(0) & "City=""""", Place(0) & "City=""" & Place(1) & """")
            Config = Config.Replace(Place(0) & "State=""""", Place(0) & "State=""" & Place(2) & """")
            Config = Config.Replace(Place(0) & "Country=""""", Place(0) & "Country=""" & Place(3) & """")
            Config = Config.Replace(Place(0) & "LocationId=""""", Place(0) & "LocationId=""" & Place(4) & """")
            Config = Config.Replace(Place(0) & "CurrentCondId=""""", Place(0) & "CurrentCondId=""" & Place(5) & """")
        Next
        File.WriteAllText(Beside("config.xml"), Config)
    End Sub

    Friend Function OpenOf(Of T As Form)() As List(Of T)
        Return Application.OpenForms.OfType(Of T)().ToList()
    End Function

    Friend Sub Pump()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Thread.Sleep(10)
        Next
    End Sub

    Friend Sub WaitFor(ByVal Done As Func(Of Boolean))
        Dim Until As DateTime = DateTime.Now.AddSeconds(30)
        Do Until Done() OrElse DateTime.Now > Until
            Pump()
        Loop
        Assert.True(Done())
    End Sub

    ' Answers each message box the program shows with OK and keeps its text.
    Private Sub Answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Answerer.Tick
        For Each Box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Messages.Add(CStr(Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
            Box.DialogResult = DialogResult.OK
        Next
    End Sub

    Friend Function FieldOf(ByVal Target As Object, ByVal Name As String) As Object
        Return Target.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Target)
    End Function

    Friend Function CallPrivate(ByVal Target As Object, ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        Return Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, Args)
    End Function

    ''' <summary>
    ''' Starts the feed stand-in on a free loopback port, which the http_proxy setting names before
    ''' the program's first web request, so that every request of the test run goes to it.
    ''' </summary>
    Friend Sub StartFeed()
        If FeedPort = 0 Then
            Dim Probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            Probe.Start()
            FeedPort = CType(Probe.LocalEndpoint, Net.IPEndPoint).Port
            Probe.Stop()
            Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & FeedPort)
        End If
        Feed = New FeedServer(FeedPort, Beside("feeds"))
        Feed.Start()
    End Sub

    Friend Sub StopFeed()
        If Feed IsNot Nothing Then Feed.Stop()
        Feed = Nothing
    End Sub
End Module
