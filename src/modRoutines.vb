Imports System.IO
Imports System.Xml
Imports System.Text

Module modRoutines

#Region "Variable dclarations"
    ''' <summary>
    ''' Each city slot (home and presets 1 to 5) has the same fields: City, CityState, State,
    ''' Country, LocationId and CurrCondId. CityState is built from City and State and is not saved
    ''' to config.xml.
    ''' </summary>
    Public strHomeCity As String
    Public strPreset1City As String
    Public strPreset2City As String
    Public strPreset3City As String
    Public strPreset4City As String
    Public strPreset5City As String
    Public strHomeCityState As String
    Public strPreset1CityState As String
    Public strPreset2CityState As String
    Public strPreset3CityState As String
    Public strPreset4CityState As String
    Public strPreset5CityState As String
    Public strHomeState As String
    Public strPreset1State As String
    Public strPreset2State As String
    Public strPreset3State As String
    Public strPreset4State As String
    Public strPreset5State As String
    Public strHomeCountry As String
    Public strPreset1Country As String
    Public strPreset2Country As String
    Public strPreset3Country As String
    Public strPreset4Country As String
    Public strPreset5Country As String
    Public strHomeLocationId As String
    Public strPreset1LocationId As String
    Public strPreset2LocationId As String
    Public strPreset3LocationId As String
    Public strPreset4LocationId As String
    Public strPreset5LocationId As String
    Public strHomeCurrCondId As String
    Public strPreset1CurrCondId As String
    Public strPreset2CurrCondId As String
    Public strPreset3CurrCondId As String
    Public strPreset4CurrCondId As String
    Public strPreset5CurrCondId As String
    ''' <summary>
    ''' The unit preferences are saved and loaded as the last three values of config.xml.
    ''' </summary>
    Public strTempPref As String
    Public strWindspeedPref As String
    Public strPressurePref As String

    ''' <summary>
    ''' This shared value is written by GetDayOfYear and raised by 365 or 366 in LoadCityForecast
    ''' across a year change, so after a load it can be above 366.
    ''' </summary>
    Public intDayOfYear As Integer
    ''' <summary>
    ''' Filled by the SetDayNForecastDetails routines from the shifted saved forecast.
    ''' </summary>
    Public CurrentCityWeatherForecast As tForecastRecord
    ''' <summary>
    ''' Filled by LoadCityConditions; the readings become "--" when the saved data is too old.
    ''' </summary>
    Public CurrentCityWeatherConditions As tConditionsRecord
    ''' <summary>
    ''' These current values are copied from one of the home or preset slots, chosen by the file
    ''' name passed to LoadCityForecast.
    ''' </summary>
    Public strCurrentCity As String
    Public strCurrentCityState As String
    Public strCurrentCountry As String
    Public strCurrentLocationId As String
    Public strCurrentCondId As String
    Public strCurrentState As String
#End Region

    ''' <summary>
    ''' Appends without checking for duplicates. PopulateCountries does not clear the list, so
    ''' calling it twice on one ComboBox lists every country twice.
    ''' </summary>
    Sub AddC(ByVal sA As String, ByVal a As ComboBox)
        a.Items.Add(sA)
    End Sub


    ''' <summary>
    ''' The display names added here are the keys GCnAb matches on. A name changed here must be
    ''' changed there too, spelling included, for example "Pakistand".
    ''' </summary>
    Public Sub PopulateCountries(ByVal a As ComboBox)
        AddC("Afghanistan", a)
        AddC("Albania", a)
        AddC("Algeria", a)
        AddC("American Samoa", a)
        AddC("Andorra", a)
        AddC("Angola", a)
        AddC("Anguilla", a)
        AddC("Antigua and Barbuda", a)
        AddC("Argentina", a)
        AddC("Aruba", a)
        AddC("Australia", a)
        AddC("Austria", a)
        AddC("Azerbaidjan", a)
        AddC("Bahamas", a)
        AddC("Bahrain", a)
        AddC("Bangladesh", a)
        AddC("Belarus", a)
        AddC("Belgium", a)
        AddC("Belize", a)
        AddC("Benin", a)
        AddC("Bermuda", a)
        AddC("Bhutan", a)
        AddC("Bolivia", a)
        AddC("Bosnia-Herzegovina", a)
        AddC("Botswana", a)
        AddC("Brazil", a)
        AddC("Brunei Darussalam", a)
        AddC("Bulgaria", a)
        AddC("Burkina Faso", a)
        AddC("Burundi", a)
        AddC("Cambodia", a)
        AddC("Cameroon", a)
        AddC("Canada", a)
        AddC("Cape Verde", a)
        AddC("Cayman Islands", a)
        AddC("Central African Republic", a)
        AddC("Chad", a)
        AddC("Chile", a)
        AddC("China", a)
        AddC("Christmas Island", a)
        AddC("Colombia", a)
        AddC("Comoros", a)
        AddC("Congo", a)
        AddC("Congo, Democratic Republic of the", a)
        AddC("Cook Islands", a)
        AddC("Costa Rica", a)
        AddC("Cote D'Ivoire", a)
        AddC("Croatia", a)
        AddC("Cuba", a)
        AddC("Cyprus", a)
        AddC("Czech Republic", a)
        AddC("Denmark", a)
        AddC("Dominica", a)
        AddC("Dominican Republic", a)
        AddC("Ecuador", a)
        AddC("Egypt", a)
        AddC("El Salvador", a)
        AddC("Equatorial Guinea", a)
        AddC("Estonia", a)
        AddC("Ethiopia", a)
        AddC("Falkland Islands", a)
        AddC("Federated States of Micronesia", a)
        AddC("Fiji", a)
        AddC("Finland", a)
        AddC("France", a)
        AddC("French Guyana", a)
        AddC("French Polynesia", a)
        AddC("Gabon", a)
        AddC("Gambia", a)
        AddC("Georgia", a)
        AddC("Germany", a)
        AddC("Ghana", a)
        AddC("Gibraltar", a)
        AddC("Greece", a)
        AddC("Greenland", a)
        AddC("Grenada", a)
        AddC("Guadeloupe", a)
        AddC("Guatemala", a)
        AddC("Guinea", a)
        AddC("Haiti", a)
        AddC("Honduras", a)
        AddC("Hungary", a)
        AddC("Iceland", a)
        AddC("India", a)
        AddC("Indonesia", a)
        AddC("Iran", a)
        AddC("Iraq", a)
        AddC("Ireland", a)
        AddC("Isle of Man", a)
        AddC("Israel", a)
        AddC("Italy", a)
        AddC("Jamaica", a)
        AddC("Japan", a)
        AddC("Jordan", a)
        AddC("Kazakhstan", a)
        AddC("Kenya", a)
        AddC("Kuwait", a)
        AddC("Kyrgyz Republic", a)
        AddC("Laos", a)
        AddC("Latvia", a)
        AddC("Lebanon", a)
        AddC("Libya", a)
        AddC("Liechtenstein", a)
        AddC("Lithuania", a)
        AddC("Luxembourg", a)
        AddC("Macedonia", a)
        AddC("Madagascar", a)
        AddC("Malawi", a)
        AddC("Malaysia", a)
        AddC("Maldives", a)
        AddC("Mali", a)
        AddC("Malta", a)
        AddC("Marshall Islands", a)
        AddC("Martinique", a)
        AddC("Mauritania", a)
        AddC("Mauritius", a)
        AddC("Mexico", a)
        AddC("Moldavia", a)
        AddC("Monaco", a)
        AddC("Mongolia", a)
        AddC("Morocco", a)
        AddC("Mozambique", a)
        AddC("Myanmar", a)
        AddC("Nauru", a)
        AddC("Nepal", a)
        AddC("Netherlands", a)
        AddC("Netherlands Antilles", a)
        AddC("New Caledonia", a)
        AddC("New Zealand", a)
        AddC("Nicaragua", a)
        AddC("Niger", a)
        AddC("Nigeria", a)
        AddC("North Korea", a)
        AddC("Northern Mariana Islands", a)
        AddC("Norway", a)
        AddC("Oman", a)
        AddC("Pakistand", a)
        AddC("Palau", a)
        AddC("Panama", a)
        AddC("Papua New Guinea", a)
        AddC("Paraguay", a)
        AddC("Peru", a)
        AddC("Philippines", a)
        AddC("Poland", a)
        AddC("Portugal", a)
        AddC("Qatar", a)
        AddC("Reunion", a)
        AddC("Romania", a)
        AddC("Russian Federation", a)
        AddC("S. Georgia & S. Sandwich Isls.", a)
        AddC("Saint Helena", a)
        AddC("Saint Kitts & Nevis", a)
        AddC("Saint Lucia", a)
        AddC("San Marino", a)
        AddC("Sao Tome & Principe", a)
        AddC("Saudi Arabia", a)
        AddC("Senegal", a)
        AddC("Serbia and Montenegro", a)
        AddC("Seychelles", a)
        AddC("Sierra Leone", a)
        AddC("Singapore", a)
        AddC("Slovak Republic", a)
        AddC("Slovenia", a)
        AddC("Solomon Islands", a)
        AddC("Somalia", a)
        AddC("South Africa", a)
        AddC("South Korea", a)
        AddC("Spain", a)
        AddC("Sri Lanka", a)
        AddC("Sudan", a)
        AddC("Suriname", a)
        AddC("Swaziland", a)
        AddC("Sweden", a)
        AddC("Switzerland", a)
        AddC("Syria", a)
        AddC("Tadjikistan", a)
        AddC("Taiwan", a)
        AddC("Tanzania", a)
        AddC("Thailand", a)
        AddC("Togo", a)
        AddC("Tonga", a)
        AddC("Trinidad & Tobago", a)
        AddC("Tunisia", a)
        AddC("Turkey", a)
        AddC("Turkmenistan", a)
        AddC("Turks & Caicos Islands", a)
        AddC("Tuvalu", a)
        AddC("Uganda", a)
        AddC("Ukraine", a)
        AddC("United Arab Emirates", a)
        AddC("United Kingdom", a)
        AddC("United States of America", a)
        AddC("Uruguay", a)
        AddC("Uzbekistan", a)
        AddC("Vanuatu", a)
        AddC("Venezuela", a)
        AddC("Vietnam", a)
        AddC("Wake Island", a)
        AddC("Western Sahara", a)
        AddC("Yemen", a)
        AddC("Zambia", a)
        AddC("Zimbabwe", a)
    End Sub

    ''' <summary>
    ''' Maps a name from PopulateCountries to its two-letter code by exact string match. Every test
    ''' runs with no early exit, and a name not in the list returns Nothing. "Georgia" here is the
    ''' country; the state of that name is handled in GStAb.
    ''' </summary>
    Public Function GCnAb(ByVal sA As String) As String
        If sA = "Afghanistan" Then GCnAb = "AF"
        If sA = "Albania" Then GCnAb = "AL"
        If sA = "Algeria" Then GCnAb = "DZ"
        If sA = "American Samoa" Then GCnAb = "AS"
        If sA = "Andorra" Then GCnAb = "AD"
        If sA = "Angola" Then GCnAb = "AO"
        If sA = "Anguilla" Then GCnAb = "AI"
        If sA = "Antigua and Barbuda" Then GCnAb = "AG"
        If sA = "Argentina" Then GCnAb = "AR"
        If sA = "Aruba" Then GCnAb = "AW"
        If sA = "Australia" Then GCnAb = "AU"
        If sA = "Austria" Then GCnAb = "AT"
        If sA = "Azerbaidjan" Then GCnAb = "AZ"
        If sA = "Bahamas" Then GCnAb = "BS"
        If sA = "Bahrain" Then GCnAb = "BH"
        If sA = "Bangladesh" Then GCnAb = "BD"
        If sA = "Belarus" Then GCnAb = "BY"
        If sA = "Belgium" Then GCnAb = "BE"
        If sA = "Belize" Then GCnAb = "BZ"
        If sA = "Benin" Then GCnAb = "BJ"
        If sA = "Bermuda" Then GCnAb = "BM"
        If sA = "Bhutan" Then GCnAb = "BT"
        If sA = "Bolivia" Then GCnAb = "BO"
        If sA = "Bosnia-Herzegovina" Then GCnAb = "BA"
        If sA = "Botswana" Then GCnAb = "BW"
        If sA = "Brazil" Then GCnAb = "BR"
        If sA = "Brunei Darussalam" Then GCnAb = "BN"
        If sA = "Bulgaria" Then GCnAb = "BG"
        If sA = "Burkina Faso" Then GCnAb = "BF"
        If sA = "Burundi" Then GCnAb = "BI"
        If sA = "Cambodia" Then GCnAb = "KH"
        If sA = "Cameroon" Then GCnAb = "CM"
        If sA = "Canada" Then GCnAb = "CA"
        If sA = "Cape Verde" Then GCnAb = "CV"
        If sA = "Cayman Islands" Then GCnAb = "KY"
        If sA = "Central African Republic" Then GCnAb = "CF"
        If sA = "Chad" Then GCnAb = "TD"
        If sA = "Chile" Then GCnAb = "CL"
        If sA = "China" Then GCnAb = "CN"
        If sA = "Christmas Island" Then GCnAb = "CX"
        If sA = "Colombia" Then GCnAb = "CO"
        If sA = "Comoros" Then GCnAb = "KM"
        If sA = "Congo" Then GCnAb = "CG"
        If sA = "Congo, Democratic Republic of the" Then GCnAb = "CD"
        If sA = "Cook Islands" Then GCnAb = "CK"
        If sA = "Costa Rica" Then GCnAb = "CR"
        If sA = "Cote D'Ivoire" Then GCnAb = "CI"
        If sA = "Croatia" Then GCnAb = "HR"
        If sA = "Cuba" Then GCnAb = "CU"
        If sA = "Cyprus" Then GCnAb = "CY"
        If sA = "Czech Republic" Then GCnAb = "CZ"
        If sA = "Denmark" Then GCnAb = "DK"
        If sA = "Dominica" Then GCnAb = "DM"
        If sA = "Dominican Republic" Then GCnAb = "DO"
        If sA = "Ecuador" Then GCnAb = "EC"
        If sA = "Egypt" Then GCnAb = "EG"
        If sA = "El Salvador" Then GCnAb = "SV"
        If sA = "Equatorial Guinea" Then GCnAb = "GQ"
        If sA = "Estonia" Then GCnAb = "EE"
        If sA = "Ethiopia" Then GCnAb = "ET"
        If sA = "Falkland Islands" Then GCnAb = "FK"
        If sA = "Federated States of Micronesia" Then GCnAb = "FM"
        If sA = "Fiji" Then GCnAb = "FJ"
        If sA = "Finland" Then GCnAb = "FI"
        If sA = "France" Then GCnAb = "FR"
        If sA = "French Guyana" Then GCnAb = "GF"
        If sA = "French Polynesia" Then GCnAb = "PF"
        If sA = "Gabon" Then GCnAb = "GA"
        If sA = "Gambia" Then GCnAb = "GM"
        If sA = "Georgia" Then GCnAb = "GE"
        If sA = "Germany" Then GCnAb = "DE"
        If sA = "Ghana" Then GCnAb = "GH"
        If sA = "Gibraltar" Then GCnAb = "GI"
        If sA = "Greece" Then GCnAb = "GR"
        If sA = "Greenland" Then GCnAb = "GL"
        If sA = "Grenada" Then GCnAb = "GD"
        If sA = "Guadeloupe" Then GCnAb = "GP"
        If sA = "Guatemala" Then GCnAb = "GT"
        If sA = "Guinea" Then GCnAb = "GN"
        If sA = "Haiti" Then GCnAb = "HT"
        If sA = "Honduras" Then GCnAb = "HN"
        If sA = "Hungary" Then GCnAb = "HU"
        If sA = "Iceland" Then GCnAb = "IS"
        If sA = "India" Then GCnAb = "IN"
        If sA = "Indonesia" Then GCnAb = "ID"
        If sA = "Iran" Then GCnAb = "IR"
        If sA = "Iraq" Then GCnAb = "IQ"
        If sA = "Ireland" Then GCnAb = "IE"
        If sA = "Isle of Man" Then GCnAb = "IM"
        If sA = "Israel" Then GCnAb = "IL"
        If sA = "Italy" Then GCnAb = "IT"
        If sA = "Jamaica" Then GCnAb = "JM"
        If sA = "Japan" Then GCnAb = "JP"
        If sA = "Jordan" Then GCnAb = "JO"
        If sA = "Kazakhstan" Then GCnAb = "KZ"
        If sA = "Kenya" Then GCnAb = "KE"
        If sA = "Kuwait" Then GCnAb = "KW"
        If sA = "Kyrgyz Republic" Then GCnAb = "KG"
        If sA = "Laos" Then GCnAb = "LA"
        If sA = "Latvia" Then GCnAb = "LV"
        If sA = "Lebanon" Then GCnAb = "LB"
        If sA = "Libya" Then GCnAb = "LY"
        If sA = "Liechtenstein" Then GCnAb = "LI"
        If sA = "Lithuania" Then GCnAb = "LT"
        If sA = "Luxembourg" Then GCnAb = "LU"
        If sA = "Macedonia" Then GCnAb = "MK"
        If sA = "Madagascar" Then GCnAb = "MG"
        If sA = "Malawi" Then GCnAb = "MW"
        If sA = "Malaysia" Then GCnAb = "MY"
        If sA = "Maldives" Then GCnAb = "MV"
        If sA = "Mali" Then GCnAb = "ML"
        If sA = "Malta" Then GCnAb = "MT"
        If sA = "Marshall Islands" Then GCnAb = "MH"
        If sA = "Martinique" Then GCnAb = "MQ"
        If sA = "Mauritania" Then GCnAb = "MR"
        If sA = "Mauritius" Then GCnAb = "MU"
        If sA = "Mexico" Then GCnAb = "MX"
        If sA = "Moldavia" Then GCnAb = "MD"
        If sA = "Monaco" Then GCnAb = "MC"
        If sA = "Mongolia" Then GCnAb = "MN"
        If sA = "Morocco" Then GCnAb = "MA"
        If sA = "Mozambique" Then GCnAb = "MZ"
        If sA = "Myanmar" Then GCnAb = "MM"
        If sA = "Nauru" Then GCnAb = "NR"
        If sA = "Nepal" Then GCnAb = "NP"
        If sA = "Netherlands" Then GCnAb = "NL"
        If sA = "Netherlands Antilles" Then GCnAb = "AN"
        If sA = "New Caledonia" Then GCnAb = "NC"
        If sA = "New Zealand" Then GCnAb = "NZ"
        If sA = "Nicaragua" Then GCnAb = "NI"
        If sA = "Niger" Then GCnAb = "NE"
        If sA = "Nigeria" Then GCnAb = "NG"
        If sA = "North Korea" Then GCnAb = "KP"
        If sA = "Northern Mariana Islands" Then GCnAb = "MP"
        If sA = "Norway" Then GCnAb = "NO"
        If sA = "Oman" Then GCnAb = "OM"
        If sA = "Pakistand" Then GCnAb = "PK"
        If sA = "Palau" Then GCnAb = "PW"
        If sA = "Panama" Then GCnAb = "PA"
        If sA = "Papua New Guinea" Then GCnAb = "PG"
        If sA = "Paraguay" Then GCnAb = "PY"
        If sA = "Peru" Then GCnAb = "PE"
        If sA = "Philippines" Then GCnAb = "PH"
        If sA = "Poland" Then GCnAb = "PL"
        If sA = "Portugal" Then GCnAb = "PT"
        If sA = "Qatar" Then GCnAb = "QA"
        If sA = "Reunion" Then GCnAb = "RE"
        If sA = "Romania" Then GCnAb = "RO"
        If sA = "Russian Federation" Then GCnAb = "RU"
        If sA = "S. Georgia & S. Sandwich Isls." Then GCnAb = "GS"
        If sA = "Saint Helena" Then GCnAb = "SH"
        If sA = "Saint Kitts & Nevis" Then GCnAb = "KN"
        If sA = "Saint Lucia" Then GCnAb = "LC"
        If sA = "San Marino" Then GCnAb = "SM"
        If sA = "Sao Tome & Principe" Then GCnAb = "ST"
        If sA = "Saudi Arabia" Then GCnAb = "SA"
        If sA = "Senegal" Then GCnAb = "SN"
        If sA = "Serbia and Montenegro" Then GCnAb = "YI"
        If sA = "Seychelles" Then GCnAb = "SC"
        If sA = "Sierra Leone" Then GCnAb = "SL"
        If sA = "Singapore" Then GCnAb = "SG"
        If sA = "Slovak Republic" Then GCnAb = "SK"
        If sA = "Slovenia" Then GCnAb = "SI"
        If sA = "Solomon Islands" Then GCnAb = "SB"
        If sA = "Somalia" Then GCnAb = "SO"
        If sA = "South Africa" Then GCnAb = "ZA"
        If sA = "South Korea" Then GCnAb = "KR"
        If sA = "Spain" Then GCnAb = "ES"
        If sA = "Sri Lanka" Then GCnAb = "LK"
        If sA = "Sudan" Then GCnAb = "SD"
        If sA = "Suriname" Then GCnAb = "SR"
        If sA = "Swaziland" Then GCnAb = "SZ"
        If sA = "Sweden" Then GCnAb = "SE"
        If sA = "Switzerland" Then GCnAb = "CH"
        If sA = "Syria" Then GCnAb = "SY"
        If sA = "Tadjikistan" Then GCnAb = "TJ"
        If sA = "Taiwan" Then GCnAb = "TW"
        If sA = "Tanzania" Then GCnAb = "TZ"
        If sA = "Thailand" Then GCnAb = "TH"
        If sA = "Togo" Then GCnAb = "TG"
        If sA = "Tonga" Then GCnAb = "TO"
        If sA = "Trinidad & Tobago" Then GCnAb = "TT"
        If sA = "Tunisia" Then GCnAb = "TN"
        If sA = "Turkey" Then GCnAb = "TR"
        If sA = "Turkmenistan" Then GCnAb = "TM"
        If sA = "Turks & Caicos Islands" Then GCnAb = "TC"
        If sA = "Tuvalu" Then GCnAb = "TV"
        If sA = "Uganda" Then GCnAb = "UG"
        If sA = "Ukraine" Then GCnAb = "UA"
        If sA = "United Arab Emirates" Then GCnAb = "AE"
        If sA = "United Kingdom" Then GCnAb = "UK"
        If sA = "United States of America" Then GCnAb = "US"
        If sA = "Uruguay" Then GCnAb = "UY"
        If sA = "Uzbekistan" Then GCnAb = "UZ"
        If sA = "Vanuatu" Then GCnAb = "VU"
        If sA = "Venezuela" Then GCnAb = "VE"
        If sA = "Vietnam" Then GCnAb = "VN"
        If sA = "Wake Island" Then GCnAb = "WK"
        If sA = "Western Sahara" Then GCnAb = "EH"
        If sA = "Yemen" Then GCnAb = "YE"
        If sA = "Zambia" Then GCnAb = "ZM"
        If sA = "Zimbabwe" Then GCnAb = "ZW"
    End Function

    ''' <summary>
    ''' Returns "US" followed by the two-letter state code, and callers drop the prefix with
    ''' Mid(..., 3). An empty name or a name not listed returns Nothing.
    ''' </summary>
    Public Function GStAb(ByVal strA As String) As String
        If strA = "" Then Exit Function

        If strA = "Alabama" Then GStAb = "USAL"
        If strA = "Alaska" Then GStAb = "USAK"

        If strA = "Arizona" Then GStAb = "USAZ"
        If strA = "Arkansas" Then GStAb = "USAR"
        If strA = "California" Then GStAb = "USCA"
        If strA = "Colorado" Then GStAb = "USCO"
        If strA = "Connecticut" Then GStAb = "USCT"
        If strA = "Delaware" Then GStAb = "USDE"
        If strA = "District of Columbia" Then GStAb = "USDC"
        If strA = "Florida" Then GStAb = "USFL"
        If strA = "Georgia" Then GStAb = "USGA"
        If strA = "Guam" Then GStAb = "USGU"
        If strA = "Hawaii" Then GStAb = "USHI"
        If strA = "Idaho" Then GStAb = "USID"
        If strA = "Illinois" Then GStAb = "USIL"
        If strA = "Indiana" Then GStAb = "USIN"
        If strA = "Iowa" Then GStAb = "USIA"
        If strA = "Kansas" Then GStAb = "USKS"
        If strA = "Kentucky" Then GStAb = "USKY"
        If strA = "Louisiana" Then GStAb = "USLA"
        If strA = "Maine" Then GStAb = "USME"
        If strA = "Maryland" Then GStAb = "USMD"
        If strA = "Massachusetts" Then GStAb = "USMA"
        If strA = "Michigan" Then GStAb = "USMI"
        If strA = "Minnesota" Then GStAb = "USMN"
        If strA = "Mississippi" Then GStAb = "USMS"
        If strA = "Missouri" Then GStAb = "USMO"
        If strA = "Montana" Then GStAb = "USMT"
        If strA = "Nebraska" Then GStAb = "USNE"
        If strA = "Nevada" Then GStAb = "USNV"
        If strA = "New Hampshire" Then GStAb = "USNH"
        If strA = "New Jersey" Then GStAb = "USNJ"
        If strA = "New Mexico" Then GStAb = "USNM"
        If strA = "New York" Then GStAb = "USNY"
        If strA = "North Carolina" Then GStAb = "USNC"
        If strA = "North Dakota" Then GStAb = "USND"
        If strA = "Ohio" Then GStAb = "USOH"
        If strA = "Oklahoma" Then GStAb = "USOK"
        If strA = "Oregon" Then GStAb = "USOR"
        If strA = "Pennsylvania" Then GStAb = "USPA"
        If strA = "Puerto Rico" Then GStAb = "USPR"
        If strA = "Rhode Island" Then GStAb = "USRI"
        If strA = "South Carolina" Then GStAb = "USSC"
        If strA = "South Dakota" Then GStAb = "USSD"
        If strA = "Tennessee" Then GStAb = "USTN"
        If strA = "Texas" Then GStAb = "USTX"
        If strA = "Utah" Then GStAb = "USUT"
        If strA = "U.S. Virgin Islands" Then GStAb = "USVI"
        If strA = "Vermont" Then GStAb = "USVT"
        If strA = "Virginia" Then GStAb = "USVA"
        If strA = "Washington" Then GStAb = "USWA"
        If strA = "West Virginia" Then GStAb = "USWV"
        If strA = "Wisconsin" Then GStAb = "USWI"
    End Function

    ''' <summary>
    ''' Reads a saved forecast from the file strFile plus ".xml" in the application folder, shifts
    ''' it by the days since it was saved so that Day1 is today, and makes the matching city
    ''' current. It also sets CurrentCityWeatherForecast, boolCurrentData, intDayOfYear, strImport
    ''' and the strCurrent values.
    ''' </summary>
    Public Sub LoadCityForecast(ByVal strFile As String)

        Dim aFcast As tForecastRecord

        Dim i As Integer
        'Stub string set to hold data that conditions calls for to export
        Dim MetNodes As XmlNodeList
        Dim Met As XmlNode

        Dim Setting As XmlAttribute
        Dim doc As New XmlDocument()

        ' strFile is the bare name without extension. doc.Load throws if the file is missing or
        ' not well-formed XML, and nothing below runs in that case.
        doc.Load(AppPath() + "\" + strFile + ".xml")

        strImport = String.Empty

        'create the nodes necessary to Read xml files
        MetNodes = doc.GetElementsByTagName("Setting")

        i = 0
        For Each Met In MetNodes
            'node, within the met node
            'Stub is the variable assigned to met and attributes
            For Each Setting In Met.Attributes
                ' strImport collects a readable "name: value" line for every attribute, with a
                ' blank line after each element. It is cleared at the start of each load, so it
                ' only holds the last file read.
                strImport += Setting.Name + ": " + Setting.Value + vbCrLf

                ' Values are taken by position, counting attributes across all Setting elements in
                ' document order, and attribute names are ignored. The order must match
                ' SaveForecastsToFile: LocationId, ExportDate, then nine fields per day (High,
                ' Low, Sky, UVIdx, Sunrise, Sunset, Moonrise, Moonset, Moonphase). Day n, field k
                ' (from 0) is at index 2 + 9*(n-1) + k; for example, Day3Sky = 2 + 18 + 2 = 22.
                ' Positions past 64 are ignored, and fields past the end of a short file stay
                ' unset.
                If i = 0 Then aFcast.LocationId = Setting.Value
                If i = 1 Then aFcast.ExportDate = Setting.Value
                If i = 2 Then aFcast.Day1High = Setting.Value
                If i = 3 Then aFcast.Day1Low = Setting.Value
                If i = 4 Then aFcast.Day1Sky = Setting.Value
                If i = 5 Then aFcast.Day1UVIdx = Setting.Value
                If i = 6 Then aFcast.Day1Sunrise = Setting.Value
                If i = 7 Then aFcast.Day1Sunset = Setting.Value
                If i = 8 Then aFcast.Day1Moonrise = Setting.Value
                If i = 9 Then aFcast.Day1Moonset = Setting.Value
                If i = 10 Then aFcast.Day1Moonphase = Setting.Value
                If i = 11 Then aFcast.Day2High = Setting.Value
                If i = 12 Then aFcast.Day2Low = Setting.Value
                If i = 13 Then aFcast.Day2Sky = Setting.Value
                If i = 14 Then aFcast.Day2UVIdx = Setting.Value
                If i = 15 Then aFcast.Day2Sunrise = Setting.Value
                If i = 16 Then aFcast.Day2Sunset = Setting.Value
                If i = 17 Then aFcast.Day2Moonrise = Setting.Value
                If i = 18 Then aFcast.Day2Moonset = Setting.Value
                If i = 19 Then aFcast.Day2Moonphase = Setting.Value
                If i = 20 Then aFcast.Day3High = Setting.Value
                If i = 21 Then aFcast.Day3Low = Setting.Value
                If i = 22 Then aFcast.Day3Sky = Setting.Value
                If i = 23 Then aFcast.Day3UVIdx = Setting.Value
                If i = 24 Then aFcast.Day3Sunrise = Setting.Value
                If i = 25 Then aFcast.Day3Sunset = Setting.Value
                If i = 26 Then aFcast.Day3Moonrise = Setting.Value
                If i = 27 Then aFcast.Day3Moonset = Setting.Value
                If i = 28 Then aFcast.Day3Moonphase = Setting.Value
                If i = 29 Then aFcast.Day4High = Setting.Value
                If i = 30 Then aFcast.Day4Low = Setting.Value
                If i = 31 Then aFcast.Day4Sky = Setting.Value
                If i = 32 Then aFcast.Day4UVIdx = Setting.Value
                If i = 33 Then aFcast.Day4Sunrise = Setting.Value
                If i = 34 Then aFcast.Day4Sunset = Setting.Value
                If i = 35 Then aFcast.Day4Moonrise = Setting.Value
                If i = 36 Then aFcast.Day4Moonset = Setting.Value
                If i = 37 Then aFcast.Day4Moonphase = Setting.Value
                If i = 38 Then aFcast.Day5High = Setting.Value
                If i = 39 Then aFcast.Day5Low = Setting.Value
                If i = 40 Then aFcast.Day5Sky = Setting.Value
                If i = 41 Then aFcast.Day5UVIdx = Setting.Value
                If i = 42 Then aFcast.Day5Sunrise = Setting.Value
                If i = 43 Then aFcast.Day5Sunset = Setting.Value
                If i = 44 Then aFcast.Day5Moonrise = Setting.Value
                If i = 45 Then aFcast.Day5Moonset = Setting.Value
                If i = 46 Then aFcast.Day5Moonphase = Setting.Value
                If i = 47 Then aFcast.Day6High = Setting.Value
                If i = 48 Then aFcast.Day6Low = Setting.Value
                If i = 49 Then aFcast.Day6Sky = Setting.Value
                If i = 50 Then aFcast.Day6UVIdx = Setting.Value
                If i = 51 Then aFcast.Day6Sunrise = Setting.Value
                If i = 52 Then aFcast.Day6Sunset = Setting.Value
                If i = 53 Then aFcast.Day6Moonrise = Setting.Value
                If i = 54 Then aFcast.Day6Moonset = Setting.Value
                If i = 55 Then aFcast.Day6Moonphase = Setting.Value
                If i = 56 Then aFcast.Day7High = Setting.Value
                If i = 57 Then aFcast.Day7Low = Setting.Value
                If i = 58 Then aFcast.Day7Sky = Setting.Value
                If i = 59 Then aFcast.Day7UVIdx = Setting.Value
                If i = 60 Then aFcast.Day7Sunrise = Setting.Value
                If i = 61 Then aFcast.Day7Sunset = Setting.Value
                If i = 62 Then aFcast.Day7Moonrise = Setting.Value
                If i = 63 Then aFcast.Day7Moonset = Setting.Value
                If i = 64 Then aFcast.Day7Moonphase = Setting.Value

                i = i + 1
            Next
            strImport += vbCrLf
        Next

        'ASSIGN DayOfYear - value from 1-365 to var... [intDayOfYear]
        GetDayOfYear()


        ' An empty or missing ExportDate skips all shifting, and the displayed forecast keeps
        ' whatever the previous load left. If a value is present, CInt throws unless it is a whole
        ' number, so the saved ExportDate must be a day-of-year number in text form.
        If aFcast.ExportDate <> "" Then
            ' A forecast saved in the last week of December and read in the first week of January
            ' would give a negative day difference. So when today is day 1 to 6 and the saved day
            ' is above 358, today's number is pushed past the end of the old year. Example: saved
            ' on day 363 and read on day 2 gives 2 + 365 = 367, a difference of 4, so the fifth
            ' saved day is shown as today.
            If intDayOfYear < 7 And CInt(aFcast.ExportDate) > 358 Then

                'Add a year into the intDayOfYear variable
                intDayOfYear = intDayOfYear + 365


                ' These years come right after the years that GetDayOfYear counts as leap years,
                ' so the old year had 366 days and one more is added. This list and the list in
                ' GetDayOfYear must be changed together.
                If Year(Now) = 2005 Then
                    intDayOfYear = intDayOfYear + 1
                End If

                If Year(Now) = 2009 Then
                    intDayOfYear = intDayOfYear + 1
                End If

                If Year(Now) = 2013 Then
                    intDayOfYear = intDayOfYear + 1
                End If

                If Year(Now) = 2017 Then
                    intDayOfYear = intDayOfYear + 1
                End If

                If Year(Now) = 2021 Then
                    intDayOfYear = intDayOfYear + 1
                End If

            End If


            'Change the day we are currently looking at, to day 1, so it is day 1 - 7
            'This lets us put the 360-365 days back to 0-5 so calculations can be done
            If intDayOfYear - CInt(aFcast.ExportDate) = 0 Then
                ' A difference of 0 means the file was saved today, so the seven days are shown
                ' unshifted.
                SetDay1ForecastDetails(aFcast.Day1High, aFcast.Day1Low, aFcast.Day1Moonphase, aFcast.Day1Moonrise, aFcast.Day1Moonset, aFcast.Day1Sky, aFcast.Day1Sunrise, aFcast.Day1Sunset, aFcast.Day1UVIdx)
                SetDay2ForecastDetails(aFcast.Day2High, aFcast.Day2Low, aFcast.Day2Moonphase, aFcast.Day2Moonrise, aFcast.Day2Moonset, aFcast.Day2Sky, aFcast.Day2Sunrise, aFcast.Day2Sunset, aFcast.Day2UVIdx)
                SetDay3ForecastDetails(aFcast.Day3High, aFcast.Day3Low, aFcast.Day3Moonphase, aFcast.Day3Moonrise, aFcast.Day3Moonset, aFcast.Day3Sky, aFcast.Day3Sunrise, aFcast.Day3Sunset, aFcast.Day3UVIdx)
                SetDay4ForecastDetails(aFcast.Day4High, aFcast.Day4Low, aFcast.Day4Moonphase, aFcast.Day4Moonrise, aFcast.Day4Moonset, aFcast.Day4Sky, aFcast.Day4Sunrise, aFcast.Day4Sunset, aFcast.Day4UVIdx)
                SetDay5ForecastDetails(aFcast.Day5High, aFcast.Day5Low, aFcast.Day5Moonphase, aFcast.Day5Moonrise, aFcast.Day5Moonset, aFcast.Day5Sky, aFcast.Day5Sunrise, aFcast.Day5Sunset, aFcast.Day5UVIdx)
                SetDay6ForecastDetails(aFcast.Day6High, aFcast.Day6Low, aFcast.Day6Moonphase, aFcast.Day6Moonrise, aFcast.Day6Moonset, aFcast.Day6Sky, aFcast.Day6Sunrise, aFcast.Day6Sunset, aFcast.Day6UVIdx)
                SetDay7ForecastDetails(aFcast.Day7High, aFcast.Day7Low, aFcast.Day7Moonphase, aFcast.Day7Moonrise, aFcast.Day7Moonset, aFcast.Day7Sky, aFcast.Day7Sunrise, aFcast.Day7Sunset, aFcast.Day7UVIdx)
                ' boolCurrentData is set whenever at least Day1 comes from saved data.
                boolCurrentData = True
            End If
            ' Each branch shifts by the day difference d. Saved day d+1 becomes Day1, and the last
            ' d display days, which the saved file does not cover, are set to "--". Example: d = 2
            ' moves Day3 into Day1 and blanks Day6 and Day7.
            If intDayOfYear - CInt(aFcast.ExportDate) = 1 Then
                SetDay1ForecastDetails(aFcast.Day2High, aFcast.Day2Low, aFcast.Day2Moonphase, aFcast.Day2Moonrise, aFcast.Day2Moonset, aFcast.Day2Sky, aFcast.Day2Sunrise, aFcast.Day2Sunset, aFcast.Day2UVIdx)
                SetDay2ForecastDetails(aFcast.Day3High, aFcast.Day3Low, aFcast.Day3Moonphase, aFcast.Day3Moonrise, aFcast.Day3Moonset, aFcast.Day3Sky, aFcast.Day3Sunrise, aFcast.Day3Sunset, aFcast.Day3UVIdx)
                SetDay3ForecastDetails(aFcast.Day4High, aFcast.Day4Low, aFcast.Day4Moonphase, aFcast.Day4Moonrise, aFcast.Day4Moonset, aFcast.Day4Sky, aFcast.Day4Sunrise, aFcast.Day4Sunset, aFcast.Day4UVIdx)
                SetDay4ForecastDetails(aFcast.Day5High, aFcast.Day5Low, aFcast.Day5Moonphase, aFcast.Day5Moonrise, aFcast.Day5Moonset, aFcast.Day5Sky, aFcast.Day5Sunrise, aFcast.Day5Sunset, aFcast.Day5UVIdx)
                SetDay5ForecastDetails(aFcast.Day6High, aFcast.Day6Low, aFcast.Day6Moonphase, aFcast.Day6Moonrise, aFcast.Day6Moonset, aFcast.Day6Sky, aFcast.Day6Sunrise, aFcast.Day6Sunset, aFcast.Day6UVIdx)
                SetDay6ForecastDetails(aFcast.Day7High, aFcast.Day7Low, aFcast.Day7Moonphase, aFcast.Day7Moonrise, aFcast.Day7Moonset, aFcast.Day7Sky, aFcast.Day7Sunrise, aFcast.Day7Sunset, aFcast.Day7UVIdx)
                SetDay7ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                boolCurrentData = True
            End If
            If intDayOfYear - CInt(aFcast.ExportDate) = 2 Then
                SetDay1ForecastDetails(aFcast.Day3High, aFcast.Day3Low, aFcast.Day3Moonphase, aFcast.Day3Moonrise, aFcast.Day3Moonset, aFcast.Day3Sky, aFcast.Day3Sunrise, aFcast.Day3Sunset, aFcast.Day3UVIdx)
                SetDay2ForecastDetails(aFcast.Day4High, aFcast.Day4Low, aFcast.Day4Moonphase, aFcast.Day4Moonrise, aFcast.Day4Moonset, aFcast.Day4Sky, aFcast.Day4Sunrise, aFcast.Day4Sunset, aFcast.Day4UVIdx)
                SetDay3ForecastDetails(aFcast.Day5High, aFcast.Day5Low, aFcast.Day5Moonphase, aFcast.Day5Moonrise, aFcast.Day5Moonset, aFcast.Day5Sky, aFcast.Day5Sunrise, aFcast.Day5Sunset, aFcast.Day5UVIdx)
                SetDay4ForecastDetails(aFcast.Day6High, aFcast.Day6Low, aFcast.Day6Moonphase, aFcast.Day6Moonrise, aFcast.Day6Moonset, aFcast.Day6Sky, aFcast.Day6Sunrise, aFcast.Day6Sunset, aFcast.Day6UVIdx)
                SetDay5ForecastDetails(aFcast.Day7High, aFcast.Day7Low, aFcast.Day7Moonphase, aFcast.Day7Moonrise, aFcast.Day7Moonset, aFcast.Day7Sky, aFcast.Day7Sunrise, aFcast.Day7Sunset, aFcast.Day7UVIdx)
                SetDay6ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay7ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                boolCurrentData = True
            End If
            If intDayOfYear - CInt(aFcast.ExportDate) = 3 Then
                SetDay1ForecastDetails(aFcast.Day4High, aFcast.Day4Low, aFcast.Day4Moonphase, aFcast.Day4Moonrise, aFcast.Day4Moonset, aFcast.Day4Sky, aFcast.Day4Sunrise, aFcast.Day4Sunset, aFcast.Day4UVIdx)
                SetDay2ForecastDetails(aFcast.Day5High, aFcast.Day5Low, aFcast.Day5Moonphase, aFcast.Day5Moonrise, aFcast.Day5Moonset, aFcast.Day5Sky, aFcast.Day5Sunrise, aFcast.Day5Sunset, aFcast.Day5UVIdx)
                SetDay3ForecastDetails(aFcast.Day6High, aFcast.Day6Low, aFcast.Day6Moonphase, aFcast.Day6Moonrise, aFcast.Day6Moonset, aFcast.Day6Sky, aFcast.Day6Sunrise, aFcast.Day6Sunset, aFcast.Day6UVIdx)
                SetDay4ForecastDetails(aFcast.Day7High, aFcast.Day7Low, aFcast.Day7Moonphase, aFcast.Day7Moonrise, aFcast.Day7Moonset, aFcast.Day7Sky, aFcast.Day7Sunrise, aFcast.Day7Sunset, aFcast.Day7UVIdx)
                SetDay5ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay6ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay7ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                boolCurrentData = True
            End If
            If intDayOfYear - CInt(aFcast.ExportDate) = 4 Then
                SetDay1ForecastDetails(aFcast.Day5High, aFcast.Day5Low, aFcast.Day5Moonphase, aFcast.Day5Moonrise, aFcast.Day5Moonset, aFcast.Day5Sky, aFcast.Day5Sunrise, aFcast.Day5Sunset, aFcast.Day5UVIdx)
                SetDay2ForecastDetails(aFcast.Day6High, aFcast.Day6Low, aFcast.Day6Moonphase, aFcast.Day6Moonrise, aFcast.Day6Moonset, aFcast.Day6Sky, aFcast.Day6Sunrise, aFcast.Day6Sunset, aFcast.Day6UVIdx)
                SetDay3ForecastDetails(aFcast.Day7High, aFcast.Day7Low, aFcast.Day7Moonphase, aFcast.Day7Moonrise, aFcast.Day7Moonset, aFcast.Day7Sky, aFcast.Day7Sunrise, aFcast.Day7Sunset, aFcast.Day7UVIdx)
                SetDay4ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay5ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay6ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay7ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                boolCurrentData = True
            End If
            If intDayOfYear - CInt(aFcast.ExportDate) = 5 Then
                SetDay1ForecastDetails(aFcast.Day6High, aFcast.Day6Low, aFcast.Day6Moonphase, aFcast.Day6Moonrise, aFcast.Day6Moonset, aFcast.Day6Sky, aFcast.Day6Sunrise, aFcast.Day6Sunset, aFcast.Day6UVIdx)
                SetDay2ForecastDetails(aFcast.Day7High, aFcast.Day7Low, aFcast.Day7Moonphase, aFcast.Day7Moonrise, aFcast.Day7Moonset, aFcast.Day7Sky, aFcast.Day7Sunrise, aFcast.Day7Sunset, aFcast.Day7UVIdx)
                SetDay3ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay4ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay5ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay6ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay7ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                boolCurrentData = True
            End If
            If intDayOfYear - CInt(aFcast.ExportDate) = 6 Then
                SetDay1ForecastDetails(aFcast.Day7High, aFcast.Day7Low, aFcast.Day7Moonphase, aFcast.Day7Moonrise, aFcast.Day7Moonset, aFcast.Day7Sky, aFcast.Day7Sunrise, aFcast.Day7Sunset, aFcast.Day7UVIdx)
                SetDay2ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay3ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay4ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay5ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay6ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay7ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                boolCurrentData = True
            End If
            ' When the forecast is more than six days old, no saved day is still in range, so
            ' every day shows "--" and boolCurrentData is cleared. A negative difference matches
            ' none of these branches, so CurrentCityWeatherForecast and boolCurrentData keep their
            ' previous values.
            If intDayOfYear - CInt(aFcast.ExportDate) > 6 Then
                SetDay1ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay2ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay3ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay4ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay5ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay6ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                SetDay7ForecastDetails("--", "--", "--", "--", "--", "--", "--", "--", "--")
                boolCurrentData = False
            End If
        End If


        ' Only these six file names select a city. Any other name leaves the strCurrent values
        ' from the previous call unchanged, even though the forecast was loaded.
        Select Case strFile

            Case "homeforecast"
                strCurrentCity = strHomeCity
                strCurrentCountry = strHomeCountry
                strCurrentLocationId = strHomeLocationId
                strCurrentCondId = strHomeCurrCondId
                strCurrentState = strHomeState
            Case "preset1forecast"
                strCurrentCity = strPreset1City
                strCurrentCountry = strPreset1Country
                strCurrentLocationId = strPreset1LocationId
                strCurrentCondId = strPreset1CurrCondId
                strCurrentState = strPreset1State
            Case "preset2forecast"
                strCurrentCity = strPreset2City
                strCurrentCountry = strPreset2Country
                strCurrentLocationId = strPreset2LocationId
                strCurrentCondId = strPreset2CurrCondId
                strCurrentState = strPreset2State
            Case "preset3forecast"
                strCurrentCity = strPreset3City
                strCurrentCountry = strPreset3Country
                strCurrentLocationId = strPreset3LocationId
                strCurrentCondId = strPreset3CurrCondId
                strCurrentState = strPreset3State
            Case "preset4forecast"
                strCurrentCity = strPreset4City
                strCurrentCountry = strPreset4Country
                strCurrentLocationId = strPreset4LocationId
                strCurrentCondId = strPreset4CurrCondId
                strCurrentState = strPreset4State
            Case "preset5forecast"
                strCurrentCity = strPreset5City
                strCurrentCountry = strPreset5Country
                strCurrentLocationId = strPreset5LocationId
                strCurrentCondId = strPreset5CurrCondId
                strCurrentState = strPreset5State
        End Select

        ' GStAb returns a code such as "USTX", and Mid(..., 3) drops the two-letter prefix, so a
        ' city with state "Texas" becomes "City, TX". GetCityState applies the same rule.
        If strCurrentState <> "" Then
            strCurrentCityState = strCurrentCity + ", " + Mid(GStAb(strCurrentState), 3)
        Else : strCurrentCityState = strCurrentCity
        End If

    End Sub

    ''' <summary>
    ''' Reads the file strFile plus ".xml" and copies its readings into
    ''' CurrentCityWeatherConditions, replacing them with "--" when they are too old. Unlike
    ''' LoadCityForecast, it does not change the current city.
    ''' </summary>
    Public Sub LoadCityConditions(ByVal strFile As String)

        Dim aCond As tConditionsRecord

        Dim i As Integer
        'Stub string set to hold data that conditions calls for to export
        Dim MetNodes As XmlNodeList
        Dim Met As XmlNode

        Dim Setting As XmlAttribute
        Dim doc As New XmlDocument()

        doc.Load(AppPath() + "\" + strFile + ".xml")

        strImport = String.Empty

        'create the nodes necessary to Read xml files
        MetNodes = doc.GetElementsByTagName("Setting")

        i = 0
        For Each Met In MetNodes
            'node, within the met node
            'Stub is the variable assigned to met and attributes
            For Each Setting In Met.Attributes
                strImport += Setting.Name + ": " + Setting.Value + vbCrLf

                ' Fifteen values by position: station id, export date, then the thirteen readings,
                ' in the same order SaveConditionsToFile writes them.
                If i = 0 Then aCond.StationId = Setting.Value
                If i = 1 Then aCond.ExportDate = Setting.Value
                If i = 2 Then aCond.Temperature = Setting.Value
                If i = 3 Then aCond.DewPoint = Setting.Value
                If i = 4 Then aCond.RelativeHumidity = Setting.Value
                If i = 5 Then aCond.WindSpeed = Setting.Value
                If i = 6 Then aCond.WindDirection = Setting.Value
                If i = 7 Then aCond.Gusts = Setting.Value
                If i = 8 Then aCond.Pressure = Setting.Value
                If i = 9 Then aCond.Weather = Setting.Value
                If i = 10 Then aCond.Sky = Setting.Value
                If i = 11 Then aCond.Ceiling = Setting.Value
                If i = 12 Then aCond.Visibility = Setting.Value
                If i = 13 Then aCond.HeatIndex = Setting.Value
                If i = 14 Then aCond.WindChill = Setting.Value
                i = i + 1
            Next
            strImport += vbCrLf
        Next


        ' With no ExportDate nothing is assigned, so CurrentCityWeatherConditions and
        ' boolShowCurrentConditions keep the values from the last city loaded. CDate parses the
        ' text with the device's current culture, the same culture CStr(Now()) used when saving. A
        ' file written under other regional settings may fail to parse or may read as a different
        ' date.
        If aCond.ExportDate <> "" Then
            'Do not show the current conditions if they are > 13 hours long
            'Take date data is exported and make sure it's current, 
            'if not return empty
            If Math.Abs(DateDiff(DateInterval.Hour, CDate(aCond.ExportDate), Now())) < 13 Then
                ' within 12 hours, do something
                CurrentCityWeatherConditions.StationId = aCond.StationId
                ' The freshness check above uses DateDiff, which counts hour boundaries crossed,
                ' not elapsed time, and Math.Abs also accepts times ahead of now. Data is kept
                ' when at most 12 boundaries separate the two times. Saved at 08:59 and read at
                ' 21:00 is 13 boundaries, so it counts as too old although just over twelve hours
                ' passed.
                CurrentCityWeatherConditions.Temperature = aCond.Temperature
                CurrentCityWeatherConditions.ExportDate = aCond.ExportDate
                CurrentCityWeatherConditions.DewPoint = aCond.DewPoint
                CurrentCityWeatherConditions.RelativeHumidity = aCond.RelativeHumidity
                CurrentCityWeatherConditions.WindSpeed = aCond.WindSpeed
                CurrentCityWeatherConditions.WindDirection = aCond.WindDirection
                CurrentCityWeatherConditions.Gusts = aCond.Gusts
                CurrentCityWeatherConditions.Pressure = aCond.Pressure
                CurrentCityWeatherConditions.Weather = aCond.Weather
                CurrentCityWeatherConditions.Sky = aCond.Sky
                CurrentCityWeatherConditions.Ceiling = aCond.Ceiling
                CurrentCityWeatherConditions.Visibility = aCond.Visibility
                CurrentCityWeatherConditions.HeatIndex = aCond.HeatIndex
                CurrentCityWeatherConditions.WindChill = aCond.WindChill

                ' boolShowCurrentConditions is true only when the readings above came from the
                ' file unchanged.
                boolShowCurrentConditions = True
            Else : ' NOT within 12 hours ... unknownConditions

                ' For data that is too old, the station id and export date are still copied, every
                ' reading becomes "--", and boolShowCurrentConditions is cleared.
                CurrentCityWeatherConditions.StationId = aCond.StationId
                CurrentCityWeatherConditions.Temperature = "--"
                CurrentCityWeatherConditions.ExportDate = aCond.ExportDate
                CurrentCityWeatherConditions.DewPoint = "--"
                CurrentCityWeatherConditions.RelativeHumidity = "--"
                CurrentCityWeatherConditions.WindSpeed = "--"
                CurrentCityWeatherConditions.WindDirection = "--"
                CurrentCityWeatherConditions.Gusts = "--"
                CurrentCityWeatherConditions.Pressure = "--"
                CurrentCityWeatherConditions.Weather = "--"
                CurrentCityWeatherConditions.Sky = "--"
                CurrentCityWeatherConditions.Ceiling = "--"
                CurrentCityWeatherConditions.Visibility = "--"
                CurrentCityWeatherConditions.HeatIndex = "--"
                CurrentCityWeatherConditions.WindChill = "--"

                boolShowCurrentConditions = False
            End If

        End If

    End Sub

    Public Sub BoolsFalse()
        boolHomeChanged = False
        boolPreset1Changed = False
        boolPreset2Changed = False
        boolPreset3Changed = False
        boolPreset4Changed = False
        boolPreset5Changed = False
    End Sub

    Public Sub GetCitySettings()


        ' The change flags for home and all presets are cleared before the file is read. A reload
        ' therefore drops any pending change marks, even if the load below then throws.
        BoolsFalse()
        Dim i As Integer
        'Stub string set to hold data that conditions calls for to export
        Dim MetNodes As XmlNodeList
        Dim Met As XmlNode

        Dim Setting As XmlAttribute
        Dim doc As New XmlDocument()

        ' config.xml must exist and be well-formed XML, otherwise doc.Load throws and none of the
        ' city or preference variables change.
        doc.Load(AppPath() + "\config.xml")

        strImport = String.Empty

        'create the nodes necessary to Read xml files
        MetNodes = doc.GetElementsByTagName("Setting")

        i = 0
        For Each Met In MetNodes
            'node, within the met node
            'Stub is the variable assigned to met and attributes
            For Each Setting In Met.Attributes
                strImport += Setting.Name + ": " + Setting.Value + vbCrLf

                ' Five values per city, by position: City, State, Country, LocationId and
                ' CurrCondId. Preset n starts at index 5*n; for example, Preset3LocationId = 15 +
                ' 3 = 18. Positions 30 to 32 hold the three unit preferences. Names in the file
                ' are ignored, so the order must match SaveCitySettings.
                If i = 0 Then strHomeCity = Setting.Value
                If i = 1 Then strHomeState = Setting.Value
                If i = 2 Then strHomeCountry = Setting.Value
                If i = 3 Then strHomeLocationId = Setting.Value
                If i = 4 Then strHomeCurrCondId = Setting.Value
                If i = 5 Then strPreset1City = Setting.Value
                If i = 6 Then strPreset1State = Setting.Value
                If i = 7 Then strPreset1Country = Setting.Value
                If i = 8 Then strPreset1LocationId = Setting.Value
                If i = 9 Then strPreset1CurrCondId = Setting.Value
                If i = 10 Then strPreset2City = Setting.Value
                If i = 11 Then strPreset2State = Setting.Value
                If i = 12 Then strPreset2Country = Setting.Value
                If i = 13 Then strPreset2LocationId = Setting.Value
                If i = 14 Then strPreset2CurrCondId = Setting.Value
                If i = 15 Then strPreset3City = Setting.Value
                If i = 16 Then strPreset3State = Setting.Value
                If i = 17 Then strPreset3Country = Setting.Value
                If i = 18 Then strPreset3LocationId = Setting.Value
                If i = 19 Then strPreset3CurrCondId = Setting.Value
                If i = 20 Then strPreset4City = Setting.Value
                If i = 21 Then strPreset4State = Setting.Value
                If i = 22 Then strPreset4Country = Setting.Value
                If i = 23 Then strPreset4LocationId = Setting.Value
                If i = 24 Then strPreset4CurrCondId = Setting.Value
                If i = 25 Then strPreset5City = Setting.Value
                If i = 26 Then strPreset5State = Setting.Value
                If i = 27 Then strPreset5Country = Setting.Value
                If i = 28 Then strPreset5LocationId = Setting.Value
                If i = 29 Then strPreset5CurrCondId = Setting.Value
                'Preference Settings
                If i = 30 Then strTempPref = Setting.Value
                If i = 31 Then strWindspeedPref = Setting.Value
                If i = 32 Then strPressurePref = Setting.Value

                i = i + 1
            Next
            strImport += vbCrLf
        Next

        ' The City, State display strings are rebuilt only here and in LoadCityForecast. A city or
        ' state changed elsewhere keeps its old display string until one of these runs.
        strHomeCityState = GetCityState(strHomeCity, strHomeState)
        strPreset1CityState = GetCityState(strPreset1City, strPreset1State)
        strPreset2CityState = GetCityState(strPreset2City, strPreset2State)
        strPreset3CityState = GetCityState(strPreset3City, strPreset3State)
        strPreset4CityState = GetCityState(strPreset4City, strPreset4State)
        strPreset5CityState = GetCityState(strPreset5City, strPreset5State)

    End Sub

    ''' <summary>
    ''' Returns the city followed by the state's two-letter code, so "Florida" gives "City, FL".
    ''' With an empty state, only the city is returned.
    ''' </summary>
    Public Function GetCityState(ByVal aCity As String, ByVal aState As String) As String
        If aState <> "" Then
            GetCityState = aCity + ", " + Mid(GStAb(aState), 3)
        Else
            GetCityState = aCity
        End If
    End Function

    ''' <summary>
    ''' Writes one Setting element per value under a Content root. The element order is the read
    ''' order in LoadCityConditions, so fields must be added or moved in both places together.
    ''' FileMode.Create overwrites any existing file.
    ''' </summary>
    Public Sub SaveConditionsToFile(ByVal strFilename As String)


        'Set the Info to be Added to the Export-------------------------

        ' Create a FileStream object for writing the file.
        Dim sw As FileStream = New FileStream(AppPath() + "\" + strFilename + ".xml", FileMode.Create)
        ' Create an XmlTextWriter object for writing XML.
        'HAD CODE PAGE 1252 BUT CAUSED log file error
        Dim Xw As XmlTextWriter = New XmlTextWriter(sw, System.Text.Encoding.UTF8)
        ' Write the beginning of the document.
        Xw.WriteStartElement("Content")

        Xw.WriteStartElement("Setting")
        ' The attribute name differs from the StationId field. Loading goes by position, so the
        ' name is not checked.
        Xw.WriteAttributeString("ConditionsId", tTemporaryConditionsRecord.StationId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        ' The export time comes from the clock here, not from tTemporaryConditionsRecord. It is
        ' written in the current culture's date format, which CDate in LoadCityConditions reads
        ' back.
        Xw.WriteAttributeString("ExportDate", CStr(Now()))
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Temperature", tTemporaryConditionsRecord.Temperature)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("DewPoint", tTemporaryConditionsRecord.DewPoint)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("RelativeHumidity", tTemporaryConditionsRecord.RelativeHumidity)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("WindSpeed", tTemporaryConditionsRecord.WindSpeed)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("WindDirection", tTemporaryConditionsRecord.WindDirection)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Gusts", tTemporaryConditionsRecord.Gusts)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Pressure", tTemporaryConditionsRecord.Pressure)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Weather", tTemporaryConditionsRecord.Weather)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Sky", tTemporaryConditionsRecord.Sky)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Ceiling", tTemporaryConditionsRecord.Ceiling)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Visibility", tTemporaryConditionsRecord.Visibility)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("HeatIndex", tTemporaryConditionsRecord.HeatIndex)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("WindChill", tTemporaryConditionsRecord.WindChill)
        Xw.WriteEndElement()

        ' This closes the Content root. Xw.Close then flushes the buffered XML and closes the
        ' underlying stream as well, so the writer must be closed before or instead of sw, or
        ' buffered output is lost.
        Xw.WriteEndElement()
        ' Write the XML to file and close the sw.
        Xw.Close()
        sw.Close()

    End Sub
    ''' <summary>
    ''' Writes LocationId, ExportDate, then nine values for each of seven days, 65 Setting elements
    ''' in all, matching positions 0 to 64 in LoadCityForecast. The old file is deleted first;
    ''' File.Delete does not fail when the file is absent.
    ''' </summary>
    Public Sub SaveForecastsToFile(ByVal strFileName As String)

        'Delete the file if it already exists.
        System.IO.File.Delete(AppPath() + "\" + strFileName + ".xml")

        ' Create a FileStream object for writing the file.
        Dim sw As FileStream = New FileStream(AppPath() + "\" + strFileName + ".xml", FileMode.Create)
        ' Create an XmlTextWriter object for writing XML.
        'HAD CODE PAGE 1252 BUT CAUSED log file error
        Dim Xw As XmlTextWriter = New XmlTextWriter(sw, System.Text.Encoding.UTF8)
        ' Write the beginning of the document.
        Xw.WriteStartElement("Content")

        'Write Forecast Code

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("LocationId", tTemporaryForecastRecord.LocationId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        ' ExportDate is copied as given. LoadCityForecast passes it to CInt and compares it with a
        ' day-of-year number, so it must hold that number in text form.
        Xw.WriteAttributeString("ExportDate", tTemporaryForecastRecord.ExportDate)
        Xw.WriteEndElement()

        'Day 1
        Xw.WriteStartElement("Setting")
        ' Within each day, the field order must stay High, Low, Sky, UVIdx, Sunrise, Sunset,
        ' Moonrise, Moonset, Moonphase to match the index table in LoadCityForecast.
        Xw.WriteAttributeString("Day1High", tTemporaryForecastRecord.Day1High)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day1Low", tTemporaryForecastRecord.Day1Low)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day1Sky", tTemporaryForecastRecord.Day1Sky)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day1UVIdx", tTemporaryForecastRecord.Day1UVIdx)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day1Sunrise", tTemporaryForecastRecord.Day1Sunrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day1Sunset", tTemporaryForecastRecord.Day1Sunset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day1Moonrise", tTemporaryForecastRecord.Day1Moonrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day1Moonset", tTemporaryForecastRecord.Day1Moonset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day1Moonphase", tTemporaryForecastRecord.Day1Moonphase)
        Xw.WriteEndElement()

        'Day 2
        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day2High", tTemporaryForecastRecord.Day2High)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day2Low", tTemporaryForecastRecord.Day2Low)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day2Sky", tTemporaryForecastRecord.Day2Sky)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day2UVIdx", tTemporaryForecastRecord.Day2UVIdx)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day2Sunrise", tTemporaryForecastRecord.Day2Sunrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day2Sunset", tTemporaryForecastRecord.Day2Sunset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day2Moonrise", tTemporaryForecastRecord.Day2Moonrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day2Moonset", tTemporaryForecastRecord.Day2Moonset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day2Moonphase", tTemporaryForecastRecord.Day2Moonphase)
        Xw.WriteEndElement()

        'Day 3
        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day3High", tTemporaryForecastRecord.Day3High)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day3Low", tTemporaryForecastRecord.Day3Low)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day3Sky", tTemporaryForecastRecord.Day3Sky)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day3UVIdx", tTemporaryForecastRecord.Day3UVIdx)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day3Sunrise", tTemporaryForecastRecord.Day3Sunrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day3Sunset", tTemporaryForecastRecord.Day3Sunset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day3Moonrise", tTemporaryForecastRecord.Day3Moonrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day3Moonset", tTemporaryForecastRecord.Day3Moonset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day3Moonphase", tTemporaryForecastRecord.Day3Moonphase)
        Xw.WriteEndElement()

        'Day 4
        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day4High", tTemporaryForecastRecord.Day4High)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day4Low", tTemporaryForecastRecord.Day4Low)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day4Sky", tTemporaryForecastRecord.Day4Sky)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day4UVIdx", tTemporaryForecastRecord.Day4UVIdx)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day4Sunrise", tTemporaryForecastRecord.Day4Sunrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day4Sunset", tTemporaryForecastRecord.Day4Sunset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day4Moonrise", tTemporaryForecastRecord.Day4Moonrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day4Moonset", tTemporaryForecastRecord.Day4Moonset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day4Moonphase", tTemporaryForecastRecord.Day4Moonphase)
        Xw.WriteEndElement()

        'Day 5
        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day5High", tTemporaryForecastRecord.Day5High)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day5Low", tTemporaryForecastRecord.Day5Low)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day5Sky", tTemporaryForecastRecord.Day5Sky)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day5UVIdx", tTemporaryForecastRecord.Day5UVIdx)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day5Sunrise", tTemporaryForecastRecord.Day5Sunrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day5Sunset", tTemporaryForecastRecord.Day5Sunset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day5Moonrise", tTemporaryForecastRecord.Day5Moonrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day5Moonset", tTemporaryForecastRecord.Day5Moonset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day5Moonphase", tTemporaryForecastRecord.Day5Moonphase)
        Xw.WriteEndElement()

        'Day6
        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day6High", tTemporaryForecastRecord.Day6High)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day6Low", tTemporaryForecastRecord.Day6Low)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day6Sky", tTemporaryForecastRecord.Day6Sky)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day6UVIdx", tTemporaryForecastRecord.Day6UVIdx)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day6Sunrise", tTemporaryForecastRecord.Day6Sunrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day6Sunset", tTemporaryForecastRecord.Day6Sunset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day6Moonrise", tTemporaryForecastRecord.Day6Moonrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day6Moonset", tTemporaryForecastRecord.Day6Moonset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day6Moonphase", tTemporaryForecastRecord.Day6Moonphase)
        Xw.WriteEndElement()

        'Day7
        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day7High", tTemporaryForecastRecord.Day7High)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day7Low", tTemporaryForecastRecord.Day7Low)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day7Sky", tTemporaryForecastRecord.Day7Sky)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day7UVIdx", tTemporaryForecastRecord.Day7UVIdx)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day7Sunrise", tTemporaryForecastRecord.Day7Sunrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day7Sunset", tTemporaryForecastRecord.Day7Sunset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day7Moonrise", tTemporaryForecastRecord.Day7Moonrise)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day7Moonset", tTemporaryForecastRecord.Day7Moonset)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Day7Moonphase", tTemporaryForecastRecord.Day7Moonphase)
        Xw.WriteEndElement()


        Xw.WriteEndElement()
        ' Write the XML to file and close the sw.
        Xw.Close()
        ' Same closing order as in SaveConditionsToFile: the writer is closed first so that its
        ' buffered output reaches the file.
        sw.Close()

    End Sub

    ''' <summary>
    ''' Writes 33 Setting elements, five for each of home and presets 1 to 5, then the three
    ''' preferences, matching positions 0 to 32 in GetCitySettings. The root is named Cities here
    ''' but Content in the other files; the readers only look for Setting elements, so the root name
    ''' is not checked.
    ''' </summary>
    Public Sub SaveCitySettings()

        'Delete the file if it already exists.
        System.IO.File.Delete(AppPath() + "\config.xml")
        ' Create a FileStream object for writing the file.
        Dim sw As FileStream = New FileStream(AppPath() + "\config.xml", FileMode.Create)
        ' Create an XmlTextWriter object for writing XML.
        'HAD CODE PAGE 1252 BUT CAUSED log file error
        Dim Xw As XmlTextWriter = New XmlTextWriter(sw, System.Text.Encoding.UTF8)
        ' Write the beginning of the document.
        Xw.WriteStartElement("Cities")

        'Write Cities.xml code
        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("HomeCity", strHomeCity)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("HomeState", strHomeState)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("HomeCountry", strHomeCountry)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("HomeLocationId", strHomeLocationId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        ' The attribute name differs from the variable name; loading goes by position, not by this
        ' name.
        Xw.WriteAttributeString("HomeCurrentCondId", strHomeCurrCondId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset1City", strPreset1City)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset1State", strPreset1State)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset1Country", strPreset1Country)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset1LocationId", strPreset1LocationId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset1CurrentCondId", strPreset1CurrCondId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset2City", strPreset2City)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset2State", strPreset2State)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset2Country", strPreset2Country)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset2LocationId", strPreset2LocationId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset2CurrentCondId", strPreset2CurrCondId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset3City", strPreset3City)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset3State", strPreset3State)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset3Country", strPreset3Country)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset3LocationId", strPreset3LocationId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset3CurrentCondId", strPreset3CurrCondId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset4City", strPreset4City)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset4State", strPreset4State)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset4Country", strPreset4Country)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset4LocationId", strPreset4LocationId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset4CurrentCondId", strPreset4CurrCondId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset5City", strPreset5City)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset5State", strPreset5State)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset5Country", strPreset5Country)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset5LocationId", strPreset5LocationId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("Preset5CurrentCondId", strPreset5CurrCondId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        ' The three preferences must stay last and in this order, temperature, wind speed,
        ' pressure, to land on positions 30 to 32.
        Xw.WriteAttributeString("TempPrefs", strTempPref)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("WindSpeedPref", strWindspeedPref)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        Xw.WriteAttributeString("PressurePref", strPressurePref)
        Xw.WriteEndElement()

        Xw.WriteEndElement()
        ' Write the XML to file and close the sw.
        Xw.Close()
        sw.Close()


    End Sub

    ''' <summary>
    ''' The parameter order (High, Low, MoonPhase, Moonrise, Moonset, Sky, Sunrise, Sunset, UVIdx)
    ''' differs from the order in the file. All nine are strings, so swapped arguments compile
    ''' without complaint. SetDay2 to SetDay7 use the same order.
    ''' </summary>
    Public Sub SetDay1ForecastDetails(ByVal strHigh As String, ByVal strLow As String, ByVal strMoonPhase As String, ByVal strMoonrise As String, _
    ByVal strMoonset As String, ByVal strSky As String, ByVal strSunrise As String, ByVal strSunset As String, ByVal strUVIdx As String)

        CurrentCityWeatherForecast.Day1High = strHigh
        CurrentCityWeatherForecast.Day1Low = strLow
        CurrentCityWeatherForecast.Day1Moonphase = strMoonPhase
        CurrentCityWeatherForecast.Day1Moonrise = strMoonrise
        CurrentCityWeatherForecast.Day1Moonset = strMoonset
        CurrentCityWeatherForecast.Day1Sky = strSky
        CurrentCityWeatherForecast.Day1Sunrise = strSunrise
        CurrentCityWeatherForecast.Day1Sunset = strSunset
        CurrentCityWeatherForecast.Day1UVIdx = strUVIdx

    End Sub

    Public Sub SetDay2ForecastDetails(ByVal strHigh As String, ByVal strLow As String, ByVal strMoonPhase As String, ByVal strMoonrise As String, _
    ByVal strMoonset As String, ByVal strSky As String, ByVal strSunrise As String, ByVal strSunset As String, ByVal strUVIdx As String)

        CurrentCityWeatherForecast.Day2High = strHigh
        CurrentCityWeatherForecast.Day2Low = strLow
        CurrentCityWeatherForecast.Day2Moonphase = strMoonPhase
        CurrentCityWeatherForecast.Day2Moonrise = strMoonrise
        CurrentCityWeatherForecast.Day2Moonset = strMoonset
        CurrentCityWeatherForecast.Day2Sky = strSky
        CurrentCityWeatherForecast.Day2Sunrise = strSunrise
        CurrentCityWeatherForecast.Day2Sunset = strSunset
        CurrentCityWeatherForecast.Day2UVIdx = strUVIdx

    End Sub

    Public Sub SetDay3ForecastDetails(ByVal strHigh As String, ByVal strLow As String, ByVal strMoonPhase As String, ByVal strMoonrise As String, _
    ByVal strMoonset As String, ByVal strSky As String, ByVal strSunrise As String, ByVal strSunset As String, ByVal strUVIdx As String)

        CurrentCityWeatherForecast.Day3High = strHigh
        CurrentCityWeatherForecast.Day3Low = strLow
        CurrentCityWeatherForecast.Day3Moonphase = strMoonPhase
        CurrentCityWeatherForecast.Day3Moonrise = strMoonrise
        CurrentCityWeatherForecast.Day3Moonset = strMoonset
        CurrentCityWeatherForecast.Day3Sky = strSky
        CurrentCityWeatherForecast.Day3Sunrise = strSunrise
        CurrentCityWeatherForecast.Day3Sunset = strSunset
        CurrentCityWeatherForecast.Day3UVIdx = strUVIdx

    End Sub

    Public Sub SetDay4ForecastDetails(ByVal strHigh As String, ByVal strLow As String, ByVal strMoonPhase As String, ByVal strMoonrise As String, _
    ByVal strMoonset As String, ByVal strSky As String, ByVal strSunrise As String, ByVal strSunset As String, ByVal strUVIdx As String)

        CurrentCityWeatherForecast.Day4High = strHigh
        CurrentCityWeatherForecast.Day4Low = strLow
        CurrentCityWeatherForecast.Day4Moonphase = strMoonPhase
        CurrentCityWeatherForecast.Day4Moonrise = strMoonrise
        CurrentCityWeatherForecast.Day4Moonset = strMoonset
        CurrentCityWeatherForecast.Day4Sky = strSky
        CurrentCityWeatherForecast.Day4Sunrise = strSunrise
        CurrentCityWeatherForecast.Day4Sunset = strSunset
        CurrentCityWeatherForecast.Day4UVIdx = strUVIdx

    End Sub

    Public Sub SetDay5ForecastDetails(ByVal strHigh As String, ByVal strLow As String, ByVal strMoonPhase As String, ByVal strMoonrise As String, _
    ByVal strMoonset As String, ByVal strSky As String, ByVal strSunrise As String, ByVal strSunset As String, ByVal strUVIdx As String)

        CurrentCityWeatherForecast.Day5High = strHigh
        CurrentCityWeatherForecast.Day5Low = strLow
        CurrentCityWeatherForecast.Day5Moonphase = strMoonPhase
        CurrentCityWeatherForecast.Day5Moonrise = strMoonrise
        CurrentCityWeatherForecast.Day5Moonset = strMoonset
        CurrentCityWeatherForecast.Day5Sky = strSky
        CurrentCityWeatherForecast.Day5Sunrise = strSunrise
        CurrentCityWeatherForecast.Day5Sunset = strSunset
        CurrentCityWeatherForecast.Day5UVIdx = strUVIdx

    End Sub

    Public Sub SetDay6ForecastDetails(ByVal strHigh As String, ByVal strLow As String, ByVal strMoonPhase As String, ByVal strMoonrise As String, _
    ByVal strMoonset As String, ByVal strSky As String, ByVal strSunrise As String, ByVal strSunset As String, ByVal strUVIdx As String)

        CurrentCityWeatherForecast.Day6High = strHigh
        CurrentCityWeatherForecast.Day6Low = strLow
        CurrentCityWeatherForecast.Day6Moonphase = strMoonPhase
        CurrentCityWeatherForecast.Day6Moonrise = strMoonrise
        CurrentCityWeatherForecast.Day6Moonset = strMoonset
        CurrentCityWeatherForecast.Day6Sky = strSky
        CurrentCityWeatherForecast.Day6Sunrise = strSunrise
        CurrentCityWeatherForecast.Day6Sunset = strSunset
        CurrentCityWeatherForecast.Day6UVIdx = strUVIdx

    End Sub

    Public Sub SetDay7ForecastDetails(ByVal strHigh As String, ByVal strLow As String, ByVal strMoonPhase As String, ByVal strMoonrise As String, _
    ByVal strMoonset As String, ByVal strSky As String, ByVal strSunrise As String, ByVal strSunset As String, ByVal strUVIdx As String)

        CurrentCityWeatherForecast.Day7High = strHigh
        CurrentCityWeatherForecast.Day7Low = strLow
        CurrentCityWeatherForecast.Day7Moonphase = strMoonPhase
        CurrentCityWeatherForecast.Day7Moonrise = strMoonrise
        CurrentCityWeatherForecast.Day7Moonset = strMoonset
        CurrentCityWeatherForecast.Day7Sky = strSky
        CurrentCityWeatherForecast.Day7Sunrise = strSunrise
        CurrentCityWeatherForecast.Day7Sunset = strSunset
        CurrentCityWeatherForecast.Day7UVIdx = strUVIdx

    End Sub

    ''' <summary>
    ''' Sets intDayOfYear to the days in the earlier months plus today's day of the month. Example:
    ''' 5 March in a year not listed below gives 59 + 5 = 64. From March on, the listed years get one
    ''' day added; any other year is treated as having 365 days.
    ''' </summary>
    Public Sub GetDayOfYear()
        Select Case Month(Now())
            Case Is = 1
                intDayOfYear = 0
            Case Is = 2
                intDayOfYear = 31
            Case Is = 3
                ' February counts as 28 days here; the extra day comes only from the year check
                ' below.
                intDayOfYear = 31 + 28
            Case Is = 4
                intDayOfYear = 31 + 28 + 31
            Case Is = 5
                intDayOfYear = 31 + 28 + 31 + 30
            Case Is = 6
                intDayOfYear = 31 + 28 + 31 + 30 + 31
            Case Is = 7
                intDayOfYear = 31 + 28 + 31 + 30 + 31 + 30
            Case Is = 8
                intDayOfYear = 31 + 28 + 31 + 30 + 31 + 30 + 31
            Case Is = 9
                intDayOfYear = 31 + 28 + 31 + 30 + 31 + 30 + 31 + 31
            Case Is = 10
                intDayOfYear = 31 + 28 + 31 + 30 + 31 + 30 + 31 + 31 + 30
            Case Is = 11
                intDayOfYear = 31 + 28 + 31 + 30 + 31 + 30 + 31 + 31 + 30 + 31
            Case Is = 12
                intDayOfYear = 31 + 28 + 31 + 30 + 31 + 30 + 31 + 31 + 30 + 31 + 30
        End Select
        ' add +1 for leap years

        If Month(Now()) > 2 Then
            Select Case Year(Now())
                ' The year checks in the rollover step of LoadCityForecast depend on this list.
                Case Is = 2004
                    intDayOfYear = intDayOfYear + 1
                Case Is = 2008
                    intDayOfYear = intDayOfYear + 1
                Case Is = 2012
                    intDayOfYear = intDayOfYear + 1
                Case Is = 2016
                    intDayOfYear = intDayOfYear + 1
                Case Is = 2020
                    intDayOfYear = intDayOfYear + 1

            End Select
        End If

        ' The day of the month is added last, after the leap adjustment. Example: 31 December in a
        ' listed year gives 334 + 1 + 31 = 366.
        intDayOfYear = intDayOfYear + DateAndTime.Day(Now())

    End Sub

End Module
