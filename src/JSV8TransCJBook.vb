' Translates every sheet of a workbook cell by cell through the clipboard, then each sheet's
' shapes, text effects and header/footer. Handler chooses the target book, either the active one
' or a new copy when bCreateBook is set. It counts the used cells of translatable sheets for
' progress, then calls JESelTransBook sheet by sheet. Progress goes to a dialog or, in batch mode,
' to window p_hWnd by PostMessage, with iProgressPast and iProgressEnd shared by both methods. A
' -1 from JESelTransBook or False from a helper ends the sheet loop.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Module JSV8TransCJBook
    '***********************************************
    '*ブック翻訳処理
    '*	Call JSV8TransCJBook.Handler()
    '***********************************************
    '定数宣言
    Private Const WM_USER As ULong = &H400S
    ''' <summary>
    ''' WM_OFFICE_MESS is WM_USER plus &amp;H1E. It is posted with wParam 1 to send the progress
    ''' maximum and 2 to send the current position.
    ''' </summary>
    Private Const WM_OFFICE_MESS As ULong = &H41ES
    Private Const OFF_MESS_PROGRESS_MAX As Long = 1
    Private Const OFF_MESS_PROGRESS_POS As Long = 2

    ''' <summary>
    ''' PostMessage queues the message for p_hWnd and returns without waiting for it to be handled.
    ''' </summary>
    Private Declare Auto Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal LParam As IntPtr) As Long

    ''' <summary>
    ''' iProgressPast sums the cells visited on finished sheets, and iProgressEnd is the used-cell
    ''' total of translatable sheets. Handler resets both to 0 before counting.
    ''' </summary>
    Private iProgressPast As Long
    Private iProgressEnd As Long
    ''' <summary>
    ''' When bBatch is True, the dialogs and the final message are skipped, the active workbook is
    ''' translated, and progress is posted to p_hWnd.
    ''' </summary>
    Public bBatch As Boolean
    Public p_hWnd As Long

    Sub Handler()
        Dim eachSheet As Long
        Dim WorkSheetName As String
        Dim eachSheetNow, eachSheetAdd As Excel.Worksheet
        Dim HWREngine_Rtn As Boolean
        Dim transKeika As New COMJSV8_TransKeikaDlg
        Dim AssertDlg As New COMJSV8_AssertDialog
        Dim WkBookTarget As Excel.Workbook
        Dim WkBookFrom As Excel.Workbook
        Dim lTransMode As Long
        ' Holds each sheet's visibility by sheet index, 1 to 260, while the book is copied.
        Dim lSheetVisible(260) As Long

        gstrTransMode = "Book"

        If oExcel.Workbooks.Count = 0 Then
            MsgBox("翻訳するブックがありません。", vbOKOnly + vbCritical, "アドイン翻訳")
            Exit Sub
        End If

        ' A hidden sheet is added and deleted again with alerts off, which suppresses the delete
        ' prompt. If either step throws, alerts are restored and the run stops with a failure
        ' message.
        Try
            With oExcel.Application
                .DisplayAlerts = False
            End With
            With oExcel
                eachSheetNow = .ActiveSheet
                eachSheetAdd = .Worksheets.Add()
                eachSheetAdd.Visible = Excel.XlSheetVisibility.xlSheetHidden
                eachSheetNow.Activate()
                eachSheetAdd.Delete()
            End With
            With oExcel.Application
                .DisplayAlerts = True
            End With
        Catch
            With oExcel.Application
                If .DisplayAlerts = False Then
                    .DisplayAlerts = True
                End If
            End With
            MsgBox("ブック翻訳に失敗しました。", vbOKOnly, "アドイン翻訳")
            Exit Sub
        End Try

        ' gbCanceled starts True. After the assert dialog closes, the run goes on only if it has
        ' been set to False.
        gbCanceled = True

        '***********************************************
        'Word+JdlL制御(Setモード),SelectTrans=返却値,MutexTrans=FALSE,JEMode=JB_CJ_PP
        'PurposeSelect=L_SELECT_MovTrans(BookTrans=4)
        lTransMode = JSWordKjdllState(L_Select(regDataNew.nCJJC_Sel), "Set", "MutexTrans", 1000)
        '***********************************************

        '-------------------------------Ver.03 START
        If bBatch = True Then
            WkBookTarget = oExcel.ActiveWorkbook
        Else
            If regDataNew.bCreateBook = True Then
                Try
                    WkBookFrom = oExcel.ActiveWorkbook
                    oExcel.Application.ScreenUpdating = False

                    ' Each sheet's visibility is saved and the sheet unhidden before the copy.
                    ' Afterwards both books get the saved states back, matched by sheet index.
                    For eachSheet = 1 To oExcel.Worksheets.Count
                        eachSheetNow = oExcel.Worksheets(eachSheet)
                        lSheetVisible(eachSheet) = eachSheetNow.Visible
                        eachSheetNow.Visible = True
                    Next

                    '***********************************************
                    'Word+JdlL制御(Copyモード),SelectTrans=ClipTransInvoke
                    lTransMode = JSWordKjdllState(L_Select(regDataNew.nCJJC_Sel), "Set", "ClipTransInvoke", 1)
                    '***********************************************

                    oExcel.ActiveWorkbook.Worksheets.Copy()
                    ' Copy with no target puts the copies into a new workbook that becomes active,
                    ' so WkBookTarget and every later ActiveWorkbook call refer to the copy.
                    WkBookTarget = oExcel.ActiveWorkbook
                    WkBookTarget.Activate()
                    '＊＊＊＊＊翻訳後シートの非表示を解除する＊＊＊＊＊
                    For eachSheet = 1 To oExcel.Worksheets.Count
                        eachSheetNow = oExcel.Worksheets(eachSheet)
                        eachSheetNow.Visible = lSheetVisible(eachSheet)
                    Next

                    '＊＊＊＊＊翻訳前シートの表示/非表示を復元する＊＊＊＊＊
                    For eachSheet = 1 To oExcel.Worksheets.Count
                        eachSheetNow = WkBookFrom.Worksheets(eachSheet)
                        eachSheetNow.Visible = lSheetVisible(eachSheet)
                    Next

                    With oExcel.Application
                        .ScreenUpdating = True
                    End With


                Catch
                    With oExcel.Application
                        If .ScreenUpdating = False Then
                            .ScreenUpdating = True
                        End If
                    End With
                    MsgBox("ブック翻訳に失敗しました。", vbOKOnly, "アドイン翻訳")
                    Exit Sub
                End Try

            Else
                ' With alerts on, the assert dialog decides whether the active book is translated
                ' in place. With alerts off, it is translated without asking.
                If regDataNew.bDisplayAlert = True Then
                    AssertDlg.ShowDialog()
                    If gbCanceled = True Then
                        Exit Sub
                    End If
                    WkBookTarget = oExcel.ActiveWorkbook
                Else
                    WkBookTarget = oExcel.ActiveWorkbook
                End If

            End If
        End If
        '-------------------------------Ver.03   End

        iProgressPast = 0
        iProgressEnd = 0

        ' First pass: each translatable sheet adds its UsedRange cell count to iProgressEnd, so
        ' sheets of 100 and 50 used cells give 150. A sheet that throws adds nothing.
        For eachSheet = 1 To oExcel.ActiveWorkbook.Sheets.Count
            Try
                eachSheetNow = oExcel.ActiveWorkbook.Sheets(eachSheet)
                eachSheetNow.Activate()
                eachSheetNow.Cells.Select()
                '***********************************************
                '変換可能の判定（外字１つでもあればFalse）
                '戻り値（1=TRUE,2=FALSE)
                '***********************************************
                If JSV8TransCJSel.CanTranslate() Then
                    iProgressEnd = iProgressEnd + eachSheetNow.UsedRange.Count
                End If
            Catch ex As Exception
            End Try
        Next


        If bBatch = False Then
            transKeika.Show()
        Else
            PostMessage(p_hWnd, WM_OFFICE_MESS, OFF_MESS_PROGRESS_MAX, iProgressEnd)
        End If
        '***********************************************
        'Word+JdlL制御(Bookモード),SelectTrans=APP_INITIAL,JTMode=JB_XX_WORDKJ_EX
        'PurposeSelect=L_SELECT_MovTrans(BookTrans=4)
        JSWordAppInitial(L_Select(regDataNew.nCJJC_Sel), 2)
        '***********************************************

        '2018/08/28 ADD------------------------------------------------------------------------START
        WorkSheetName = ""
        For eachSheet = 1 To oExcel.ActiveWorkbook.Sheets.Count
            ' An exception on one sheet is swallowed, and the loop moves on to the next sheet.
            Try
                '-------------------------
                eachSheetNow = oExcel.ActiveWorkbook.Sheets(eachSheet)
                ' The first sheet's name is kept so that this sheet is active again after the
                ' loop.
                If WorkSheetName = "" Then
                    WorkSheetName = eachSheetNow.Name
                End If


                eachSheetNow.Activate()
                eachSheetNow.Cells.Select()

                '***********************************************
                '変換可能の判定（外字１つでもあればFalse）
                '戻り値（1=TRUE,2=FALSE)
                '***********************************************
                If JSV8TransCJSel.CanTranslate() Then
                    lTransMode = JESelTransBook(transKeika)
                    oExcel.ActiveSheet.Range("A1").Select()
                    ' Only -1, the result of a cancel or a failure, ends the book loop. Any other
                    ' result goes on to the shapes, text effects and header/footer of this sheet.
                    If lTransMode <> -1 Then
                        GoTo gen
                    Else
                        Exit For
                    End If
                Else
                    oExcel.ActiveSheet.Range("A1").Select()
                End If

' Shapes, text effects and header/footer are processed for every sheet reached, translatable or
' not. The first of them to return False ends the book loop.
gen:
                '***********************************************
                'オートシェイプ内文書処理
                '***********************************************
                HWREngine_Rtn = TransAutoShape(eachSheetNow)
                If HWREngine_Rtn = False Then
                    Exit For
                End If
                'ここでテキストエフェクトを処理する
                HWREngine_Rtn = TransTextEffect(eachSheetNow)
                If HWREngine_Rtn = False Then
                    Exit For
                End If
                '***********************************************
                'で、ここでヘッダーフッターを処理する
                '***********************************************
                HWREngine_Rtn = TransHeaderFooter(eachSheetNow)
                If HWREngine_Rtn = False Then
                    Exit For
                End If
            Catch ex As Exception
            End Try

        Next eachSheet

        If WorkSheetName <> "" Then
            oExcel.Worksheets(WorkSheetName).Activate()
        End If

        JSWordClose(L_Select(regDataNew.nCJJC_Sel))

        If bBatch = False Then
            transKeika.Atoshimatu()
        End If

        If bBatch = False Then
            ' lTransMode holds its last assignment. If no sheet was translatable, that is the
            ' JSWordKjdllState result, so the finish message appears unless that result is -1.
            If lTransMode <> -1 Then
                oExcel.Application.WindowState = Excel.XlWindowState.xlNormal
                MsgBox("ブック翻訳が終了しました。", vbOKOnly + vbInformation, "アドイン翻訳")
            End If
        End If
    End Sub

    '--------------------------------------------------------------------------
    '	Excel [ブック翻訳]機能毎処理ルーチン
    '--------------------------------------------------------------------------
    Function JESelTransBook(ByVal TKDlg As COMJSV8_TransKeikaDlg) As Long
        ' Translates each visible, non-empty, non-numeric cell in the active sheet's used range
        ' via the clipboard and writes the result back. Returns 0 when all cells are done, and -1
        ' on cancel, a failed translation or any error. A STOP in batch mode exits with the
        ' default 0, so Handler goes on to the next step.
        On Error GoTo JESelTransBook_EXIT
        Dim eachRange As Excel.Range
        Dim MsgTextCJ As String = ""
        Dim TransHen As Long
        Dim KjdllRtn As Long
        Dim xlObject As Excel.Range
        Dim eachChar As Integer
        Dim szClip As String
        Dim xlSheet As Excel.Worksheet

        xlSheet = oExcel.ActiveSheet
        xlObject = xlSheet.UsedRange
        TransHen = 0

        ' TransHen counts every cell visited, translated or not, so the progress position also
        ' moves past skipped cells.
        For Each eachRange In xlObject
            TransHen = TransHen + 1
            If bBatch = False Then
                eachRange.Show()
                ' DoEvents lets pending window messages run before bSelTransFlag is read.
                System.Windows.Forms.Application.DoEvents()
                If TKDlg.bSelTransFlag Then
                    Return -1
                End If
            Else
                ' In batch mode the FileTransGoSetting registry value is read for every cell. STOP
                ' returns without adding this sheet's cells to iProgressPast.
                JL4RegReadString("FileTransGoSetting", MsgTextCJ, HKEY_CURRENT_USER, "Software\Quatevel\jBeijing7")
                If MsgTextCJ = "STOP" Then
                    Exit Function
                End If
                ' The position is cumulative across sheets: after 120 cells on earlier sheets, the
                ' 5th cell here posts 125.
                PostMessage(p_hWnd, WM_OFFICE_MESS, OFF_MESS_PROGRESS_POS, iProgressPast + TransHen)
            End If

            ' Cells in hidden rows or columns, empty cells and numeric values are left unchanged.
            If (oExcel.Rows(eachRange.Row).EntireRow.Hidden = False And oExcel.Columns(eachRange.Column).EntireColumn.Hidden = False) AndAlso (eachRange.Text <> "" And Not IsNumeric(eachRange.Value)) Then
                JSWordClipErase()
                eachRange.Copy()
                KjdllRtn = JSWordClipTransClip(L_Select(regDataNew.nCJJC_Sel), 1, 2)
                If KjdllRtn > 0 Then
                    szClip = My.Computer.Clipboard.GetText()
                    For eachChar = 1 To Len(szClip)
                        ' Each carriage return (code 13) becomes a space, so "ab" CR LF "cd"
                        ' becomes "ab " LF "cd" and only line feeds stay in the cell.
                        If Asc(Mid(szClip, eachChar, 1)) = 13 Then
                            Mid(szClip, eachChar, 1) = " "
                        End If
                    Next
                    eachRange.Value = szClip
                    eachRange.Font.Name = L_Select_Font(regDataNew.nCJJC_Sel, 1)
                    My.Computer.Clipboard.Clear()
                Else
                    ' A result of 0 or less from JSWordClipTransClip stops this sheet with -1,
                    ' which also ends Handler's book loop.
                    Return -1
                End If
            End If
        Next

        iProgressPast = iProgressPast + TransHen
        JESelTransBook = 0
        Exit Function
JESelTransBook_EXIT:
        JESelTransBook = -1
    End Function

End Module
