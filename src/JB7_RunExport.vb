' Sends two-column rows from the Excel selection into the ExcelTMI.Application translation memory
' dictionary, one row at a time, through the clipboard. Handler checks the selection, then sets
' the dialog title, the dictionary chosen by GBorB5 and the row count on the COM object. For each
' row whose two cells both show text, it copies each cell, calls GetRecStrFromCB, and then calls
' UpdateTMDic. Failures go to RunExportErrMsg, which writes one line per call into a separate
' workbook that it creates on its first call. The module fields carry that workbook's state
' between calls and are reset at the start of each Handler run.
Option Strict Off
Option Explicit On

Imports Excel = Microsoft.Office.Interop.Excel

Module JB7_RunExport
    ''' <summary>
    ''' True until RunExportErrMsg has created the error workbook in the current run.
    ''' </summary>
    Private bFirstSW As Boolean
    ''' <summary>
    ''' Next row to write in the error sheet, starting at 1 and rising by one per message.
    ''' </summary>
    Private lErrMesLine As Integer
    ''' <summary>
    ''' Name of the error workbook; an empty value means no error was logged this run.
    ''' </summary>
    Private strEMWorkBookName As String

    Public Sub Handler(ByVal GBorB5 As Integer)
        Dim oJsDic As Object
        Dim lCerRange, lCerColumn As Integer
        Dim cboRangeRet As Integer
        Dim lSelRows, lColCount As Integer
        Dim lRangeRow As Integer


        ' Resume Next lets a failing SpecialCells call (for example, a range with no constants)
        ' set Err instead of jumping, so the code reads Err.Number afterwards.
        On Error Resume Next

        strEMWorkBookName = ""
        bFirstSW = True
        lErrMesLine = 1

        lSelRows = oExcel.ActiveWindow.RangeSelection.Rows.Count
        lCerColumn = oExcel.ActiveWindow.RangeSelection.Columns.Count

        ' Fewer than two selected columns falls back to the region around A1, whose rows then
        ' count as selected; more than two is rejected.
        If lCerColumn < 2 Then
            oExcel.Range("A1").Select()
            oExcel.Selection.CurrentRegion.Select()
            lSelRows = oExcel.ActiveWindow.RangeSelection.Rows.Count
        Else
            If lCerColumn > 2 Then
                RunExportErrMsg(1, -902)
                Exit Sub
            End If
        End If


        ' .Rows and .Columns below count only the constant cells, which may be fewer than the
        ' selection.
        With oExcel.ActiveWindow.RangeSelection.SpecialCells(Excel.XlCellType.xlCellTypeConstants)
            Dim aErrNum As Integer
            Dim aErrSource, aErrDescription As String
            ' Keep the number, source and description before On Error GoTo 0, which resets Err.
            aErrNum = Err.Number
            aErrSource = Err.Source : aErrDescription = Err.Description

            On Error GoTo 0
            If aErrNum <> 0 Then
                Dim szErrMsg As String
                szErrMsg = "ｴﾗｰ番号 " & Str(aErrNum) & aErrSource & " でｴﾗｰが発生しました。" & Chr(13) & aErrDescription
                MsgBox(szErrMsg, MsgBoxStyle.OkOnly, "エラー")

                Exit Sub
            End If

            On Error GoTo ExportCli

            cboRangeRet = .Rows.Count
            lColCount = .Columns.Count

            ' The constant cells must span exactly two columns and at least one row.
            If cboRangeRet <= 0 Or lColCount <> 2 Then
                RunExportErrMsg(1, -801)
                Exit Sub
            End If

            ' For example, a 10-row selection whose constants cover only 8 rows is rejected with
            ' -802.
            If lSelRows > cboRangeRet Then
                RunExportErrMsg(1, -802)
                Exit Sub
            End If
            oJsDic = CreateObject("ExcelTMI.Application")

            'translationメモリ辞書ダイヤログのタイトルを設定する
            lCerRange = oJsDic.SetDlgTitle(0)
            If lCerRange >= 0 Then

                '使用するエクセルの辞書項目を設定する
                lCerRange = oJsDic.SetTMDic(GBorB5)
                If lCerRange >= 0 Then
                    'エクスポートする範囲を設定する
                    lCerRange = oJsDic.SetExpTMRng(cboRangeRet)

                    ' A row where either cell shows no text is skipped without a message.
                    For lRangeRow = 1 To cboRangeRet
                        If Len(.Cells(lRangeRow, 1).Text) > 0 And Len(.Cells(lRangeRow, 2).Text) > 0 Then
                            .Cells(lRangeRow, 1).Copy()
                            ' The clipboard now holds the first cell; 0 marks the Japanese side,
                            ' and 1 + GBorB5 (1 or 2 for GBorB5 of 0 or 1) marks the Chinese side.
                            lCerRange = oJsDic.GetRecStrFromCB(0)
                            If lCerRange < 0 Then
                                ' A -99999 from any of the three calls ends the loop without
                                ' logging; any other negative value is logged with its row number,
                                ' and the loop continues.
                                If lCerRange = -99999 Then Exit For
                                RunExportErrMsg(lRangeRow, lCerRange)
                            Else
                                .Cells(lRangeRow, 2).Copy()
                                lCerRange = oJsDic.GetRecStrFromCB(1 + GBorB5)
                                If lCerRange < 0 Then
                                    If lCerRange = -99999 Then Exit For
                                    RunExportErrMsg(lRangeRow, lCerRange)
                                Else
                                    lCerRange = oJsDic.UpdateTMDic(GBorB5)
                                    If lCerRange < 0 Then
                                        If lCerRange = -99999 Then Exit For
                                        RunExportErrMsg(lRangeRow, lCerRange)
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
' Reached by falling through after the loop or by a runtime error under On Error GoTo ExportCli.
ExportCli:

            If oJsDic IsNot Nothing Then oJsDic.ExitDicProcess()
            oJsDic = Nothing

        End With

        ' Leaves the error workbook in front when any message was logged.
        If strEMWorkBookName <> "" Then
            oExcel.Workbooks.Item(strEMWorkBookName).Activate()
        End If
    End Sub
    Private Sub RunExportErrMsg(ByVal lLineNum As Integer, ByVal lErrNum As Integer)
        Dim vFileName As String
        Dim strErrMes As String
        Dim strSheetName As String
        Dim oWsj As Excel.Worksheet
        On Error Resume Next

        vFileName = oExcel.ActiveWorkbook.Name
        strSheetName = CStr(oExcel.ActiveSheet.Name)

        ' The first call creates the workbook and names its sheet, while later calls find it again
        ' by the name saved in strEMWorkBookName.
        If bFirstSW = True Then
            oExcel.Workbooks.Add()
            strEMWorkBookName = oExcel.ActiveWorkbook.Name
            oWsj = oExcel.ActiveWorkbook.Worksheets(1)
            oWsj.Activate()
            oWsj.Name = "翻訳メモリ辞書一括登録エラーメッセージ"
            bFirstSW = False
        Else
            oExcel.Workbooks.Item(strEMWorkBookName).Activate()
            oWsj = oExcel.ActiveWorkbook.Worksheets(1)
            oWsj.Activate()

        End If

        ' Known codes either extend this row prefix or replace it with a message about the whole
        ' range; an unknown code is written as the prefix alone.
        strErrMes = "指定された範囲の " & lLineNum & "行目"

        Select Case lErrNum
            Case -101
                strErrMes = strErrMes & "の日本語の欄に日本語以外の文字が存在します"
            Case -201
                strErrMes = strErrMes & "の中国語(簡体字)の欄に中国語以外の文字が存在します"
            Case -301
                strErrMes = strErrMes & "の中国語(繁体字)の欄に中国語以外の文字が存在します"
            Case -401
                strErrMes = strErrMes & "を翻訳メモリ辞書(簡体字)登録中にエラーが発生しました"
            Case -402
                strErrMes = strErrMes & "を翻訳メモリ辞書(繁体字)登録中にエラーが発生しました"
            Case -801
                strErrMes = "指定された範囲に日本語あるいは中国語の欄が空白になっている行が存在します"
            Case -802
                strErrMes = "指定された範囲に日本語も中国語も空白の行が存在します"
            Case -901
                strErrMes = "指定された範囲の列数が２未満です"
            Case -902
                strErrMes = "指定された範囲の列数が２より大きいです"
            Case -1001
                strErrMes = "クリップボードがオープンできません"
        End Select

        oWsj.Cells(lErrMesLine, 1).Value = strErrMes
        lErrMesLine = lErrMesLine + 1

        ' Makes the workbook and sheet that were active before the message was logged active
        ' again.
        oExcel.Workbooks.Item(vFileName).Activate()
        oExcel.Worksheets(strSheetName).Activate()


    End Sub
End Module
