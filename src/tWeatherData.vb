' Holds one location's forecast as a flat value type of strings: an identifier, an export stamp
' and seven matching ten-field blocks, one per day.
Imports System

''' <summary>
''' Being a Structure, assigning or passing it ByVal copies every field, and any field never set
''' stays Nothing.
''' </summary>
Public Structure tWeatherData
    ''' <summary>
    ''' Dim inside a Structure makes each field Public.
    ''' </summary>
    Dim LocationId As String
    ''' <summary>
    ''' Nothing here parses or checks values, so formats are whatever the writer stored.
    ''' </summary>
    Dim ExportDate As String
    Dim Day1High As String
    Dim Day1Low As String
    Dim Day1sky As String
    Dim Day1Cond As String
    Dim Day1UV As String
    Dim Day1Sunrise As String
    Dim Day1Sunset As String
    Dim Day1Moonrise As String
    Dim Day1Moonset As String
    Dim Day1Moonphase As String

    ''' <summary>
    ''' Days 2 to 7 repeat Day 1's fields in the same order, so a layout change must be mirrored in
    ''' all seven blocks.
    ''' </summary>
    Dim Day2High As String
    Dim Day2Low As String
    Dim Day2sky As String
    Dim Day2Cond As String
    Dim Day2UV As String
    Dim Day2Sunrise As String
    Dim Day2Sunset As String
    Dim Day2Moonrise As String
    Dim Day2Moonset As String
    Dim Day2Moonphase As String

    Dim Day3High As String
    Dim Day3Low As String
    Dim Day3sky As String
    Dim Day3Cond As String
    Dim Day3UV As String
    Dim Day3Sunrise As String
    Dim Day3Sunset As String
    Dim Day3Moonrise As String
    Dim Day3Moonset As String
    Dim Day3Moonphase As String

    Dim Day4High As String
    Dim Day4Low As String
    Dim Day4sky As String
    Dim Day4Cond As String
    Dim Day4UV As String
    Dim Day4Sunrise As String
    Dim Day4Sunset As String
    Dim Day4Moonrise As String
    Dim Day4Moonset As String
    Dim Day4Moonphase As String

    Dim Day5High As String
    Dim Day5Low As String
    Dim Day5sky As String
    Dim Day5Cond As String
    Dim Day5UV As String
    Dim Day5Sunrise As String
    Dim Day5Sunset As String
    Dim Day5Moonrise As String
    Dim Day5Moonset As String
    Dim Day5Moonphase As String

    Dim Day6High As String
    Dim Day6Low As String
    Dim Day6sky As String
    Dim Day6Cond As String
    Dim Day6UV As String
    Dim Day6Sunrise As String
    Dim Day6Sunset As String
    Dim Day6Moonrise As String
    Dim Day6Moonset As String
    Dim Day6Moonphase As String

    ''' <summary>
    ''' With no array, adding an eighth day means ten more named fields.
    ''' </summary>
    Dim Day7High As String
    Dim Day7Low As String
    Dim Day7sky As String
    Dim Day7Cond As String
    Dim Day7UV As String
    Dim Day7Sunrise As String
    Dim Day7Sunset As String
    Dim Day7Moonrise As String
    Dim Day7Moonset As String
    Dim Day7Moonphase As String
End Structure
