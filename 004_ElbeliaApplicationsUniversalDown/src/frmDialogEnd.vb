''' <summary>
''' End of a download: Retry repeats it, No goes back to the device selection, OK finishes.
''' </summary>
Public Class frmDialogEnd
End Class
