' Keeps the weather program's shared state in public module fields: a home slot and five preset
' slots, each holding a city, state, country, location id and conditions id, plus unit preferences
' and the forecast and conditions shown for the current city. GetCitySettings fills the slots from
' config.xml and SaveCitySettings writes them back. LoadCityForecast and LoadCityConditions read
' per-city XML files that SaveForecastsToFile and SaveConditionsToFile write. Every loader takes
' attribute values from the Setting elements by position, not by name, so each writer's element
' order must match its loader's index table. Lookup tables turn country and state names into
' codes, and GetDayOfYear feeds the forecast's staleness check.
Imports System.IO
Imports System.Xml
Imports System.Text

''' <summary>
''' All members are Public module members, so any form can read or change these fields between a
''' load and a save, and the loaders below overwrite them in place.
''' </summary>
Module modRoutines

#Region "Variable dclarations"
    ''' <summary>
    ''' Home and preset city names. GetCitySettings fills them from config.xml positions 0, 5, 10,
    ''' 15, 20 and 25, and SaveCitySettings writes them back in that order. LoadCityForecast copies
    ''' one of them into strCurrentCity, chosen by the file name it was given.
    ''' </summary>
    Public strHomeCity As String
    Public strPreset1City As String
    Public strPreset2City As String
    Public strPreset3City As String
    Public strPreset4City As String
    Public strPreset5City As String
    ''' <summary>
    ''' Display strings built by GetCityState after GetCitySettings reads the file, such as "Dallas,
    ''' TX", or the bare city when no state is set. They are derived only and SaveCitySettings does
    ''' not write them, so they must be rebuilt whenever a city or state field changes.
    ''' </summary>
    Public strHomeCityState As String
    Public strPreset1CityState As String
    Public strPreset2CityState As String
    Public strPreset3CityState As String
    Public strPreset4CityState As String
    Public strPreset5CityState As String
    ''' <summary>
    ''' State names in the form GetStateCode matches, for example "Texas", not codes. An empty
    ''' string means no state, and the city-state display then falls back to the city alone.
    ''' </summary>
    Public strHomeState As String
    Public strPreset1State As String
    Public strPreset2State As String
    Public strPreset3State As String
    Public strPreset4State As String
    Public strPreset5State As String
    ''' <summary>
    ''' Country display names as used by PopulateCountries and GetCountryCode. They are stored and
    ''' saved as names, and nothing in this module converts them to codes when loading.
    ''' </summary>
    Public strHomeCountry As String
    Public strPreset1Country As String
    Public strPreset2Country As String
    Public strPreset3Country As String
    Public strPreset4Country As String
    Public strPreset5Country As String
    ''' <summary>
    ''' Location ids, one per slot, read from config positions 3, 8, 13, 18, 23 and 28.
    ''' LoadCityForecast copies the matching one into strCurrentLocationId, and its format is not
    ''' checked here.
    ''' </summary>
    Public strHomeLocationId As String
    Public strPreset1LocationId As String
    Public strPreset2LocationId As String
    Public strPreset3LocationId As String
    Public strPreset4LocationId As String
    Public strPreset5LocationId As String
    ''' <summary>
    ''' Conditions ids, one per slot. They are saved under attribute names ending in CurrentCondId,
    ''' but only their position in config.xml (4, 9, 14, 19, 24, 29) links them back to these fields
    ''' when reading.
    ''' </summary>
    Public strHomeCurrCondId As String
    Public strPreset1CurrCondId As String
    Public strPreset2CurrCondId As String
    Public strPreset3CurrCondId As String
    Public strPreset4CurrCondId As String
    Public strPreset5CurrCondId As String
    ''' <summary>
    ''' Unit preferences at config positions 30 to 32, after the thirty slot fields. They are kept
    ''' as whatever text the file holds; this module only loads and saves them.
    ''' </summary>
    Public strTempPref As String
    Public strWindspeedPref As String
    Public strPressurePref As String

    ''' <summary>
    ''' Day of the year set by GetDayOfYear, 1 on the first of January. LoadCityForecast may raise
    ''' it past 365 across the year boundary, so after a forecast load it is not always a calendar
    ''' day number; call GetDayOfYear again before relying on it.
    ''' </summary>
    Public intDayOfYear As Integer
    ''' <summary>
    ''' Forecast and conditions for the current city. LoadCityForecast writes the forecast only
    ''' through the SetDayN methods, and LoadCityConditions writes the conditions. Neither is
    ''' cleared before loading, so fields keep their earlier values when a load skips its update.
    ''' </summary>
    Public CurrentCityWeatherForecast As tForecastRecord
    Public CurrentCityWeatherConditions As tConditionsRecord
    ''' <summary>
    ''' Current-city fields copied from one slot by the Select Case in LoadCityForecast, after which
    ''' strCurrentCityState is rebuilt from strCurrentCity and strCurrentState. A file name other
    ''' than the six known ones leaves them as they were.
    ''' </summary>
    Public strCurrentCity As String
    Public strCurrentCityState As String
    Public strCurrentCountry As String
    Public strCurrentLocationId As String
    Public strCurrentCondId As String
    Public strCurrentState As String
#End Region

    ''' <summary>
    ''' Appends one entry with no duplicate check, so running PopulateCountries twice on the same
    ''' ComboBox lists every country twice.
    ''' </summary>
    Sub AddCountry(ByVal strCountry As String, ByVal cboCountries As ComboBox)
        cboCountries.Items.Add(strCountry)
    End Sub


    ''' <summary>
    ''' The display names added here are the keys GetCountryCode matches on. A name changed here
    ''' must be changed there too, spelling included, for example "Pakistand".
    ''' </summary>
    Public Sub PopulateCountries(ByVal cboCountries As ComboBox)
        ' With the ComboBox's Sorted property off, items appear in this order and each item's
        ' index follows its place in this list.
        AddCountry("Afghanistan", cboCountries)
        AddCountry("Albania", cboCountries)
        AddCountry("Algeria", cboCountries)
        AddCountry("American Samoa", cboCountries)
        AddCountry("Andorra", cboCountries)
        AddCountry("Angola", cboCountries)
        AddCountry("Anguilla", cboCountries)
        AddCountry("Antigua and Barbuda", cboCountries)
        AddCountry("Argentina", cboCountries)
        AddCountry("Aruba", cboCountries)
        AddCountry("Australia", cboCountries)
        AddCountry("Austria", cboCountries)
        AddCountry("Azerbaidjan", cboCountries)
        AddCountry("Bahamas", cboCountries)
        AddCountry("Bahrain", cboCountries)
        AddCountry("Bangladesh", cboCountries)
        AddCountry("Belarus", cboCountries)
        AddCountry("Belgium", cboCountries)
        AddCountry("Belize", cboCountries)
        AddCountry("Benin", cboCountries)
        AddCountry("Bermuda", cboCountries)
        AddCountry("Bhutan", cboCountries)
        AddCountry("Bolivia", cboCountries)
        AddCountry("Bosnia-Herzegovina", cboCountries)
        AddCountry("Botswana", cboCountries)
        AddCountry("Brazil", cboCountries)
        AddCountry("Brunei Darussalam", cboCountries)
        AddCountry("Bulgaria", cboCountries)
        AddCountry("Burkina Faso", cboCountries)
        AddCountry("Burundi", cboCountries)
        AddCountry("Cambodia", cboCountries)
        AddCountry("Cameroon", cboCountries)
        AddCountry("Canada", cboCountries)
        AddCountry("Cape Verde", cboCountries)
        AddCountry("Cayman Islands", cboCountries)
        AddCountry("Central African Republic", cboCountries)
        AddCountry("Chad", cboCountries)
        AddCountry("Chile", cboCountries)
        AddCountry("China", cboCountries)
        AddCountry("Christmas Island", cboCountries)
        AddCountry("Colombia", cboCountries)
        AddCountry("Comoros", cboCountries)
        AddCountry("Congo", cboCountries)
        AddCountry("Congo, Democratic Republic of the", cboCountries)
        AddCountry("Cook Islands", cboCountries)
        AddCountry("Costa Rica", cboCountries)
        AddCountry("Cote D'Ivoire", cboCountries)
        AddCountry("Croatia", cboCountries)
        AddCountry("Cuba", cboCountries)
        AddCountry("Cyprus", cboCountries)
        AddCountry("Czech Republic", cboCountries)
        AddCountry("Denmark", cboCountries)
        AddCountry("Dominica", cboCountries)
        AddCountry("Dominican Republic", cboCountries)
        AddCountry("Ecuador", cboCountries)
        AddCountry("Egypt", cboCountries)
        AddCountry("El Salvador", cboCountries)
        AddCountry("Equatorial Guinea", cboCountries)
        AddCountry("Estonia", cboCountries)
        AddCountry("Ethiopia", cboCountries)
        AddCountry("Falkland Islands", cboCountries)
        AddCountry("Federated States of Micronesia", cboCountries)
        AddCountry("Fiji", cboCountries)
        AddCountry("Finland", cboCountries)
        AddCountry("France", cboCountries)
        AddCountry("French Guyana", cboCountries)
        AddCountry("French Polynesia", cboCountries)
        AddCountry("Gabon", cboCountries)
        AddCountry("Gambia", cboCountries)
        AddCountry("Georgia", cboCountries)
        AddCountry("Germany", cboCountries)
        AddCountry("Ghana", cboCountries)
        AddCountry("Gibraltar", cboCountries)
        AddCountry("Greece", cboCountries)
        AddCountry("Greenland", cboCountries)
        AddCountry("Grenada", cboCountries)
        AddCountry("Guadeloupe", cboCountries)
        AddCountry("Guatemala", cboCountries)
        AddCountry("Guinea", cboCountries)
        AddCountry("Haiti", cboCountries)
        AddCountry("Honduras", cboCountries)
        AddCountry("Hungary", cboCountries)
        AddCountry("Iceland", cboCountries)
        AddCountry("India", cboCountries)
        AddCountry("Indonesia", cboCountries)
        AddCountry("Iran", cboCountries)
        AddCountry("Iraq", cboCountries)
        AddCountry("Ireland", cboCountries)
        AddCountry("Isle of Man", cboCountries)
        AddCountry("Israel", cboCountries)
        AddCountry("Italy", cboCountries)
        AddCountry("Jamaica", cboCountries)
        AddCountry("Japan", cboCountries)
        AddCountry("Jordan", cboCountries)
        AddCountry("Kazakhstan", cboCountries)
        AddCountry("Kenya", cboCountries)
        AddCountry("Kuwait", cboCountries)
        AddCountry("Kyrgyz Republic", cboCountries)
        AddCountry("Laos", cboCountries)
        AddCountry("Latvia", cboCountries)
        AddCountry("Lebanon", cboCountries)
        AddCountry("Libya", cboCountries)
        AddCountry("Liechtenstein", cboCountries)
        AddCountry("Lithuania", cboCountries)
        AddCountry("Luxembourg", cboCountries)
        AddCountry("Macedonia", cboCountries)
        AddCountry("Madagascar", cboCountries)
        AddCountry("Malawi", cboCountries)
        AddCountry("Malaysia", cboCountries)
        AddCountry("Maldives", cboCountries)
        AddCountry("Mali", cboCountries)
        AddCountry("Malta", cboCountries)
        AddCountry("Marshall Islands", cboCountries)
        AddCountry("Martinique", cboCountries)
        AddCountry("Mauritania", cboCountries)
        AddCountry("Mauritius", cboCountries)
        AddCountry("Mexico", cboCountries)
        AddCountry("Moldavia", cboCountries)
        AddCountry("Monaco", cboCountries)
        AddCountry("Mongolia", cboCountries)
        AddCountry("Morocco", cboCountries)
        AddCountry("Mozambique", cboCountries)
        AddCountry("Myanmar", cboCountries)
        AddCountry("Nauru", cboCountries)
        AddCountry("Nepal", cboCountries)
        AddCountry("Netherlands", cboCountries)
        AddCountry("Netherlands Antilles", cboCountries)
        AddCountry("New Caledonia", cboCountries)
        AddCountry("New Zealand", cboCountries)
        AddCountry("Nicaragua", cboCountries)
        AddCountry("Niger", cboCountries)
        AddCountry("Nigeria", cboCountries)
        AddCountry("North Korea", cboCountries)
        AddCountry("Northern Mariana Islands", cboCountries)
        AddCountry("Norway", cboCountries)
        AddCountry("Oman", cboCountries)
        AddCountry("Pakistand", cboCountries)
        AddCountry("Palau", cboCountries)
        AddCountry("Panama", cboCountries)
        AddCountry("Papua New Guinea", cboCountries)
        AddCountry("Paraguay", cboCountries)
        AddCountry("Peru", cboCountries)
        AddCountry("Philippines", cboCountries)
        AddCountry("Poland", cboCountries)
        AddCountry("Portugal", cboCountries)
        AddCountry("Qatar", cboCountries)
        AddCountry("Reunion", cboCountries)
        AddCountry("Romania", cboCountries)
        AddCountry("Russian Federation", cboCountries)
        AddCountry("S. Georgia & S. Sandwich Isls.", cboCountries)
        AddCountry("Saint Helena", cboCountries)
        AddCountry("Saint Kitts & Nevis", cboCountries)
        AddCountry("Saint Lucia", cboCountries)
        AddCountry("San Marino", cboCountries)
        AddCountry("Sao Tome & Principe", cboCountries)
        AddCountry("Saudi Arabia", cboCountries)
        AddCountry("Senegal", cboCountries)
        AddCountry("Serbia and Montenegro", cboCountries)
        AddCountry("Seychelles", cboCountries)
        AddCountry("Sierra Leone", cboCountries)
        AddCountry("Singapore", cboCountries)
        AddCountry("Slovak Republic", cboCountries)
        AddCountry("Slovenia", cboCountries)
        AddCountry("Solomon Islands", cboCountries)
        AddCountry("Somalia", cboCountries)
        AddCountry("South Africa", cboCountries)
        AddCountry("South Korea", cboCountries)
        AddCountry("Spain", cboCountries)
        AddCountry("Sri Lanka", cboCountries)
        AddCountry("Sudan", cboCountries)
        AddCountry("Suriname", cboCountries)
        AddCountry("Swaziland", cboCountries)
        AddCountry("Sweden", cboCountries)
        AddCountry("Switzerland", cboCountries)
        AddCountry("Syria", cboCountries)
        AddCountry("Tadjikistan", cboCountries)
        AddCountry("Taiwan", cboCountries)
        AddCountry("Tanzania", cboCountries)
        AddCountry("Thailand", cboCountries)
        AddCountry("Togo", cboCountries)
        AddCountry("Tonga", cboCountries)
        AddCountry("Trinidad & Tobago", cboCountries)
        AddCountry("Tunisia", cboCountries)
        AddCountry("Turkey", cboCountries)
        AddCountry("Turkmenistan", cboCountries)
        AddCountry("Turks & Caicos Islands", cboCountries)
        AddCountry("Tuvalu", cboCountries)
        AddCountry("Uganda", cboCountries)
        AddCountry("Ukraine", cboCountries)
        AddCountry("United Arab Emirates", cboCountries)
        AddCountry("United Kingdom", cboCountries)
        ' GetCountryCode returns "US" for this name, the same two letters that begin every
        ' GetStateCode result.
        AddCountry("United States of America", cboCountries)
        AddCountry("Uruguay", cboCountries)
        AddCountry("Uzbekistan", cboCountries)
        AddCountry("Vanuatu", cboCountries)
        AddCountry("Venezuela", cboCountries)
        AddCountry("Vietnam", cboCountries)
        AddCountry("Wake Island", cboCountries)
        AddCountry("Western Sahara", cboCountries)
        AddCountry("Yemen", cboCountries)
        AddCountry("Zambia", cboCountries)
        AddCountry("Zimbabwe", cboCountries)
    End Sub

    ''' <summary>
    ''' Maps a name from PopulateCountries to its two-letter code by exact string match. Every test
    ''' runs with no early exit, and a name not in the list returns Nothing. "Georgia" here is the
    ''' country; the state of that name is handled in GetStateCode.
    ''' </summary>
    Public Function GetCountryCode(ByVal strCountry As String) As String
        ' VB's = operator compares case-sensitively unless Option Compare Text is in force, so
        ' "france", or "France" with a trailing space, returns Nothing. Because every test runs,
        ' the last matching line would win if a name ever appeared twice.
        If strCountry = "Afghanistan" Then GetCountryCode = "AF"
        If strCountry = "Albania" Then GetCountryCode = "AL"
        If strCountry = "Algeria" Then GetCountryCode = "DZ"
        If strCountry = "American Samoa" Then GetCountryCode = "AS"
        If strCountry = "Andorra" Then GetCountryCode = "AD"
        If strCountry = "Angola" Then GetCountryCode = "AO"
        If strCountry = "Anguilla" Then GetCountryCode = "AI"
        If strCountry = "Antigua and Barbuda" Then GetCountryCode = "AG"
        If strCountry = "Argentina" Then GetCountryCode = "AR"
        If strCountry = "Aruba" Then GetCountryCode = "AW"
        If strCountry = "Australia" Then GetCountryCode = "AU"
        If strCountry = "Austria" Then GetCountryCode = "AT"
        If strCountry = "Azerbaidjan" Then GetCountryCode = "AZ"
        If strCountry = "Bahamas" Then GetCountryCode = "BS"
        If strCountry = "Bahrain" Then GetCountryCode = "BH"
        If strCountry = "Bangladesh" Then GetCountryCode = "BD"
        If strCountry = "Belarus" Then GetCountryCode = "BY"
        If strCountry = "Belgium" Then GetCountryCode = "BE"
        If strCountry = "Belize" Then GetCountryCode = "BZ"
        If strCountry = "Benin" Then GetCountryCode = "BJ"
        If strCountry = "Bermuda" Then GetCountryCode = "BM"
        If strCountry = "Bhutan" Then GetCountryCode = "BT"
        If strCountry = "Bolivia" Then GetCountryCode = "BO"
        If strCountry = "Bosnia-Herzegovina" Then GetCountryCode = "BA"
        If strCountry = "Botswana" Then GetCountryCode = "BW"
        If strCountry = "Brazil" Then GetCountryCode = "BR"
        If strCountry = "Brunei Darussalam" Then GetCountryCode = "BN"
        If strCountry = "Bulgaria" Then GetCountryCode = "BG"
        If strCountry = "Burkina Faso" Then GetCountryCode = "BF"
        If strCountry = "Burundi" Then GetCountryCode = "BI"
        If strCountry = "Cambodia" Then GetCountryCode = "KH"
        If strCountry = "Cameroon" Then GetCountryCode = "CM"
        If strCountry = "Canada" Then GetCountryCode = "CA"
        If strCountry = "Cape Verde" Then GetCountryCode = "CV"
        If strCountry = "Cayman Islands" Then GetCountryCode = "KY"
        If strCountry = "Central African Republic" Then GetCountryCode = "CF"
        If strCountry = "Chad" Then GetCountryCode = "TD"
        If strCountry = "Chile" Then GetCountryCode = "CL"
        If strCountry = "China" Then GetCountryCode = "CN"
        If strCountry = "Christmas Island" Then GetCountryCode = "CX"
        If strCountry = "Colombia" Then GetCountryCode = "CO"
        If strCountry = "Comoros" Then GetCountryCode = "KM"
        If strCountry = "Congo" Then GetCountryCode = "CG"
        If strCountry = "Congo, Democratic Republic of the" Then GetCountryCode = "CD"
        If strCountry = "Cook Islands" Then GetCountryCode = "CK"
        If strCountry = "Costa Rica" Then GetCountryCode = "CR"
        If strCountry = "Cote D'Ivoire" Then GetCountryCode = "CI"
        If strCountry = "Croatia" Then GetCountryCode = "HR"
        If strCountry = "Cuba" Then GetCountryCode = "CU"
        If strCountry = "Cyprus" Then GetCountryCode = "CY"
        If strCountry = "Czech Republic" Then GetCountryCode = "CZ"
        If strCountry = "Denmark" Then GetCountryCode = "DK"
        If strCountry = "Dominica" Then GetCountryCode = "DM"
        If strCountry = "Dominican Republic" Then GetCountryCode = "DO"
        If strCountry = "Ecuador" Then GetCountryCode = "EC"
        If strCountry = "Egypt" Then GetCountryCode = "EG"
        If strCountry = "El Salvador" Then GetCountryCode = "SV"
        If strCountry = "Equatorial Guinea" Then GetCountryCode = "GQ"
        If strCountry = "Estonia" Then GetCountryCode = "EE"
        If strCountry = "Ethiopia" Then GetCountryCode = "ET"
        If strCountry = "Falkland Islands" Then GetCountryCode = "FK"
        If strCountry = "Federated States of Micronesia" Then GetCountryCode = "FM"
        If strCountry = "Fiji" Then GetCountryCode = "FJ"
        If strCountry = "Finland" Then GetCountryCode = "FI"
        If strCountry = "France" Then GetCountryCode = "FR"
        If strCountry = "French Guyana" Then GetCountryCode = "GF"
        If strCountry = "French Polynesia" Then GetCountryCode = "PF"
        If strCountry = "Gabon" Then GetCountryCode = "GA"
        If strCountry = "Gambia" Then GetCountryCode = "GM"
        If strCountry = "Georgia" Then GetCountryCode = "GE"
        If strCountry = "Germany" Then GetCountryCode = "DE"
        If strCountry = "Ghana" Then GetCountryCode = "GH"
        If strCountry = "Gibraltar" Then GetCountryCode = "GI"
        If strCountry = "Greece" Then GetCountryCode = "GR"
        If strCountry = "Greenland" Then GetCountryCode = "GL"
        If strCountry = "Grenada" Then GetCountryCode = "GD"
        If strCountry = "Guadeloupe" Then GetCountryCode = "GP"
        If strCountry = "Guatemala" Then GetCountryCode = "GT"
        If strCountry = "Guinea" Then GetCountryCode = "GN"
        If strCountry = "Haiti" Then GetCountryCode = "HT"
        If strCountry = "Honduras" Then GetCountryCode = "HN"
        If strCountry = "Hungary" Then GetCountryCode = "HU"
        If strCountry = "Iceland" Then GetCountryCode = "IS"
        If strCountry = "India" Then GetCountryCode = "IN"
        If strCountry = "Indonesia" Then GetCountryCode = "ID"
        If strCountry = "Iran" Then GetCountryCode = "IR"
        If strCountry = "Iraq" Then GetCountryCode = "IQ"
        If strCountry = "Ireland" Then GetCountryCode = "IE"
        If strCountry = "Isle of Man" Then GetCountryCode = "IM"
        If strCountry = "Israel" Then GetCountryCode = "IL"
        If strCountry = "Italy" Then GetCountryCode = "IT"
        If strCountry = "Jamaica" Then GetCountryCode = "JM"
        If strCountry = "Japan" Then GetCountryCode = "JP"
        If strCountry = "Jordan" Then GetCountryCode = "JO"
        If strCountry = "Kazakhstan" Then GetCountryCode = "KZ"
        If strCountry = "Kenya" Then GetCountryCode = "KE"
        If strCountry = "Kuwait" Then GetCountryCode = "KW"
        If strCountry = "Kyrgyz Republic" Then GetCountryCode = "KG"
        If strCountry = "Laos" Then GetCountryCode = "LA"
        If strCountry = "Latvia" Then GetCountryCode = "LV"
        If strCountry = "Lebanon" Then GetCountryCode = "LB"
        If strCountry = "Libya" Then GetCountryCode = "LY"
        If strCountry = "Liechtenstein" Then GetCountryCode = "LI"
        If strCountry = "Lithuania" Then GetCountryCode = "LT"
        If strCountry = "Luxembourg" Then GetCountryCode = "LU"
        If strCountry = "Macedonia" Then GetCountryCode = "MK"
        If strCountry = "Madagascar" Then GetCountryCode = "MG"
        If strCountry = "Malawi" Then GetCountryCode = "MW"
        If strCountry = "Malaysia" Then GetCountryCode = "MY"
        If strCountry = "Maldives" Then GetCountryCode = "MV"
        If strCountry = "Mali" Then GetCountryCode = "ML"
        If strCountry = "Malta" Then GetCountryCode = "MT"
        If strCountry = "Marshall Islands" Then GetCountryCode = "MH"
        If strCountry = "Martinique" Then GetCountryCode = "MQ"
        If strCountry = "Mauritania" Then GetCountryCode = "MR"
        If strCountry = "Mauritius" Then GetCountryCode = "MU"
        If strCountry = "Mexico" Then GetCountryCode = "MX"
        If strCountry = "Moldavia" Then GetCountryCode = "MD"
        If strCountry = "Monaco" Then GetCountryCode = "MC"
        If strCountry = "Mongolia" Then GetCountryCode = "MN"
        If strCountry = "Morocco" Then GetCountryCode = "MA"
        If strCountry = "Mozambique" Then GetCountryCode = "MZ"
        If strCountry = "Myanmar" Then GetCountryCode = "MM"
        If strCountry = "Nauru" Then GetCountryCode = "NR"
        If strCountry = "Nepal" Then GetCountryCode = "NP"
        If strCountry = "Netherlands" Then GetCountryCode = "NL"
        If strCountry = "Netherlands Antilles" Then GetCountryCode = "AN"
        If strCountry = "New Caledonia" Then GetCountryCode = "NC"
        If strCountry = "New Zealand" Then GetCountryCode = "NZ"
        If strCountry = "Nicaragua" Then GetCountryCode = "NI"
        If strCountry = "Niger" Then GetCountryCode = "NE"
        If strCountry = "Nigeria" Then GetCountryCode = "NG"
        If strCountry = "North Korea" Then GetCountryCode = "KP"
        If strCountry = "Northern Mariana Islands" Then GetCountryCode = "MP"
        If strCountry = "Norway" Then GetCountryCode = "NO"
        If strCountry = "Oman" Then GetCountryCode = "OM"
        If strCountry = "Pakistand" Then GetCountryCode = "PK"
        If strCountry = "Palau" Then GetCountryCode = "PW"
        If strCountry = "Panama" Then GetCountryCode = "PA"
        If strCountry = "Papua New Guinea" Then GetCountryCode = "PG"
        If strCountry = "Paraguay" Then GetCountryCode = "PY"
        If strCountry = "Peru" Then GetCountryCode = "PE"
        If strCountry = "Philippines" Then GetCountryCode = "PH"
        If strCountry = "Poland" Then GetCountryCode = "PL"
        If strCountry = "Portugal" Then GetCountryCode = "PT"
        If strCountry = "Qatar" Then GetCountryCode = "QA"
        If strCountry = "Reunion" Then GetCountryCode = "RE"
        If strCountry = "Romania" Then GetCountryCode = "RO"
        If strCountry = "Russian Federation" Then GetCountryCode = "RU"
        If strCountry = "S. Georgia & S. Sandwich Isls." Then GetCountryCode = "GS"
        If strCountry = "Saint Helena" Then GetCountryCode = "SH"
        If strCountry = "Saint Kitts & Nevis" Then GetCountryCode = "KN"
        If strCountry = "Saint Lucia" Then GetCountryCode = "LC"
        If strCountry = "San Marino" Then GetCountryCode = "SM"
        If strCountry = "Sao Tome & Principe" Then GetCountryCode = "ST"
        If strCountry = "Saudi Arabia" Then GetCountryCode = "SA"
        If strCountry = "Senegal" Then GetCountryCode = "SN"
        If strCountry = "Serbia and Montenegro" Then GetCountryCode = "YI"
        If strCountry = "Seychelles" Then GetCountryCode = "SC"
        If strCountry = "Sierra Leone" Then GetCountryCode = "SL"
        If strCountry = "Singapore" Then GetCountryCode = "SG"
        If strCountry = "Slovak Republic" Then GetCountryCode = "SK"
        If strCountry = "Slovenia" Then GetCountryCode = "SI"
        If strCountry = "Solomon Islands" Then GetCountryCode = "SB"
        If strCountry = "Somalia" Then GetCountryCode = "SO"
        If strCountry = "South Africa" Then GetCountryCode = "ZA"
        If strCountry = "South Korea" Then GetCountryCode = "KR"
        If strCountry = "Spain" Then GetCountryCode = "ES"
        If strCountry = "Sri Lanka" Then GetCountryCode = "LK"
        If strCountry = "Sudan" Then GetCountryCode = "SD"
        If strCountry = "Suriname" Then GetCountryCode = "SR"
        If strCountry = "Swaziland" Then GetCountryCode = "SZ"
        If strCountry = "Sweden" Then GetCountryCode = "SE"
        If strCountry = "Switzerland" Then GetCountryCode = "CH"
        If strCountry = "Syria" Then GetCountryCode = "SY"
        If strCountry = "Tadjikistan" Then GetCountryCode = "TJ"
        If strCountry = "Taiwan" Then GetCountryCode = "TW"
        If strCountry = "Tanzania" Then GetCountryCode = "TZ"
        If strCountry = "Thailand" Then GetCountryCode = "TH"
        If strCountry = "Togo" Then GetCountryCode = "TG"
        If strCountry = "Tonga" Then GetCountryCode = "TO"
        If strCountry = "Trinidad & Tobago" Then GetCountryCode = "TT"
        If strCountry = "Tunisia" Then GetCountryCode = "TN"
        If strCountry = "Turkey" Then GetCountryCode = "TR"
        If strCountry = "Turkmenistan" Then GetCountryCode = "TM"
        If strCountry = "Turks & Caicos Islands" Then GetCountryCode = "TC"
        If strCountry = "Tuvalu" Then GetCountryCode = "TV"
        If strCountry = "Uganda" Then GetCountryCode = "UG"
        If strCountry = "Ukraine" Then GetCountryCode = "UA"
        If strCountry = "United Arab Emirates" Then GetCountryCode = "AE"
        If strCountry = "United Kingdom" Then GetCountryCode = "UK"
        If strCountry = "United States of America" Then GetCountryCode = "US"
        If strCountry = "Uruguay" Then GetCountryCode = "UY"
        If strCountry = "Uzbekistan" Then GetCountryCode = "UZ"
        If strCountry = "Vanuatu" Then GetCountryCode = "VU"
        If strCountry = "Venezuela" Then GetCountryCode = "VE"
        If strCountry = "Vietnam" Then GetCountryCode = "VN"
        If strCountry = "Wake Island" Then GetCountryCode = "WK"
        If strCountry = "Western Sahara" Then GetCountryCode = "EH"
        If strCountry = "Yemen" Then GetCountryCode = "YE"
        If strCountry = "Zambia" Then GetCountryCode = "ZM"
        If strCountry = "Zimbabwe" Then GetCountryCode = "ZW"
    End Function

    ''' <summary>
    ''' Maps a US state or territory name to "US" plus its two-letter postal abbreviation, for
    ''' example "Texas" to "USTX". Matching is exact, every test runs, and an unknown or misspelled
    ''' name returns Nothing. The District of Columbia, Guam, Puerto Rico and the U.S. Virgin
    ''' Islands share the same format.
    ''' </summary>
    Public Function GetStateCode(ByVal strState As String) As String
        ' Empty input leaves through Exit Function before any test, so it returns Nothing, the
        ' same as an unknown name. Callers in this module call it only when the state is
        ' non-empty.
        If strState = "" Then Exit Function

        ' Each code is four characters, and callers drop the first two with Mid(…, 3). A new entry
        ' must keep the "US" prefix, or those callers will cut off the wrong characters.
        If strState = "Alabama" Then GetStateCode = "USAL"
        If strState = "Alaska" Then GetStateCode = "USAK"

        If strState = "Arizona" Then GetStateCode = "USAZ"
        If strState = "Arkansas" Then GetStateCode = "USAR"
        If strState = "California" Then GetStateCode = "USCA"
        If strState = "Colorado" Then GetStateCode = "USCO"
        If strState = "Connecticut" Then GetStateCode = "USCT"
        If strState = "Delaware" Then GetStateCode = "USDE"
        If strState = "District of Columbia" Then GetStateCode = "USDC"
        If strState = "Florida" Then GetStateCode = "USFL"
        If strState = "Georgia" Then GetStateCode = "USGA"
        If strState = "Guam" Then GetStateCode = "USGU"
        If strState = "Hawaii" Then GetStateCode = "USHI"
        If strState = "Idaho" Then GetStateCode = "USID"
        If strState = "Illinois" Then GetStateCode = "USIL"
        If strState = "Indiana" Then GetStateCode = "USIN"
        If strState = "Iowa" Then GetStateCode = "USIA"
        If strState = "Kansas" Then GetStateCode = "USKS"
        If strState = "Kentucky" Then GetStateCode = "USKY"
        If strState = "Louisiana" Then GetStateCode = "USLA"
        If strState = "Maine" Then GetStateCode = "USME"
        If strState = "Maryland" Then GetStateCode = "USMD"
        If strState = "Massachusetts" Then GetStateCode = "USMA"
        If strState = "Michigan" Then GetStateCode = "USMI"
        If strState = "Minnesota" Then GetStateCode = "USMN"
        If strState = "Mississippi" Then GetStateCode = "USMS"
        If strState = "Missouri" Then GetStateCode = "USMO"
        If strState = "Montana" Then GetStateCode = "USMT"
        If strState = "Nebraska" Then GetStateCode = "USNE"
        If strState = "Nevada" Then GetStateCode = "USNV"
        If strState = "New Hampshire" Then GetStateCode = "USNH"
        If strState = "New Jersey" Then GetStateCode = "USNJ"
        If strState = "New Mexico" Then GetStateCode = "USNM"
        If strState = "New York" Then GetStateCode = "USNY"
        If strState = "North Carolina" Then GetStateCode = "USNC"
        If strState = "North Dakota" Then GetStateCode = "USND"
        If strState = "Ohio" Then GetStateCode = "USOH"
        If strState = "Oklahoma" Then GetStateCode = "USOK"
        If strState = "Oregon" Then GetStateCode = "USOR"
        If strState = "Pennsylvania" Then GetStateCode = "USPA"
        If strState = "Puerto Rico" Then GetStateCode = "USPR"
        If strState = "Rhode Island" Then GetStateCode = "USRI"
        If strState = "South Carolina" Then GetStateCode = "USSC"
        If strState = "South Dakota" Then GetStateCode = "USSD"
        If strState = "Tennessee" Then GetStateCode = "USTN"
        If strState = "Texas" Then GetStateCode = "USTX"
        If strState = "Utah" Then GetStateCode = "USUT"
        If strState = "U.S. Virgin Islands" Then GetStateCode = "USVI"
        If strState = "Vermont" Then GetStateCode = "USVT"
        If strState = "Virginia" Then GetStateCode = "USVA"
        If strState = "Washington" Then GetStateCode = "USWA"
        If strState = "West Virginia" Then GetStateCode = "USWV"
        If strState = "Wisconsin" Then GetStateCode = "USWI"
    End Function

    ''' <summary>
    ''' Reads AppPath()\&lt;strFile&gt;.xml and fills a local forecast record by attribute position.
    ''' It then shifts the seven stored days so that day 1 is today and copies the result into
    ''' CurrentCityWeatherForecast through SetDay1ForecastDetails to SetDay7ForecastDetails. Last,
    ''' it points the strCurrent* fields at the home or preset slot named by strFile.
    ''' XmlDocument.Load throws if the file is missing or not well-formed, and nothing here catches
    ''' it, so the caller sees the exception with no global changed.
    ''' </summary>
    Public Sub LoadCityForecast(ByVal strFile As String)

        ' Local record filled only from the file. A field whose position is absent from the file
        ' is never assigned here.
        Dim aFcast As tForecastRecord

        Dim i As Integer
        'Stub string set to hold data that conditions calls for to export
        Dim MetNodes As XmlNodeList
        Dim Met As XmlNode

        Dim Setting As XmlAttribute
        Dim doc As New XmlDocument()

        ' The path is the program folder, a backslash and the bare name with ".xml" added. Callers
        ' therefore pass names like "homeforecast", which must match both the Select Case below
        ' and the name given to SaveForecastsToFile.
        doc.Load(AppPath() + "\" + strFile + ".xml")

        ' strImport is reset for each load. It then collects one "Name: Value" line per attribute,
        ' with a blank line after each element, so after the call it holds a text dump of this
        ' file only.
        strImport = String.Empty

        'create the nodes necessary to Read xml files
        MetNodes = doc.GetElementsByTagName("Setting")

        ' i counts attributes across the whole document and is not reset per element, so the
        ' mapping depends only on overall order. SaveForecastsToFile writes one attribute per
        ' Setting element, which makes i the element index: 0 is LocationId, 1 is ExportDate, then
        ' nine per day starting at 2. Attribute names are never compared, so a renamed attribute
        ' still loads, but a reordered one lands in the wrong field.
        i = 0
        For Each Met In MetNodes
            'node, within the met node
            'Stub is the variable assigned to met and attributes
            For Each Setting In Met.Attributes
                strImport += Setting.Name + ": " + Setting.Value + vbCrLf

                If i = 0 Then aFcast.LocationId = Setting.Value
                If i = 1 Then aFcast.ExportDate = Setting.Value
                ' Each day's nine values start at index 2 + 9 × (day − 1), in the order High, Low,
                ' Sky, UVIdx, Sunrise, Sunset, Moonrise, Moonset, Moonphase. Example: Day3High is
                ' 2 + 9 × 2 = 20, and Day7Moonphase is 2 + 9 × 6 + 8 = 64. Attributes past 64 are
                ' counted and echoed to strImport but not stored.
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


        ' ExportDate is read as a day-of-year number, not a date: CInt converts it, and a
        ' non-numeric value throws InvalidCastException. When it is empty the whole block is
        ' skipped, and CurrentCityWeatherForecast and boolCurrentData keep their previous values.
        If aFcast.ExportDate <> "" Then
            ' Handles the year boundary. When today is one of the first six days and the file was
            ' exported on day 359 or later, adding 365 moves today's number into the previous
            ' year's numbering. Example: export day 362 and today the 3rd of January in an
            ' unlisted year give 3 + 365 = 368, a difference of 6. VB's And evaluates both sides,
            ' so CInt runs even when the first test fails.
            If intDayOfYear < 7 And CInt(aFcast.ExportDate) > 358 Then

                'Add a year into the intDayOfYear variable
                intDayOfYear = intDayOfYear + 365


                ' In the years listed here one more day is added, so the previous year counts as
                ' 366 days. Example: export day 364 and today day 2 give 2 + 365 + 1 = 368, a
                ' difference of 4. Each listed year is the one after a year in GetDayOfYear's
                ' list, because this adjustment concerns the year before.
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
                ' The difference d, days since export, sets the shift: slot n receives stored day
                ' n + d while n + d ≤ 7, and each later slot gets nine "--" strings. With d = 0,
                ' all seven stored days are used unchanged. Each branch recomputes the difference,
                ' and at most one branch matches.
                SetDay1ForecastDetails(aFcast.Day1High, aFcast.Day1Low, aFcast.Day1Moonphase, aFcast.Day1Moonrise, aFcast.Day1Moonset, aFcast.Day1Sky, aFcast.Day1Sunrise, aFcast.Day1Sunset, aFcast.Day1UVIdx)
                SetDay2ForecastDetails(aFcast.Day2High, aFcast.Day2Low, aFcast.Day2Moonphase, aFcast.Day2Moonrise, aFcast.Day2Moonset, aFcast.Day2Sky, aFcast.Day2Sunrise, aFcast.Day2Sunset, aFcast.Day2UVIdx)
                SetDay3ForecastDetails(aFcast.Day3High, aFcast.Day3Low, aFcast.Day3Moonphase, aFcast.Day3Moonrise, aFcast.Day3Moonset, aFcast.Day3Sky, aFcast.Day3Sunrise, aFcast.Day3Sunset, aFcast.Day3UVIdx)
                SetDay4ForecastDetails(aFcast.Day4High, aFcast.Day4Low, aFcast.Day4Moonphase, aFcast.Day4Moonrise, aFcast.Day4Moonset, aFcast.Day4Sky, aFcast.Day4Sunrise, aFcast.Day4Sunset, aFcast.Day4UVIdx)
                SetDay5ForecastDetails(aFcast.Day5High, aFcast.Day5Low, aFcast.Day5Moonphase, aFcast.Day5Moonrise, aFcast.Day5Moonset, aFcast.Day5Sky, aFcast.Day5Sunrise, aFcast.Day5Sunset, aFcast.Day5UVIdx)
                SetDay6ForecastDetails(aFcast.Day6High, aFcast.Day6Low, aFcast.Day6Moonphase, aFcast.Day6Moonrise, aFcast.Day6Moonset, aFcast.Day6Sky, aFcast.Day6Sunrise, aFcast.Day6Sunset, aFcast.Day6UVIdx)
                SetDay7ForecastDetails(aFcast.Day7High, aFcast.Day7Low, aFcast.Day7Moonphase, aFcast.Day7Moonrise, aFcast.Day7Moonset, aFcast.Day7Sky, aFcast.Day7Sunrise, aFcast.Day7Sunset, aFcast.Day7UVIdx)
                ' boolCurrentData is set True for differences 0 to 6 and False only past 6. A
                ' negative difference matches no branch, so neither the forecast nor the flag is
                ' touched. That happens when ExportDate is later than today's number without the
                ' year wrap.
                boolCurrentData = True
            End If
            If intDayOfYear - CInt(aFcast.ExportDate) = 1 Then
                SetDay1ForecastDetails(aFcast.Day2High, aFcast.Day2Low, aFcast.Day2Moonphase, aFcast.Day2Moonrise, aFcast.Day2Moonset, aFcast.Day2Sky, aFcast.Day2Sunrise, aFcast.Day2Sunset, aFcast.Day2UVIdx)
                SetDay2ForecastDetails(aFcast.Day3High, aFcast.Day3Low, aFcast.Day3Moonphase, aFcast.Day3Moonrise, aFcast.Day3Moonset, aFcast.Day3Sky, aFcast.Day3Sunrise, aFcast.Day3Sunset, aFcast.Day3UVIdx)
                SetDay3ForecastDetails(aFcast.Day4High, aFcast.Day4Low, aFcast.Day4Moonphase, aFcast.Day4Moonrise, aFcast.Day4Moonset, aFcast.Day4Sky, aFcast.Day4Sunrise, aFcast.Day4Sunset, aFcast.Day4UVIdx)
                SetDay4ForecastDetails(aFcast.Day5High, aFcast.Day5Low, aFcast.Day5Moonphase, aFcast.Day5Moonrise, aFcast.Day5Moonset, aFcast.Day5Sky, aFcast.Day5Sunrise, aFcast.Day5Sunset, aFcast.Day5UVIdx)
                SetDay5ForecastDetails(aFcast.Day6High, aFcast.Day6Low, aFcast.Day6Moonphase, aFcast.Day6Moonrise, aFcast.Day6Moonset, aFcast.Day6Sky, aFcast.Day6Sunrise, aFcast.Day6Sunset, aFcast.Day6UVIdx)
                SetDay6ForecastDetails(aFcast.Day7High, aFcast.Day7Low, aFcast.Day7Moonphase, aFcast.Day7Moonrise, aFcast.Day7Moonset, aFcast.Day7Sky, aFcast.Day7Sunrise, aFcast.Day7Sunset, aFcast.Day7UVIdx)
                ' SetDayN takes High, Low, Moonphase, Moonrise, Moonset, Sky, Sunrise, Sunset,
                ' UVIdx, which is not the file order, so each call passes the fields by name in
                ' that order. A placeholder row is nine "--" strings.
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
                ' With a difference of 3, stored days 4 to 7 become days 1 to 4, and days 5 to 7
                ' show "--".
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
            ' More than six days since export means no stored day is today or later, so every slot
            ' shows "--" and boolCurrentData becomes False.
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


        ' Picks the slot that describes this file by exact file name. There is no Case Else, so
        ' for any other name the strCurrent* fields keep what an earlier load set, even though the
        ' forecast above may already have been replaced from this file. strCurrentCityState is
        ' still rebuilt below from those unchanged fields.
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

        ' GetStateCode returns a code such as "USTX", and Mid(..., 3) drops the two-letter prefix, so
        ' a city with state "Texas" becomes "City, TX". GetCityState applies the same rule.
        If strCurrentState <> "" Then
            ' An unrecognised state name makes GetStateCode return Nothing, and this line then
            ' yields the city followed by a bare ", ".
            strCurrentCityState = strCurrentCity + ", " + Mid(GetStateCode(strCurrentState), 3)
        Else : strCurrentCityState = strCurrentCity
        End If

    End Sub

    ''' <summary>
    ''' Reads AppPath()\&lt;strFile&gt;.xml in the layout SaveConditionsToFile writes. It copies the
    ''' values into CurrentCityWeatherConditions only when ExportDate is within 12 hours of now;
    ''' otherwise it keeps the station id and export time and replaces every reading with "--".
    ''' boolShowCurrentConditions records which case ran. Unlike LoadCityForecast it does not change
    ''' the strCurrent* fields, so they stay on the slot the last forecast load chose.
    ''' </summary>
    Public Sub LoadCityConditions(ByVal strFile As String)

        Dim aCond As tConditionsRecord

        Dim i As Integer
        'Stub string set to hold data that conditions calls for to export
        Dim MetNodes As XmlNodeList
        Dim Met As XmlNode

        Dim Setting As XmlAttribute
        Dim doc As New XmlDocument()

        ' Uses the same path rule as LoadCityForecast and fails the same way: a missing or
        ' malformed file throws from Load before strImport or any global is touched.
        doc.Load(AppPath() + "\" + strFile + ".xml")

        strImport = String.Empty

        'create the nodes necessary to Read xml files
        MetNodes = doc.GetElementsByTagName("Setting")

        ' Positions 0 to 14 follow the write order of SaveConditionsToFile exactly. Index 0 is
        ' written under the name ConditionsId but stored as StationId, which works only because
        ' names are ignored. Attributes beyond 14 are echoed into strImport and otherwise dropped.
        i = 0
        For Each Met In MetNodes
            'node, within the met node
            'Stub is the variable assigned to met and attributes
            For Each Setting In Met.Attributes
                strImport += Setting.Name + ": " + Setting.Value + vbCrLf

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


        ' An empty ExportDate skips everything below, so CurrentCityWeatherConditions and
        ' boolShowCurrentConditions keep the previous city's values. A non-empty value must parse
        ' with CDate under the current culture, and an unparseable one throws.
        ' SaveConditionsToFile writes it with CStr(Now()), which parses back when the culture is
        ' the same at save and load.
        If aCond.ExportDate <> "" Then
            'Do not show the current conditions if they are > 13 hours long
            'Take date data is exported and make sure it's current, 
            'if not return empty
            If Math.Abs(DateDiff(DateInterval.Hour, CDate(aCond.ExportDate), Now())) < 13 Then
                ' within 12 hours, do something
                CurrentCityWeatherConditions.StationId = aCond.StationId
                ' Math.Abs makes the test symmetric, so a timestamp up to 12 hours in the future
                ' also counts as current. Example: exported 5 hours ago gives a difference of 5
                ' and the values are copied; 13 or more hours takes the branch below. Fields are
                ' copied one by one, so a new member of the record needs its own line in both
                ' branches.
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

                boolShowCurrentConditions = True
            Else : ' NOT within 12 hours ... unknownConditions

                ' In the stale branch StationId and ExportDate keep the file's values, while every
                ' reading becomes "--", the same placeholder LoadCityForecast uses for missing
                ' days.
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

    ''' <summary>
    ''' Clears the six per-slot change flags. GetCitySettings calls it first, so reloading
    ''' config.xml also clears any pending change marks. No method in this module sets these flags
    ''' to True.
    ''' </summary>
    Public Sub BoolsFalse()
        boolHomeChanged = False
        boolPreset1Changed = False
        boolPreset2Changed = False
        boolPreset3Changed = False
        boolPreset4Changed = False
        boolPreset5Changed = False
    End Sub

    ''' <summary>
    ''' Reads AppPath()\config.xml into the home and preset fields and the three preferences, then
    ''' rebuilds each slot's city-state display string. Values are taken by position across all
    ''' Setting attributes: five per slot, in the order City, State, Country, LocationId,
    ''' CurrCondId, then the preferences at 30 to 32. SaveCitySettings writes the same sequence. If
    ''' the file has fewer than 33 attributes, the later fields keep whatever they held before the
    ''' call rather than being cleared.
    ''' </summary>
    Public Sub GetCitySettings()


        BoolsFalse()
        Dim i As Integer
        'Stub string set to hold data that conditions calls for to export
        Dim MetNodes As XmlNodeList
        Dim Met As XmlNode

        Dim Setting As XmlAttribute
        Dim doc As New XmlDocument()

        ' A missing or malformed config.xml throws here after BoolsFalse has run, so the change
        ' flags end up cleared even though no settings were loaded.
        doc.Load(AppPath() + "\config.xml")

        strImport = String.Empty

        'create the nodes necessary to Read xml files
        MetNodes = doc.GetElementsByTagName("Setting")

        ' Slot k, 0 for home and 1 to 5 for the presets, starts at index 5 × k. Example:
        ' Preset3LocationId is 5 × 3 + 3 = 18. Adding a new per-slot field means renumbering every
        ' later test here and moving the matching write in SaveCitySettings.
        i = 0
        For Each Met In MetNodes
            'node, within the met node
            'Stub is the variable assigned to met and attributes
            For Each Setting In Met.Attributes
                strImport += Setting.Name + ": " + Setting.Value + vbCrLf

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

        ' Display strings are rebuilt only after the loop, when each slot's city and state are
        ' both final. A slot with an empty state yields just the city, and an empty city with
        ' state "Texas" yields ", TX".
        strHomeCityState = GetCityState(strHomeCity, strHomeState)
        strPreset1CityState = GetCityState(strPreset1City, strPreset1State)
        strPreset2CityState = GetCityState(strPreset2City, strPreset2State)
        strPreset3CityState = GetCityState(strPreset3City, strPreset3State)
        strPreset4CityState = GetCityState(strPreset4City, strPreset4State)
        strPreset5CityState = GetCityState(strPreset5City, strPreset5State)

    End Sub

    ''' <summary>
    ''' Builds the "City, XX" label for a slot. Example: ("Dallas", "Texas") gets "USTX" from
    ''' GetStateCode, Mid from the third character gives "TX", and the result is "Dallas, TX".
    ''' ("Paris", "") gives "Paris". A state name missing from GetStateCode's table gives "Paris, "
    ''' with nothing after the comma. LoadCityForecast builds strCurrentCityState with the same
    ''' expression inline instead of calling this.
    ''' </summary>
    Public Function GetCityState(ByVal aCity As String, ByVal aState As String) As String
        If aState <> "" Then
            GetCityState = aCity + ", " + Mid(GetStateCode(aState), 3)
        Else
            GetCityState = aCity
        End If
    End Function

    ''' <summary>
    ''' Writes tTemporaryConditionsRecord to AppPath()\&lt;strFilename&gt;.xml as a Content element
    ''' holding one Setting element per value, in the order LoadCityConditions reads them by index.
    ''' FileMode.Create truncates an existing file, so no separate delete is needed. ExportDate is
    ''' not taken from the record; the current time is written instead, so the 12-hour test in
    ''' LoadCityConditions measures time since this save.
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

        ' Each value gets its own Setting element with one attribute. The loaders count
        ' attributes, not elements, so any change to this sequence shifts every later field. The
        ' attribute names are only for people reading the file.
        Xw.WriteStartElement("Setting")
        ' StationId is written under the name ConditionsId; LoadCityConditions still reads it back
        ' into StationId because it is first.
        Xw.WriteAttributeString("ConditionsId", tTemporaryConditionsRecord.StationId)
        Xw.WriteEndElement()

        Xw.WriteStartElement("Setting")
        ' CStr(Now()) formats with the current culture, and LoadCityConditions parses it back with
        ' CDate, so both need the same culture setting for the time to be read correctly.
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

        ' Closes the Content root. WriteStartDocument is never called, so the file has no XML
        ' declaration, which XmlDocument.Load accepts. Closing the writer flushes it before the
        ' stream is closed.
        Xw.WriteEndElement()
        ' Write the XML to file and close the sw.
        Xw.Close()
        sw.Close()

    End Sub
    ''' <summary>
    ''' Writes tTemporaryForecastRecord to AppPath()\&lt;strFileName&gt;.xml in the fixed order
    ''' LoadCityForecast expects: LocationId, ExportDate, then nine values for each of days 1 to 7,
    ''' 65 Setting elements in all. ExportDate is written as stored in the record, so it must
    ''' already be the day-of-year number that LoadCityForecast passes to CInt. File.Delete does
    ''' nothing when the file is absent, and FileMode.Create would truncate it anyway.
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
        ' Unlike SaveConditionsToFile, this keeps the record's own ExportDate, so the day shift in
        ' LoadCityForecast counts from the value set in the record, not from the time of this
        ' save.
        Xw.WriteAttributeString("ExportDate", tTemporaryForecastRecord.ExportDate)
        Xw.WriteEndElement()

        'Day 1
        Xw.WriteStartElement("Setting")
        ' The nine per-day values follow the order High, Low, Sky, UVIdx, Sunrise, Sunset,
        ' Moonrise, Moonset, Moonphase, matching the index table in LoadCityForecast. This is not
        ' the parameter order of the SetDayN methods.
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


        ' Closes the Content root. Xw.Close flushes the buffered XML to the stream, then sw.Close
        ' releases the file.
        Xw.WriteEndElement()
        ' Write the XML to file and close the sw.
        Xw.Close()
        sw.Close()

    End Sub

    ''' <summary>
    ''' Rewrites AppPath()\config.xml from the home and preset fields and the three preferences, as
    ''' 33 Setting elements under a Cities root. GetCitySettings never checks the root name, because
    ''' GetElementsByTagName finds Setting elements at any depth. The write order is the contract:
    ''' GetCitySettings maps index 0 to HomeCity, 5 to Preset1City and so on, so reordering these
    ''' blocks scrambles the slots on the next load. The derived CityState fields are not saved.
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
        ' The attribute name HomeCurrentCondId differs from the field name strHomeCurrCondId; only
        ' position links them when the file is read back.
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
        ' The preferences follow all five presets at positions 30 to 32. A slot or field inserted
        ' before them moves these positions in GetCitySettings as well.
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
    ''' Copies nine strings into the Day1 fields of CurrentCityWeatherForecast. LoadCityForecast is
    ''' the only caller in this module and passes either a shifted stored day or nine "--". The
    ''' parameters run High, Low, then the other seven in alphabetical order, not in file order, so
    ''' arguments must be matched by name.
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

    ''' <summary>
    ''' Same as SetDay1ForecastDetails, for the Day2 fields. It receives stored day 2 + d while that
    ''' is at most 7, otherwise "--". Example: two days after export it gets stored day 4.
    ''' </summary>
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

    ''' <summary>
    ''' Fills the Day3 fields. With a difference of 3 it receives stored day 6, with 4 stored day 7,
    ''' and from 5 on only "--".
    ''' </summary>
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

    ''' <summary>
    ''' Fills the Day4 fields with stored day 4 + d for d up to 3. Example: d = 3 gives stored day
    ''' 7, and any larger difference gives "--".
    ''' </summary>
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

    ''' <summary>
    ''' Fills the Day5 fields with stored day 5 + d for d up to 2. From a difference of 3 on it
    ''' receives "--".
    ''' </summary>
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

    ''' <summary>
    ''' Fills the Day6 fields with stored day 6 or 7 when the difference is 0 or 1, and with "--"
    ''' for any larger difference.
    ''' </summary>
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

    ''' <summary>
    ''' Fills the Day7 fields. Only a difference of 0 gives real data, stored day 7, so this is the
    ''' first slot to show "--" as the stored forecast ages.
    ''' </summary>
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
        ' Each case holds the total days of the months before the current one, with February
        ' counted as 28. Example: December gives 334, so 31 December gives 365 in an unlisted
        ' year, and 1 January gives 0 + 1 = 1. Month(Now()) returns 1 to 12, so exactly one case
        ' matches.
        Select Case Month(Now())
            Case Is = 1
                intDayOfYear = 0
            Case Is = 2
                intDayOfYear = 31
            Case Is = 3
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
            ' The extra day applies only from March, because January and February dates come
            ' before any 29 February. Example: 1 March in a listed year gives 59 + 1 + 1 = 61.
            ' Years outside the list count as 365-day years; LoadCityForecast keeps its own,
            ' separate year list for the wrap.
            Select Case Year(Now())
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

        ' Today's day of the month is added last, so the result runs from 1 to 365, or to 366 on
        ' 31 December of a listed year. Month, year and day each come from their own call to
        ' Now().
        intDayOfYear = intDayOfYear + DateAndTime.Day(Now())

    End Sub

End Module
