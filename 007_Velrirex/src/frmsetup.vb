''' <summary>
''' Setup checklist shown while the desktop connects: each PictureBox is ticked by the step it names.
''' </summary>
Public Class frmsetup

End Class
