''' <summary>Book, sheet and selection translation, and the rules they rest on.</summary>
Public Class TranslationTests

    ''' <summary>A session translating simplified Chinese to Japanese, with two terms stored.</summary>
    Private Shared Function NewSession() As AddInSession
        ' Storing goes through the export, which opens a workbook of its own. Each test's later
        ' Open makes its own workbook the active one.
        Dim s As New AddInSession()
        s.StoreTranslationMemory("TMWriteGBBtn", {"コンピュータ", "电脑"}, {"ソフトウェア", "软件"})
        Return s
    End Function

    ''' <summary>
    ''' Each cell of sheet 一 covers one rule. A1 has a font set, A2 mixes two terms with the
    ''' unstored 和, A3 is numeric, A4 sits in a hidden row and C1 in a hidden column. The sheet also
    ''' has two kinds of shape and a header and footer.
    ''' </summary>
    Friend Shared ReadOnly TwoSheets As XElement =
        <workbook>
            <sheet name="一">
                <cell row="1" column="1" font="SimSun">电脑</cell>
                <cell row="2" column="1">软件和电脑</cell>
                <cell row="3" column="1">123</cell>
                <cell row="4" column="1">电脑</cell>
                <cell row="1" column="3">电脑</cell>
                <hiddenRow>4</hiddenRow>
                <hiddenColumn>3</hiddenColumn>
                <shape type="msoTextBox">电脑</shape>
                <shape type="msoTextEffect">软件</shape>
                <pageSetup centerHeader="电脑" rightFooter="软件"/>
            </sheet>
            <sheet name="二">
                <cell row="1" column="1">软件</cell>
            </sheet>
        </workbook>

    Private Shared Sub AssertSheetOneTranslated(ByVal s As AddInSession)
        Assert.Equal("コンピュータ", s.Cell("一", "A1"))
        ' A translated cell is expected to switch from SimSun to the Japanese font.
        Assert.Equal("ＭＳ Ｐゴシック", s.Application.ActiveWorkbook.Worksheets("一").Range("A1").Font.Name)
        ' 和 is not a stored term and stays, while both terms around it in the same text are
        ' replaced.
        Assert.Equal("ソフトウェア和コンピュータ", s.Cell("一", "A2"))
        Dim sheet = s.Application.ActiveWorkbook.Worksheets("一")
        Assert.Equal("コンピュータ", sheet.Shapes(1).TextFrame.Characters.Text)
        Assert.Equal("ソフトウェア", sheet.Shapes(2).TextEffect.Text)
        Assert.Equal("コンピュータ", sheet.PageSetup.CenterHeader)
        Assert.Equal("ソフトウェア", sheet.PageSetup.RightFooter)
    End Sub

    ''' <summary>
    ''' The number and the cells in the hidden row and hidden column must keep their text, and the
    ''' blank B3 stays blank.
    ''' </summary>
    Private Shared Sub AssertHiddenBlankAndNumericLeftAlone(ByVal s As AddInSession)
        Assert.Equal("123", s.Cell("一", "A3"))
        Assert.Equal("电脑", s.Cell("一", "A4"))
        Assert.Equal("电脑", s.Cell("一", "C1"))
        Assert.Equal("", s.Cell("一", "B3"))
    End Sub

    <Fact>
    Public Sub BookTranslationTranslatesEverySheetAfterTheConfirmation()
        Using s As AddInSession = NewSession()
            s.Open(TwoSheets)
            ' Book translation asks for confirmation and then shows a completion message, so both
            ' answers are queued in that order.
            s.Answer("COMJSV8_AssertDialog", "OK")
            s.Answer("MessageBoxForm", "OK")
            s.Click("ALLTransBTN")
            AssertSheetOneTranslated(s)
            Assert.Equal("ソフトウェア", s.Cell("二", "A1"))
            AssertHiddenBlankAndNumericLeftAlone(s)
            Assert.Equal({"ブック翻訳が終了しました。"}, s.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub HiddenAndProtectedSheetsAreNotTranslated()
        Using s As AddInSession = NewSession()
            s.Open(<workbook>
                       <sheet name="一"><cell row="1" column="1">电脑</cell></sheet>
                       <sheet name="隠" visible="xlSheetHidden"><cell row="1" column="1">电脑</cell></sheet>
                       <sheet name="保護" protected="true"><cell row="1" column="1">电脑</cell></sheet>
                   </workbook>)
            s.Answer("COMJSV8_AssertDialog", "OK")
            ' Three message boxes are queued; only the first is checked, and it must be the
            ' protected-sheet refusal.
            For i As Integer = 1 To 3
                s.Answer("MessageBoxForm", "OK")
            Next
            s.Click("ALLTransBTN")
            Assert.Equal("コンピュータ", s.Cell("一", "A1"))
            Assert.Equal("电脑", s.Cell("隠", "A1"))
            Assert.Equal("电脑", s.Cell("保護", "A1"))
            Assert.Equal("シートが保護されているため翻訳できません。", s.Messages(0))
        End Using
    End Sub

    <Fact>
    Public Sub BookTranslationIntoANewBookLeavesTheOriginal()
        Using s As AddInSession = NewSession()
            ' With the new-book setting no confirmation answer is queued, only the completion
            ' message. The translated copy becomes the active workbook, and the original keeps its
            ' Chinese text.
            s.ChangeSettings(Sub(d) d.CreateBookCheckBox.Checked = True)
            Dim original = s.Open(TwoSheets)
            s.Answer("MessageBoxForm", "OK")
            s.Click("ALLTransBTN")
            Assert.NotSame(original, s.Application.ActiveWorkbook)
            AssertSheetOneTranslated(s)
            Assert.Equal("电脑", original.Worksheets("一").Range("A1").Text)
            Assert.Equal("软件", original.Worksheets("二").Range("A1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub CancelInTheConfirmationLeavesTheCells()
        Using s As AddInSession = NewSession()
            s.Open(TwoSheets)
            ' After キャンセル no message box may appear: Click would fail on an unexpected modal form,
            ' and Messages stays empty.
            s.Answer("COMJSV8_AssertDialog", "キャンセル")
            s.Click("ALLTransBTN")
            Assert.Equal("电脑", s.Cell("一", "A1"))
            Assert.Empty(s.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub BookTranslationWithNoBookOpenSaysSo()
        Using s As New AddInSession()
            ' With no workbook open, the only expected result is the message box saying there is
            ' no book.
            s.Answer("MessageBoxForm", "OK")
            s.Click("ALLTransBTN")
            Assert.Equal({"翻訳するブックがありません。"}, s.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub SheetTranslationTranslatesOnlyTheActiveSheet()
        Using s As AddInSession = NewSession()
            s.Open(TwoSheets)
            s.Select("一", "A1")
            s.Answer("COMJSV8_AssertDialog", "OK")
            s.Answer("MessageBoxForm", "OK")
            ' Only the active sheet 一 is translated; 二 keeps its text.
            s.Click("SheetTransBTN")
            AssertSheetOneTranslated(s)
            Assert.Equal("软件", s.Cell("二", "A1"))
        End Using
    End Sub

    <Fact>
    Public Sub SelectionTranslationTranslatesTheSelectedCellsInPlace()
        Using s As AddInSession = NewSession()
            s.Open(TwoSheets)
            ' A2:C4 takes in the translatable A2, numeric A3, hidden A4, hidden-column C1 and
            ' blank B3. A1 lies outside the selection and must stay as it was.
            s.Select("一", "A2:C4")
            s.Answer("COMJSV8_AssertDialog", "OK")
            s.Click("PartTransBTN")
            Assert.Equal("ソフトウェア和コンピュータ", s.Cell("一", "A2"))
            Assert.Equal("电脑", s.Cell("一", "A1"))
            AssertHiddenBlankAndNumericLeftAlone(s)
        End Using
    End Sub

    <Fact>
    Public Sub SelectionTranslationToTheClipboardLeavesTheSheetAndPastesElsewhere()
        Using s As AddInSession = NewSession()
            ' With the clipboard setting, a completion dialog is queued instead of the
            ' confirmation, and the sheet is left untouched. Pasting at 二!B1 spreads the two
            ' translated cells over B1:B2.
            s.ChangeSettings(Sub(d) d.SelToClipboardCheckBox.Checked = True)
            s.Open(TwoSheets)
            s.Select("一", "A1:A2")
            s.Answer("COMJSV8_CompleteDialog", "OK")
            s.Click("PartTransBTN")
            Assert.Equal("电脑", s.Cell("一", "A1"))
            s.Select("二", "B1")
            s.Host.Paste("B1")
            Assert.Equal("コンピュータ", s.Cell("二", "B1"))
            Assert.Equal("ソフトウェア和コンピュータ", s.Cell("二", "B2"))
        End Using
    End Sub

    <Fact>
    Public Sub MoreThanTenThousandCellsAreRefused()
        Using s As AddInSession = NewSession()
            s.Open(TwoSheets)
            ' 10001 cells is one over the 10000 limit named in the message. The refusal follows
            ' the confirmation, and nothing is translated.
            s.Select("一", "A1:A10001")
            s.Answer("COMJSV8_AssertDialog", "OK")
            s.Answer("MessageBoxForm", "OK")
            s.Click("PartTransBTN")
            Assert.Equal({"選択された範囲が大きすぎます。（最大10000セル）"}, s.Messages)
            Assert.Equal("电脑", s.Cell("一", "A1"))
        End Using
    End Sub

    <Fact>
    Public Sub AProtectedSheetIsRefusedInPlace()
        Using s As AddInSession = NewSession()
            ' The protected sheet is refused by a message after the confirmation, and its cell
            ' keeps its text.
            s.Open(<workbook><sheet name="保護" protected="true"><cell row="1" column="1">电脑</cell></sheet></workbook>)
            s.Select("保護", "A1")
            s.Answer("COMJSV8_AssertDialog", "OK")
            s.Answer("MessageBoxForm", "OK")
            s.Click("PartTransBTN")
            Assert.Equal({"シートが保護されているため翻訳できません。"}, s.Messages)
            Assert.Equal("电脑", s.Cell("保護", "A1"))
        End Using
    End Sub

    <Fact>
    Public Sub AFailingEngineEndsWithoutACompletionMessage()
        Using s As AddInSession = NewSession()
            s.ChangeSettings(Sub(d) d.SelToClipboardCheckBox.Checked = True)
            s.Open(TwoSheets)
            s.Select("一", "A1:A2")
            ' Once the engine is ended, every clipboard translation returns 0, and each of the
            ' three commands must end with no completion message. The first click queues no answer
            ' because clipboard mode shows no confirmation; the other two need one.
            JBV6_ExternalAPI.JSWordEnd()
            s.Click("PartTransBTN")
            s.Answer("COMJSV8_AssertDialog", "OK")
            s.Click("ALLTransBTN")
            s.Answer("COMJSV8_AssertDialog", "OK")
            s.Click("SheetTransBTN")
            Assert.Empty(s.Messages)
            Assert.Equal("电脑", s.Cell("一", "A1"))
        End Using
    End Sub

    <Fact>
    Public Sub CancelInTheProgressWindowStopsTheTranslation()
        Using s As AddInSession = NewSession()
            s.Open(<workbook><sheet name="一">
                       <%= Enumerable.Range(1, 2000).Select(Function(i) <cell row=<%= i %> column="1">电脑</cell>) %>
                   </sheet></workbook>)
            s.Select("一", "A1:A2000")
            s.Answer("COMJSV8_AssertDialog", "OK")
            s.Answer("COMJSV8_TransKeikaDlg", "中止")
            s.Click("PartTransBTN")
            Assert.Equal("电脑", s.Cell("一", "A2000"))
        End Using
    End Sub
End Class
