''' <summary>
''' Edits the settings in regDataNew: OK writes the controls back, Cancel leaves them as they were.
''' </summary>
Public Class COMJSV8EnvDialog

    ''' <summary>Fills the font lists with the installed families and shows regDataNew.</summary>
    Private Sub COMJSV8EnvDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The installed family names are collected once, and the same array goes into all five
        ' lists, so every box offers the same fonts.
        Dim names As New List(Of String)
        For Each family As System.Drawing.FontFamily In System.Drawing.FontFamily.Families
            names.Add(family.Name)
        Next
        For Each box As System.Windows.Forms.ComboBox In New System.Windows.Forms.ComboBox() {SJISFontComboBox, EnglishFontComboBox, GBFontComboBox, BIG5FontComboBox, KoreanFontComboBox}
            box.Items.AddRange(names.ToArray())
        Next
        ' With acts on the module field itself, so these reads and the writes in OK_Button_Click
        ' reach regDataNew and not a copy of the structure.
        With regDataNew
            CreateBookCheckBox.Checked = .bCreateBook
            DisplayAlertCheckBox.Checked = .bDisplayAlert
            SelToClipboardCheckBox.Checked = .bSelToClipboard
            DisplayCompleteMessageCheckBox.Checked = .bDisplayCompleteMessage
            ' Setting Text rather than choosing an item keeps a stored name on show even when that
            ' font is not installed.
            SJISFontComboBox.Text = .szSJISFont
            EnglishFontComboBox.Text = .szEnglishFont
            GBFontComboBox.Text = .szGBFont
            BIG5FontComboBox.Text = .szBIG5Font
            KoreanFontComboBox.Text = .szKoreanFont
        End With
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Only OK copies the controls back; closing any other way leaves regDataNew as it was.
        With regDataNew
            .bCreateBook = CreateBookCheckBox.Checked
            .bDisplayAlert = DisplayAlertCheckBox.Checked
            .bSelToClipboard = SelToClipboardCheckBox.Checked
            .bDisplayCompleteMessage = DisplayCompleteMessageCheckBox.Checked
            ' Text is read, so a name typed into a box is kept even if it matches no installed
            ' family.
            .szSJISFont = SJISFontComboBox.Text
            .szEnglishFont = EnglishFontComboBox.Text
            .szGBFont = GBFontComboBox.Text
            .szBIG5Font = BIG5FontComboBox.Text
            .szKoreanFont = KoreanFontComboBox.Text
        End With
    End Sub
End Class
