Partial Class frmSelectCity
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents btnPreset5 As System.Windows.Forms.Button
    Friend WithEvents btnPreset4 As System.Windows.Forms.Button
    Friend WithEvents btnPreset3 As System.Windows.Forms.Button
    Friend WithEvents btnPreset2 As System.Windows.Forms.Button
    Friend WithEvents btnPreset1 As System.Windows.Forms.Button
    Friend WithEvents btnHome As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlList As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lstCities As System.Windows.Forms.ListBox
    Friend WithEvents cboCountries As System.Windows.Forms.ComboBox
    Friend WithEvents cboUSStates As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents txtLookup As System.Windows.Forms.TextBox

    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSelectCity))
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.btnPreset5 = New System.Windows.Forms.Button()
        Me.btnPreset4 = New System.Windows.Forms.Button()
        Me.btnPreset3 = New System.Windows.Forms.Button()
        Me.btnPreset2 = New System.Windows.Forms.Button()
        Me.btnPreset1 = New System.Windows.Forms.Button()
        Me.btnHome = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlList = New System.Windows.Forms.Panel()
        Me.txtLookup = New System.Windows.Forms.TextBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.cboUSStates = New System.Windows.Forms.ComboBox()
        Me.cboCountries = New System.Windows.Forms.ComboBox()
        Me.lstCities = New System.Windows.Forms.ListBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.btnDone)
        Me.pnlMain.Controls.Add(Me.btnPreset5)
        Me.pnlMain.Controls.Add(Me.btnPreset4)
        Me.pnlMain.Controls.Add(Me.btnPreset3)
        Me.pnlMain.Controls.Add(Me.btnPreset2)
        Me.pnlMain.Controls.Add(Me.btnPreset1)
        Me.pnlMain.Controls.Add(Me.btnHome)
        Me.pnlMain.Controls.Add(Me.PictureBox1)
        Me.pnlMain.Size = New System.Drawing.Size(240, 272)
        '
        'btnDone
        '
        Me.btnDone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDone.Location = New System.Drawing.Point(173, 246)
        Me.btnDone.Size = New System.Drawing.Size(56, 22)
        Me.btnDone.Text = "Done"
        '
        'btnPreset5
        '
        Me.btnPreset5.Location = New System.Drawing.Point(173, 213)
        Me.btnPreset5.Size = New System.Drawing.Size(56, 22)
        Me.btnPreset5.Text = "Change"
        '
        'btnPreset4
        '
        Me.btnPreset4.Location = New System.Drawing.Point(173, 173)
        Me.btnPreset4.Size = New System.Drawing.Size(56, 22)
        Me.btnPreset4.Text = "Change"
        '
        'btnPreset3
        '
        Me.btnPreset3.Location = New System.Drawing.Point(173, 133)
        Me.btnPreset3.Size = New System.Drawing.Size(56, 22)
        Me.btnPreset3.Text = "Change"
        '
        'btnPreset2
        '
        Me.btnPreset2.Location = New System.Drawing.Point(173, 93)
        Me.btnPreset2.Size = New System.Drawing.Size(56, 22)
        Me.btnPreset2.Text = "Change"
        '
        'btnPreset1
        '
        Me.btnPreset1.Location = New System.Drawing.Point(173, 53)
        Me.btnPreset1.Size = New System.Drawing.Size(56, 22)
        Me.btnPreset1.Text = "Change"
        '
        'btnHome
        '
        Me.btnHome.Location = New System.Drawing.Point(173, 13)
        Me.btnHome.Size = New System.Drawing.Size(56, 22)
        Me.btnHome.Text = "Change"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Size = New System.Drawing.Size(302, 302)
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.txtLookup)
        Me.pnlList.Controls.Add(Me.btnClear)
        Me.pnlList.Controls.Add(Me.btnSave)
        Me.pnlList.Controls.Add(Me.cboUSStates)
        Me.pnlList.Controls.Add(Me.cboCountries)
        Me.pnlList.Controls.Add(Me.lstCities)
        Me.pnlList.Controls.Add(Me.PictureBox2)
        Me.pnlList.Location = New System.Drawing.Point(272, -1)
        Me.pnlList.Size = New System.Drawing.Size(240, 272)
        Me.pnlList.Visible = False
        '
        'txtLookup
        '
        Me.txtLookup.Location = New System.Drawing.Point(144, 192)
        Me.txtLookup.Size = New System.Drawing.Size(80, 22)
        Me.txtLookup.Text = ""
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(16, 232)
        Me.btnClear.Size = New System.Drawing.Size(56, 22)
        Me.btnClear.Text = "Clear"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(168, 232)
        Me.btnSave.Size = New System.Drawing.Size(56, 22)
        Me.btnSave.Text = "Save"
        '
        'cboUSStates
        '
        Me.cboUSStates.Items.Add("Alabama")
        Me.cboUSStates.Items.Add("Alaska")
        Me.cboUSStates.Items.Add("Arizona")
        Me.cboUSStates.Items.Add("Arkansas")
        Me.cboUSStates.Items.Add("California")
        Me.cboUSStates.Items.Add("Colorado")
        Me.cboUSStates.Items.Add("Connecticut")
        Me.cboUSStates.Items.Add("Delaware")
        Me.cboUSStates.Items.Add("District of Columbia")
        Me.cboUSStates.Items.Add("Florida")
        Me.cboUSStates.Items.Add("Georgia")
        Me.cboUSStates.Items.Add("Guam")
        Me.cboUSStates.Items.Add("Hawaii")
        Me.cboUSStates.Items.Add("Idaho")
        Me.cboUSStates.Items.Add("Illinois")
        Me.cboUSStates.Items.Add("Indiana")
        Me.cboUSStates.Items.Add("Iowa")
        Me.cboUSStates.Items.Add("Kansas")
        Me.cboUSStates.Items.Add("Kentucky")
        Me.cboUSStates.Items.Add("Louisiana")
        Me.cboUSStates.Items.Add("Maine")
        Me.cboUSStates.Items.Add("Maryland")
        Me.cboUSStates.Items.Add("Massachusetts")
        Me.cboUSStates.Items.Add("Michigan")
        Me.cboUSStates.Items.Add("Minnesota")
        Me.cboUSStates.Items.Add("Mississippi")
        Me.cboUSStates.Items.Add("Missouri")
        Me.cboUSStates.Items.Add("Montana")
        Me.cboUSStates.Items.Add("Nebraska")
        Me.cboUSStates.Items.Add("Nevada")
        Me.cboUSStates.Items.Add("New Hampshire")
        Me.cboUSStates.Items.Add("New Jersey")
        Me.cboUSStates.Items.Add("New Mexico")
        Me.cboUSStates.Items.Add("New York")
        Me.cboUSStates.Items.Add("North Carolina")
        Me.cboUSStates.Items.Add("North Dakota")
        Me.cboUSStates.Items.Add("Ohio")
        Me.cboUSStates.Items.Add("Oklahoma")
        Me.cboUSStates.Items.Add("Oregon")
        Me.cboUSStates.Items.Add("Pennsylvania")
        Me.cboUSStates.Items.Add("Puerto Rico")
        Me.cboUSStates.Items.Add("Rhode Island")
        Me.cboUSStates.Items.Add("South Carolina")
        Me.cboUSStates.Items.Add("South Dakota")
        Me.cboUSStates.Items.Add("Tennessee")
        Me.cboUSStates.Items.Add("Texas")
        Me.cboUSStates.Items.Add("Utah")
        Me.cboUSStates.Items.Add("U.S. Virgin Islands")
        Me.cboUSStates.Items.Add("Vermont")
        Me.cboUSStates.Items.Add("Virginia")
        Me.cboUSStates.Items.Add("Washington")
        Me.cboUSStates.Items.Add("West Virginia")
        Me.cboUSStates.Items.Add("Wisconsin")
        Me.cboUSStates.Location = New System.Drawing.Point(16, 42)
        Me.cboUSStates.Size = New System.Drawing.Size(208, 22)
        Me.cboUSStates.Visible = False
        '
        'cboCountries
        '
        Me.cboCountries.Location = New System.Drawing.Point(16, 16)
        Me.cboCountries.Size = New System.Drawing.Size(208, 22)
        '
        'lstCities
        '
        Me.lstCities.Location = New System.Drawing.Point(16, 80)
        Me.lstCities.Size = New System.Drawing.Size(208, 100)
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Size = New System.Drawing.Size(302, 302)
        '
        'frmSelectCity
        '
        Me.ClientSize = New System.Drawing.Size(522, 270)
        Me.Controls.Add(Me.pnlList)
        Me.Controls.Add(Me.pnlMain)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Weather Center"

    End Sub

End Class
