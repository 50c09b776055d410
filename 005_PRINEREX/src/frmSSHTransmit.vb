''' <summary>
''' The SSH transmit window opened from the menu: the SFTP transmission of frmSSHTransmit2 with the
''' settings saved in the SFTP wizard (frmSSH2).
''' </summary>
Public Class frmSSHTransmit
    Inherits frmSSHTransmit2
End Class
