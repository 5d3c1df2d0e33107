''' <summary>
''' Asks before the cells are overwritten. OK clears gbCanceled; Cancel leaves it as the caller set it.
''' </summary>
Public Class COMJSV8_AssertDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        gbCanceled = False
    End Sub
End Class
