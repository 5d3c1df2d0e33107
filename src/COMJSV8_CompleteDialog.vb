''' <summary>Tells that a range translation has finished and its result is on the clipboard.</summary>
Public Class COMJSV8_CompleteDialog
End Class
