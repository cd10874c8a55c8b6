' Stand-in for the Pocket PC soft keyboard (Microsoft.WindowsCE.Forms.InputPanel), a device that
' does not exist on the desktop. It holds only what frmRegister calls: New and Enabled.
Public Class InputPanel
    Public Property Enabled As Boolean
End Class
