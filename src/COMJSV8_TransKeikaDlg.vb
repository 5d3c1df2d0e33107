''' <summary>
''' The modeless progress window shown while a translation runs. The translation loop polls
''' bSelTransFlag and calls Atoshimatu when it ends.
''' </summary>
Public Class COMJSV8_TransKeikaDlg

    ''' <summary>True once the user has pressed 中止.</summary>
    Public bSelTransFlag As Boolean

    Private Sub CancelTransButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelTransButton.Click
        bSelTransFlag = True
    End Sub

    ''' <summary>Closes the window.</summary>
    Public Sub Atoshimatu()
        Me.Close()
    End Sub
End Class
