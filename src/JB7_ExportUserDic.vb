' Exports worksheet rows to a dictionary component created by COM ProgID, using two passes in each
' handler. The first pass starts at the active sheet and walks rows, treating each 65536 rows as
' one sheet and moving to the next worksheet. It stops at the first row whose four leading columns
' are all empty, and the row count goes to SetExportUserDicRange. The second pass restarts at the
' same sheet and sends each row to ExportUserDic. Both handlers call SetDlgTitle, then
' SetExportUserDicRange, then ExportUserDic per row, and ExitDicProcess on both normal and error
' exits.
Imports Microsoft.Office.Interop

Friend Module JB7_ExportUserDic
    ''' <summary>
    ''' Reads four columns per row, from the active worksheet onward, and hands each row to the
    ''' dictionary component. The column order depends on blnIsPN.
    ''' </summary>
    Public Sub Handler_4()
        Dim oDicApp As Object, oResWsh As Excel.Worksheet
        Dim intExportStrCount As Integer
        Dim lngLastSheet As Long, lngDefWs As Long, lngFirstWs As Long
        Dim lngSheetRow As Long, lngRowNum As Long
        Dim strComment1 As String, strYomi As String
        Dim blnIsIchiran As Boolean, blnIsPN As Boolean
        Dim strHinsi0 As String, strHinsi As String
        Dim intYomiCol As Integer, intComment1Col As Integer, intHinsiCol As Integer, intHinsi0Col As Integer
        Dim RC As Long

        On Error GoTo EXIT_HANDLER

        ' Ensures a workbook exists so the Index and Count reads below succeed; a fresh workbook
        ' has a blank first row and gives a count of zero.
        If oExcel.ActiveWorkbook Is Nothing Then oExcel.Workbooks.Add()
        lngDefWs = oExcel.ActiveWorkbook.ActiveSheet.Index
        lngLastSheet = oExcel.ActiveWorkbook.Worksheets.Count
        oResWsh = oExcel.ActiveWorkbook.Worksheets(lngDefWs)
        oResWsh.Activate()
        ' The component is late bound, so its method names and arguments are resolved only at run
        ' time, and any failure jumps to EXIT_HANDLER through On Error.
        oDicApp = CreateObject("ExcelTMI.Application")
        RC = oDicApp.SetDlgTitle(2)
        ' A negative return from the component is treated as refusal, and the handler goes
        ' straight to cleanup.
        If RC < 0 Then GoTo EXIT_HANDLER

        ' lngFirstWs keeps the starting sheet so the export pass re-reads the same rows the count
        ' pass saw.
        lngRowNum = 1 : lngFirstWs = lngDefWs
        Do
            ' Maps the running row number onto a sheet row: row 65536 gives (65535 Mod 65536) + 1
            ' = 65536, and row 65537 wraps to 1 on the next sheet.
            lngSheetRow = (lngRowNum - 1) Mod 65536 + 1
            If oResWsh.Cells(lngSheetRow, 1).Value = Nothing And _
               oResWsh.Cells(lngSheetRow, 2).Value = Nothing And _
               oResWsh.Cells(lngSheetRow, 3).Value = Nothing And _
               oResWsh.Cells(lngSheetRow, 4).Value = Nothing Then
                Exit Do
            End If
            ' After row 65536 the scan moves to the next worksheet. If there is none, it stops
            ' with row 65536 counted.
            If lngSheetRow = 65536 Then
                lngDefWs = lngDefWs + 1
                If lngDefWs > lngLastSheet Then lngRowNum = lngRowNum + 1 : Exit Do
                oResWsh = oExcel.ActiveWorkbook.Worksheets(lngDefWs)
                oResWsh.Activate()
            End If
            lngRowNum = lngRowNum + 1
        Loop
        ' lngRowNum stops on the first empty row, so with rows 1 to 3 filled and row 4 blank the
        ' count is 4 - 1 = 3.
        intExportStrCount = CInt(lngRowNum - 1)

        ' The row count must be registered before any ExportUserDic call, and the two flags are
        ' passed as they stand.
        RC = oDicApp.SetExportUserDicRange(intExportStrCount, blnIsPN, blnIsIchiran)
        If RC < 0 Then GoTo EXIT_HANDLER

        If blnIsPN Then
            intHinsiCol = 1 : intHinsi0Col = 2 : intYomiCol = 3 : intComment1Col = 4
        Else
            intYomiCol = 1 : intComment1Col = 2 : intHinsiCol = 3 : intHinsi0Col = 4
        End If

        lngDefWs = lngFirstWs : oResWsh = oExcel.ActiveWorkbook.Worksheets(lngDefWs)
        ' Retraces the count pass's sheet-and-row path, so it visits exactly the counted rows
        ' unless the empty check below ends it first.
        For lngRowNum = 1 To intExportStrCount
            lngSheetRow = (lngRowNum - 1) Mod 65536 + 1
            ' An empty cell leaves the String as Nothing, and VB's = treats Nothing as equal to ""
            ' in the check below.
            strYomi = oResWsh.Cells(lngSheetRow, intYomiCol).Value
            strComment1 = oResWsh.Cells(lngSheetRow, intComment1Col).Value
            strHinsi = oResWsh.Cells(lngSheetRow, intHinsiCol).Value
            strHinsi0 = oResWsh.Cells(lngSheetRow, intHinsi0Col).Value
            If strYomi = "" And strComment1 = "" And strHinsi = "" And strHinsi0 = "" Then
                Exit For
            End If
            RC = oDicApp.ExportUserDic(strYomi, strComment1, strHinsi, strHinsi0)
            ' A refused row (RC below 0) is skipped, and the sheet still moves on after row 65536.
            If lngSheetRow = 65536 Then
                lngDefWs = lngDefWs + 1
                If lngDefWs > lngLastSheet Then Exit For
                oResWsh = oExcel.ActiveWorkbook.Worksheets(lngDefWs)
                oResWsh.Activate()
            End If
        Next
EXIT_HANDLER:
        ' Reached by fall-through, by each GoTo and by runtime errors, so the component process is
        ' closed whether or not the export finished; the IsNot test covers a failed CreateObject.
        If oDicApp IsNot Nothing Then oDicApp.ExitDicProcess()
        oDicApp = Nothing
    End Sub

    ''' <summary>
    ''' Uses the same two-pass walk as Handler_4, but reads only two columns per row. The other two
    ''' ExportUserDic arguments are fixed literal strings, and these literals and the columns change
    ''' places with blnIsPN.
    ''' </summary>
    Public Sub Handler_2()
        Dim oDicApp As Object, oResWsh As Excel.Worksheet
        Dim intExportStrCount As Integer
        Dim lngLastSheet As Long, lngDefWs As Long, lngFirstWs As Long
        Dim lngSheetRow As Long, lngRowNum As Long
        Dim strYomi As String
        Dim blnIsIchiran As Boolean, blnIsPN As Boolean
        Dim intMeishi As Integer, intFuyS As Integer, strHinsi0 As String, strHinsi As String
        Dim strFuyS As String
        Dim RC As Long

        On Error GoTo EXIT_HANDLER

        If oExcel.ActiveWorkbook Is Nothing Then oExcel.Workbooks.Add()
        lngDefWs = oExcel.ActiveWorkbook.ActiveSheet.Index
        lngLastSheet = oExcel.ActiveWorkbook.Worksheets.Count
        oResWsh = oExcel.ActiveWorkbook.Worksheets(lngDefWs)
        oResWsh.Activate()
        oDicApp = CreateObject("ExcelTMI.Application")
        RC = oDicApp.SetDlgTitle(2)
        If RC < 0 Then GoTo EXIT_HANDLER

        lngRowNum = 1 : lngFirstWs = lngDefWs
        Do
            lngSheetRow = (lngRowNum - 1) Mod 65536 + 1
            If oResWsh.Cells(lngSheetRow, 1).Value = Nothing And _
               oResWsh.Cells(lngSheetRow, 2).Value = Nothing And _
               oResWsh.Cells(lngSheetRow, 3).Value = Nothing And _
               oResWsh.Cells(lngSheetRow, 4).Value = Nothing Then
                Exit Do
            End If
            If lngSheetRow = 65536 Then
                lngDefWs = lngDefWs + 1
                If lngDefWs > lngLastSheet Then lngRowNum = lngRowNum + 1 : Exit Do
                oResWsh = oExcel.ActiveWorkbook.Worksheets(lngDefWs)
                oResWsh.Activate()
            End If
            lngRowNum = lngRowNum + 1
        Loop
        intExportStrCount = CInt(lngRowNum - 1)

        RC = oDicApp.SetExportUserDicRange(intExportStrCount, blnIsPN, blnIsIchiran)
        If RC < 0 Then GoTo EXIT_HANDLER

        ' When blnIsPN is false, column 1 feeds strHinsi and column 2 feeds strYomi. When it is
        ' true, the columns swap and strHinsi0 takes a different literal.
        If blnIsPN Then
            intMeishi = 1 : strFuyS = "名詞" : intFuyS = 2 : strHinsi0 = "一般名詞"
        Else
            intFuyS = 1 : strHinsi0 = "普通名詞" : intMeishi = 2 : strFuyS = "名詞"
        End If

        lngDefWs = lngFirstWs : oResWsh = oExcel.ActiveWorkbook.Worksheets(lngDefWs)
        For lngRowNum = 1 To intExportStrCount
            lngSheetRow = (lngRowNum - 1) Mod 65536 + 1
            strHinsi = oResWsh.Cells(lngSheetRow, intFuyS).Value
            strYomi = oResWsh.Cells(lngSheetRow, intMeishi).Value
            If strHinsi = "" And strHinsi0 = "" And strYomi = "" And strFuyS = "" Then Exit For
            ' Arguments go in the order strHinsi, strHinsi0, strYomi, strFuyS, which is not the
            ' order Handler_4 uses for the same names.
            RC = oDicApp.ExportUserDic(strHinsi, strHinsi0, strYomi, strFuyS)
            ' A refused row (RC below 0) is skipped, and the sheet still moves on after row 65536.
            If lngSheetRow = 65536 Then
                lngDefWs = lngDefWs + 1
                If lngDefWs > lngLastSheet Then Exit For
                oResWsh = oExcel.ActiveWorkbook.Worksheets(lngDefWs)
                oResWsh.Activate()
            End If
        Next
EXIT_HANDLER:
        If oDicApp IsNot Nothing Then oDicApp.ExitDicProcess()
        oDicApp = Nothing
    End Sub

End Module
