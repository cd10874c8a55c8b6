Partial Public Class frmPrefs
	Inherits System.Windows.Forms.Form
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Friend WithEvents rdoPressureMB As System.Windows.Forms.RadioButton
	Friend WithEvents rdoPressureIN As System.Windows.Forms.RadioButton
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents rdoWindKPH As System.Windows.Forms.RadioButton
	Friend WithEvents rdoWindMPH As System.Windows.Forms.RadioButton
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents rdoTempCelsius As System.Windows.Forms.RadioButton
	Friend WithEvents rdoTempFahrenheit As System.Windows.Forms.RadioButton
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents btnDone As System.Windows.Forms.Button
	Private Sub InitializeComponent()
		Me.btnDone = New System.Windows.Forms.Button
		Me.rdoPressureMB = New System.Windows.Forms.RadioButton
		Me.rdoPressureIN = New System.Windows.Forms.RadioButton
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.Label3 = New System.Windows.Forms.Label
		Me.rdoWindKPH = New System.Windows.Forms.RadioButton
		Me.rdoWindMPH = New System.Windows.Forms.RadioButton
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.Label2 = New System.Windows.Forms.Label
		Me.rdoTempCelsius = New System.Windows.Forms.RadioButton
		Me.rdoTempFahrenheit = New System.Windows.Forms.RadioButton
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.MainMenu1 = New System.Windows.Forms.MainMenu
		'btnDone
		'
		Me.btnDone.Location = New System.Drawing.Point(176, 240)
		Me.btnDone.Size = New System.Drawing.Size(56, 22)
		Me.btnDone.Text = "Done"
		'rdoPressureMB
		'
		Me.rdoPressureMB.Location = New System.Drawing.Point(132, 22)
		Me.rdoPressureMB.Size = New System.Drawing.Size(80, 20)
		Me.rdoPressureMB.Text = "Millibars"
		'rdoPressureIN
		'
		Me.rdoPressureIN.Location = New System.Drawing.Point(8, 22)
		Me.rdoPressureIN.Size = New System.Drawing.Size(128, 20)
		Me.rdoPressureIN.Text = "Inches of mercury"
		'Panel3
		'
		Me.Panel3.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Panel3.Controls.Add(Me.Label3)
		Me.Panel3.Controls.Add(Me.rdoPressureMB)
		Me.Panel3.Controls.Add(Me.rdoPressureIN)
		Me.Panel3.Location = New System.Drawing.Point(0, 168)
		Me.Panel3.Size = New System.Drawing.Size(240, 44)
		'Label3
		'
		Me.Label3.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.Label3.Location = New System.Drawing.Point(4, 4)
		Me.Label3.Size = New System.Drawing.Size(224, 20)
		Me.Label3.Text = "Barometric Pressure"
		'rdoWindKPH
		'
		Me.rdoWindKPH.Location = New System.Drawing.Point(132, 22)
		Me.rdoWindKPH.Size = New System.Drawing.Size(96, 20)
		Me.rdoWindKPH.Text = "Kilometers"
		'rdoWindMPH
		'
		Me.rdoWindMPH.Location = New System.Drawing.Point(8, 22)
		Me.rdoWindMPH.Size = New System.Drawing.Size(112, 20)
		Me.rdoWindMPH.Text = "Miles"
		'Panel2
		'
		Me.Panel2.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Panel2.Controls.Add(Me.Label2)
		Me.Panel2.Controls.Add(Me.rdoWindKPH)
		Me.Panel2.Controls.Add(Me.rdoWindMPH)
		Me.Panel2.Location = New System.Drawing.Point(0, 104)
		Me.Panel2.Size = New System.Drawing.Size(240, 44)
		'Label2
		'
		Me.Label2.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.Label2.Location = New System.Drawing.Point(4, 4)
		Me.Label2.Size = New System.Drawing.Size(192, 20)
		Me.Label2.Text = "Distance"
		'rdoTempCelsius
		'
		Me.rdoTempCelsius.Location = New System.Drawing.Point(132, 22)
		Me.rdoTempCelsius.Size = New System.Drawing.Size(80, 20)
		Me.rdoTempCelsius.Text = "Celsius"
		'rdoTempFahrenheit
		'
		Me.rdoTempFahrenheit.Location = New System.Drawing.Point(8, 22)
		Me.rdoTempFahrenheit.Size = New System.Drawing.Size(80, 20)
		Me.rdoTempFahrenheit.Text = "Fahrenheit"
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Controls.Add(Me.rdoTempCelsius)
		Me.Panel1.Controls.Add(Me.rdoTempFahrenheit)
		Me.Panel1.Location = New System.Drawing.Point(0, 40)
		Me.Panel1.Size = New System.Drawing.Size(240, 44)
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
		Me.Label1.Location = New System.Drawing.Point(4, 4)
		Me.Label1.Size = New System.Drawing.Size(192, 16)
		Me.Label1.Text = "Temperature"
		'Label4
		'
		Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
		Me.Label4.ForeColor = System.Drawing.Color.Black
		Me.Label4.Size = New System.Drawing.Size(112, 20)
		Me.Label4.Text = "Preferences"
		'frmPrefs
		'
		Me.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Panel3)
		Me.Controls.Add(Me.Panel2)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.btnDone)
		Me.Menu = Me.MainMenu1
		Me.MinimizeBox = False
		Me.Text = "Weather Center"
	End Sub
End Class
