' Fills worksheets with records read one at a time from an ExcelTMI.Application object. After
' setting the dialog title, it asks that object how many records to read and which encodings it
' found. It then calls ImportUserDic once per record and writes the four returned strings into
' columns A to D, using fonts from regDataNew. bFindSJIS sets the column order and bFindBig5 sets
' the font of the Chinese column. Each 65536 records move output to the next sheet, and any error
' or negative status jumps to ExitFor, which closes the dictionary process.
Option Strict Off
Option Explicit On

Imports Excel = Microsoft.Office.Interop.Excel

Module JB7_ImportUserDic
    Public Sub Handler()

        Dim oJsDic As Object
        Dim cboRangeRet As Integer
        Dim lngRange As Integer
        Dim lngRow As Long
        Dim lRow, lSetErrNumber, lWsIdx, lWsCnt As Long
        Dim strSJISJP, strSJISChina, strBig5China, strSJISPro As String
        Dim bFindSJIS, bFindBig5 As Boolean
        Dim lSJISJPCol, lSJISChinaCol, lBig5ChinaCol, lSJISProCol As Long

        On Error GoTo ExitFor

        ' A workbook is added when none is open so that ActiveSheet below has a sheet to return.
        If oExcel.ActiveWorkbook Is Nothing Then
            oExcel.Workbooks.Add()
        End If

        Dim oWs As Excel.Worksheet
        lWsCnt = oExcel.ActiveWorkbook.Worksheets.Count
        oWs = oExcel.ActiveWorkbook.ActiveSheet
        lWsIdx = oWs.Index
        oJsDic = CreateObject("ExcelTMI.Application")

        'translationメモリ辞書ダイヤログのタイトルを設定する
        lSetErrNumber = oJsDic.SetDlgTitle(3)
        If lSetErrNumber < 0 Then
            GoTo ExitFor
        End If


        'インポートする範囲を確認する
        lSetErrNumber = oJsDic.SetImportUserDicRange(lngRange, bFindSJIS, bFindBig5)


        ' A negative status or a range below 1 imports nothing and goes straight to closing the
        ' dictionary process.
        If lSetErrNumber < 0 Or lngRange < 1 Then
            GoTo ExitFor
        End If

        strSJISJP = ""
        strSJISChina = ""
        strBig5China = ""
        strSJISPro = ""


        ' With bFindSJIS the Big5 and Pro strings take columns A and B and the two SJIS strings
        ' take C and D; otherwise the order is SJIS Japanese, SJIS Chinese, Big5, Pro.
        If bFindSJIS Then
            lBig5ChinaCol = 1
            lSJISProCol = 2
            lSJISJPCol = 3
            lSJISChinaCol = 4
        Else
            lSJISJPCol = 1
            lSJISChinaCol = 2
            lBig5ChinaCol = 3
            lSJISProCol = 4
        End If

        ' Passed unchanged to every ImportUserDic call; its value is not read afterwards.
        cboRangeRet = -1

        For lRow = 1 To lngRange

            ' The four strings are handed over for the call to fill; a record with a negative
            ' status writes nothing, but its row still counts and stays blank.
            lSetErrNumber = oJsDic.ImportUserDic(strSJISJP, strSJISChina, strBig5China, strSJISPro, cboRangeRet)
            With oWs
                ' Maps the record number onto a sheet row: record 65536 lands on row 65536 and
                ' record 65537 on row 1 of the next sheet.
                lngRow = (lRow - 1) Mod 65536 + 1

                If lSetErrNumber >= 0 Then

                    .Cells(lngRow, lSJISJPCol).Value = strSJISJP
                    .Cells(lngRow, lSJISJPCol).Font.Name = regDataNew.szSJISFont

                    .Cells(lngRow, lSJISChinaCol).Value = strSJISChina
                    .Cells(lngRow, lSJISChinaCol).Font.Name = regDataNew.szSJISFont

                    .Cells(lngRow, lBig5ChinaCol).Value = strBig5China

                    If bFindBig5 Then
                        .Cells(lngRow, lBig5ChinaCol).Font.Name = regDataNew.szBIG5Font
                    Else
                        .Cells(lngRow, lBig5ChinaCol).Font.Name = regDataNew.szGBFont
                    End If

                    .Cells(lngRow, lSJISProCol).Value = strSJISPro
                    .Cells(lngRow, lSJISProCol).Font.Name = regDataNew.szSJISFont


                    ' This sets the font of whatever cell is active, not of a cell in lngRow.
                    oExcel.ActiveCell.Font.Name = regDataNew.szSJISFont
                End If

                ' The sheet is full after row 65536, even when its last record failed. Fit its
                ' columns, then move to the next sheet, appending one at the end when the workbook
                ' has no more.
                If lngRow = 65536 Then

                    .Columns.EntireColumn.Item("A:D").AutoFit()
                    ' Compared with the sheet count read before the loop to decide whether a sheet
                    ' must be appended.
                    lWsIdx = lWsIdx + 1
                    If lWsIdx > lWsCnt Then
                        oExcel.ActiveWorkbook.Worksheets.Add(After:=oExcel.ActiveWorkbook.Worksheets(oExcel.ActiveWorkbook.Worksheets.Count))
                    End If
                    oWs = oExcel.ActiveWorkbook.Worksheets(lWsIdx)
                    oWs.Activate()

                End If
            End With

        Next

        With oWs
            ' Fits the last sheet, which the in-loop fit misses unless it ended exactly on row
            ' 65536.
            .Columns.EntireColumn.Item("A:D").AutoFit()
        End With


ExitFor:

        'Translation Memory 辞書ダイアログを閉じる
        ' ExitDicProcess runs only if CreateObject succeeded.
        If oJsDic IsNot Nothing Then oJsDic.ExitDicProcess()
        oJsDic = Nothing

    End Sub

End Module
