''' <summary>
''' The class that the host starts. Startup hands the host's Excel application to the handlers.
''' </summary>
Public Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddIn

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        oExcel = Me.Application
    End Sub
End Class
