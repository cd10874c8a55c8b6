Imports System.Net
Imports System.IO

''' <summary>
''' Downloads weather text over HTTP and turns the first usable record into a saved file for the
''' current slot. GetCurrentConditions and GetForecast each call GotInternet first. It requests a
''' fixed page and reports True only for a 200 OK reply. Each download sub then fetches a CSV feed
''' chosen by an id, reads it in chunks into one string, and passes that string to
''' ParseConditionsData or ParseData. The parsers cut comma-terminated fields off the front of the
''' text and skip records whose id is "ZZZ". The first other record is copied into the shared
''' tTemporaryConditionsRecord or tTemporaryForecastRecord, then saved under a file name picked from
''' CurrentSlotName, so that name has to be set before a download starts.
''' </summary>
Module modDownloading

   ''' <summary>
   ''' Probes the connection by requesting a fixed web page, and blocks until a reply or a failure.
   ''' It returns True only on a 200 OK status. Any exception, or any other status, leaves the
   ''' result at its default of False.
   ''' </summary>
   Public Function GotInternet() As Boolean
      ' Declared outside the Try so the request and its response stay in scope across both steps
      ' below. Neither variable outlives the function.
      Dim objHttpRequest As System.Net.HttpWebRequest
      ' Typed as HttpWebResponse so that StatusCode can be compared directly with HttpStatusCode
      ' values.
      Dim objHttpResponse As System.Net.HttpWebResponse
      Try
         ' Create is the shared factory inherited from WebRequest. For an http address it yields
         ' an HttpWebRequest, which matches the variable's type. Building the request sends
         ' nothing; the network is first touched at GetResponse.
         objHttpRequest = HttpWebRequest.Create("http://www.devbuzz.com")
         ' GetResponse sends the request and blocks until headers arrive or the request fails, so
         ' a slow or absent network stalls the caller here. Replies that HttpWebRequest treats as
         ' protocol errors, such as 404 or 500, never come back as a response; they are raised as
         ' a WebException and land in the first Catch.
         objHttpResponse = objHttpRequest.GetResponse()
         ' Only the status matters, so the page body is never read. Abort cancels the request once
         ' the response headers are already in hand.
         objHttpRequest.Abort()
         ' StatusCode is read from the response object that GetResponse already returned, after
         ' the request was aborted.
         If (objHttpResponse.StatusCode = Net.HttpStatusCode.OK) Then
            ' Assigning to the function name sets the return value without leaving. The Boolean
            ' result starts as False, so any status that GetResponse returns without raising, but
            ' that is not 200, falls through and returns False.
            GotInternet = True
         End If
      Catch webExcp As System.Net.WebException
         ' WebException covers network-level failures such as a failed name lookup, no route, a
         ' timeout, or an error status from the server. All of them mean False, the same as the
         ' default.
         GotInternet = False
      Catch exc As Exception
         ' Any other exception is swallowed too and reported as no connection, so callers of this
         ' probe do not see exceptions from it.
         GotInternet = False
      End Try
   End Function

   ''' <summary>
   ''' Downloads the current conditions feed for strCurrId and hands the text to
   ''' ParseConditionsData, which does the saving. Each call makes two requests, the probe in
   ''' GotInternet and then the feed itself. The caller gets no result back.
   ''' </summary>
   Public Sub GetCurrentConditions(ByVal strCurrId As String)
      'get from internet
      Dim strHtml As String
      ' Built from the id on every call. Nothing is cached between calls, so each refresh
      ' downloads the feed again.
      Dim strCurrentWebPage As String
      ' tempob is not assigned before the parser call and not read after it. The parser starts
      ' from whatever a newly declared tConditionsRecord holds, including the ExportDate its loop
      ' tests first.
      Dim tempob As tConditionsRecord
      ' The probe costs a full round trip to another site before the feed is requested. If it
      ' fails, the Else branch shows the message box and the feed is never requested.
      If GotInternet() = True Then
         ' The id is appended as it stands, with no encoding. The same address pattern serves both
         ' the conditions and the forecast feeds, so the id alone picks the file.
         strCurrentWebPage = "http://www.weatherfeeds.example/weather/" & strCurrId & ".csv"
         ' Buffer(30) holds 31 elements, indexes 0 to 30. Each read fills at most the first 30.
         Dim Buffer(30) As [Char]
         ' These are declared before the Try so the Finally block can still test objHttpWResponse
         ' after a failure. It stays Nothing if GetResponse never returned.
         Dim objHttpRequest As WebRequest
         Dim objHttpWResponse As WebResponse
         Dim objHtmlStream As Stream
         Dim objEncode As System.Text.Encoding
         Dim objHtmlReader As StreamReader
         Dim NumberOfChars As Int32
         Try
            ' WebRequest.Create picks the request class from the address scheme. An id that makes
            ' the address unparsable raises UriFormatException here, which is not a WebException.
            ' It passes up to the caller after the Finally runs, and no message box appears.
            objHttpRequest = WebRequest.Create(strCurrentWebPage)
            ' Blocks until the feed server answers. A missing file or a server error arrives as a
            ' WebException and goes to the Catch below. The read loop and the parse are then
            ' skipped, so nothing is saved for that attempt.
            objHttpWResponse = objHttpRequest.GetResponse()
            ' The stream belongs to the response. Closing either the reader or the response
            ' releases it.
            objHtmlStream = objHttpWResponse.GetResponseStream()
            ' The body is decoded as UTF-8 whatever the response declares.
            objEncode = System.Text.Encoding.GetEncoding("utf-8")
            ' Wrapping the stream makes Read return decoded characters instead of bytes. The
            ' reader's decoder carries partial multi-byte UTF-8 sequences from one read to the
            ' next, so a character is never split across chunks.
            objHtmlReader = New StreamReader(objHtmlStream, objEncode)
            ' The first chunk is read before the loop so the While test can stop at once on an
            ' empty body.
            NumberOfChars = objHtmlReader.Read(Buffer, 0, 30)
            ' Read returns 0 only at the end of the stream, and the chunks are appended in order.
            ' strHtml starts as Nothing and & treats that as an empty string. An empty body leaves
            ' it Nothing, and the parser then finds no comma and saves nothing.
            While NumberOfChars > 0
               ' Only the first NumberOfChars characters are taken, so a short read never carries
               ' stale characters left in Buffer by an earlier chunk. For example, a 70-character
               ' body could come back as reads of 30, 30 and 10, then 0, and strHtml would end
               ' with exactly 70 characters.
               Dim tempString As New [String](Buffer, 0, NumberOfChars)
               ' The whole body is held in memory before any parsing starts, so the parser always
               ' works on the complete text, never on a single chunk.
               strHtml = strHtml & tempString
               NumberOfChars = objHtmlReader.Read(Buffer, 0, 30)
            End While
            ' The parser saves the record itself, and its Boolean result is not checked here.
            ParseConditionsData(strHtml, tempob)
            ' Reached only when reading and parsing finish without an exception. Closing the
            ' reader closes the response stream, and the Finally then closes the response as well.
            objHtmlReader.Close()
         Catch webExcp As WebException
            Dim str As String
            str = webExcp.Message

            ' Response is Nothing when no HTTP reply arrived at all, for example when the
            ' connection could not be made. When a reply did arrive, it is closed here.
            Dim httResp As HttpWebResponse = CType(webExcp.Response(), HttpWebResponse)
            ' A WebException raised before any reply, such as a failed connection, carries no
            ' response, so there is nothing to close.
            If httResp Is Nothing Then
            Else
               str = httResp.StatusDescription
               ' An error reply still holds an open connection, and closing it here releases it.
               ' This response object is separate from objHttpWResponse, which is still Nothing
               ' whenever GetResponse itself threw.
               httResp.Close()
            End If
            ' The user sees no message for a failed feed request, unlike the no-connection branch.
            ' The Finally block still runs before the sub returns.
            Exit Sub
         Finally
            ' Closing the response also closes its stream when reading or parsing fails.
            If Not objHttpWResponse Is Nothing Then objHttpWResponse.Close()
         End Try
      Else
         ' This branch is also taken when the probe site itself fails to answer with 200 OK.
         MsgBox("You do not have an active Internet connection. Establish an Internet connection or put your device into a cradle attached to an Internet-connected PC.", MsgBoxStyle.Exclamation, "Weather Center")
      End If
   End Sub

   ''' <summary>
   ''' Downloads the forecast feed for strLID and hands the text to ParseData, which does the
   ''' saving. Each call makes two requests, the probe in GotInternet and then the feed itself. The
   ''' caller gets no result back.
   ''' </summary>
   Public Sub GetForecast(ByVal strLID As String)
      'get from internet
      Dim strHtml As String
      ' Built from the location id on each call. The address differs from the conditions one only
      ' by the id, so the id decides whether ParseData receives forecast-shaped text.
      Dim strCurrentWebPage As String
      ' tempob is not assigned before the call and not read after it. ParseData starts from
      ' whatever a newly declared tForecastRecord holds, including the ExportDate its loop tests
      ' first.
      Dim tempob As tForecastRecord
      ' The same probe as in GetCurrentConditions: one request to a fixed site, then the feed, so
      ' a forecast refresh also costs two round trips.
      If GotInternet() = True Then
         ' The id is appended as it stands, with no encoding. The same address pattern is used for
         ' conditions, so the id alone picks the file.
         strCurrentWebPage = "http://www.weatherfeeds.example/weather/" & strLID & ".csv"
         ' This uses the same 30-character chunking as the conditions download. The last slot of
         ' the array is never written.
         Dim Buffer(30) As [Char]
         ' Declared outside the Try so the Finally can test objHttpWResponse, which stays Nothing
         ' when GetResponse throws.
         Dim objHttpRequest As WebRequest
         Dim objHttpWResponse As WebResponse
         ' The stream is owned by the response and is released when either the reader or the
         ' response is closed.
         Dim objHtmlStream As Stream
         Dim objEncode As System.Text.Encoding
         Dim objHtmlReader As StreamReader
         Dim NumberOfChars As Int32
         Try
            ' An unparsable address raises UriFormatException, which the Catch below does not
            ' handle. It reaches the caller after the Finally runs.
            objHttpRequest = WebRequest.Create(strCurrentWebPage)
            ' Blocks until the server replies. Error statuses come back as a WebException, so the
            ' loop and the parse are skipped and no forecast is saved.
            objHttpWResponse = objHttpRequest.GetResponse()
            objHtmlStream = objHttpWResponse.GetResponseStream()
            ' The body is always decoded as UTF-8, whatever charset the reply declares.
            objEncode = System.Text.Encoding.GetEncoding("utf-8")
            ' The reader turns bytes into characters and keeps partial multi-byte sequences
            ' between reads.
            objHtmlReader = New StreamReader(objHtmlStream, objEncode)
            ' This is a priming read. An empty body returns 0 here, so the loop never runs.
            NumberOfChars = objHtmlReader.Read(Buffer, 0, 30)
            ' Read returns 0 only at the end of the stream, and the chunks are appended in order.
            ' An empty body leaves strHtml as Nothing, and the parser then finds no comma and
            ' saves nothing.
            While NumberOfChars > 0
               ' Only the characters actually read go into the new string. For example, if the
               ' last read returns 7, indexes 0 to 6 are used and the older content of indexes 7
               ' to 29 is ignored.
               Dim tempString As New [String](Buffer, 0, NumberOfChars)
               ' The whole body is assembled before parsing, so ParseData sees all 65 fields of a
               ' record at once rather than one chunk at a time.
               strHtml = strHtml & tempString
               NumberOfChars = objHtmlReader.Read(Buffer, 0, 30)
            End While
            ' The parser saves the record itself, and its Boolean result is not checked here.
            ParseData(strHtml, tempob)
            ' Runs only if reading and parsing raised nothing. It closes the reader and its
            ' stream, and the Finally still closes the response.
            objHtmlReader.Close()
         Catch webExcp As WebException
            Dim str As String
            str = webExcp.Message

            ' Response is Nothing when no HTTP reply arrived at all. When a reply did arrive, it
            ' is closed here.
            Dim httResp As HttpWebResponse = CType(webExcp.Response(), HttpWebResponse)
            ' No response means no HTTP reply was received, so there is nothing to release.
            If httResp Is Nothing Then
            Else
               str = httResp.StatusDescription
               ' Closes the error reply carried by the exception. objHttpWResponse is handled
               ' separately in the Finally.
               httResp.Close()
            End If
            ' Leaves with no message to the user and no save. The Finally still closes
            ' objHttpWResponse if it was set.
            Exit Sub
         Finally
            ' Closing the response also closes its stream when reading or parsing fails.
            If Not objHttpWResponse Is Nothing Then objHttpWResponse.Close()
         End Try
      Else
         ' This branch is also taken when the probe site itself fails to answer with 200 OK.
         MsgBox("You do not have an active Internet connection. Establish an Internet connection or put your device into a cradle attached to an Internet-connected PC.", MsgBoxStyle.Exclamation, "Weather Center")
      End If
   End Sub

   ''' <summary>
   ''' Splits the comma-separated conditions text into the fields of ConditionsData. The first
   ''' record whose station id is not "ZZZ" is saved to the file of the current slot. Empty or
   ''' comma-free text returns False and saves nothing.
   ''' </summary>
   Public Function ParseConditionsData(ByVal WebPage As String, ByVal ConditionsData As tConditionsRecord) As Boolean
      ' A working copy that shrinks as each field is cut from its front. WebPage itself is left
      ' unchanged.
      Dim strHtml As String
      ' Holds the 1-based position of the first comma in strHtml, or 0 when there is none. The
      ' value left at the end of one loop pass is what the next pass tests.
      Dim iComma As Long
      ' InStr returns 0 for Nothing or empty text. An empty download therefore reaches the Else
      ' branch of the loop and returns False without saving.
      strHtml = WebPage
      ' False stays the result on every path that does not reach the save below.
      ParseConditionsData = False
      'Look for commas
      iComma = InStr(1, strHtml, ",")
      ' Each pass reads one record, and the loop ends when a record is saved or no comma is left.
      ' If the record passed in already holds "1/1/2000", the loop never runs and False is
      ' returned. Inside the loop ExportDate is set to a time of day, so after the first pass the
      ' date test does not end it.
      While (ConditionsData.ExportDate <> "1/1/2000")
         ' No new search is made here. iComma was found either just before the loop or after the
         ' last field read on the previous pass.
         If (iComma > 0) Then 'comma exists
            Dim iReturn As Long
            Dim iLineFeed As Long
            Dim iStart As Long
            'Look for carriage-return and line-feed
            iReturn = InStr(1, strHtml, Chr(13))
            iLineFeed = InStr(1, strHtml, Chr(10))
            'Find starting point of data (first CR or first LF after data)
            If (iReturn > iLineFeed) Then
               iStart = iReturn
            Else
               iStart = iLineFeed
            End If
            ' A line break before the first comma means the text ahead of it is not part of this
            ' record, so it is skipped. That text is a line without commas on the first pass, or
            ' the unconsumed end of the previous record on later passes. If the break comes after
            ' the first comma, or there is none, the date runs from the start of the text.
            If (iStart > 0) And (iStart < iComma) Then
               ' Continuing the example, the comma is at 7, so Mid starts at 4 and takes 7 - 3 - 1
               ' = 3 characters, "5/2". A line break right before the comma gives a length of 0
               ' and an empty date.
               ConditionsData.ExportDate = Mid(strHtml, iStart + 1, iComma - iStart - 1)
               ' This replaces the date just read from the feed with the device's current time in
               ' long-time format. The stored export date is therefore the time of parsing, not
               ' the feed's date.
               ConditionsData.ExportDate = FormatDateTime(Now, DateFormat.LongTime)
            Else
               'Date:
               ConditionsData.ExportDate = Mid(strHtml, 1, iComma - 1)
               ' Both branches end by storing the current time. The cut that follows depends only
               ' on iComma, so both branches consume the same text.
               ConditionsData.ExportDate = FormatDateTime(Now, DateFormat.LongTime)
            End If
            ' Right drops the field and its comma. For "72,ABC" the comma is at 3 and the length
            ' is 6, so Right keeps 3 characters, "ABC". A comma in the first position gives an
            ' empty field from the Mid above.
            strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
            ' The search restarts at position 1 because the consumed text has already been cut
            ' away. Each field therefore always sits at the front of strHtml.
            iComma = InStr(1, strHtml, ",")
            ' Every field must be followed by a comma, including the last one. The first missing
            ' comma stops the chain, and the fields after it keep whatever the record passed in
            ' already held. The partial record is still saved if its station id passes the check
            ' below. The order is date, station id, temperature, dew point, relative humidity,
            ' wind speed, wind direction, gusts, pressure, weather, sky, ceiling, visibility, heat
            ' index and wind chill. That is 15 fields and 15 commas.
            If (iComma > 0) Then
               ' StationId decides whether this record is saved. If the date's comma is the last
               ' comma in the text, StationId is never set on this pass, and the test below judges
               ' the value the record already held.
               ConditionsData.StationId = Mid(strHtml, 1, iComma - 1)
               strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
               iComma = InStr(1, strHtml, ",")
               If (iComma > 0) Then
                  ' Each field is the raw text before its comma, with no trimming or unquoting. A
                  ' value of " 72" keeps its leading space, and a quoted value keeps its quotes.
                  ConditionsData.Temperature = Mid(strHtml, 1, iComma - 1)
                  strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                  iComma = InStr(1, strHtml, ",")
                  If (iComma > 0) Then
                     ConditionsData.DewPoint = Mid(strHtml, 1, iComma - 1)
                     strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                     iComma = InStr(1, strHtml, ",")
                     If (iComma > 0) Then
                        ' Every level repeats the same three steps: take the text up to the comma,
                        ' drop it together with the comma, and find the next comma. Counting the
                        ' date as field 1, relative humidity is field 5.
                        ConditionsData.RelativeHumidity = Mid(strHtml, 1, iComma - 1)
                        strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                        iComma = InStr(1, strHtml, ",")
                        If (iComma > 0) Then
                           ' Wind speed is field 6. A record cut short here keeps the passed-in
                           ' wind speed, direction, gusts and every later field.
                           ConditionsData.WindSpeed = Mid(strHtml, 1, iComma - 1)
                           strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                           iComma = InStr(1, strHtml, ",")
                           If (iComma > 0) Then
                              ConditionsData.WindDirection = Mid(strHtml, 1, iComma - 1)
                              strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                              iComma = InStr(1, strHtml, ",")
                              If (iComma > 0) Then
                                 ' Gusts is field 8. An empty field between two commas is stored
                                 ' as an empty string from a Mid of length 0, and the chain
                                 ' continues.
                                 ConditionsData.Gusts = Mid(strHtml, 1, iComma - 1)
                                 strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                 iComma = InStr(1, strHtml, ",")
                                 If (iComma > 0) Then
                                    ' Pressure is field 9. It is stored as received, so its units
                                    ' and decimal separator are whatever the feed sends.
                                    ConditionsData.Pressure = Mid(strHtml, 1, iComma - 1)
                                    strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                    iComma = InStr(1, strHtml, ",")
                                    If (iComma > 0) Then
                                       ConditionsData.Weather = Mid(strHtml, 1, iComma - 1)
                                       strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                       iComma = InStr(1, strHtml, ",")
                                       If (iComma > 0) Then
                                          ' Sky is field 11 and ceiling field 12. Each has its own
                                          ' comma, so one missing comma between them stops the
                                          ' chain there.
                                          ConditionsData.Sky = Mid(strHtml, 1, iComma - 1)
                                          strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                          iComma = InStr(1, strHtml, ",")
                                          If (iComma > 0) Then
                                             ConditionsData.Ceiling = Mid(strHtml, 1, iComma - 1)
                                             strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                             iComma = InStr(1, strHtml, ",")
                                             If (iComma > 0) Then
                                                ' Visibility is field 13. Reaching it takes 13
                                                ' commas, counted from the start of this record.
                                                ConditionsData.Visibility = Mid(strHtml, 1, iComma - 1)
                                                strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                iComma = InStr(1, strHtml, ",")
                                                If (iComma > 0) Then
                                                   ' Heat index is field 14. Wind chill, the 15th
                                                   ' field, is read only if one more comma follows.
                                                   ConditionsData.HeatIndex = Mid(strHtml, 1, iComma - 1)
                                                   strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                   iComma = InStr(1, strHtml, ",")
                                                   If (iComma > 0) Then
                                                      ' Wind chill is the last field read. Text after its
                                                      ' comma stays in strHtml for the next pass of the
                                                      ' loop.
                                                      ConditionsData.WindChill = Mid(strHtml, 1, iComma - 1)
                                                      strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                      ' This search sets iComma for the next pass of the
                                                      ' While loop, pointing into the text after this
                                                      ' record. If that text has no comma, the next pass
                                                      ' leaves through the Else branch. When the chain
                                                      ' broke earlier, iComma is already 0 and the same
                                                      ' exit follows.
                                                      iComma = InStr(1, strHtml, ",")
                                                   End If
                                                End If
                                             End If
                                          End If
                                       End If
                                    End If
                                 End If
                              End If
                           End If
                        End If
                     End If
                  End If
               End If
            End If
            ' A record whose station id is "ZZZ" is not saved. The loop goes round again on
            ' whatever text is left after its last field, so the first record with any other id is
            ' the one saved.
            If ConditionsData.StationId <> "ZZZ" Then
               ' The record is placed in tTemporaryConditionsRecord first, because
               ' SaveConditionsToFile is given only a file name.
               tTemporaryConditionsRecord = ConditionsData
               ' Each slot name maps to its own conditions file. A slot name other than these six
               ' matches no case, so nothing is written, yet the function still returns True.
               Select Case CurrentSlotName
                  Case "Home"
                     ' For example, with CurrentSlotName "Home" the record goes to "homecurrent",
                     ' and "Preset3" gives "preset3current".
                     SaveConditionsToFile("homecurrent")
                  Case "Preset1"
                     SaveConditionsToFile("preset1current")
                  Case "Preset2"
                     SaveConditionsToFile("preset2current")
                  Case "Preset3"
                     SaveConditionsToFile("preset3current")
                  Case "Preset4"
                     SaveConditionsToFile("preset4current")
                  Case "Preset5"
                     SaveConditionsToFile("preset5current")

               End Select
               ' True means a record with a station id other than "ZZZ" was accepted. It does not
               ' prove that a file was written.
               ParseConditionsData = True
               ' Exit While stops at the first saved record, so any later records in the text are
               ' neither parsed nor saved, whatever their ids.
               Exit While
            End If
         Else
            ' No comma is left in the text, so no record was saved and the function returns False.
            Exit While
         End If
      End While

   End Function


   ''' <summary>
   ''' Splits the comma-separated forecast text into the date, the location id and seven days of
   ''' fields. The first record whose location id is not "ZZZ" is saved to the forecast file of the
   ''' current slot. Empty or comma-free text returns False and saves nothing.
   ''' </summary>
   Public Function ParseData(ByVal WebPage As String, ByVal WeatherData As tForecastRecord) As Boolean
      ' A working copy of the feed text. Each field read cuts its text and comma from the front.
      Dim strHtml As String
      ' The 1-based position of the first comma in strHtml, or 0. The value left by the last field
      ' read is what the next loop pass tests.
      Dim iComma As Long
      strHtml = WebPage
      ' Stays False on every path that does not save a record.
      ParseData = False
      'Look for commas
      iComma = InStr(1, strHtml, ",")
      ' Each pass reads one record. Here ExportDate keeps the feed's own date, so a skipped "ZZZ"
      ' record whose date field is exactly "1/1/2000" ends the scan with False. If the record
      ' passed in already holds "1/1/2000", nothing is parsed.
      While (WeatherData.ExportDate <> "1/1/2000")
         ' No new search is made here. iComma comes from before the loop or from the end of the
         ' previous record's fields.
         If (iComma > 0) Then 'comma exists
            Dim iReturn As Long
            Dim iLineFeed As Long
            Dim iStart As Long
            'Look for carriage-return and line-feed
            iReturn = InStr(1, strHtml, Chr(13))
            iLineFeed = InStr(1, strHtml, Chr(10))
            'Find starting point of data (first CR or first LF after data)
            If (iReturn > iLineFeed) Then
               iStart = iReturn
            Else
               iStart = iLineFeed
            End If
            ' For example, on a later pass the previous record may end with its 65th comma
            ' followed by CR, LF, "6/2,...". The leftover then starts with CR at 1 and LF at 2,
            ' iStart is 2, and the date is read from position 3 up to the comma.
            If (iStart > 0) And (iStart < iComma) Then
               ' Unlike the conditions parser, the feed's date is kept as it was read.
               WeatherData.ExportDate = Mid(strHtml, iStart + 1, iComma - iStart - 1)
            Else
               'Date:
               WeatherData.ExportDate = Mid(strHtml, 1, iComma - 1)
            End If
            ' For example, for "6/2,KXYZ,..." the comma is at 4, so Right keeps all but the first
            ' 4 characters and the text now begins with the location id.
            strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
            ' Each search starts at position 1 because consumed text is already gone from strHtml.
            iComma = InStr(1, strHtml, ",")
            ' Every field must be followed by a comma. The first missing comma stops the chain,
            ' and later days keep what the record passed in already held. After the date and
            ' location id come nine fields per day: high, low, sky, UV index, sunrise, sunset,
            ' moonrise, moonset and moon phase. For seven days that is 2 + 7 × 9 = 65 fields and
            ' 65 commas.
            If (iComma > 0) Then
               ' LocationId decides whether the record is saved below. If the text ends after the
               ' date's comma, LocationId keeps what the record held before, and that value is
               ' tested.
               WeatherData.LocationId = Mid(strHtml, 1, iComma - 1)
               strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
               iComma = InStr(1, strHtml, ",")
               If (iComma > 0) Then
                  ' Day 1 high is field 3. Day n high is field 3 + 9 × (n − 1), so day 7 high is
                  ' field 57.
                  WeatherData.Day1High = Mid(strHtml, 1, iComma - 1)
                  strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                  iComma = InStr(1, strHtml, ",")
                  If (iComma > 0) Then
                     ' Values are the raw text between commas, with no trimming or unquoting.
                     WeatherData.Day1Low = Mid(strHtml, 1, iComma - 1)
                     strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                     iComma = InStr(1, strHtml, ",")
                     If (iComma > 0) Then
                        WeatherData.Day1Sky = Mid(strHtml, 1, iComma - 1)
                        strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                        iComma = InStr(1, strHtml, ",")
                        If (iComma > 0) Then
                           ' The UV index is field 6. An empty value between two commas is stored
                           ' as an empty string, and the chain continues.
                           WeatherData.Day1UVIdx = Mid(strHtml, 1, iComma - 1)
                           strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                           iComma = InStr(1, strHtml, ",")
                           If (iComma > 0) Then
                              ' Sunrise and sunset are fields 7 and 8. The times are kept in
                              ' whatever text form the feed uses.
                              WeatherData.Day1Sunrise = Mid(strHtml, 1, iComma - 1)
                              strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                              iComma = InStr(1, strHtml, ",")
                              If (iComma > 0) Then
                                 WeatherData.Day1Sunset = Mid(strHtml, 1, iComma - 1)
                                 strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                 iComma = InStr(1, strHtml, ",")
                                 If (iComma > 0) Then
                                    ' Moonrise, moonset and moon phase finish day 1 as fields 9,
                                    ' 10 and 11.
                                    WeatherData.Day1Moonrise = Mid(strHtml, 1, iComma - 1)
                                    strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                    iComma = InStr(1, strHtml, ",")
                                    If (iComma > 0) Then
                                       WeatherData.Day1Moonset = Mid(strHtml, 1, iComma - 1)
                                       strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                       iComma = InStr(1, strHtml, ",")
                                       If (iComma > 0) Then
                                          ' The day 1 moon phase is stored whole, unlike the day 7
                                          ' phase at the end, which keeps only its first
                                          ' character.
                                          WeatherData.Day1Moonphase = Mid(strHtml, 1, iComma - 1)
                                          strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                          iComma = InStr(1, strHtml, ",")
                                          If (iComma > 0) Then
                                             ' Day 2 starts at field 12, nine fields after day 1
                                             ' began. A record cut short inside day 2 leaves days
                                             ' 2 to 7 partly or wholly as they were passed in.
                                             WeatherData.Day2High = Mid(strHtml, 1, iComma - 1)
                                             strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                             iComma = InStr(1, strHtml, ",")
                                             If (iComma > 0) Then
                                                WeatherData.Day2Low = Mid(strHtml, 1, iComma - 1)
                                                strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                iComma = InStr(1, strHtml, ",")
                                                If (iComma > 0) Then
                                                   WeatherData.Day2Sky = Mid(strHtml, 1, iComma - 1)
                                                   strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                   iComma = InStr(1, strHtml, ",")
                                                   If (iComma > 0) Then
                                                      WeatherData.Day2UVIdx = Mid(strHtml, 1, iComma - 1)
                                                      strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                      iComma = InStr(1, strHtml, ",")
                                                      If (iComma > 0) Then
                                                         WeatherData.Day2Sunrise = Mid(strHtml, 1, iComma - 1)
                                                         strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                         iComma = InStr(1, strHtml, ",")
                                                         If (iComma > 0) Then
                                                            WeatherData.Day2Sunset = Mid(strHtml, 1, iComma - 1)
                                                            strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                            iComma = InStr(1, strHtml, ",")
                                                            If (iComma > 0) Then
                                                               WeatherData.Day2Moonrise = Mid(strHtml, 1, iComma - 1)
                                                               strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                               iComma = InStr(1, strHtml, ",")
                                                               If (iComma > 0) Then
                                                                  WeatherData.Day2Moonset = Mid(strHtml, 1, iComma - 1)
                                                                  strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                  iComma = InStr(1, strHtml, ",")
                                                                  If (iComma > 0) Then
                                                                     WeatherData.Day2Moonphase = Mid(strHtml, 1, iComma - 1)
                                                                     strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                     iComma = InStr(1, strHtml, ",")
                                                                     If (iComma > 0) Then
                                                                        ' Day 3 begins at field 21.
                                                                        WeatherData.Day3High = Mid(strHtml, 1, iComma - 1)
                                                                        strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                        iComma = InStr(1, strHtml, ",")
                                                                        If (iComma > 0) Then
                                                                           WeatherData.Day3Low = Mid(strHtml, 1, iComma - 1)
                                                                           strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                           iComma = InStr(1, strHtml, ",")
                                                                           If (iComma > 0) Then
                                                                              WeatherData.Day3Sky = Mid(strHtml, 1, iComma - 1)
                                                                              strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                              iComma = InStr(1, strHtml, ",")
                                                                              If (iComma > 0) Then
                                                                                 WeatherData.Day3UVIdx = Mid(strHtml, 1, iComma - 1)
                                                                                 strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                 iComma = InStr(1, strHtml, ",")
                                                                                 If (iComma > 0) Then
                                                                                    WeatherData.Day3Sunrise = Mid(strHtml, 1, iComma - 1)
                                                                                    strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                    iComma = InStr(1, strHtml, ",")
                                                                                    If (iComma > 0) Then
                                                                                       WeatherData.Day3Sunset = Mid(strHtml, 1, iComma - 1)
                                                                                       strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                       iComma = InStr(1, strHtml, ",")
                                                                                       If (iComma > 0) Then
                                                                                          WeatherData.Day3Moonrise = Mid(strHtml, 1, iComma - 1)
                                                                                          strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                          iComma = InStr(1, strHtml, ",")
                                                                                          If (iComma > 0) Then
                                                                                             WeatherData.Day3Moonset = Mid(strHtml, 1, iComma - 1)
                                                                                             strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                             iComma = InStr(1, strHtml, ",")
                                                                                             If (iComma > 0) Then
                                                                                                WeatherData.Day3Moonphase = Mid(strHtml, 1, iComma - 1)
                                                                                                strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                iComma = InStr(1, strHtml, ",")
                                                                                                If (iComma > 0) Then
                                                                                                   ' Day 4 begins at field 30. From here 36 more
                                                                                                   ' comma-terminated fields, this one included, are
                                                                                                   ' needed to complete the record.
                                                                                                   WeatherData.Day4High = Mid(strHtml, 1, iComma - 1)
                                                                                                   strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                   iComma = InStr(1, strHtml, ",")
                                                                                                   If (iComma > 0) Then
                                                                                                      WeatherData.Day4Low = Mid(strHtml, 1, iComma - 1)
                                                                                                      strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                      iComma = InStr(1, strHtml, ",")
                                                                                                      If (iComma > 0) Then
                                                                                                         WeatherData.Day4Sky = Mid(strHtml, 1, iComma - 1)
                                                                                                         strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                         iComma = InStr(1, strHtml, ",")
                                                                                                         If (iComma > 0) Then
                                                                                                            WeatherData.Day4UVIdx = Mid(strHtml, 1, iComma - 1)
                                                                                                            strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                            iComma = InStr(1, strHtml, ",")
                                                                                                            If (iComma > 0) Then
                                                                                                               WeatherData.Day4Sunrise = Mid(strHtml, 1, iComma - 1)
                                                                                                               strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                               iComma = InStr(1, strHtml, ",")
                                                                                                               If (iComma > 0) Then
                                                                                                                  WeatherData.Day4Sunset = Mid(strHtml, 1, iComma - 1)
                                                                                                                  strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                  iComma = InStr(1, strHtml, ",")
                                                                                                                  If (iComma > 0) Then
                                                                                                                     WeatherData.Day4Moonrise = Mid(strHtml, 1, iComma - 1)
                                                                                                                     strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                     iComma = InStr(1, strHtml, ",")
                                                                                                                     If (iComma > 0) Then
                                                                                                                        WeatherData.Day4Moonset = Mid(strHtml, 1, iComma - 1)
                                                                                                                        strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                        iComma = InStr(1, strHtml, ",")
                                                                                                                        If (iComma > 0) Then
                                                                                                                           WeatherData.Day4Moonphase = Mid(strHtml, 1, iComma - 1)
                                                                                                                           strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                           iComma = InStr(1, strHtml, ",")
                                                                                                                           If (iComma > 0) Then
                                                                                                                              ' Day 5 begins at field 39, with 27 fields left
                                                                                                                              ' including this one.
                                                                                                                              WeatherData.Day5High = Mid(strHtml, 1, iComma - 1)
                                                                                                                              strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                              iComma = InStr(1, strHtml, ",")
                                                                                                                              If (iComma > 0) Then
                                                                                                                                 WeatherData.Day5Low = Mid(strHtml, 1, iComma - 1)
                                                                                                                                 strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                 iComma = InStr(1, strHtml, ",")
                                                                                                                                 If (iComma > 0) Then
                                                                                                                                    WeatherData.Day5Sky = Mid(strHtml, 1, iComma - 1)
                                                                                                                                    strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                    iComma = InStr(1, strHtml, ",")
                                                                                                                                    If (iComma > 0) Then
                                                                                                                                       WeatherData.Day5UVIdx = Mid(strHtml, 1, iComma - 1)
                                                                                                                                       strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                       iComma = InStr(1, strHtml, ",")
                                                                                                                                       If (iComma > 0) Then
                                                                                                                                          WeatherData.Day5Sunrise = Mid(strHtml, 1, iComma - 1)
                                                                                                                                          strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                          iComma = InStr(1, strHtml, ",")
                                                                                                                                          If (iComma > 0) Then
                                                                                                                                             WeatherData.Day5Sunset = Mid(strHtml, 1, iComma - 1)
                                                                                                                                             strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                             iComma = InStr(1, strHtml, ",")
                                                                                                                                             If (iComma > 0) Then
                                                                                                                                                WeatherData.Day5Moonrise = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                iComma = InStr(1, strHtml, ",")
                                                                                                                                                If (iComma > 0) Then
                                                                                                                                                   WeatherData.Day5Moonset = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                   strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                   iComma = InStr(1, strHtml, ",")
                                                                                                                                                   If (iComma > 0) Then
                                                                                                                                                      WeatherData.Day5Moonphase = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                      strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                      iComma = InStr(1, strHtml, ",")
                                                                                                                                                      If (iComma > 0) Then
                                                                                                                                                         ' Day 6 begins at field 48, with 18 fields left
                                                                                                                                                         ' including this one.
                                                                                                                                                         WeatherData.Day6High = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                         strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                         iComma = InStr(1, strHtml, ",")
                                                                                                                                                         If (iComma > 0) Then
                                                                                                                                                            WeatherData.Day6Low = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                            strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                            iComma = InStr(1, strHtml, ",")
                                                                                                                                                            If (iComma > 0) Then
                                                                                                                                                               WeatherData.Day6Sky = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                               strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                               iComma = InStr(1, strHtml, ",")
                                                                                                                                                               If (iComma > 0) Then
                                                                                                                                                                  WeatherData.Day6UVIdx = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                  strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                  iComma = InStr(1, strHtml, ",")
                                                                                                                                                                  If (iComma > 0) Then
                                                                                                                                                                     WeatherData.Day6Sunrise = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                     strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                     iComma = InStr(1, strHtml, ",")
                                                                                                                                                                     If (iComma > 0) Then
                                                                                                                                                                        WeatherData.Day6Sunset = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                        strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                        iComma = InStr(1, strHtml, ",")
                                                                                                                                                                        If (iComma > 0) Then
                                                                                                                                                                           WeatherData.Day6Moonrise = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                           strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                           iComma = InStr(1, strHtml, ",")
                                                                                                                                                                           If (iComma > 0) Then
                                                                                                                                                                              WeatherData.Day6Moonset = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                              strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                              iComma = InStr(1, strHtml, ",")
                                                                                                                                                                              If (iComma > 0) Then
                                                                                                                                                                                 WeatherData.Day6Moonphase = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                                 strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                                 iComma = InStr(1, strHtml, ",")
                                                                                                                                                                                 If (iComma > 0) Then
                                                                                                                                                                                    ' Day 7 begins at field 57, the last group of nine.
                                                                                                                                                                                    WeatherData.Day7High = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                                    strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                                    iComma = InStr(1, strHtml, ",")
                                                                                                                                                                                    If (iComma > 0) Then
                                                                                                                                                                                       WeatherData.Day7Low = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                                       strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                                       iComma = InStr(1, strHtml, ",")
                                                                                                                                                                                       If (iComma > 0) Then
                                                                                                                                                                                          WeatherData.Day7Sky = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                                          strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                                          iComma = InStr(1, strHtml, ",")
                                                                                                                                                                                          If (iComma > 0) Then
                                                                                                                                                                                             WeatherData.Day7UVIdx = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                                             strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                                             iComma = InStr(1, strHtml, ",")
                                                                                                                                                                                             If (iComma > 0) Then
                                                                                                                                                                                                WeatherData.Day7Sunrise = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                                                strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                                                iComma = InStr(1, strHtml, ",")
                                                                                                                                                                                                If (iComma > 0) Then
                                                                                                                                                                                                   WeatherData.Day7Sunset = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                                                   strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                                                   iComma = InStr(1, strHtml, ",")
                                                                                                                                                                                                   If (iComma > 0) Then
                                                                                                                                                                                                      ' Day 7 moonrise and moonset are fields 63 and 64.
                                                                                                                                                                                                      ' The moon phase after them is field 65.
                                                                                                                                                                                                      WeatherData.Day7Moonrise = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                                                      strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                                                      iComma = InStr(1, strHtml, ",")
                                                                                                                                                                                                      If (iComma > 0) Then
                                                                                                                                                                                                         WeatherData.Day7Moonset = Mid(strHtml, 1, iComma - 1)
                                                                                                                                                                                                         strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                                                         iComma = InStr(1, strHtml, ",")
                                                                                                                                                                                                         If (iComma > 0) Then
                                                                                                                                                                                                            ' Only the first character of the last moon-phase
                                                                                                                                                                                                            ' field is kept, and an empty field stays empty.
                                                                                                                                                                                                            WeatherData.Day7Moonphase = Microsoft.VisualBasic.Left(Mid(strHtml, 1, iComma - 1), 1)
                                                                                                                                                                                                            ' Removes the 65th field and its comma. Any text
                                                                                                                                                                                                            ' after it is left for the next pass of the loop.
                                                                                                                                                                                                            strHtml = Microsoft.VisualBasic.Right(strHtml, Len(strHtml) - iComma)
                                                                                                                                                                                                            ' If this record is skipped as "ZZZ", the position
                                                                                                                                                                                                            ' found here is what the next pass tests, so a
                                                                                                                                                                                                            ' leftover without a comma ends the loop with False.
                                                                                                                                                                                                            iComma = InStr(1, strHtml, ",")
                                                                                                                                                                                                         End If
                                                                                                                                                                                                      End If
                                                                                                                                                                                                   End If
                                                                                                                                                                                                End If
                                                                                                                                                                                             End If
                                                                                                                                                                                          End If
                                                                                                                                                                                       End If
                                                                                                                                                                                    End If
                                                                                                                                                                                 End If
                                                                                                                                                                              End If
                                                                                                                                                                           End If
                                                                                                                                                                        End If
                                                                                                                                                                     End If
                                                                                                                                                                  End If
                                                                                                                                                               End If
                                                                                                                                                            End If
                                                                                                                                                         End If
                                                                                                                                                      End If
                                                                                                                                                   End If
                                                                                                                                                End If
                                                                                                                                             End If
                                                                                                                                          End If
                                                                                                                                       End If
                                                                                                                                    End If
                                                                                                                                 End If
                                                                                                                              End If
                                                                                                                           End If
                                                                                                                        End If
                                                                                                                     End If
                                                                                                                  End If
                                                                                                               End If
                                                                                                            End If
                                                                                                         End If
                                                                                                      End If
                                                                                                   End If
                                                                                                End If
                                                                                             End If
                                                                                          End If
                                                                                       End If
                                                                                    End If
                                                                                 End If
                                                                              End If
                                                                           End If
                                                                        End If
                                                                     End If
                                                                  End If
                                                               End If
                                                            End If
                                                         End If
                                                      End If
                                                   End If
                                                End If
                                             End If
                                          End If
                                       End If
                                    End If
                                 End If
                              End If
                           End If
                        End If
                     End If
                  End If
               End If
            End If
            ' A record whose location id is "ZZZ" is not saved. The loop goes round again on the
            ' text left after its fields, so only the first record with any other id is saved.
            If WeatherData.LocationId <> "ZZZ" Then
               ' The record is placed in tTemporaryForecastRecord first, because
               ' SaveForecastsToFile is given only a file name.
               tTemporaryForecastRecord = WeatherData
               ' Each slot name maps to its own forecast file. A slot name other than these six
               ' matches no case, so nothing is written, yet the function still returns True.
               Select Case CurrentSlotName
                  Case "Home"
                     ' For example, "Preset2" writes "preset2forecast". The conditions file for
                     ' the same slot differs only in its suffix, "current" instead of "forecast".
                     SaveForecastsToFile("homeforecast")
                  Case "Preset1"
                     SaveForecastsToFile("preset1forecast")
                  Case "Preset2"
                     SaveForecastsToFile("preset2forecast")
                  Case "Preset3"
                     SaveForecastsToFile("preset3forecast")
                  Case "Preset4"
                     SaveForecastsToFile("preset4forecast")
                  Case "Preset5"
                     SaveForecastsToFile("preset5forecast")

               End Select
               ' True means a record with a location id other than "ZZZ" was accepted. It does not
               ' prove that a file was written.
               ParseData = True
               ' The loop stops at the first saved record, so later records in the text are never
               ' read.
               Exit While
            End If
         Else
            ' No comma is left in the text, so no record was saved and the function returns False.
            Exit While
         End If
      End While
   End Function

End Module
