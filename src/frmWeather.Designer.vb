Partial Public Class frmWeather
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bmpWeather1 As System.Windows.Forms.PictureBox
    Friend WithEvents bmpWeather7 As System.Windows.Forms.PictureBox
    Friend WithEvents bmpWeather6 As System.Windows.Forms.PictureBox
    Friend WithEvents bmpWeather5 As System.Windows.Forms.PictureBox
    Friend WithEvents bmpWeather4 As System.Windows.Forms.PictureBox
    Friend WithEvents bmpWeather3 As System.Windows.Forms.PictureBox
    Friend WithEvents bmpWeather2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlDownload As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHomeCity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreset1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreset2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreset3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreset4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPreset5 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModifyCities As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrefs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAboutProgram As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAboutFentabex As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRegister As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmWeather))
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bmpWeather1 = New System.Windows.Forms.PictureBox()
        Me.bmpWeather7 = New System.Windows.Forms.PictureBox()
        Me.bmpWeather6 = New System.Windows.Forms.PictureBox()
        Me.bmpWeather5 = New System.Windows.Forms.PictureBox()
        Me.bmpWeather4 = New System.Windows.Forms.PictureBox()
        Me.bmpWeather3 = New System.Windows.Forms.PictureBox()
        Me.bmpWeather2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlDownload = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuHomeCity = New System.Windows.Forms.MenuItem()
        Me.mnuPreset1 = New System.Windows.Forms.MenuItem()
        Me.mnuPreset2 = New System.Windows.Forms.MenuItem()
        Me.mnuPreset3 = New System.Windows.Forms.MenuItem()
        Me.mnuPreset4 = New System.Windows.Forms.MenuItem()
        Me.mnuPreset5 = New System.Windows.Forms.MenuItem()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuUpdate = New System.Windows.Forms.MenuItem()
        Me.mnuModifyCities = New System.Windows.Forms.MenuItem()
        Me.mnuPrefs = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuAboutProgram = New System.Windows.Forms.MenuItem()
        Me.mnuAboutFentabex = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuRegister = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.DarkOrange
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Controls.Add(Me.bmpWeather1)
        Me.pnlMain.Controls.Add(Me.bmpWeather7)
        Me.pnlMain.Controls.Add(Me.bmpWeather6)
        Me.pnlMain.Controls.Add(Me.bmpWeather5)
        Me.pnlMain.Controls.Add(Me.bmpWeather4)
        Me.pnlMain.Controls.Add(Me.bmpWeather3)
        Me.pnlMain.Controls.Add(Me.bmpWeather2)
        Me.pnlMain.Controls.Add(Me.PictureBox1)
        Me.pnlMain.Size = New System.Drawing.Size(246, 272)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(-3, -20)
        Me.Label1.Size = New System.Drawing.Size(100, 14)
        Me.Label1.Text = "Chicago, IL"
        '
        'bmpWeather1
        '
        Me.bmpWeather1.Location = New System.Drawing.Point(8, 36)
        Me.bmpWeather1.Size = New System.Drawing.Size(32, 32)
        '
        'bmpWeather7
        '
        Me.bmpWeather7.Location = New System.Drawing.Point(160, 234)
        Me.bmpWeather7.Size = New System.Drawing.Size(32, 32)
        '
        'bmpWeather6
        '
        Me.bmpWeather6.Location = New System.Drawing.Point(84, 234)
        Me.bmpWeather6.Size = New System.Drawing.Size(32, 32)
        '
        'bmpWeather5
        '
        Me.bmpWeather5.Location = New System.Drawing.Point(8, 234)
        Me.bmpWeather5.Size = New System.Drawing.Size(32, 32)
        '
        'bmpWeather4
        '
        Me.bmpWeather4.Location = New System.Drawing.Point(160, 182)
        Me.bmpWeather4.Size = New System.Drawing.Size(32, 32)
        '
        'bmpWeather3
        '
        Me.bmpWeather3.Location = New System.Drawing.Point(84, 182)
        Me.bmpWeather3.Size = New System.Drawing.Size(32, 32)
        '
        'bmpWeather2
        '
        Me.bmpWeather2.Location = New System.Drawing.Point(8, 182)
        Me.bmpWeather2.Size = New System.Drawing.Size(32, 32)
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Size = New System.Drawing.Size(302, 302)
        '
        'pnlDownload
        '
        Me.pnlDownload.Controls.Add(Me.ProgressBar1)
        Me.pnlDownload.Controls.Add(Me.PictureBox2)
        Me.pnlDownload.Location = New System.Drawing.Point(272, 0)
        Me.pnlDownload.Size = New System.Drawing.Size(246, 272)
        Me.pnlDownload.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(40, 104)
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Size = New System.Drawing.Size(302, 302)
        '
        'Timer1
        '
        Me.Timer1.Interval = 25
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.mnuHomeCity)
        Me.MenuItem1.MenuItems.Add(Me.mnuPreset1)
        Me.MenuItem1.MenuItems.Add(Me.mnuPreset2)
        Me.MenuItem1.MenuItems.Add(Me.mnuPreset3)
        Me.MenuItem1.MenuItems.Add(Me.mnuPreset4)
        Me.MenuItem1.MenuItems.Add(Me.mnuPreset5)
        Me.MenuItem1.Text = "Cities"
        '
        'mnuHomeCity
        '
        Me.mnuHomeCity.Text = "Home City: <Unassigned>"
        '
        'mnuPreset1
        '
        Me.mnuPreset1.Text = "1: <Unassigned>"
        '
        'mnuPreset2
        '
        Me.mnuPreset2.Text = "2: <Unassigned>"
        '
        'mnuPreset3
        '
        Me.mnuPreset3.Text = "3: <Unassigned>"
        '
        'mnuPreset4
        '
        Me.mnuPreset4.Text = "4: <Unassigned>"
        '
        'mnuPreset5
        '
        Me.mnuPreset5.Text = "5: <Unassigned>"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem3)
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.mnuUpdate)
        Me.MenuItem2.MenuItems.Add(Me.mnuModifyCities)
        Me.MenuItem2.MenuItems.Add(Me.mnuPrefs)
        Me.MenuItem2.Text = "Options"
        '
        'mnuUpdate
        '
        Me.mnuUpdate.Text = "Update Content"
        '
        'mnuModifyCities
        '
        Me.mnuModifyCities.Text = "Change Cities"
        '
        'mnuPrefs
        '
        Me.mnuPrefs.Text = "Preferences"
        '
        'MenuItem3
        '
        Me.MenuItem3.MenuItems.Add(Me.mnuAboutProgram)
        Me.MenuItem3.MenuItems.Add(Me.mnuAboutFentabex)
        Me.MenuItem3.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem3.MenuItems.Add(Me.mnuRegister)
        Me.MenuItem3.MenuItems.Add(Me.mnuHelp)
        Me.MenuItem3.Text = "About"
        '
        'mnuAboutProgram
        '
        Me.mnuAboutProgram.Text = "About Weather Center"
        '
        'mnuAboutFentabex
        '
        Me.mnuAboutFentabex.Text = "About fentabex, inc."
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "-"
        '
        'mnuRegister
        '
        Me.mnuRegister.Text = "Registration Info"
        '
        'mnuHelp
        '
        Me.mnuHelp.Text = "Help"
        '
        'frmWeather
        '
        Me.BackColor = System.Drawing.Color.OldLace
        Me.ClientSize = New System.Drawing.Size(514, 270)
        Me.Controls.Add(Me.pnlDownload)
        Me.Controls.Add(Me.pnlMain)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Weather Center"

    End Sub

End Class
