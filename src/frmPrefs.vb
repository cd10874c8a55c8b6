' Lets the user choose temperature, wind speed and pressure units with three pairs of radio
' buttons. On load the shared preference strings select the matching buttons. Done or closing the
' form writes the checked choices back as short codes ("F"/"C", "mph"/"kph", "in"/"mb") and calls
' SaveCitySettings.
Option Strict Off
Option Explicit On
Public Class frmPrefs
	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	Private Sub frmPrefs_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Any value other than "F" checks Celsius, so an unset preference falls back to the second
		' button; the wind and pressure checks work the same way.
		If strTempPref = "F" Then
			rdoTempFahrenheit.Checked = True
		Else
			rdoTempCelsius.Checked = True
		End If
		If strWindspeedPref = "mph" Then
			rdoWindMPH.Checked = True
		Else
			rdoWindKPH.Checked = True
		End If
		If strPressurePref = "in" Then
			rdoPressureIN.Checked = True
		Else
			rdoPressureMB.Checked = True
		End If
	End Sub
	
	Private Sub btnDone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDone.Click
		If rdoTempFahrenheit.Checked Then
			strTempPref = "F"
		End If
		If rdoTempCelsius.Checked Then
			strTempPref = "C"
		End If
		If rdoWindMPH.Checked Then
			strWindspeedPref = "mph"
		End If
		If rdoWindKPH.Checked Then
			strWindspeedPref = "kph"
		End If
		If rdoPressureIN.Checked Then
			strPressurePref = "in"
		End If
		If rdoPressureMB.Checked Then
			strPressurePref = "mb"
		End If
		' Me.Close raises the Closed handler, which stores the same values and saves again.
		SaveCitySettings()
		Me.Close()
	End Sub
	
	Private Sub LandscapeMode()
		Panel1.Location = New System.Drawing.Point(40, 20)
		Panel2.Location = New System.Drawing.Point(40, 65)
		Panel3.Location = New System.Drawing.Point(40, 110)
		btnDone.Location = New System.Drawing.Point(255, 161)
	End Sub
	
	Private Sub frmPrefs_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		' This tests the screen, not the form; in portrait nothing moves, so the panels keep their
		' designer positions.
		If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
			LandscapeMode()
		End If
	End Sub
	
	Private Sub frmPrefs_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' Closing without pressing Done still keeps the current choices.
        If rdoTempFahrenheit.Checked Then strTempPref = "F"
        If rdoTempCelsius.Checked Then strTempPref = "C"
        If rdoWindMPH.Checked Then strWindspeedPref = "mph"
        If rdoWindKPH.Checked Then strWindspeedPref = "kph"
        If rdoPressureIN.Checked Then strPressurePref = "in"
        If rdoPressureMB.Checked Then strPressurePref = "mb"
        SaveCitySettings()
        Me.Close()
		
	End Sub
End Class
