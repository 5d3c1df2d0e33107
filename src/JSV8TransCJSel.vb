' Translates the text cells of the current Excel selection one cell at a time through an external
' clipboard translation call. The result either overwrites the cells in place or, in clipboard
' mode, is built on a temporary sheet and left on the clipboard. Handler brackets each run with
' the "MutexTrans" Set/Get calls and the Word start/close calls, then picks the path from
' regDataNew.bSelToClipboard. Both paths check CanTranslate, refuse selections over 10000 cells,
' and loop copy cell, JSWordClipTransClip, read the clipboard back into the cell. The loop checks
' the progress window's bSelTransFlag after DoEvents and stops early when it is set.
Imports Microsoft.Office.Interop.Excel

Module JSV8TransCJSel
    Sub Handler()

        Dim AssertDlg As New COMJSV8_AssertDialog
        Dim CompleteDlg As New COMJSV8_CompleteDialog

        ' Because errors resume at the next line, a failure in any step still reaches J8_Exit, so
        ' the closing calls below run on every path.
        On Error Resume Next

    'Mutexセット        複数同時実行抑止
        JSWordKjdllState(L_Select(regDataNew.nCJJC_Sel), "Set", "MutexTrans", 1000)

'翻訳
        JSWordAppInitial(L_Select(regDataNew.nCJJC_Sel), 2)

        gstrTransMode = "Sel"
        ' gbCanceled is set True before the alert dialog is shown, so the GoTo below skips
        ' translation unless it is cleared while the dialog is open.
        gbCanceled = True

        ' Clipboard mode leaves the user's sheet untouched and shows the completion dialog only
        ' when the hidden-sheet run returns 0.
        If regDataNew.bSelToClipboard Then
            If TransJESelWithHiddenSheet() = 0 Then
                If regDataNew.bDisplayCompleteMessage Then
                    CompleteDlg.ShowDialog()
                End If
            End If
        Else
            If regDataNew.bDisplayAlert Then
                AssertDlg.ShowDialog()
                If gbCanceled Then GoTo J8_Exit
            End If
            If CanTranslate() Then
                JESelTransOnly()
            End If
        End If

J8_Exit:

    'ワード起動終了時のＥＸＣＥＬハンドル変数使用応答「Close用」====
        '毎回の起動確認を行ったときの終了作業を行う
        JSWordClose(L_Select(regDataNew.nCJJC_Sel))

        ' This "Get" call on "MutexTrans" pairs with the "Set" call at the top of Handler.
        JSWordKjdllState(L_Select(regDataNew.nCJJC_Sel), "Get", "MutexTrans", 0)
    End Sub

    ''' <summary>
    ''' Copies the selection to a temporary sheet at the same address, translates it there with
    ''' JESelTrans, then cuts it to the clipboard. Returns JESelTrans's 0 or -1, or -1 with a
    ''' message when the checks fail.
    ''' </summary>
    Function TransJESelWithHiddenSheet() As Long

        Dim i04_ws As Worksheet

        On Error GoTo Err_GoTo
        oExcel.Application.ScreenUpdating = False
        oExcel.Application.DisplayAlerts = False

        On Error Resume Next
        oExcel.Worksheets("QuatevelSoftwareTemporarySheet").Visible = XlSheetVisibility.xlSheetHidden
        oExcel.Worksheets("QuatevelSoftwareTemporarySheet").Delete()
        On Error GoTo Err_GoTo
        oExcel.Application.DisplayAlerts = True
        ' Called from Handler with gstrTransMode "Sel" and bSelToClipboard True, so CanTranslate
        ' accepts a protected sheet here, because only the temporary sheet is written.
        If CanTranslate() = False Then GoTo Err_GoTo
        If oExcel.ActiveWindow.RangeSelection.Count > 10000 Then GoTo Err_GoTo2

        Dim lngRet As Long
        JSWordKjdllState(L_Select(regDataNew.nCJJC_Sel), "Set", "ClipTransInvoke", 1)

        oExcel.Selection.Copy()
        Dim savesheetname As String
        savesheetname = oExcel.ActiveSheet.Name

        Dim Hani As String
        Hani = oExcel.ActiveWindow.RangeSelection.Address

        i04_ws = oExcel.Worksheets.Add
        i04_ws.Name = "QuatevelSoftwareTemporarySheet"
        i04_ws.Visible = XlSheetVisibility.xlSheetVisible

        ' Pasting at the original address Hani keeps each cell at the same row and column, so
        ' JESelTrans can walk that same address on the new sheet.
        i04_ws.Paste(i04_ws.Range(Hani))
        i04_ws.Activate()
        lngRet = JESelTrans(Hani)

        i04_ws.Activate()
        i04_ws.Range(Hani).Select()
        ' Cut leaves the translated cells on the clipboard for the user to paste.
        i04_ws.Range(Hani).Cut()
        oExcel.Worksheets(savesheetname).Activate()

        ' A very hidden sheet does not appear in Excel's Unhide list. It stays in the workbook
        ' until the next run deletes it.
        i04_ws.Visible = XlSheetVisibility.xlSheetVeryHidden
        oExcel.Application.ScreenUpdating = True
        TransJESelWithHiddenSheet = lngRet
        Exit Function

Err_GoTo:

        If oExcel.Application.DisplayAlerts = False Then
            oExcel.Application.DisplayAlerts = True
        End If
        If oExcel.Application.ScreenUpdating = False Then
            oExcel.Application.ScreenUpdating = True
        End If

        MsgBox("選択された範囲の翻訳に失敗しました。", MsgBoxStyle.OkOnly, "アドイン翻訳")
        TransJESelWithHiddenSheet = -1
        Exit Function

Err_GoTo2:
        If oExcel.Application.DisplayAlerts = False Then
            oExcel.Application.DisplayAlerts = True
        End If
        If oExcel.Application.ScreenUpdating = False Then
            oExcel.Application.ScreenUpdating = True
        End If

        MsgBox("選択された範囲が大きすぎます。（最大10000セル）", MsgBoxStyle.OkOnly, "アドイン翻訳")
        TransJESelWithHiddenSheet = -1
        Exit Function

    End Function

    ''' <summary>
    ''' Returns False when there is no workbook, the selection cannot be read, or the active sheet
    ''' is hidden. A protected sheet is refused unless clipboard mode is on and gstrTransMode is
    ''' "Sel". For example, a protected sheet with bSelToClipboard True and mode "Sel" returns True,
    ''' but the same sheet with bSelToClipboard False is refused.
    ''' </summary>
    Function CanTranslate() As Boolean

        If oExcel.Workbooks.Count() = 0 Then
            MsgBox("翻訳するシートがありません。", MsgBoxStyle.Critical, "アドイン翻訳")
            CanTranslate = False
            Exit Function
        End If

        Dim i04_sel As Range
        Dim i04_ws As Worksheet
        Try
            i04_sel = oExcel.Selection
        Catch ex As Exception
            CanTranslate = False
            Exit Function
        End Try

        i04_ws = oExcel.ActiveSheet
        If i04_ws.Visible = XlSheetVisibility.xlSheetHidden Or i04_ws.Visible = XlSheetVisibility.xlSheetVeryHidden Then
            CanTranslate = False
            Exit Function
        End If

        If oExcel.ActiveSheet.ProtectContents = True And _
        (Not regDataNew.bSelToClipboard Or Not StrComp(gstrTransMode, "Sel") = 0) Then

            MsgBox("シートが保護されているため翻訳できません。", MsgBoxStyle.Critical, "アドイン翻訳")
            CanTranslate = False

        Else
            i04_sel = oExcel.Selection
            CanTranslate = True
        End If

    End Function


    ''' <summary>
    ''' Translates the cells at address wStrHanni on the active sheet in place. It returns 0 only if
    ''' no cell failed and the user did not cancel, and -1 otherwise.
    ''' </summary>
    Function JESelTrans(ByVal wStrHanni As String) As Long

        Dim i04_ws As Worksheet
        i04_ws = oExcel.ActiveSheet

        i04_ws.UsedRange.Select()

    '翻訳開始　---

        Dim TMP_TRANS_WINDOW As New COMJSV8_TransKeikaDlg
        Dim lngRet As Long
        Dim bSucceeded As Boolean
        bSucceeded = True
        TMP_TRANS_WINDOW.Show()
        My.Computer.Clipboard.Clear()

        Try

            ' The address is resolved on the active sheet, which is the temporary sheet when
            ' called from TransJESelWithHiddenSheet.
            For Each eachCell As Range In i04_ws.Range(wStrHanni)
                Try
                    eachCell.Show()

                    ' DoEvents lets the progress window handle clicks, so bSelTransFlag can change
                    ' between cells.
                    System.Windows.Forms.Application.DoEvents()
                    If TMP_TRANS_WINDOW.bSelTransFlag = True Then
                        bSucceeded = False
                        GoTo J8_Exit1
                    End If

                    '空白でないかつ非表示でないセルが対象
                    If oExcel.Rows(eachCell.Row).EntireRow.Hidden = False And oExcel.Columns(eachCell.Column).EntireColumn.Hidden = False Then
                        ' Cells in hidden rows or columns, empty cells and numeric values are
                        ' skipped and keep their pasted content.
                        If eachCell.Text <> "" And Not (IsNumeric(eachCell.Value)) Then

                            JSWordKjdllState(L_Select(regDataNew.nCJJC_Sel), "Set", "ClipTransInvoke", 1)

                            eachCell.Copy()
                            ' Only a positive result means translated text is on the clipboard.
                            ' Any other result stops the remaining cells and the function
                            ' returns -1.
                            lngRet = JSWordClipTransClip(L_Select(regDataNew.nCJJC_Sel), 1, 2)
                            If lngRet > 0 Then

                                Try
                                    eachCell.Font.Name = L_Select_Font(regDataNew.nCJJC_Sel, 1)

                                    Dim strBufferClipping As String = My.Computer.Clipboard.GetText
                                    Dim I As Integer
                                    For I = 1 To Len(strBufferClipping)
                                        ' Each carriage return becomes a space and line feeds
                                        ' stay. For example, "ab" & vbCrLf becomes "ab " & vbLf.
                                        If Asc(Mid(strBufferClipping, I, 1)) = 13 Then
                                            Mid(strBufferClipping, I, 1) = " "
                                        End If
                                    Next I
                                    eachCell.Value = strBufferClipping
                                    My.Computer.Clipboard.Clear()

                                Catch ex As Exception
                                    ' A failed write marks the run failed but the loop goes on to
                                    ' the next cell.
                                    bSucceeded = False
                                End Try
                            Else
                                bSucceeded = False
                                GoTo J8_Exit1
                            End If
                        End If
                    End If
                Catch ex As Exception
                    bSucceeded = False
                End Try
            Next

            GoTo J8_Exit1

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Excel アドイン")

        End Try

J8_Exit1:

        TMP_TRANS_WINDOW.Atoshimatu()

        If bSucceeded Then
            JESelTrans = 0
        Else
            JESelTrans = -1
        End If

    End Function

    ''' <summary>
    ''' Translates the live selection directly in its own cells. It returns -1 only for more than
    ''' 10000 cells, and 0 in every other case, including cancel and translation failure.
    ''' </summary>
    Function JESelTransOnly() As Integer

        Dim i04_sel As Range

        i04_sel = oExcel.Selection

        If i04_sel.Cells.Count > 10000 Then
            MsgBox("選択された範囲が大きすぎます。（最大10000セル）", MsgBoxStyle.OkOnly, "アドイン翻訳")
            JESelTransOnly = -1
            Exit Function
        End If

        Dim TMP_TRANS_WINDOW As New COMJSV8_TransKeikaDlg

        Dim lngRet As Long
        TMP_TRANS_WINDOW.Show()

        JSWordClipErase()

        Try
            For Each itemRange As Range In i04_sel

                Try

                    itemRange.Show()

                    System.Windows.Forms.Application.DoEvents()
                    ' Cancelling here still ends with the return value 0.
                    If TMP_TRANS_WINDOW.bSelTransFlag = True Then GoTo J8_Exit1

                    '空白でないかつ非表示でないセルが対象
                    If oExcel.Rows(itemRange.Row).EntireRow.Hidden = False And oExcel.Columns(itemRange.Column).EntireColumn.Hidden = False Then
                        If itemRange.Text <> "" And Not (IsNumeric(itemRange.Value)) Then

                            JSWordKjdllState(L_Select(regDataNew.nCJJC_Sel), "Set", "ClipTransInvoke", 1)

                            itemRange.Copy()
                            lngRet = JSWordClipTransClip(L_Select(regDataNew.nCJJC_Sel), 1, 2)

                            If lngRet > 0 Then

                                Try
                                    Dim strBufferClipping As String = My.Computer.Clipboard.GetText

                                    Dim I As Integer
                                    For I = 1 To Len(strBufferClipping)
                                        If Asc(Mid(strBufferClipping, I, 1)) = 13 Then
                                            Mid(strBufferClipping, I, 1) = " "
                                        End If
                                    Next I

                                    ' When Handler calls this, bSelToClipboard is False, so only
                                    ' the value is written and the font is left unchanged.
                                    If regDataNew.bSelToClipboard Then  '2012-03-29A
                                        itemRange.Font.Name = L_Select_Font(regDataNew.nCJJC_Sel, 1)
                                        itemRange.Value = strBufferClipping
                                    Else
                                        itemRange.Value = strBufferClipping
                                    End If
                                    'クリップボードの初期化
                                    My.Computer.Clipboard.Clear()

                                Catch ex As Exception

                                End Try
                            Else
                                GoTo J8_Exit1
                            End If

                        End If
                    End If

                Catch ex As Exception

                End Try
            Next

            GoTo J8_Exit1

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Excel アドイン")

        End Try

J8_Exit1:
        TMP_TRANS_WINDOW.Atoshimatu()

        ' Failures inside the loop are swallowed, so callers cannot tell a partial run from a full
        ' one.
        JESelTransOnly = 0
        Exit Function
    End Function


End Module
