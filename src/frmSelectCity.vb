' Lets the user assign a city to the home slot and to five preset slots. The choices come from
' City elements in XML files in the program's folder and are stored in shared variables declared
' outside this form. The main panel paints each slot's city and country. A slot's button calls
' ShowLists, which records the slot in CurrSection, keeps its old values and switches to the list
' panel with the country, state and city preselected. Save runs DoSave, which uses FindLocationId
' and GetXMLFileDetails to look up the chosen city's LocationID and CurrentCondId, writes them to
' the slot, calls SaveCitySettings and returns to the main panel, while Clear empties the slot
' instead.
Imports System.ComponentModel
Imports System.Xml

Public Class frmSelectCity

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Shared by both Paint handlers and created once with the form, so each repaint reuses the
    ''' same fonts and brushes.
    ''' </summary>
    Dim Font8Regular As New System.Drawing.Font("Arial", 8, FontStyle.Regular)
    Dim Font10Bold As New System.Drawing.Font("Arial", 10, FontStyle.Bold)
    Dim Font8Bold As New System.Drawing.Font("Arial", 8, FontStyle.Bold)
    Dim YellowBrush As New SolidBrush(Color.Yellow)
    Dim WhiteBrush As New SolidBrush(Color.White)

    ''' <summary>
    ''' Names the slot being edited: "Home" or "Preset1" to "Preset5" while the list panel is open,
    ''' and "" while the main panel shows. DoSave, btnClear_Click and frmSelectCity_Closing all
    ''' branch on it, and DoSave and btnClear_Click write to no slot for any other value.
    ''' </summary>
    Private CurrSection As String
    ''' <summary>
    ''' Results of the last FindLocationId lookup, which DoSave copies into the slot's shared
    ''' variables.
    ''' </summary>
    Dim strTempCity, strTempState, strTempCountry, strTempLocationId, strTempCurrentCondId As String
    ''' <summary>
    ''' City, state and country the slot held when ShowLists opened it. DoSave compares them with
    ''' the looked-up values to decide whether to set the slot's changed flag.
    ''' </summary>
    Dim strCheckTempCity, strCheckTempState, strCheckTempCountry As String

    ''' <summary>
    ''' The country combo is filled before anything else because ShowLists selects from its items.
    ''' The refresh paints the slot summaries straight away.
    ''' </summary>
    Private Sub frmSelectCity_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call PopulateCountries(cboCountries)
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Moves controls to fixed positions for a screen wider than it is tall. Only
    ''' frmSelectCity_Resize calls it, so portrait keeps the designer layout.
    ''' </summary>
    Private Sub LandscapeMode()
        PictureBox1.Size = New Size(320, 188)
        PictureBox2.Size = New Size(320, 188)
        pnlMain.Size = New Size(320, 188)
        pnlList.Size = New Size(320, 188)
        ' Slot buttons run down the right edge 28 pixels apart, matching the row spacing that
        ' PictureBox1_Paint uses in landscape.
        btnDone.Location = New Point(260, 167)
        btnHome.Location = New Point(260, 2)
        btnPreset1.Location = New Point(260, 30)
        btnPreset2.Location = New Point(260, 58)
        btnPreset3.Location = New Point(260, 86)
        btnPreset4.Location = New Point(260, 114)
        btnPreset5.Location = New Point(260, 142)
        cboCountries.Location = New Point(56, 8)
        cboUSStates.Location = New Point(56, 34)
        lstCities.Location = New Point(56, 60)
        ' Matches the US layout, with the state combo above the list.
        ' cboCountries_SelectedIndexChanged moves and resizes the list again whenever a country is
        ' picked.
        lstCities.Size = New Size(208, 76)
        ' Sits beside the Quick Lookup caption that PictureBox2_Paint draws at the same height in
        ' landscape.
        txtLookup.Location = New Point(147, 145)
        btnClear.Location = New Point(260, 137)
        btnSave.Location = New Point(260, 161)
    End Sub

    ''' <summary>
    ''' Builds the one-line label for a slot. It is used by the main panel painting and stored in
    ''' the CityState variables by DoSave.
    ''' </summary>
    Private Function GetCityState(ByVal strCity As String, ByVal strState As String) As String
        If strState <> "" Then
            ' Shows the GetStateCode value from its third character on, which is where GetUSCities
            ' reads the two-letter state code.
            GetCityState = strCity & ", " & Mid(GetStateCode(strState), 3)
        Else
            ' With no state, as for cities chosen outside the United States of America, the city
            ' name is returned alone.
            GetCityState = strCity
        End If
    End Function

    ''' <summary>
    ''' Opens the list panel for one slot. strSec becomes CurrSection, and the three values are kept
    ''' as the strCheckTemp snapshot before any control changes, so later selection changes do not
    ''' alter what DoSave compares against.
    ''' </summary>
    Private Sub ShowLists(ByVal strSec As String, ByVal strCountry As String, ByVal strCity As String, ByVal strState As String)

        CurrSection = strSec
        strCheckTempCity = strCity
        strCheckTempState = strState
        strCheckTempCountry = strCountry
        pnlMain.Visible = False
        ' Order matters. Selecting a country refills lstCities and, for the United States, resets
        ' the state to index 0, and selecting a state refills it again, so the city must be
        ' selected last or the list clear would discard it. For an unassigned slot all three
        ' values are "", so the first country item and then the first city of the refilled list
        ' are selected.
        If strCountry <> "United States of America" Then
            SetCountryList(strCountry)
            SetCityList(strCity)
        Else
            SetCountryList(strCountry)
            SetStateList(strState)
            SetCityList(strCity)
        End If
        ' Placed at the origin so it covers the area that pnlMain used.
        pnlList.Left = 0
        pnlList.Top = 0
        pnlList.Visible = True

    End Sub

    ''' <summary>
    ''' Returns to the main panel after a save or clear.
    ''' </summary>
    Private Sub HideLists()
        MinimizeBox = False
        pnlList.Visible = False
        pnlMain.Visible = True
        ' Cleared so that closing the form from the main panel does not trigger another save.
        CurrSection = ""
        ' Repaints the summaries so the values just saved appear.
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Selects the first item that equals or sorts after strCountry, ignoring case, so an exact
    ''' match wins when the items are in order. If strCountry sorts after every item, the selection
    ''' stays as it was. A new index raises cboCountries_SelectedIndexChanged, which refills the
    ''' state and city controls.
    ''' </summary>
    Private Sub SetCountryList(ByVal strCountry As String)
        Dim i As Integer
        For i = 0 To cboCountries.Items.Count - 1
            ' Example: with items Canada, France, Germany and "france" asked for, Canada compares
            ' below and France equal, so index 1 is chosen. An empty strCountry picks index 0.
            If StrComp(cboCountries.Items(i), strCountry, CompareMethod.Text) >= 0 Then
                cboCountries.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same first-equal-or-after rule as SetCountryList on the cities now in lstCities, so
    ''' it must run after the country and state have refilled the list.
    ''' </summary>
    Private Sub SetCityList(ByVal strCity As String)
        Dim i As Integer
        For i = 0 To lstCities.Items.Count - 1
            If StrComp(lstCities.Items(i), strCity, CompareMethod.Text) >= 0 Then
                lstCities.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same rule for the state combo. A new index raises cboUSStates_SelectedIndexChanged,
    ''' which reloads that state's cities.
    ''' </summary>
    Private Sub SetStateList(ByVal strState As String)
        Dim i As Integer
        For i = 0 To cboUSStates.Items.Count - 1
            If StrComp(cboUSStates.Items(i), strState, CompareMethod.Text) >= 0 Then
                cboUSStates.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws a yellow label for the home slot and for each preset. Beside or below it go the city
    ''' line from CheckCityString in bold and the country line from CheckCountryString.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        With e.Graphics
            ' The orientation is read from the primary screen, not from the form's size, and it
            ' picks one of two fixed coordinate sets.
            If Screen.PrimaryScreen.Bounds.Width > Screen.PrimaryScreen.Bounds.Height Then
                ' Landscape puts the label and values side by side. Each slot takes about 28
                ' pixels of height, with the country 13 to 14 pixels under the city.
                .DrawString("Home City", Font8Bold, YellowBrush, 8, 2)
                .DrawString(CheckCityString(strHomeCity, strHomeState), Font10Bold, WhiteBrush, 72, 2)
                .DrawString(CheckCountryString(strHomeCountry), Font8Regular, WhiteBrush, 72, 15)
                .DrawString("Preset 1", Font8Bold, YellowBrush, 8, 30)
                .DrawString(CheckCityString(strPreset1City, strPreset1State), Font10Bold, WhiteBrush, 72, 30)
                .DrawString(CheckCountryString(strPreset1Country), Font8Regular, WhiteBrush, 72, 44)
                .DrawString("Preset 2", Font8Bold, YellowBrush, 8, 58)
                .DrawString(CheckCityString(strPreset2City, strPreset2State), Font10Bold, WhiteBrush, 72, 58)
                .DrawString(CheckCountryString(strPreset2Country), Font8Regular, WhiteBrush, 72, 72)
                .DrawString("Preset 3", Font8Bold, YellowBrush, 8, 86)
                .DrawString(CheckCityString(strPreset3City, strPreset3State), Font10Bold, WhiteBrush, 72, 86)
                .DrawString(CheckCountryString(strPreset3Country), Font8Regular, WhiteBrush, 72, 100)
                .DrawString("Preset 4", Font8Bold, YellowBrush, 8, 114)
                .DrawString(CheckCityString(strPreset4City, strPreset4State), Font10Bold, WhiteBrush, 72, 114)
                .DrawString(CheckCountryString(strPreset4Country), Font8Regular, WhiteBrush, 72, 126)
                .DrawString("Preset 5", Font8Bold, YellowBrush, 8, 142)
                .DrawString(CheckCityString(strPreset5City, strPreset5State), Font10Bold, WhiteBrush, 72, 142)
                .DrawString(CheckCountryString(strPreset5Country), Font8Regular, WhiteBrush, 72, 156)
            Else
                ' Portrait puts the label on its own line with the values indented beneath, and
                ' each slot takes 40 pixels.
                .DrawString("Home City", Font8Bold, YellowBrush, 2, 7)
                .DrawString(CheckCityString(strHomeCity, strHomeState), Font10Bold, WhiteBrush, 16, 19)
                .DrawString(CheckCountryString(strHomeCountry), Font8Regular, WhiteBrush, 16, 33)
                .DrawString("Preset 1", Font8Bold, YellowBrush, 2, 47)
                .DrawString(CheckCityString(strPreset1City, strPreset1State), Font10Bold, WhiteBrush, 16, 59)
                .DrawString(CheckCountryString(strPreset1Country), Font8Regular, WhiteBrush, 16, 73)
                .DrawString("Preset 2", Font8Bold, YellowBrush, 2, 87)
                .DrawString(CheckCityString(strPreset2City, strPreset2State), Font10Bold, WhiteBrush, 16, 99)
                .DrawString(CheckCountryString(strPreset2Country), Font8Regular, WhiteBrush, 16, 113)
                .DrawString("Preset 3", Font8Bold, YellowBrush, 2, 127)
                .DrawString(CheckCityString(strPreset3City, strPreset3State), Font10Bold, WhiteBrush, 16, 139)
                .DrawString(CheckCountryString(strPreset3Country), Font8Regular, WhiteBrush, 16, 153)
                .DrawString("Preset 4", Font8Bold, YellowBrush, 2, 167)
                .DrawString(CheckCityString(strPreset4City, strPreset4State), Font10Bold, WhiteBrush, 16, 179)
                .DrawString(CheckCountryString(strPreset4Country), Font8Regular, WhiteBrush, 16, 193)
                .DrawString("Preset 5", Font8Bold, YellowBrush, 2, 207)
                .DrawString(CheckCityString(strPreset5City, strPreset5State), Font10Bold, WhiteBrush, 16, 219)
                .DrawString(CheckCountryString(strPreset5Country), Font8Regular, WhiteBrush, 16, 233)
            End If

        End With

    End Sub

    ''' <summary>
    ''' The parameters are untyped, so they arrive as Object. An empty city shows "Unassigned";
    ''' otherwise GetCityState adds the state when there is one.
    ''' </summary>
    Private Function CheckCityString(ByVal strPresetCity, ByVal strPresetState) As String
        If strPresetCity <> "" Then
            CheckCityString = GetCityState(strPresetCity, strPresetState)
        Else
            CheckCityString = "Unassigned"
        End If
    End Function

    ''' <summary>
    ''' An empty country shows a prompt in the country's place.
    ''' </summary>
    Private Function CheckCountryString(ByVal strPresetCountry) As String
        If strPresetCountry <> "" Then
            CheckCountryString = strPresetCountry
        Else
            CheckCountryString = "Tap Change to select city"
        End If
    End Function

    ''' <summary>
    ''' Opens the list panel with the home slot's stored values preselected; each preset button does
    ''' the same for its slot.
    ''' </summary>
    Private Sub btnHome_Click(sender As Object, e As EventArgs) Handles btnHome.Click
        ShowLists("Home", strHomeCountry, strHomeCity, strHomeState)
    End Sub
    ''' <summary>
    ''' Rebuilds the state combo and city list for the chosen country, and places lstCities under
    ''' whichever combos are visible.
    ''' </summary>
    Private Sub cboCountries_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCountries.SelectedIndexChanged
        Dim strCountryCode, strStateCode As String
        ' SelectedIndex is -1 after btnClear_Click, which takes the else branch.
        If cboCountries.SelectedIndex <> -1 Then
            cboUSStates.Visible = False
            lstCities.Visible = False
            ' ReadingXMLFile only appends, so the old cities must be removed first.
            lstCities.Items.Clear()
            If cboCountries.Text <> "United States of America" Then
                cboUSStates.Visible = False
                strCountryCode = GetCountryCode(cboCountries.Text)
                lstCities.Visible = False
                ' The UK code is read from list7, even though the letter table below would send a
                ' code starting with U to list6.
                If strCountryCode = "UK" Then
                    ReadingXMLFile("list7", strCountryCode)
                Else
                    ' Otherwise the first letter of the code picks the file: A-B list1, C list2,
                    ' D-F list3, G-K list4, L-R list5, S-U list6, V-Z list7. A code beginning with
                    ' F is read from list3, and a code whose first character is none of these
                    ' letters leaves the list empty. FindLocationId repeats this table and must
                    ' stay in step.
                    If Mid(strCountryCode, 1, 1) = "A" Then ReadingXMLFile("list1", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "B" Then ReadingXMLFile("list1", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "C" Then ReadingXMLFile("list2", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "D" Then ReadingXMLFile("list3", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "E" Then ReadingXMLFile("list3", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "F" Then ReadingXMLFile("list3", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "G" Then ReadingXMLFile("list4", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "H" Then ReadingXMLFile("list4", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "I" Then ReadingXMLFile("list4", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "J" Then ReadingXMLFile("list4", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "K" Then ReadingXMLFile("list4", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "L" Then ReadingXMLFile("list5", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "M" Then ReadingXMLFile("list5", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "N" Then ReadingXMLFile("list5", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "O" Then ReadingXMLFile("list5", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "P" Then ReadingXMLFile("list5", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "Q" Then ReadingXMLFile("list5", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "R" Then ReadingXMLFile("list5", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "S" Then ReadingXMLFile("list6", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "T" Then ReadingXMLFile("list6", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "U" Then ReadingXMLFile("list6", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "V" Then ReadingXMLFile("list7", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "W" Then ReadingXMLFile("list7", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "X" Then ReadingXMLFile("list7", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "Y" Then ReadingXMLFile("list7", strCountryCode)
                    If Mid(strCountryCode, 1, 1) = "Z" Then ReadingXMLFile("list7", strCountryCode)
                End If
                ' With no state combo shown, the list moves up into its place and grows taller: 90
                ' pixels in landscape and 132 in portrait.
                If Screen.PrimaryScreen.Bounds.Width > Screen.PrimaryScreen.Bounds.Height Then
                    lstCities.Location = New Point(56, 34)
                    lstCities.Size = New Size(208, 90)
                Else
                    lstCities.Location = New Point(16, 48)
                    lstCities.Size = New Size(208, 132)
                End If
                lstCities.Visible = True

            Else
                lstCities.Visible = False
                ' Setting index 0 raises cboUSStates_SelectedIndexChanged when the index changes,
                ' which loads the cities once. GetUSCities clears the list first, so the explicit
                ' call below reloads it without duplicates.
                cboUSStates.SelectedIndex = 0
                cboUSStates.Visible = True
                strStateCode = GetStateCode(cboUSStates.Text)
                GetUSCities(strStateCode)
                ' Here the list sits below the state combo and is shorter than in the non-US
                ' layout.
                If Screen.PrimaryScreen.Bounds.Width > Screen.PrimaryScreen.Bounds.Height Then
                    lstCities.Location = New Point(56, 60)
                    lstCities.Size = New Size(208, 76)
                Else
                    lstCities.Location = New Point(16, 72)
                    lstCities.Size = New Size(208, 116)
                End If
                lstCities.Visible = True
            End If

        Else
            ' With no country selected, nothing is loaded, the state combo is hidden and the city
            ' list is emptied.
            cboUSStates.Visible = False
            lstCities.Items.Clear()
        End If

    End Sub

    Private Sub GetUSCities(ByVal strStateCode As String)

        ' Cleared here because both this method and cboCountries_SelectedIndexChanged may load the
        ' same state during one country change.
        lstCities.Items.Clear()
        ' Characters 3-4 of the GetStateCode value pick the file, grouped alphabetically from us1 to
        ' us6. The whole value is passed on as the code that each City's CountryCode must equal.
        ' FindLocationId repeats this table and must be kept in step. A value whose characters 3-4
        ' match no entry leaves the list empty.
        If Mid(strStateCode, 3, 2) = "AK" Then ReadingXMLFile("us1", strStateCode)
        If Mid(strStateCode, 3, 2) = "AL" Then ReadingXMLFile("us1", strStateCode)
        If Mid(strStateCode, 3, 2) = "AR" Then ReadingXMLFile("us1", strStateCode)
        If Mid(strStateCode, 3, 2) = "AZ" Then ReadingXMLFile("us1", strStateCode)
        If Mid(strStateCode, 3, 2) = "CA" Then ReadingXMLFile("us1", strStateCode)
        If Mid(strStateCode, 3, 2) = "CO" Then ReadingXMLFile("us2", strStateCode)
        If Mid(strStateCode, 3, 2) = "CT" Then ReadingXMLFile("us2", strStateCode)
        If Mid(strStateCode, 3, 2) = "DC" Then ReadingXMLFile("us2", strStateCode)
        If Mid(strStateCode, 3, 2) = "DE" Then ReadingXMLFile("us2", strStateCode)
        If Mid(strStateCode, 3, 2) = "FL" Then ReadingXMLFile("us2", strStateCode)
        If Mid(strStateCode, 3, 2) = "GA" Then ReadingXMLFile("us2", strStateCode)
        If Mid(strStateCode, 3, 2) = "GU" Then ReadingXMLFile("us2", strStateCode)
        If Mid(strStateCode, 3, 2) = "HI" Then ReadingXMLFile("us2", strStateCode)
        If Mid(strStateCode, 3, 2) = "IA" Then ReadingXMLFile("us2", strStateCode)
        If Mid(strStateCode, 3, 2) = "ID" Then ReadingXMLFile("us2", strStateCode)
        If Mid(strStateCode, 3, 2) = "IL" Then ReadingXMLFile("us3", strStateCode)
        If Mid(strStateCode, 3, 2) = "IN" Then ReadingXMLFile("us3", strStateCode)
        If Mid(strStateCode, 3, 2) = "KS" Then ReadingXMLFile("us3", strStateCode)
        If Mid(strStateCode, 3, 2) = "KY" Then ReadingXMLFile("us3", strStateCode)
        If Mid(strStateCode, 3, 2) = "LA" Then ReadingXMLFile("us3", strStateCode)
        If Mid(strStateCode, 3, 2) = "MA" Then ReadingXMLFile("us3", strStateCode)
        If Mid(strStateCode, 3, 2) = "MD" Then ReadingXMLFile("us4", strStateCode)
        If Mid(strStateCode, 3, 2) = "ME" Then ReadingXMLFile("us4", strStateCode)
        If Mid(strStateCode, 3, 2) = "MI" Then ReadingXMLFile("us4", strStateCode)
        If Mid(strStateCode, 3, 2) = "MN" Then ReadingXMLFile("us4", strStateCode)
        If Mid(strStateCode, 3, 2) = "MO" Then ReadingXMLFile("us4", strStateCode)
        If Mid(strStateCode, 3, 2) = "MS" Then ReadingXMLFile("us4", strStateCode)
        If Mid(strStateCode, 3, 2) = "MT" Then ReadingXMLFile("us4", strStateCode)
        If Mid(strStateCode, 3, 2) = "NC" Then ReadingXMLFile("us4", strStateCode)
        If Mid(strStateCode, 3, 2) = "ND" Then ReadingXMLFile("us4", strStateCode)
        If Mid(strStateCode, 3, 2) = "NE" Then ReadingXMLFile("us4", strStateCode)
        If Mid(strStateCode, 3, 2) = "NH" Then ReadingXMLFile("us4", strStateCode)
        If Mid(strStateCode, 3, 2) = "NJ" Then ReadingXMLFile("us5", strStateCode)
        If Mid(strStateCode, 3, 2) = "NM" Then ReadingXMLFile("us5", strStateCode)
        If Mid(strStateCode, 3, 2) = "NV" Then ReadingXMLFile("us5", strStateCode)
        If Mid(strStateCode, 3, 2) = "NY" Then ReadingXMLFile("us5", strStateCode)
        If Mid(strStateCode, 3, 2) = "OH" Then ReadingXMLFile("us5", strStateCode)
        If Mid(strStateCode, 3, 2) = "OK" Then ReadingXMLFile("us5", strStateCode)
        If Mid(strStateCode, 3, 2) = "OR" Then ReadingXMLFile("us5", strStateCode)
        If Mid(strStateCode, 3, 2) = "PA" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "PR" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "RI" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "SC" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "SD" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "TN" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "TX" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "UT" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "VA" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "VI" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "VT" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "WA" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "WI" Then ReadingXMLFile("us6", strStateCode)
        If Mid(strStateCode, 3, 2) = "WV" Then ReadingXMLFile("us6", strStateCode)
    End Sub

    ''' <summary>
    ''' Appends to lstCities the Name of each City element in the file whose CountryCode equals
    ''' strCountryCode. It does not clear the list, so callers do that first.
    ''' </summary>
    Private Sub ReadingXMLFile(ByVal strFile As String, ByVal strCountryCode As String)

        Dim objXMLDoc As New XmlDocument
        ' With no resolver, Load does not fetch external resources that the file refers to, such
        ' as a DTD.
        objXMLDoc.XmlResolver = Nothing
        ' The file comes from the program's folder as returned by AppPath. Load throws if the file
        ' is missing or is not well-formed XML.
        objXMLDoc.Load(AppPath() & "\" + strFile + ".xml")

        Dim objColSections As XmlNodeList = objXMLDoc.GetElementsByTagName("City")
        Dim strSection As String
        For Each objSection As XmlNode In objColSections
            Dim objAttZ As XmlAttribute
            For Each objAttZ In objSection.Attributes
                ' Attributes are read in document order and strSection keeps its value across
                ' elements. The Name attribute must therefore come before CountryCode in each
                ' City, or the test below uses the previous city's name.
                If objAttZ.Name = "Name" Then strSection = objAttZ.Value
                If objAttZ.Name = "CountryCode" And objAttZ.Value = strCountryCode Then
                    ' Empty names are skipped, and a name listed twice for the code appears twice
                    ' in the list.
                    If strSection <> "" Then lstCities.Items.Add(strSection)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Fills the strTemp fields from the City whose name equals lstCities.Text and whose
    ''' CountryCode equals strCountryCode. If several match, the last one wins. If none matches, the
    ''' strTemp fields stay as FindLocationId cleared them.
    ''' </summary>
    Private Sub GetXMLFileDetails(ByVal strFile As String, ByVal strCountryCode As String)

        '   This routine returns the cities id based upon name and locationid and currentcondid

        Dim strName, strLocationID, strCurrentCondID As String
        Dim objXMLDoc As New XmlDocument
        objXMLDoc.XmlResolver = Nothing
        objXMLDoc.Load(AppPath() & "\" + strFile + ".xml")

        ' strName, strLocationID and strCurrentCondID carry over from earlier elements during this
        ' walk, so the first pass only decides whether this City matches.
        Dim objColSections As XmlNodeList = objXMLDoc.GetElementsByTagName("City")
        For Each objSection As XmlNode In objColSections
            Dim objAttZ As XmlAttribute
            For Each objAttZ In objSection.Attributes
                If objAttZ.Name = "Name" Then strName = objAttZ.Value
                If objAttZ.Name = "LocationID" Then strLocationID = objAttZ.Value
                If objAttZ.Name = "CurrentCondId" Then strCurrentCondID = objAttZ.Value
                If objAttZ.Name = "CountryCode" And objAttZ.Value = strCountryCode Then
                    ' Matched against the city selected in lstCities, so the list must still hold
                    ' the user's choice when DoSave runs.
                    If strName = lstCities.Text Then
                        ' The country is stored as the combo's display text, not as its code.
                        strTempCountry = cboCountries.Text
                        Dim objAttZa As XmlAttribute
                        ' A second pass over the same element picks up LocationID and
                        ' CurrentCondId even when they come after CountryCode, which the first
                        ' pass has not reached yet.
                        For Each objAttZa In objSection.Attributes
                            If objAttZa.Name = "Name" Then strName = objAttZa.Value
                            If objAttZa.Name = "LocationID" Then strLocationID = objAttZa.Value
                            If objAttZa.Name = "CurrentCondId" Then strCurrentCondID = objAttZa.Value
                        Next
                        strTempCity = strName
                        ' The state is stored only while the state combo is showing, and
                        ' cboCountries_SelectedIndexChanged shows it just for the United States of
                        ' America.
                        If cboUSStates.Visible Then
                            strTempState = cboUSStates.Text
                        Else
                            strTempState = ""
                        End If
                        strTempLocationId = strLocationID
                        strTempCurrentCondId = strCurrentCondID
                    End If
                End If
            Next
        Next

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        ReadingXMLFile("list1", "AE")
    End Sub

    ''' <summary>
    ''' Reloads lstCities for the picked state. It is also raised when ShowLists or the country
    ''' handler sets the state index.
    ''' </summary>
    Private Sub cboUSStates_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUSStates.SelectedIndexChanged
        Dim strStateCode As String
        strStateCode = GetStateCode(cboUSStates.Text)
        GetUSCities(strStateCode)
    End Sub

    ''' <summary>
    ''' Looks up the selected city's IDs. It picks the data file with the same tables used to fill
    ''' lstCities, so the city is searched in the file it was listed from.
    ''' </summary>
    Private Sub FindLocationId()
        Dim strCountryCode, strStateCode As String
        ' Cleared first, so that a selection that matches no city saves an empty entry and not the
        ' entry edited before.
        strTempCity = ""
        strTempState = ""
        strTempCountry = ""
        strTempLocationId = ""
        strTempCurrentCondId = ""
        ' For the United States of America, the state code goes through the us1 to us6 table that
        ' GetUSCities uses.
        If cboCountries.Text = "United States of America" Then
            strStateCode = GetStateCode(cboUSStates.Text)
            If Mid(strStateCode, 3, 2) = "AK" Then GetXMLFileDetails("us1", strStateCode)
            If Mid(strStateCode, 3, 2) = "AL" Then GetXMLFileDetails("us1", strStateCode)
            If Mid(strStateCode, 3, 2) = "AR" Then GetXMLFileDetails("us1", strStateCode)
            If Mid(strStateCode, 3, 2) = "AZ" Then GetXMLFileDetails("us1", strStateCode)
            If Mid(strStateCode, 3, 2) = "CA" Then GetXMLFileDetails("us1", strStateCode)
            If Mid(strStateCode, 3, 2) = "CO" Then GetXMLFileDetails("us2", strStateCode)
            If Mid(strStateCode, 3, 2) = "CT" Then GetXMLFileDetails("us2", strStateCode)
            If Mid(strStateCode, 3, 2) = "DC" Then GetXMLFileDetails("us2", strStateCode)
            If Mid(strStateCode, 3, 2) = "DE" Then GetXMLFileDetails("us2", strStateCode)
            If Mid(strStateCode, 3, 2) = "FL" Then GetXMLFileDetails("us2", strStateCode)
            If Mid(strStateCode, 3, 2) = "GA" Then GetXMLFileDetails("us2", strStateCode)
            If Mid(strStateCode, 3, 2) = "GU" Then GetXMLFileDetails("us2", strStateCode)
            If Mid(strStateCode, 3, 2) = "HI" Then GetXMLFileDetails("us2", strStateCode)
            If Mid(strStateCode, 3, 2) = "IA" Then GetXMLFileDetails("us2", strStateCode)
            If Mid(strStateCode, 3, 2) = "ID" Then GetXMLFileDetails("us2", strStateCode)
            If Mid(strStateCode, 3, 2) = "IL" Then GetXMLFileDetails("us3", strStateCode)
            If Mid(strStateCode, 3, 2) = "IN" Then GetXMLFileDetails("us3", strStateCode)
            If Mid(strStateCode, 3, 2) = "KS" Then GetXMLFileDetails("us3", strStateCode)
            If Mid(strStateCode, 3, 2) = "KY" Then GetXMLFileDetails("us3", strStateCode)
            If Mid(strStateCode, 3, 2) = "LA" Then GetXMLFileDetails("us3", strStateCode)
            If Mid(strStateCode, 3, 2) = "MA" Then GetXMLFileDetails("us3", strStateCode)
            If Mid(strStateCode, 3, 2) = "MD" Then GetXMLFileDetails("us4", strStateCode)
            If Mid(strStateCode, 3, 2) = "ME" Then GetXMLFileDetails("us4", strStateCode)
            If Mid(strStateCode, 3, 2) = "MI" Then GetXMLFileDetails("us4", strStateCode)
            If Mid(strStateCode, 3, 2) = "MN" Then GetXMLFileDetails("us4", strStateCode)
            If Mid(strStateCode, 3, 2) = "MO" Then GetXMLFileDetails("us4", strStateCode)
            If Mid(strStateCode, 3, 2) = "MS" Then GetXMLFileDetails("us4", strStateCode)
            If Mid(strStateCode, 3, 2) = "MT" Then GetXMLFileDetails("us4", strStateCode)
            If Mid(strStateCode, 3, 2) = "NC" Then GetXMLFileDetails("us4", strStateCode)
            If Mid(strStateCode, 3, 2) = "ND" Then GetXMLFileDetails("us4", strStateCode)
            If Mid(strStateCode, 3, 2) = "NE" Then GetXMLFileDetails("us4", strStateCode)
            If Mid(strStateCode, 3, 2) = "NH" Then GetXMLFileDetails("us4", strStateCode)
            If Mid(strStateCode, 3, 2) = "NJ" Then GetXMLFileDetails("us5", strStateCode)
            If Mid(strStateCode, 3, 2) = "NM" Then GetXMLFileDetails("us5", strStateCode)
            If Mid(strStateCode, 3, 2) = "NV" Then GetXMLFileDetails("us5", strStateCode)
            If Mid(strStateCode, 3, 2) = "NY" Then GetXMLFileDetails("us5", strStateCode)
            If Mid(strStateCode, 3, 2) = "OH" Then GetXMLFileDetails("us5", strStateCode)
            If Mid(strStateCode, 3, 2) = "OK" Then GetXMLFileDetails("us5", strStateCode)
            If Mid(strStateCode, 3, 2) = "OR" Then GetXMLFileDetails("us5", strStateCode)
            If Mid(strStateCode, 3, 2) = "PA" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "PR" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "RI" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "SC" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "SD" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "TN" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "TX" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "UT" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "VA" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "VI" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "VT" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "WA" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "WI" Then GetXMLFileDetails("us6", strStateCode)
            If Mid(strStateCode, 3, 2) = "WV" Then GetXMLFileDetails("us6", strStateCode)
        ElseIf cboCountries.Text = "United Kingdom" Then
            strCountryCode = "UK"
            GetXMLFileDetails("list7", strCountryCode)
        Else
            ' Other countries use the first-letter table from cboCountries_SelectedIndexChanged.
            strCountryCode = GetCountryCode(cboCountries.Text)
            If Mid(strCountryCode, 1, 1) = "A" Then GetXMLFileDetails("list1", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "B" Then GetXMLFileDetails("list1", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "C" Then GetXMLFileDetails("list2", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "D" Then GetXMLFileDetails("list3", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "E" Then GetXMLFileDetails("list3", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "F" Then GetXMLFileDetails("list3", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "G" Then GetXMLFileDetails("list4", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "H" Then GetXMLFileDetails("list4", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "I" Then GetXMLFileDetails("list4", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "J" Then GetXMLFileDetails("list4", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "K" Then GetXMLFileDetails("list4", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "L" Then GetXMLFileDetails("list5", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "M" Then GetXMLFileDetails("list5", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "N" Then GetXMLFileDetails("list5", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "O" Then GetXMLFileDetails("list5", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "P" Then GetXMLFileDetails("list5", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "Q" Then GetXMLFileDetails("list5", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "R" Then GetXMLFileDetails("list5", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "S" Then GetXMLFileDetails("list6", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "T" Then GetXMLFileDetails("list6", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "U" Then GetXMLFileDetails("list6", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "V" Then GetXMLFileDetails("list7", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "W" Then GetXMLFileDetails("list7", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "X" Then GetXMLFileDetails("list7", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "Y" Then GetXMLFileDetails("list7", strCountryCode)
            If Mid(strCountryCode, 1, 1) = "Z" Then GetXMLFileDetails("list7", strCountryCode)
        End If

    End Sub

    ''' <summary>
    ''' Stores the selection into the slot named by CurrSection, saves all slots and returns to the
    ''' main panel. frmSelectCity_Closing also calls it when the form is closed with a slot open.
    ''' </summary>
    Private Sub DoSave()
        ' Must run first, because it fills the strTemp values copied below, or leaves them empty
        ' when no city matches.
        FindLocationId()
        Select Case CurrSection
            Case "Home"
                strHomeCity = strTempCity
                strHomeState = strTempState
                strHomeCountry = strTempCountry
                strHomeLocationId = strTempLocationId
                strHomeCurrCondId = strTempCurrentCondId
                ' This method only sets a changed flag to True and never clears it, and only a
                ' different city, state or country sets it. Example: Preset2 opened with city A
                ' and saved with city B gives "A" <> "B", so boolPreset2Changed becomes True. A
                ' new LocationId alone sets nothing.
                If strCheckTempCity <> strTempCity Then boolHomeChanged = True
                If strCheckTempState <> strTempState Then boolHomeChanged = True
                If strCheckTempCountry <> strTempCountry Then boolHomeChanged = True
            Case "Preset1"
                strPreset1City = strTempCity
                strPreset1State = strTempState
                strPreset1Country = strTempCountry
                strPreset1LocationId = strTempLocationId
                strPreset1CurrCondId = strTempCurrentCondId
                If strCheckTempCity <> strTempCity Then boolPreset1Changed = True
                If strCheckTempState <> strTempState Then boolPreset1Changed = True
                If strCheckTempCountry <> strTempCountry Then boolPreset1Changed = True
            Case "Preset2"
                strPreset2City = strTempCity
                strPreset2State = strTempState
                strPreset2Country = strTempCountry
                strPreset2LocationId = strTempLocationId
                strPreset2CurrCondId = strTempCurrentCondId
                If strCheckTempCity <> strTempCity Then boolPreset2Changed = True
                If strCheckTempState <> strTempState Then boolPreset2Changed = True
                If strCheckTempCountry <> strTempCountry Then boolPreset2Changed = True
            Case "Preset3"
                strPreset3City = strTempCity
                strPreset3State = strTempState
                strPreset3Country = strTempCountry
                strPreset3LocationId = strTempLocationId
                strPreset3CurrCondId = strTempCurrentCondId
                If strCheckTempCity <> strTempCity Then boolPreset3Changed = True
                If strCheckTempState <> strTempState Then boolPreset3Changed = True
                If strCheckTempCountry <> strTempCountry Then boolPreset3Changed = True
            Case "Preset4"
                strPreset4City = strTempCity
                strPreset4State = strTempState
                strPreset4Country = strTempCountry
                strPreset4LocationId = strTempLocationId
                strPreset4CurrCondId = strTempCurrentCondId
                If strCheckTempCity <> strTempCity Then boolPreset4Changed = True
                If strCheckTempState <> strTempState Then boolPreset4Changed = True
                If strCheckTempCountry <> strTempCountry Then boolPreset4Changed = True
            Case "Preset5"
                strPreset5City = strTempCity
                strPreset5State = strTempState
                strPreset5Country = strTempCountry
                strPreset5LocationId = strTempLocationId
                strPreset5CurrCondId = strTempCurrentCondId
                If strCheckTempCity <> strTempCity Then boolPreset5Changed = True
                If strCheckTempState <> strTempState Then boolPreset5Changed = True
                If strCheckTempCountry <> strTempCountry Then boolPreset5Changed = True
        End Select
        ' All six labels are rebuilt, not just the edited one, so each CityState value stays in
        ' step with its city and state.
        strHomeCityState = GetCityState(strHomeCity, strHomeState)
        strPreset1CityState = GetCityState(strPreset1City, strPreset1State)
        strPreset2CityState = GetCityState(strPreset2City, strPreset2State)
        strPreset3CityState = GetCityState(strPreset3City, strPreset3State)
        strPreset4CityState = GetCityState(strPreset4City, strPreset4State)
        strPreset5CityState = GetCityState(strPreset5City, strPreset5State)
        ' SaveCitySettings runs after the slot and every label are updated, and before HideLists
        ' clears CurrSection.
        Call SaveCitySettings()
        HideLists()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Call DoSave()
    End Sub

    ''' <summary>
    ''' Each preset button passes its own slot name, which must match a Case in DoSave and
    ''' btnClear_Click.
    ''' </summary>
    Private Sub btnPreset1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreset1.Click
        ShowLists("Preset1", strPreset1Country, strPreset1City, strPreset1State)
    End Sub

    Private Sub btnPreset2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreset2.Click
        ShowLists("Preset2", strPreset2Country, strPreset2City, strPreset2State)
    End Sub

    Private Sub btnPreset3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreset3.Click
        ShowLists("Preset3", strPreset3Country, strPreset3City, strPreset3State)
    End Sub

    Private Sub btnPreset4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreset4.Click
        ShowLists("Preset4", strPreset4Country, strPreset4City, strPreset4State)
    End Sub

    ''' <summary>
    ''' Empties the open slot and saves at once, without setting its changed flag.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' Raises cboCountries_SelectedIndexChanged with index -1, which hides the state combo and
        ' empties lstCities.
        cboCountries.SelectedIndex = -1
        Select Case CurrSection
            Case "Home"
                strHomeCity = ""
                strHomeState = ""
                strHomeCountry = ""
                strHomeLocationId = ""
                strHomeCurrCondId = ""
            Case "Preset1"
                strPreset1City = ""
                strPreset1State = ""
                strPreset1Country = ""
                strPreset1LocationId = ""
                strPreset1CurrCondId = ""
            Case "Preset2"
                strPreset2City = ""
                strPreset2State = ""
                strPreset2Country = ""
                strPreset2LocationId = ""
                strPreset2CurrCondId = ""
            Case "Preset3"
                strPreset3City = ""
                strPreset3State = ""
                strPreset3Country = ""
                strPreset3LocationId = ""
                strPreset3CurrCondId = ""
            Case "Preset4"
                strPreset4City = ""
                strPreset4State = ""
                strPreset4Country = ""
                strPreset4LocationId = ""
                strPreset4CurrCondId = ""
            Case "Preset5"
                strPreset5City = ""
                strPreset5State = ""
                strPreset5Country = ""
                strPreset5LocationId = ""
                strPreset5CurrCondId = ""
        End Select
        Call SaveCitySettings()
        HideLists()
    End Sub

    ''' <summary>
    ''' Close raises frmSelectCity_Closing, which saves first if a slot is open.
    ''' </summary>
    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Call Close()
    End Sub

    Private Sub btnPreset5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreset5.Click
        ShowLists("Preset5", strPreset5Country, strPreset5City, strPreset5State)
    End Sub

    ''' <summary>
    ''' Only landscape gets a layout change on resize; portrait relies on the designer positions.
    ''' </summary>
    Private Sub frmSelectCity_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If Screen.PrimaryScreen.Bounds.Width > Screen.PrimaryScreen.Bounds.Height Then
            Call LandscapeMode()
        End If
    End Sub

    ''' <summary>
    ''' Draws the caption next to txtLookup, at coordinates chosen for each orientation.
    ''' </summary>
    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint

        With e.Graphics
            If Screen.PrimaryScreen.Bounds.Width > Screen.PrimaryScreen.Bounds.Height Then
                .DrawString("Quick Lookup:", Font10Bold, WhiteBrush, 56, 147)
            Else
                .DrawString("Quick Lookup:", Font10Bold, WhiteBrush, 45, 194)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Selects the first city that equals or sorts after the typed text, ignoring case. Example:
    ''' with Atlanta, Boston and Chicago listed and "bo" typed, Atlanta sorts before and Boston
    ''' after, so Boston is chosen. Text that sorts past every city leaves the selection as it was,
    ''' and empty text selects the first city.
    ''' </summary>
    Private Sub txtLookup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLookup.TextChanged
        Dim i As Integer
        For i = 0 To lstCities.Items.Count - 1
            If StrComp(lstCities.Items(i), txtLookup.Text, CompareMethod.Text) >= 0 Then
                lstCities.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closing with a slot open saves it and cancels the close, so the first close returns to the
    ''' main panel. A second close, with CurrSection now empty, lets the form go.
    ''' </summary>
    Private Sub frmSelectCity_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If CurrSection <> "" Then
            DoSave()
            e.Cancel = True
        Else
            Me.Close()
        End If
    End Sub

End Class
