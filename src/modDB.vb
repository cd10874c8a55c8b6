Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.IO
Imports System.Reflection


''' <summary>
''' Shared state for the app: ReadingWithDOM fills OpenedWeather1 from a forecast file, and
''' SaveXMLFile writes the usage count, registration code, lngCountry and lngTopic.
''' </summary>
Module modDB

    'database
    Public Const AppTitle As String = "WeatherCenter"
    Public Const AppSection As String = "C"
    Public Const settings As String = "Settings"
    Public Const TextTest As String = "TEXTSETTING"
    Public Const CkTest As String = "CKSETTING"

    'data
    Public lngCountry As Long
    Public lngTopic As Long

    'weather data
    Public OpenedWeather1 As tWeatherData
    Public OpenedWeather2 As tWeatherData
    Public OpenedWeather3 As tWeatherData
    Public OpenedWeather4 As tWeatherData
    Public OpenedWeather5 As tWeatherData
    Public OpenedWeather6 As tWeatherData
    Public OpenedWeather7 As tWeatherData
    Public OpenedWeather8 As tWeatherData
    Public OpenedWeather9 As tWeatherData
    Public OpenedWeather10 As tWeatherData

    'DB Saving Data

    Public Sub ReadingWithDOM(ByVal strFileName As String) 'Open
        ' Open DOM Component
        Dim doc As XmlDocument = New XmlDocument

        ' Load Xml Values into the Doc
        doc.Load(AppPath() & "\" & strFileName & ".xml")
        ' Reset here so a second load does not append to the first file's text.
        strImport = String.Empty
        ' You now need to setup the list of loops for all
        ' the xml tags and child tags that your going to open
        Dim List = doc.GetElementsByTagName("Setting")
        ' i counts attributes across every Setting element and is never reset per node, so a
        ' value's slot depends on all the attributes before it.
        Dim i = 0

        ' for the application you will be looping threw each
        ' list and its corresponding attribute list
        For Each strNode As XmlNode In List

            ' Atributes List are the name value pair
            ' example <Bookmark Name="Site" Url="Http://www.example.com Comment="is an Example" />
            ' name Site value Http://www.example.com Note: Comment="is an Example" is disregared

            For Each strAtt As XmlAttribute In strNode.Attributes
                ' strImport gets one "Name: Value" line per attribute, and a blank line after each
                ' Setting.
                strImport = strImport & strAtt.Name & ": " & strAtt.Value & vbCrLf

                ' Only odd counts are read. When every Setting has exactly two attributes, an odd
                ' count is always the second attribute: count 1 is the second attribute of the
                ' first Setting, count 3 that of the second. A Setting with one or three
                ' attributes shifts every later field.
                If i = 1 Then
                    OpenedWeather1.ExportDate = strAtt.Value
                End If

                'Day 1
                If i = 3 Then
                    ' Each day takes nine slots, 18 counts apart: Day1High is count 3, Day2High
                    ' count 21, Day7High count 111.
                    OpenedWeather1.Day1High = strAtt.Value
                End If
                If i = 5 Then
                    OpenedWeather1.Day1Low = strAtt.Value
                End If
                If i = 7 Then
                    OpenedWeather1.Day1sky = strAtt.Value
                End If
                If i = 9 Then
                    OpenedWeather1.Day1UV = strAtt.Value
                End If
                If i = 11 Then
                    OpenedWeather1.Day1Sunrise = strAtt.Value
                End If
                If i = 13 Then
                    OpenedWeather1.Day1Sunset = strAtt.Value
                End If
                If i = 15 Then
                    OpenedWeather1.Day1Moonrise = strAtt.Value
                End If
                If i = 17 Then
                    OpenedWeather1.Day1Moonset = strAtt.Value
                End If
                If i = 19 Then
                    OpenedWeather1.Day1Moonphase = strAtt.Value
                End If

                'Day 2
                If i = 21 Then
                    OpenedWeather1.Day2High = strAtt.Value
                End If
                If i = 23 Then
                    OpenedWeather1.Day2Low = strAtt.Value
                End If
                If i = 25 Then
                    OpenedWeather1.Day2sky = strAtt.Value
                End If
                If i = 27 Then
                    OpenedWeather1.Day2UV = strAtt.Value
                End If
                If i = 29 Then
                    OpenedWeather1.Day2Sunrise = strAtt.Value
                End If
                If i = 31 Then
                    OpenedWeather1.Day2Sunset = strAtt.Value
                End If
                If i = 33 Then
                    OpenedWeather1.Day2Moonrise = strAtt.Value
                End If
                If i = 35 Then
                    OpenedWeather1.Day2Moonset = strAtt.Value
                End If
                If i = 37 Then
                    OpenedWeather1.Day2Moonphase = strAtt.Value
                End If


                'Day 3
                If i = 39 Then
                    OpenedWeather1.Day3High = strAtt.Value
                End If
                If i = 41 Then
                    OpenedWeather1.Day3Low = strAtt.Value
                End If
                If i = 43 Then
                    OpenedWeather1.Day3sky = strAtt.Value
                End If
                If i = 45 Then
                    OpenedWeather1.Day3UV = strAtt.Value
                End If
                If i = 47 Then
                    OpenedWeather1.Day3Sunrise = strAtt.Value
                End If
                If i = 49 Then
                    OpenedWeather1.Day3Sunset = strAtt.Value
                End If
                If i = 51 Then
                    OpenedWeather1.Day3Moonrise = strAtt.Value
                End If
                If i = 53 Then
                    OpenedWeather1.Day3Moonset = strAtt.Value
                End If
                If i = 55 Then
                    OpenedWeather1.Day3Moonphase = strAtt.Value
                End If


                'Day 4
                If i = 57 Then
                    OpenedWeather1.Day4High = strAtt.Value
                End If
                If i = 59 Then
                    OpenedWeather1.Day4Low = strAtt.Value
                End If
                If i = 61 Then
                    OpenedWeather1.Day4sky = strAtt.Value
                End If
                If i = 63 Then
                    OpenedWeather1.Day4UV = strAtt.Value
                End If
                If i = 65 Then
                    OpenedWeather1.Day4Sunrise = strAtt.Value
                End If
                If i = 67 Then
                    OpenedWeather1.Day4Sunset = strAtt.Value
                End If
                If i = 69 Then
                    OpenedWeather1.Day4Moonrise = strAtt.Value
                End If
                If i = 71 Then
                    OpenedWeather1.Day4Moonset = strAtt.Value
                End If
                If i = 73 Then
                    OpenedWeather1.Day4Moonphase = strAtt.Value
                End If


                'Day 5
                If i = 75 Then
                    OpenedWeather1.Day5High = strAtt.Value
                End If
                If i = 77 Then
                    OpenedWeather1.Day5Low = strAtt.Value
                End If
                If i = 79 Then
                    OpenedWeather1.Day5sky = strAtt.Value
                End If
                If i = 81 Then
                    OpenedWeather1.Day5UV = strAtt.Value
                End If
                If i = 83 Then
                    OpenedWeather1.Day5Sunrise = strAtt.Value
                End If
                If i = 85 Then
                    OpenedWeather1.Day5Sunset = strAtt.Value
                End If
                If i = 87 Then
                    OpenedWeather1.Day5Moonrise = strAtt.Value
                End If
                If i = 89 Then
                    OpenedWeather1.Day5Moonset = strAtt.Value
                End If
                If i = 91 Then
                    OpenedWeather1.Day5Moonphase = strAtt.Value
                End If


                'Day 6
                If i = 93 Then
                    OpenedWeather1.Day6High = strAtt.Value
                End If
                If i = 95 Then
                    OpenedWeather1.Day6Low = strAtt.Value
                End If
                If i = 97 Then
                    OpenedWeather1.Day6sky = strAtt.Value
                End If
                If i = 99 Then
                    OpenedWeather1.Day6UV = strAtt.Value
                End If
                If i = 101 Then
                    OpenedWeather1.Day6Sunrise = strAtt.Value
                End If
                If i = 103 Then
                    OpenedWeather1.Day6Sunset = strAtt.Value
                End If
                If i = 105 Then
                    OpenedWeather1.Day6Moonrise = strAtt.Value
                End If
                If i = 107 Then
                    OpenedWeather1.Day6Moonset = strAtt.Value
                End If
                If i = 109 Then
                    OpenedWeather1.Day6Moonphase = strAtt.Value
                End If


                'Day 7
                If i = 111 Then
                    OpenedWeather1.Day7High = strAtt.Value
                End If
                If i = 113 Then
                    OpenedWeather1.Day7Low = strAtt.Value
                End If
                If i = 115 Then
                    OpenedWeather1.Day7sky = strAtt.Value
                End If
                If i = 117 Then
                    OpenedWeather1.Day7UV = strAtt.Value
                End If
                If i = 119 Then
                    OpenedWeather1.Day7Sunrise = strAtt.Value
                End If
                If i = 121 Then
                    OpenedWeather1.Day7Sunset = strAtt.Value
                End If
                If i = 123 Then
                    OpenedWeather1.Day7Moonrise = strAtt.Value
                End If
                If i = 125 Then
                    OpenedWeather1.Day7Moonset = strAtt.Value
                End If
                If i = 127 Then
                    ' Count 127 is the last one read, the second attribute of the 64th Setting.
                    ' Later attributes only go into strImport. If the file is shorter, fields past
                    ' its end keep whatever they held before.
                    OpenedWeather1.Day7Moonphase = strAtt.Value
                End If

                ' Incremented after the checks, so the first attribute is count 0.
                i = i + 1

            Next
            strImport = strImport + vbCrLf
        Next

    End Sub

    ''' <summary>
    ''' Rewrites ga.config in the app folder with four Setting elements under Application/Settings,
    ''' in a fixed order.
    ''' </summary>
    Public Sub SaveXMLFile() 'Save
        Dim xMyString As String
        Dim xMyDate As String
        Dim xFile As String
        Dim objTw As XmlTextWriter
        Dim Fs As FileStream

        ' set the file name
        xFile = AppPath() & "\ga.config"

        ' delete file if it already exist!
        System.IO.File.Delete(xFile)

        ' open new Xml file
        Fs = New FileStream(xFile, FileMode.Create)

        ' load Xml text write object
        objTw = New XmlTextWriter(Fs, System.Text.Encoding.UTF8)

        ' note: if you want to add additional items to the first line
        ' of your xml text file, include it in prior to creating the
        ' root node, below.  This is not required to make your file work,
        ' but if you want any of the addtional items logged in the file
        ' and you use the DOM to read the xml then it needs to be added

        ' start preparing the root node
        objTw.WriteStartElement("Application")

        ' Application and Settings are never closed here. objTw.Close writes their end tags, so it
        ' must run before Fs.Close.
        objTw.WriteStartElement(settings)

        ' set the number of times
        xMyString = intNumberOfTimes
        ' create the settings "X" node
        objTw.WriteStartElement("Setting")
        ' dump attributes
        objTw.WriteAttributeString("Name", "X")
        ' The usage count goes in a Value attribute, while the next three Settings use Code.
        objTw.WriteAttributeString("Value", xMyString)
        ' close node
        objTw.WriteEndElement()

        ' set the Reg Code
        xMyString = strMyRegCode
        ' create the settings "Registration" node
        objTw.WriteStartElement("Setting")
        ' dump attributes
        objTw.WriteAttributeString("Name", "X")
        ' This Setting also has Name "X", like the usage count. A reader can only tell them apart
        ' by the Code attribute or by position, not by name.
        objTw.WriteAttributeString("Code", xMyString)
        ' close node
        objTw.WriteEndElement()

        ' create the settings "Country" node
        objTw.WriteStartElement("Setting")
        ' dump attributes
        objTw.WriteAttributeString("Name", "Country")
        ' CStr writes the Long as decimal text, so 44 becomes "44".
        objTw.WriteAttributeString("Code", CStr(lngCountry))
        ' close node
        objTw.WriteEndElement()

        ' create the settings "Topic" node
        objTw.WriteStartElement("Setting")
        ' dump attributes
        objTw.WriteAttributeString("Name", "Topic")
        objTw.WriteAttributeString("Code", CStr(lngTopic))
        ' close node
        objTw.WriteEndElement()


        ' flush
        objTw.Close()
        'dispose
        Fs.Close()
    End Sub
    ''' <summary>
    ''' Returns the folder of the running executable with no trailing backslash, which is why
    ''' callers add "\" before file names.
    ''' </summary>
    Public Function AppPath() As String

        Dim strAppPath As String

        ' GetDirectoryName drops the executable's file name: "\Program Files\App\App.exe" gives
        ' "\Program Files\App".
        strAppPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly. _
                                                        GetExecutingAssembly().Location)
        Return strAppPath
    End Function

End Module
