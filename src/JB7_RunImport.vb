' Fills columns A and B of the active workbook with pairs of strings pasted from the clipboard,
' one entry per row, using a COM object made by CreateObject. After SetDlgTitle and
' SetInpTMDic(GBorB5) succeed, GetTMStrFC(0, n) and GetTMStrFC(1, n) prepare each pair, and the
' cell font is set before each PasteSpecial. When a sheet's rows run out, filling moves to the
' next sheet, adding sheets at the end as needed. Every exit clears the clipboard and ends the COM
' process.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Friend Module JB7_RunImport

    Sub Handler(ByVal GBorB5 As Integer)
        Dim eachSheet As Excel.Worksheet
        Dim oJsDic As Object
        Dim eachEntry As Integer
        Dim iWorksheets, iWorksheetsMax As Long
        Dim eachRow, JB7_Return As Long

        ' Any error, including one in CreateObject, lands on the exit label, so the COM cleanup
        ' below still runs.
        On Error GoTo JB7_RunImport_EXIT

        If oExcel.ActiveWorkbook Is Nothing Then
            oExcel.Workbooks.Add()
        End If
        With oExcel.ActiveWorkbook
            ' The sheet count and the active sheet's index are read once. Overflow moves to the
            ' next index and adds a sheet only once that index passes this count.
            iWorksheetsMax = .Worksheets.Count
            eachSheet = .ActiveSheet
            iWorksheets = eachSheet.Index
        End With

        oJsDic = CreateObject("ExcelTMI.Application")
        JB7_Return = oJsDic.SetDlgTitle(1)
        If JB7_Return < 0 Then GoTo JB7_RunImport_EXIT

        With oJsDic
            JB7_Return = .SetInpTMDic(GBorB5)
            If JB7_Return < 0 Then GoTo JB7_RunImport_EXIT

            JB7_Return = .SetInpTMRng

            eachEntry = 1
            eachRow = 1
            JB7_Return = 0
            ' The loop repeats only while GetTMStrFC returns 0. -99999 leaves directly, and any
            ' other negative jumps to the loop end, where the condition fails as well.
            Do While JB7_Return = 0
                JB7_Return = .GetTMStrFC(0, eachEntry)
                If JB7_Return < 0 Then
                    If JB7_Return <> -99999 Then
                        GoTo JB7RunImportLoopNext
                    Else
                        Exit Do
                    End If
                End If

                eachSheet.Cells(eachRow, 1).Font.Name = regDataNew.szSJISFont    '2014/12/4 Upd
                eachSheet.Cells(eachRow, 1).PasteSpecial()

                JB7_Return = .GetTMStrFC(1, eachEntry)
                If JB7_Return < 0 Then
                    If JB7_Return <> -99999 Then
                        GoTo JB7RunImportLoopNext
                    Else
                        Exit Do
                    End If
                End If
                ' A GBorB5 of 0 gives column B the GB font, and any other value gives it the BIG5
                ' font.
                If GBorB5 = 0 Then
                    eachSheet.Cells(eachRow, 2).Font.Name = regDataNew.szGBFont
                Else
                    eachSheet.Cells(eachRow, 2).Font.Name = regDataNew.szBIG5Font
                End If
                eachSheet.Cells(eachRow, 2).PasteSpecial()   'added 2(A),3(B) #85

                eachEntry = eachEntry + 1
                eachRow = eachRow + 1
                ' Row 65536 is the last row filled on a sheet. The entry index eachEntry keeps
                ' counting across sheets.
                If eachRow > 65536 Then
                    eachSheet.Columns.EntireColumn("A:B").AutoFit()    'added 2(A),3(B) #85
                    iWorksheets = iWorksheets + 1
                    If iWorksheets > iWorksheetsMax Then
                        oExcel.ActiveWorkbook.Worksheets.Add(After:=oExcel.ActiveWorkbook.Worksheets.Item(oExcel.ActiveWorkbook.Worksheets.Count))
                    End If
                    eachSheet = oExcel.ActiveWorkbook.Worksheets(iWorksheets)
                    eachSheet.Activate()
                    eachRow = 1
                End If
JB7RunImportLoopNext:
            Loop

            eachSheet.Columns.EntireColumn("A:B").AutoFit()    'added 2(A),3(B) #85

        End With

JB7_RunImport_EXIT:

        ' Both run only if CreateObject succeeded.
        If oJsDic IsNot Nothing Then
            oJsDic.ClipboardErase()
            oJsDic.ExitDicProcess()
        End If
        oJsDic = Nothing

    End Sub

End Module
