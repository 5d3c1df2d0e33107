Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Module JSV8TransCJSheet
    '***********************************************
    '*シート翻訳処理
    '*	Call JSV8TransCJSheet.Handler()
    '***********************************************
    Sub Handler()
        Dim transKeika As New COMJSV8_TransKeikaDlg
        Dim AssertDlg As New COMJSV8_AssertDialog
        Dim eachSheetNow As Excel.Worksheet
        Dim lTransMode As Long

        gstrTransMode = "Sheet"
        If Not JSV8TransCJSel.CanTranslate() Then Exit Sub

        ' Preset so that only a confirmation dialog that clears it lets the translation go on.
        gbCanceled = True
        If regDataNew.bDisplayAlert Then
            AssertDlg.ShowDialog()
            If gbCanceled Then Exit Sub
        End If

        lTransMode = JSWordKjdllState(L_Select(regDataNew.nCJJC_Sel), "Set", "MutexTrans", 1000)
        eachSheetNow = oExcel.ActiveSheet
        transKeika.Show()
        JSWordAppInitial(L_Select(regDataNew.nCJJC_Sel), 2)

        ' As one pass of the book loop: the cells, then the shapes, text effects and header/footer,
        ' each stopping the rest when it fails.
        lTransMode = JSV8TransCJBook.JESelTransBook(transKeika)
        If lTransMode <> -1 AndAlso TransAutoShape(eachSheetNow) AndAlso TransTextEffect(eachSheetNow) Then
            TransHeaderFooter(eachSheetNow)
        End If
        eachSheetNow.Range("A1").Select()

        JSWordClose(L_Select(regDataNew.nCJJC_Sel))
        transKeika.Atoshimatu()

        If lTransMode <> -1 Then
            oExcel.Application.WindowState = Excel.XlWindowState.xlNormal
            MsgBox("シート翻訳が終了しました。", vbOKOnly + vbInformation, "アドイン翻訳")
        End If
    End Sub

    '--------------------------------------------------------------------------
    '	オートシェイプ、テキストボックス内の文書を翻訳する
    '--------------------------------------------------------------------------
    Function TransAutoShape(ByVal xlSheet As Excel.Worksheet) As Boolean
        For Each eachShape As Excel.Shape In xlSheet.Shapes
            If eachShape.Type = MsoShapeType.msoAutoShape Or eachShape.Type = MsoShapeType.msoTextBox Then
                Dim szText As String = eachShape.TextFrame.Characters.Text
                If Not TransText(szText) Then Return False
                eachShape.TextFrame.Characters.Text = szText
            End If
        Next
        Return True
    End Function

    '--------------------------------------------------------------------------
    '	テキストエフェクト（ワードアート）の文字列を翻訳する
    '--------------------------------------------------------------------------
    Function TransTextEffect(ByVal xlSheet As Excel.Worksheet) As Boolean
        For Each eachShape As Excel.Shape In xlSheet.Shapes
            If eachShape.Type = MsoShapeType.msoTextEffect Then
                Dim szText As String = eachShape.TextEffect.Text
                If Not TransText(szText) Then Return False
                eachShape.TextEffect.Text = szText
            End If
        Next
        Return True
    End Function

    '--------------------------------------------------------------------------
    '	ヘッダー、フッターの６つの文字列を翻訳する
    '--------------------------------------------------------------------------
    Function TransHeaderFooter(ByVal xlSheet As Excel.Worksheet) As Boolean
        With xlSheet.PageSetup
            Dim szTexts() As String = {.LeftHeader, .CenterHeader, .RightHeader, .LeftFooter, .CenterFooter, .RightFooter}
            For i As Integer = 0 To szTexts.Length - 1
                If Not TransText(szTexts(i)) Then Return False
            Next
            .LeftHeader = szTexts(0) : .CenterHeader = szTexts(1) : .RightHeader = szTexts(2)
            .LeftFooter = szTexts(3) : .CenterFooter = szTexts(4) : .RightFooter = szTexts(5)
        End With
        Return True
    End Function

    ''' <summary>
    ''' Translates a text through the engine as the cells are: the text goes onto the cleared
    ''' clipboard and the result comes back with each carriage return made a space. A blank text is
    ''' left as it is. False when the engine fails.
    ''' </summary>
    Private Function TransText(ByRef szText As String) As Boolean
        If szText = "" Then Return True
        JSWordClipErase()
        My.Computer.Clipboard.SetText(szText)
        If JSWordClipTransClip(L_Select(regDataNew.nCJJC_Sel), 1, 2) <= 0 Then Return False
        szText = Replace(My.Computer.Clipboard.GetText(), vbCr, " ")
        My.Computer.Clipboard.Clear()
        Return True
    End Function
End Module
