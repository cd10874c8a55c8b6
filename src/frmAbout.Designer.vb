Partial Public Class frmAbout

    '  Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Font8Regular.Dispose()
            Font10Regular.Dispose()
            Font10Bold.Dispose()
            Font8Bold.Dispose()
            Font14Bold.Dispose()
            YellowBrush.Dispose()
            WhiteBrush.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblAbout As System.Windows.Forms.Label
    Friend WithEvents btnClose1 As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose2 As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    '  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.pnlFentabex = New System.Windows.Forms.Panel
        Me.btnClose1 = New System.Windows.Forms.Button
        Me.lblAbout = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pnlProgram = New System.Windows.Forms.Panel
        Me.btnClose2 = New System.Windows.Forms.Button
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.pnlFentabex.Controls.Add(Me.btnClose1)
        Me.pnlFentabex.Controls.Add(Me.lblAbout)
        Me.pnlFentabex.Controls.Add(Me.PictureBox1)
        '
        'pnlFentabex
        '
        Me.pnlFentabex.Size = New System.Drawing.Size(246, 272)
        Me.pnlFentabex.Visible = False
        '
        'btnClose1
        '
        Me.btnClose1.Location = New System.Drawing.Point(184, 242)
        Me.btnClose1.Size = New System.Drawing.Size(48, 22)
        Me.btnClose1.Text = "Close"
        '
        'lblAbout
        '
        Me.lblAbout.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblAbout.Location = New System.Drawing.Point(13, 56)
        Me.lblAbout.Size = New System.Drawing.Size(220, 184)
        Me.lblAbout.Text = "Label1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(24, 8)
        Me.PictureBox1.Size = New System.Drawing.Size(196, 36)
        '
        'pnlProgram
        '
        Me.pnlProgram.Controls.Add(Me.btnClose2)
        Me.pnlProgram.Controls.Add(Me.PictureBox2)
        Me.pnlProgram.Location = New System.Drawing.Point(272, 0)
        Me.pnlProgram.Size = New System.Drawing.Size(240, 272)
        Me.pnlProgram.Visible = False
        '
        'btnClose2
        '
        Me.btnClose2.Location = New System.Drawing.Point(184, 240)
        Me.btnClose2.Size = New System.Drawing.Size(48, 22)
        Me.btnClose2.Text = "Close"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Size = New System.Drawing.Size(302, 302)
        '
        'frmAbout
        '
        Me.ClientSize = New System.Drawing.Size(514, 270)
        Me.Controls.Add(Me.pnlProgram)
        Me.Controls.Add(Me.pnlFentabex)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Weather Center"
    End Sub
    Friend WithEvents pnlFentabex As System.Windows.Forms.Panel
    Friend WithEvents pnlProgram As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
