''' <summary>Entries moved between sheets and the dictionaries, and the rules they rest on.</summary>
Public Class DictionaryTests

    ''' <summary>
    ''' Reads one row of a sheet in the active workbook as the cell texts of each column letter in
    ''' order. For example, columns "ABCD" and number 2 read A2, B2, C2 and D2. Each character is
    ''' one column, so only single-letter columns fit.
    ''' </summary>
    Private Shared Function Row(ByVal s As AddInSession, ByVal sheet As String, ByVal number As Integer, ByVal columns As String) As String()
        Return columns.Select(Function(c) s.Cell(sheet, c & number)).ToArray()
    End Function

    <Fact>
    Public Sub UserDictionaryRowsOfFourColumnsComeBackByTheImport()
        ' The default session clears the settings and points the dictionaries at a fresh folder,
        ' so the import sees only what this test exported.
        Using s As New AddInSession()
            s.Open(<workbook>
                       <sheet name="登録">
                           <cell row="1" column="1">りんご</cell><cell row="1" column="2">名詞</cell><cell row="1" column="3">苹果</cell><cell row="1" column="4">一般</cell>
                           <cell row="2" column="1">みかん</cell><cell row="2" column="2">名詞</cell><cell row="2" column="3">橘子</cell><cell row="2" column="4">果物</cell>
                       </sheet>
                       <sheet name="取込"/>
                   </workbook>)
            s.Select("登録", "A1")
            ' The export starts from the selection on 登録. The import then writes into 取込 from the
            ' selected A1, and both four-column rows are expected back in their order.
            s.Click("UserDicWriteBtn")
            s.Select("取込", "A1")
            s.Click("UserDicReadBtn")
            Assert.Equal({"りんご", "名詞", "苹果", "一般"}, Row(s, "取込", 1, "ABCD"))
            Assert.Equal({"みかん", "名詞", "橘子", "果物"}, Row(s, "取込", 2, "ABCD"))
            ' The third column holds the Chinese term, so after import it is expected in the
            ' simplified-Chinese font.
            Assert.Equal("SimSun", s.Application.ActiveSheet.Range("C1").Font.Name)
        End Using
    End Sub

    <Fact>
    Public Sub UserDictionaryRowsOfTwoColumnsTranslateTheirTerms()
        ' Under the Transtype_CJ edition the two-column row becomes a dictionary pair. Partial
        ' translation of 文書!A1 must then replace only the stored term, leaving " pie" as it was.
        Using s As New AddInSession("Transtype_CJ")
            s.Open(<workbook>
                       <sheet name="登録"><cell row="1" column="1">りんご</cell><cell row="1" column="2">apple</cell></sheet>
                       <sheet name="文書"><cell row="1" column="1">apple pie</cell></sheet>
                   </workbook>)
            s.Select("登録", "A1")
            s.Click("UserDicWriteBtn")
            s.Select("文書", "A1")
            ' Answers are queued before the click because the dialog timer consumes them while
            ' Click runs. Click then asserts that every queued answer was used.
            s.Answer("COMJSV8_AssertDialog", "OK")
            s.Click("PartTransBTN")
            Assert.Equal("りんご pie", s.Cell("文書", "A1"))
        End Using
    End Sub

    <Fact>
    Public Sub TranslationMemoryExportLogsARefusedRowAndStoresTheOthers()
        Using s As New AddInSession()
            ' The second pair has Latin letters in its Japanese column. The export is expected to
            ' refuse only that row, log it by its row number 2 on a new log sheet, and still store
            ' the first and third pairs.
            s.StoreTranslationMemory("TMWriteGBBtn", {"コンピュータ", "电脑"}, {"abc", "软件"}, {"ソフトウェア", "软件"})
            Dim log = s.Application.ActiveSheet
            Assert.Equal("翻訳メモリ辞書一括登録エラーメッセージ", log.Name)
            Assert.Equal("指定された範囲の 2行目の日本語の欄に日本語以外の文字が存在します", log.Range("A1").Text)
            ' An empty A2 shows that the log holds just the one refused row.
            Assert.Equal("", log.Range("A2").Text)
            s.Open(<workbook><sheet name="取込"/></workbook>)
            ' The import writes the stored pairs in order into the new 取込 sheet. A3 must stay
            ' empty because the refused row never reached the dictionary.
            s.Click("TMReadGBBtn")
            Assert.Equal({"コンピュータ", "电脑"}, Row(s, "取込", 1, "AB"))
            Assert.Equal({"ソフトウェア", "软件"}, Row(s, "取込", 2, "AB"))
            Assert.Equal("", s.Cell("取込", "A3"))
            Assert.Equal("SimSun", s.Application.ActiveSheet.Range("B1").Font.Name)
        End Using
    End Sub

    <Fact>
    Public Sub TraditionalTranslationMemoryEntriesComeBackByTheImport()
        Using s As New AddInSession()
            ' Traditional Chinese has its own export and import buttons. Its imported Chinese
            ' column is expected in MingLiU rather than SimSun.
            s.StoreTranslationMemory("TMWriteB5Btn", {"コンピュータ", "電腦"})
            s.Open(<workbook><sheet name="取込"/></workbook>)
            s.Click("TMReadB5Btn")
            Assert.Equal({"コンピュータ", "電腦"}, Row(s, "取込", 1, "AB"))
            Assert.Equal("MingLiU", s.Application.ActiveSheet.Range("B1").Font.Name)
        End Using
    End Sub

    ''' <summary>
    ''' The test runs once for two-column rows and once for four-column rows. The pair on 表紙 comes
    ''' before the active sheet and must not be imported.
    ''' </summary>
    <Theory>
    <InlineData("AB")>
    <InlineData("ABCD")>
    Public Sub UserDictionaryExportGoesOnFromTheActiveSheetPastRow65536(ByVal columns As String)
        Using s As New AddInSession()
            Dim book = s.Open(<workbook><sheet name="表紙"><cell row="1" column="1">ぶどう</cell><cell row="1" column="2">grape</cell></sheet>
                                  <sheet name="目次"/><sheet name="登録"/><sheet name="続き"/></workbook>)
            For Each c As Char In columns
                ' 登録 gets the same pair in all 65536 rows, written to the whole column range at
                ' once. 続き carries on with 65535 rows of a second pair and one last row of a
                ' third.
                book.Worksheets("登録").Range(c & "1:" & c & "65536").Value = If(c = "A"c, "りんご", "apple")
                book.Worksheets("続き").Range(c & "1:" & c & "65535").Value = If(c = "A"c, "みかん", "orange")
                book.Worksheets("続き").Range(c & "65536").Value = If(c = "A"c, "もも", "peach")
            Next
            s.Select("登録", "A1")
            s.Click("UserDicWriteBtn")
            s.Open(<workbook><sheet name="取込"/></workbook>)
            s.Click("UserDicReadBtn")
            ' Each distinct pair is expected once in the import: the 65536 equal rows give one
            ' entry, the 65535 a second and the final row a third. A1:A3 hold the three terms and
            ' A4 stays empty.
            Assert.Equal({"りんご", "みかん", "もも", ""}, Enumerable.Range(1, 4).Select(Function(i) s.Cell("取込", "A" & i)))
        End Using
    End Sub

    <Fact>
    Public Sub AWholeColumnSelectionExportsTheRegionAroundA1()
        Using s As New AddInSession()
            s.Open(<workbook><sheet name="対訳"><cell row="1" column="1">コンピュータ</cell><cell row="1" column="2">电脑</cell></sheet></workbook>)
            ' A whole-column selection is expected to shrink to the filled region around A1, so
            ' only the pair in A1:B1 is stored.
            s.Select("対訳", "A:A")
            s.Click("TMWriteGBBtn")
            s.Open(<workbook><sheet name="取込"/></workbook>)
            s.Click("TMReadGBBtn")
            Assert.Equal({"コンピュータ", "电脑"}, Row(s, "取込", 1, "AB"))
        End Using
    End Sub

    <Fact>
    Public Sub MoreThanTwoSelectedColumnsAreRefused()
        Using s As New AddInSession()
            s.Open(<workbook><sheet name="対訳">
                       <cell row="1" column="1">コンピュータ</cell><cell row="1" column="2">电脑</cell><cell row="1" column="3">電腦</cell>
                   </sheet></workbook>)
            ' Three selected columns are over the two-column limit. The export is expected to log
            ' the error and store nothing, so the later import leaves A1 empty.
            s.Select("対訳", "A1:C1")
            s.Click("TMWriteGBBtn")
            ' The log is taken from the most recently opened workbook, the one the refused export
            ' created.
            Dim log = s.Application.Workbooks(s.Application.Workbooks.Count).Worksheets(1)
            Assert.Equal("指定された範囲の列数が２より大きいです", log.Range("A1").Text)
            s.Open(<workbook><sheet name="取込"/></workbook>)
            s.Click("TMReadGBBtn")
            Assert.Equal("", s.Cell("取込", "A1"))
        End Using
    End Sub

    <Fact>
    Public Sub ASelectionWithoutConstantsShowsTheNumberOfTheError()
        Using s As New AddInSession()
            s.Open(<workbook><sheet name="対訳"/></workbook>)
            ' The empty sheet gives a selection with no constant values. One message box with an
            ' error number is expected. The pattern accepts any nonzero, possibly negative number,
            ' since the number itself is not fixed here.
            s.Select("対訳", "A1:B2")
            s.Answer("MessageBoxForm", "OK")
            s.Click("TMWriteGBBtn")
            Assert.Matches("^ｴﾗｰ番号 +-?[1-9][0-9]*\S+ でｴﾗｰが発生しました。\r.+", s.Messages.Single())
        End Using
    End Sub
End Class
