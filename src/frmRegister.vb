' Shows a registration screen that paints a title and a status message, accepts a code, and lets
' the program go on or ends it based on the use count in intNumberOfTimes. Load calls GetMessage
' to fill strMessage from g_Registered and two distribution flags, and the PictureBox2 Paint
' handler draws that text. A matching code sets g_Registered, stores the code in strMyRegCode and
' calls RegSaveXMLFile before closing. The Continue button and the Closed handler both compare the
' count with 10: at 10 or less the form closes, and above 10 the application exits. The input
' panel is enabled only while txtRegCode has focus.
Partial Public Class frmRegister
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Wording of the use count for the closing message, set only by GetNumberFormat.
    ''' </summary>
    Private strNumber As String

    ''' <summary>
    ''' Maps counts 0 to 10 to words, so 3 gives "three times". Any other count leaves strNumber
    ''' unchanged, so it may still be Nothing or hold an earlier wording.
    ''' </summary>
    Private Sub GetNumberFormat()
        Select Case intNumberOfTimes

            Case 0
                strNumber = "0 times"

            Case 1
                strNumber = "once"

            Case 2
                strNumber = "twice"

            Case 3
                strNumber = "three times"

            Case 4
                strNumber = "four times"

            Case 5
                strNumber = "five times"

            Case 6
                strNumber = "six times"

            Case 7
                strNumber = "seven times"

            Case 8
                strNumber = "eight times"

            Case 9
                strNumber = "nine times"

            Case 10
                strNumber = "ten times"

        End Select

    End Sub

    ''' <summary>
    ''' Drawing resources for PictureBox2_Paint, created once per form rather than on every paint.
    ''' </summary>
    Dim brush3 As New SolidBrush(Color.White)
    Dim fnt3 As New Font("Arial", 14, FontStyle.Bold)
    Dim fnt As New Font("Arial", 8, FontStyle.Regular)
    Dim strMessage As String

    ''' <summary>
    ''' Runs after the form has closed by any path, so the count check here also covers closing
    ''' without pressing Continue.
    ''' </summary>
    Private Sub frmRegister_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        InputPanel1.Enabled = False
        GetNumberFormat()

        If g_Registered = True Then
            Me.Close()

        ElseIf intNumberOfTimes <= 10 Then
            ' With intNumberOfTimes at 3 this reads "three times" and "7 remaining", since the
            ' remainder is 10 minus the count.
            MsgBox("This copy of Weather Center is currently unregistered. You have used this program " & strNumber & ". You have " & CStr(10 - intNumberOfTimes) & " remaining. To register this product, please visit www.vendor.example.")
            Me.Close()

        Else
            MsgBox("This copy of Weather Center is currently unregistered. You have used the product ten times. To continue using the product, please purchase a license at www.vendor.example.")
            Application.Exit()
        End If

    End Sub

    ''' <summary>
    ''' Fills strMessage before PictureBox2 is first painted, so the text is in place when it is
    ''' drawn.
    ''' </summary>
    Private Sub frmRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetMessage()
    End Sub

    ''' <summary>
    ''' The checks run in order, so a registered copy gets the thank-you text even if a distribution
    ''' flag is also set. The unregistered texts differ only in the address, and the fallback
    ''' matches the first flag's text.
    ''' </summary>
    Private Sub GetMessage()
        If g_Registered = True Then
            strMessage = "Thank you for registering. For other exciting solutions for your Windows Mobile device, please visit http://www.vendor.example today!."
        ElseIf g_Handango = True Then
            strMessage = "This version of Weather Center is not registered. You are limited to ten uses of this program before you have to register it. To register the program, please visit http://www.vendor.example/shop."
        ElseIf g_Pocketgear = True Then
            strMessage = "This version of Weather Center is not registered. You are limited to ten uses of this program before you have to register it. To register the program, please visit http://www.pocketgear.com."
        Else
            strMessage = "This version of Weather Center is not registered. You are limited to ten uses of this program before you have to register it. To register the program, please visit http://www.vendor.example/shop."
        End If

    End Sub

    ''' <summary>
    ''' Acts only when the screen is wider than it is tall, moving the controls to the landscape
    ''' layout.
    ''' </summary>
    Private Sub frmRegister_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
            LandscapeMode()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes strMessage and places the picture, code box and buttons for a 320 by 188 panel.
    ''' </summary>
    Private Sub LandscapeMode()
        GetMessage()
        Panel1.Size = New System.Drawing.Size(320, 188)
        PictureBox2.Location = New Point(0, 0)
        txtRegCode.Location = New Point(69, 110)
        btnCode.Location = New Point(173, 110)
        btnContinue.Location = New Point(95, 138)
    End Sub

    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        Dim g As Graphics = e.Graphics

        If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
            g.DrawString("Weather Center", fnt3, brush3, 8, 8)
            ' This box runs from 40 to 280, which centres the wrapped message in the 320-wide
            ' landscape panel.
            g.DrawString(strMessage, fnt, brush3, New RectangleF(40, 36, 240, 80))
        Else
            g.DrawString("Weather Center", fnt3, brush3, 8, 8)
            g.DrawString(strMessage, fnt, brush3, New RectangleF(16, 36, 208, 80))
        End If

    End Sub

    ''' <summary>
    ''' Shows the soft keyboard only while the code box has focus. LostFocus and every button hide
    ''' it again.
    ''' </summary>
    Private Sub txtRegCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRegCode.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub btnCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCode.Click
        InputPanel1.Enabled = False

        ' The typed text must match the fixed code exactly, case included. On a mismatch the box
        ' is cleared so that another code can be entered.
        If txtRegCode.Text = "<REGISTRATION_CODE>" Then
            g_Registered = True
            strMyRegCode = "<REGISTRATION_CODE>"
            RegSaveXMLFile()
            MsgBox("Thank you for registering.")
            Me.Close()
        Else
            MsgBox("Invalid registration code. Please try again.")
            txtRegCode.Text = ""
        End If
    End Sub

    Private Sub btnContinue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        InputPanel1.Enabled = False
        GetNumberFormat()

        ' Uses the same limit as the Closed handler: a count of up to 10 lets the user in, and 11
        ' or more ends the application.
        If intNumberOfTimes <= 10 Then
            Me.Close()
        Else
            MsgBox("This copy of Weather Center is currently unregistered. You have used the product ten times. To continue using the product, please purchase a license at www.vendor.example.")
            Application.Exit()
        End If

    End Sub

    Private Sub txtRegCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRegCode.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtRegCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRegCode.TextChanged

    End Sub
End Class
