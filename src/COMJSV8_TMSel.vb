''' <summary>
''' Lets the user pick the translation direction. The caller reads TMListBox.SelectedIndex + 1
''' after OK.
''' </summary>
Public Class COMJSV8_TMSel

    ''' <summary>Lists the directions and selects the current one.</summary>
    Private Sub COMJSV8_TMSel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Integer = 1 To L_Select_Num
            TMListBox.Items.Add(L_Select_Str(i))
        Next
        TMListBox.SelectedIndex = nCJ_JCSel - 1
    End Sub
End Class
