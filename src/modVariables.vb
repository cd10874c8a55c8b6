Module modVariables
    '*********************************************************************************
    'This is the common variable module.  The variables declared here should
    'be accessible from any module or form within the application.
    '*********************************************************************************
    Public g_Registered As Boolean = False 'This will be set to True after the program has been registered
    '******************************************************************************
    'Distribution Channels
    '******************************************************************************
    Public g_Handango As Boolean = True
    Public g_Pocketgear As Boolean = False
    '******************************************************************************
    'Application Constants
    '******************************************************************************
    Public Const AppTitle As String = "WeatherCenter"
    Public Const AppSection As String = "C"
    Public Const settings As String = "Settings"
    Public Const TextTest As String = "TEXTSETTING"
    Public Const CkTest As String = "CKSETTING"
    Public Const RegCode As String = "W56C48T3"
    '******************************************************************************
    'Global Variables. These variables will be accessible from all
    'the code modules and forms, unless the access variable (Global)
    'is changed to Private or the Dim statement.
    '******************************************************************************
    Public intNumberOfTimes As Integer
    Public strMyRegCode As String
    '*******************************************************************************
    'string to hold a registry setting for a string
    '*******************************************************************************
    Public strImport As String
    '*******************************************************************************
    'long to hold a registry setting for an int or bool
    '*******************************************************************************
    Public lngSection As Long, lngRadio As Long, lngIndex As Long
    '*******************************************************************************
    ' Declare a structure of a Conditions record
    '******************************************************************************
    Structure tConditionsRecord
        ''' <summary>
        ''' Every field is a String, so numbers such as temperature or pressure stay as text, and a
        ''' field never assigned is Nothing rather than an empty string.
        ''' </summary>
        Dim StationId As String
        Dim ExportDate As String
        Dim Temperature As String
        Dim DewPoint As String
        Dim RelativeHumidity As String
        Dim WindSpeed As String
        Dim WindDirection As String
        Dim Gusts As String
        Dim Pressure As String
        Dim Weather As String
        Dim Sky As String
        Dim Ceiling As String
        Dim Visibility As String
        Dim HeatIndex As String
        Dim WindChill As String
    End Structure
    ''' <summary>
    ''' Structures are value types, so assigning this record to another variable copies its fields
    ''' instead of sharing them.
    ''' </summary>
    Public tTemporaryConditionsRecord As tConditionsRecord
    '*******************************************************************************
    ' Declare a structure of a forecast record.
    '******************************************************************************
    Structure tForecastRecord
        Dim LocationId As String
        Dim ExportDate As String
        ''' <summary>
        ''' In VB.NET a Dim list ending in one As String makes every name in it a String, so all
        ''' seven days of values are held as text.
        ''' </summary>
        Dim Day1High, Day1Low, Day1Sky, Day1UVIdx, Day1Sunrise, Day1Sunset As String
        Dim Day1Moonrise, Day1Moonset, Day1Moonphase As String
        Dim Day2High, Day2Low, Day2Sky, Day2UVIdx, Day2Sunrise, Day2Sunset As String
        Dim Day2Moonrise, Day2Moonset, Day2Moonphase As String
        Dim Day3High, Day3Low, Day3Sky, Day3UVIdx, Day3Sunrise, Day3Sunset As String
        Dim Day3Moonrise, Day3Moonset, Day3Moonphase As String
        Dim Day4High, Day4Low, Day4Sky, Day4UVIdx, Day4Sunrise, Day4Sunset As String
        Dim Day4Moonrise, Day4Moonset, Day4Moonphase As String
        Dim Day5High, Day5Low, Day5Sky, Day5UVIdx, Day5Sunrise, Day5Sunset As String
        Dim Day5Moonrise, Day5Moonset, Day5Moonphase As String
        Dim Day6High, Day6Low, Day6Sky, Day6UVIdx, Day6Sunrise, Day6Sunset As String
        Dim Day6Moonrise, Day6Moonset, Day6Moonphase As String
        Dim Day7High, Day7Low, Day7Sky, Day7UVIdx, Day7Sunrise, Day7Sunset As String
        Dim Day7Moonrise, Day7Moonset, Day7Moonphase As String
    End Structure
    ''' <summary>
    ''' This is one shared record, so filling it for another location overwrites whatever the last
    ''' fill left in it.
    ''' </summary>
    Public tTemporaryForecastRecord As tForecastRecord

    Public CurrentSlotName As String
    Public AboutView As String
    ''' <summary>
    ''' These flags start as False and stay so until other code sets them.
    ''' </summary>
    Public boolHomeChanged As Boolean
    Public boolPreset1Changed As Boolean
    Public boolPreset2Changed As Boolean
    Public boolPreset3Changed As Boolean
    Public boolPreset4Changed As Boolean
    Public boolPreset5Changed As Boolean
    Public boolCurrentData As Boolean
    Public boolShowCurrentConditions As Boolean
End Module
