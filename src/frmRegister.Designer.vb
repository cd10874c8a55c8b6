Partial Public Class frmRegister
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            brush3.Dispose()
            fnt3.Dispose()
            fnt.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnContinue As System.Windows.Forms.Button
    Friend WithEvents btnCode As System.Windows.Forms.Button
    Friend WithEvents txtRegCode As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRegister))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnContinue = New System.Windows.Forms.Button
        Me.btnCode = New System.Windows.Forms.Button
        Me.txtRegCode = New System.Windows.Forms.TextBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Panel1.Controls.Add(Me.btnContinue)
        Me.Panel1.Controls.Add(Me.btnCode)
        Me.Panel1.Controls.Add(Me.txtRegCode)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Size = New System.Drawing.Size(246, 302)
        Me.btnContinue.Location = New System.Drawing.Point(61, 136)
        Me.btnContinue.Size = New System.Drawing.Size(130, 22)
        Me.btnContinue.Text = "Continue with Trial"
        Me.btnCode.Location = New System.Drawing.Point(133, 104)
        Me.btnCode.Size = New System.Drawing.Size(78, 22)
        Me.btnCode.Text = "Enter Code"
        Me.txtRegCode.Location = New System.Drawing.Point(29, 104)
        Me.txtRegCode.Text = ""
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Size = New System.Drawing.Size(320, 320)
        Me.Controls.Add(Me.Panel1)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "Weather Center"
    End Sub

End Class
