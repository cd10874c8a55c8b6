Partial Public Class frmAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created once for the form's lifetime so that each repaint of PictureBox2 reuses them instead
    ''' of making new GDI objects on every Paint.
    ''' </summary>
    Private Font8Regular As New Font("Arial", 8, FontStyle.Regular)
    Private Font10Regular As New Font("Arial", 10, FontStyle.Regular)
    Private Font10Bold As New Font("Arial", 10, FontStyle.Bold)
    Private Font8Bold As New Font("Arial", 8, FontStyle.Bold)
    Private Font14Bold As New Font("Arial", 14, FontStyle.Bold)
    Private YellowBrush As New SolidBrush(Color.Yellow)
    Private WhiteBrush As New SolidBrush(Color.White)

    Public Sub New()
        MyBase.New()

        '  This call is required by the Windows Form Designer.
        InitializeComponent()

        '  Add any initialization after the InitializeComponent() Call
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any value other than "fentabex" shows the program credits panel.
        If AboutView = "fentabex" Then
            Dim strAbout As String

            strAbout = "fentabex produces a number of exciting solutions for a variety of mobile platforms. " & _
                "Among our products are Jane Porter's Pocket Vineyard, Answer Please Unit Converter and " & _
                "Global Advisor, as well as other award-winning solutions."
            ' Two line breaks leave one blank line between the two paragraphs in lblAbout.
            strAbout &= ControlChars.NewLine & ControlChars.NewLine
            strAbout &= "To learn more about the mobile lifestyle solutions that fentabex produces, please " & _
                "visit our website, located at http://www.fentabex.example."

            lblAbout.Text = strAbout

            pnlFentabex.Visible = True
        Else
            ' The designer places pnlProgram at (272, 0), beside pnlFentabex, so it must be moved
            ' to the origin to be seen.
            pnlProgram.Left = 0
            pnlProgram.Top = 0
            pnlProgram.Visible = True
        End If
    End Sub

    Private Sub btnClose1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose1.Click
        Me.Close()
    End Sub

    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        ' Orientation comes from the primary screen, not the picture box: a 320x240 screen takes
        ' this branch, while a 240x320 or square screen falls to the portrait coordinates below,
        ' since width must be strictly greater.
        If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
            e.Graphics.DrawString("Weather Center", Font14Bold, WhiteBrush, 8, 20) 'Weather Center
            e.Graphics.DrawString("version 1.08", Font10Regular, WhiteBrush, 240, 72) 'version
            e.Graphics.DrawString("fentabex, inc.", Font10Regular, WhiteBrush, 8, 72)
            e.Graphics.DrawString("http://www.fentabex.example", Font10Regular, WhiteBrush, 8, 86)
            e.Graphics.DrawString("help@fentabex.example", Font10Regular, WhiteBrush, 8, 100)
            e.Graphics.DrawString("Copyright 2004, fentabex, inc.", Font10Regular, WhiteBrush, 8, 154)
            e.Graphics.DrawString("All rights reserved.", Font10Regular, WhiteBrush, 8, 168)
        Else
            e.Graphics.DrawString("Weather Center", Font14Bold, WhiteBrush, 8, 40) 'Weather Center
            e.Graphics.DrawString("version 1.08", Font10Regular, WhiteBrush, 152, 72) 'version
            e.Graphics.DrawString("fentabex, inc.", Font10Regular, WhiteBrush, 16, 104)
            e.Graphics.DrawString("http://www.fentabex.example", Font10Regular, WhiteBrush, 16, 118)
            e.Graphics.DrawString("help@fentabex.example", Font10Regular, WhiteBrush, 16, 132)
            e.Graphics.DrawString("Copyright 2004, fentabex, inc.", Font10Regular, WhiteBrush, 16, 200)
            e.Graphics.DrawString("All rights reserved.", Font10Regular, WhiteBrush, 16, 214)
        End If
    End Sub

    Private Sub btnClose2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose2.Click
        Me.Close()
    End Sub

    Private Sub frmAbout_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Only landscape triggers a relayout; in portrait the designer's positions and sizes are
        ' left as they are.
        If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
            LandscapeMode()
        End If
    End Sub

    ''' <summary>
    ''' Only the panel that AboutView names stays visible, so a Resize after Load keeps it shown.
    ''' Sizes assume a 320-pixel-wide landscape screen.
    ''' </summary>
    Private Sub LandscapeMode()
        pnlFentabex.Visible = (AboutView = "fentabex")
        pnlProgram.Visible = (AboutView <> "fentabex")

        ' Fixed pixel values: PictureBox2 at (0,0) with size 320x320 spans the full width of a
        ' 320-pixel screen, and both panels share the same 320x188 area.
        PictureBox1.Location = New System.Drawing.Point(62, 8)
        PictureBox1.Size = New System.Drawing.Size(320, 320)
        pnlFentabex.Size = New System.Drawing.Size(320, 188)
        pnlProgram.Size = New System.Drawing.Size(320, 188)
        lblAbout.Size = New System.Drawing.Size(280, 140)
        lblAbout.Location = New System.Drawing.Point(20, 50)
        ' Both close buttons get the same position, 255 pixels across and 161 down, which keeps
        ' them inside the 188-pixel panel height.
        btnClose1.Location = New System.Drawing.Point(255, 161)
        btnClose2.Location = New System.Drawing.Point(255, 161)
        PictureBox2.Location = New System.Drawing.Point(0, 0)
        PictureBox2.Size = New System.Drawing.Size(320, 320)
    End Sub

    Private Sub frmAbout_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.Close()
    End Sub
End Class
