' Ribbon handlers for an Excel add-in that offers translation between Japanese and other
' languages. On load it starts the word component and loads or creates the registry settings. It
' then fills three shared tables: direction codes (L_Select), menu labels (L_Select_Str) and font
' pairs (L_Select_Font), all sized by the translation type GetTranslateType reports, and restores
' the saved direction onto the method button. The buttons hand work to module handlers or dialogs.
' Those handlers read the shared state that load prepared, so load has to run first. On close the
' settings are saved and the word component is ended.
Imports System.Windows.Forms
Imports EXCEL = Microsoft.Office.Interop.Excel
Imports JBV6_ExternalAPI

Public Class ExcelJSV82007Ribon

    ''' <summary>
    ''' Runs when the ribbon closes. RegSave comes before JSWordEnd, so an error raised while saving
    ''' jumps to Terminate and JSWordEnd is skipped for this session.
    ''' </summary>
    Private Sub ExcelJSV82007Ribon_Close(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Close
        ' Errors are not reported; control simply leaves the handler.
        On Error GoTo Terminate
        ' Writes the settings, including the direction chosen through TransMethodBtn during this
        ' session.
        RegSave()
        JSWordEnd()

Terminate: Exit Sub
    End Sub

    '*==========================================*
    '* Ribbon起動時処理
    '*==========================================*
    Private Sub ExcelJSV82007Ribon_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load
        ' Any error in the steps below jumps straight to Terminate. The rest of setup is then
        ' skipped, and the tables and the button label may stay unset.
        On Error GoTo Terminate
        '一括翻訳時確認ダイアログを出すか出さないかの制御
        JSV8TransCJBook.bBatch = False
        ' The word component is started before any settings or tables are prepared.
        JSWordStart()
        ' If RegLoad fails (for example on first run), defaults are built by RegInit and written
        ' back at once. Either way regDataNew starts as a copy of regDataOld, and later changes in
        ' this session go to regDataNew.
        If RegLoad() = False Then
            RegInit()
            regDataNew = regDataOld
            RegSave()
        Else
            regDataNew = regDataOld
        End If
        ' The translation type picks which Case below fills the tables. A type that matches no
        ' Case leaves L_Select_Num and all three tables as they were.
        UseLanguage = GetTranslateType()  'メニュータイトル用
        ' The saved 1-based menu position. It is checked against L_Select_Num only after the
        ' tables are built.
        nCJ_JCSel = regDataNew.nCJJC_Sel
        ExcelAppName = GetTitle()
        ' The ribbon group title and ExcelAppName both come from GetTitle.
        COMJSVRAddin.Label = GetTitle()
        '言語選択番号の設定
        Select Case UseLanguage
            ' Two-entry layout with a single language pair.
            Case JBV6_ExternalAPI.TransType.Transtype_CJ
                L_Select_Num = 2
                L_Select(1) = "35"
                L_Select(2) = "53"
                L_Select_Str(1) = "英語→日本語"
                L_Select_Str(2) = "日本語→英語"

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szEnglishFont
                L_Select_Font(2, 1) = regDataNew.szEnglishFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
            Case JBV6_ExternalAPI.TransType.Transtype_JC '日本語→中国語（簡）
                L_Select_Num = 2
                L_Select(1) = "15"
                L_Select(2) = "51"
                L_Select_Str(1) = "中国語(簡)→日本語"
                L_Select_Str(2) = "日本語→中国語(簡)"

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szGBFont
                L_Select_Font(2, 1) = regDataNew.szGBFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
            ' Four entries: the English pair first, then the simplified-Chinese pair. Trailing
            ' spaces in the labels are part of the stored text and appear on the button as-is.
            Case JBV6_ExternalAPI.TransType.Transtype_JCE '中国語(GB)→日本語-日本語
                L_Select_Num = 4
                L_Select(1) = "35"
                L_Select(2) = "53"
                L_Select(3) = "15"
                L_Select(4) = "51"
                L_Select_Str(1) = "英語→日本語        "
                L_Select_Str(2) = "日本語→英語        "
                L_Select_Str(3) = "中国語(簡)→日本語"
                L_Select_Str(4) = "日本語→中国語(簡)"

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szEnglishFont
                L_Select_Font(2, 1) = regDataNew.szEnglishFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szSJISFont
                L_Select_Font(3, 2) = regDataNew.szGBFont
                L_Select_Font(4, 1) = regDataNew.szGBFont
                L_Select_Font(4, 2) = regDataNew.szSJISFont

            Case JBV6_ExternalAPI.TransType.Transtype_CB '中国語（繁）→日本語
                L_Select_Num = 2
                L_Select(1) = "25"
                L_Select(2) = "52"
                L_Select_Str(1) = "中国語(繁)→日本語"
                L_Select_Str(2) = "日本語→中国語(繁)"

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szBIG5Font
                L_Select_Font(2, 1) = regDataNew.szBIG5Font
                L_Select_Font(2, 2) = regDataNew.szSJISFont
            Case JBV6_ExternalAPI.TransType.Transtype_JCB  '日本語→中国語（繁）
                L_Select_Num = 4
                L_Select(1) = "35"
                L_Select(2) = "53"
                L_Select(3) = "25"
                L_Select(4) = "52"
                L_Select_Str(1) = "英語→日本語        "
                L_Select_Str(2) = "日本語→英語        "
                L_Select_Str(3) = "中国語(繁)→日本語"
                L_Select_Str(4) = "日本語→中国語(繁)"

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szEnglishFont
                L_Select_Font(2, 1) = regDataNew.szEnglishFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szSJISFont
                L_Select_Font(3, 2) = regDataNew.szBIG5Font
                L_Select_Font(4, 1) = regDataNew.szBIG5Font
                L_Select_Font(4, 2) = regDataNew.szSJISFont
            ' Four entries with no English pair: the simplified-Chinese pair, then the
            ' traditional-Chinese pair.
            Case JBV6_ExternalAPI.TransType.Transtype_ChineseBoth '繁体字↔日本語、簡体字↔日本語
                L_Select_Num = 4
                L_Select(1) = "15"
                L_Select(2) = "51"
                L_Select(3) = "25"
                L_Select(4) = "52"
                L_Select_Str(1) = "中国語(簡)→日本語"
                L_Select_Str(2) = "日本語→中国語(簡)"
                L_Select_Str(3) = "中国語(繁)→日本語"
                L_Select_Str(4) = "日本語→中国語(繁)"

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szGBFont
                L_Select_Font(2, 1) = regDataNew.szGBFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szSJISFont
                L_Select_Font(3, 2) = regDataNew.szBIG5Font
                L_Select_Font(4, 1) = regDataNew.szBIG5Font
                L_Select_Font(4, 2) = regDataNew.szSJISFont
            ' Six entries: the English, simplified-Chinese and traditional-Chinese pairs, in that
            ' order.
            Case JBV6_ExternalAPI.TransType.Transtype_CCJ  '中国語(中国語(繁)検索）→日本語-日本語
                L_Select_Num = 6
                L_Select(1) = "35"
                L_Select(2) = "53"
                L_Select(3) = "15"
                L_Select(4) = "51"
                L_Select(5) = "25"
                L_Select(6) = "52"
                L_Select_Str(1) = "英語→日本語        "
                L_Select_Str(2) = "日本語→英語        "
                L_Select_Str(3) = "中国語(簡)→日本語"
                L_Select_Str(4) = "日本語→中国語(簡)"
                L_Select_Str(5) = "中国語(繁)→日本語"
                L_Select_Str(6) = "日本語→中国語(繁)"

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szEnglishFont
                L_Select_Font(2, 1) = regDataNew.szEnglishFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szSJISFont
                L_Select_Font(3, 2) = regDataNew.szGBFont
                L_Select_Font(4, 1) = regDataNew.szGBFont
                L_Select_Font(4, 2) = regDataNew.szSJISFont
                L_Select_Font(5, 1) = regDataNew.szSJISFont
                L_Select_Font(5, 2) = regDataNew.szBIG5Font
                L_Select_Font(6, 1) = regDataNew.szBIG5Font
                L_Select_Font(6, 2) = regDataNew.szSJISFont
            Case JBV6_ExternalAPI.TransType.Transtype_KJ '韓国語→日本語
                L_Select_Num = 2
                L_Select(1) = "45"
                L_Select(2) = "54"
                L_Select_Str(1) = "韓国語→日本語"
                L_Select_Str(2) = "日本語→韓国語"

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szKoreanFont
                L_Select_Font(2, 1) = regDataNew.szKoreanFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
            Case JBV6_ExternalAPI.TransType.Transtype_JKE '韓国語(GB)→日本語-日本語
                L_Select_Num = 4
                L_Select(1) = "35"
                L_Select(2) = "53"
                L_Select(3) = "45"
                L_Select(4) = "54"
                L_Select_Str(1) = "英語→日本語   "
                L_Select_Str(2) = "日本語→英語   "
                L_Select_Str(3) = "韓国語→日本語"
                L_Select_Str(4) = "日本語→韓国語"

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szEnglishFont
                L_Select_Font(2, 1) = regDataNew.szEnglishFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szSJISFont
                L_Select_Font(3, 2) = regDataNew.szKoreanFont
                L_Select_Font(4, 1) = regDataNew.szKoreanFont
                L_Select_Font(4, 2) = regDataNew.szSJISFont
            Case JBV6_ExternalAPI.TransType.Transtype_GK  '中国語（簡）→韓国語-日本語
                L_Select_Num = 4
                L_Select(1) = "15"
                L_Select(2) = "51"
                L_Select(3) = "45"
                L_Select(4) = "54"
                L_Select_Str(1) = "中国語(簡)→日本語"
                L_Select_Str(2) = "日本語→中国語(簡)"
                L_Select_Str(3) = "韓国語→日本語     "
                L_Select_Str(4) = "日本語→韓国語     "

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szGBFont
                L_Select_Font(2, 1) = regDataNew.szGBFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szSJISFont
                L_Select_Font(3, 2) = regDataNew.szKoreanFont
                L_Select_Font(4, 1) = regDataNew.szKoreanFont
                L_Select_Font(4, 2) = regDataNew.szSJISFont
            ' Six entries: the English, simplified-Chinese and Korean pairs, in that order.
            Case JBV6_ExternalAPI.TransType.Transtype_KCE '中国語(GB)→韓国語(日本語-日本語)
                L_Select_Num = 6
                L_Select(1) = "35"
                L_Select(2) = "53"
                L_Select(3) = "15"
                L_Select(4) = "51"
                L_Select(5) = "45"
                L_Select(6) = "54"
                L_Select_Str(1) = "英語→日本語        "
                L_Select_Str(2) = "日本語→英語        "
                L_Select_Str(3) = "中国語(簡)→日本語"
                L_Select_Str(4) = "日本語→中国語(簡)"
                L_Select_Str(5) = "韓国語→日本語     "
                L_Select_Str(6) = "日本語→韓国語     "

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szEnglishFont
                L_Select_Font(2, 1) = regDataNew.szEnglishFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szSJISFont
                L_Select_Font(3, 2) = regDataNew.szGBFont
                L_Select_Font(4, 1) = regDataNew.szGBFont
                L_Select_Font(4, 2) = regDataNew.szSJISFont
                L_Select_Font(5, 1) = regDataNew.szSJISFont
                L_Select_Font(5, 2) = regDataNew.szKoreanFont
                L_Select_Font(6, 1) = regDataNew.szKoreanFont
                L_Select_Font(6, 2) = regDataNew.szSJISFont

            Case JBV6_ExternalAPI.TransType.Transtype_KCB  '中国語(繁)→韓国語-日本語
                L_Select_Num = 4
                L_Select(1) = "25"
                L_Select(2) = "52"
                L_Select(3) = "45"
                L_Select(4) = "54"
                L_Select_Str(1) = "中国語(繁)→日本語"
                L_Select_Str(2) = "日本語→中国語(繁)"
                L_Select_Str(3) = "韓国語→日本語     "
                L_Select_Str(4) = "日本語→韓国語     "

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szBIG5Font
                L_Select_Font(2, 1) = regDataNew.szBIG5Font
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szSJISFont
                L_Select_Font(3, 2) = regDataNew.szKoreanFont
                L_Select_Font(4, 1) = regDataNew.szKoreanFont
                L_Select_Font(4, 2) = regDataNew.szSJISFont
            Case JBV6_ExternalAPI.TransType.Transtype_KCB_CB '中国語(繁)→韓国語(日本語-日本語)
                L_Select_Num = 6
                L_Select(1) = "35"
                L_Select(2) = "53"
                L_Select(3) = "25"
                L_Select(4) = "52"
                L_Select(5) = "45"
                L_Select(6) = "54"
                L_Select_Str(1) = "英語→日本語        "
                L_Select_Str(2) = "日本語→英語        "
                L_Select_Str(3) = "中国語(繁)→日本語"
                L_Select_Str(4) = "日本語→中国語(繁)"
                L_Select_Str(5) = "韓国語→日本語     "
                L_Select_Str(6) = "日本語→韓国語     "

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szEnglishFont
                L_Select_Font(2, 1) = regDataNew.szEnglishFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szSJISFont
                L_Select_Font(3, 2) = regDataNew.szBIG5Font
                L_Select_Font(4, 1) = regDataNew.szBIG5Font
                L_Select_Font(4, 2) = regDataNew.szSJISFont
                L_Select_Font(5, 1) = regDataNew.szSJISFont
                L_Select_Font(5, 2) = regDataNew.szKoreanFont
                L_Select_Font(6, 1) = regDataNew.szKoreanFont
                L_Select_Font(6, 2) = regDataNew.szSJISFont
            Case JBV6_ExternalAPI.TransType.Transtype_KCE_CB '中国語(繁/簡)→韓国語(日本語-日本語)
                L_Select_Num = 6
                L_Select(1) = "15"
                L_Select(2) = "51"
                L_Select(3) = "25"
                L_Select(4) = "52"
                L_Select(5) = "45"
                L_Select(6) = "54"
                L_Select_Str(1) = "中国語(簡)→日本語"
                L_Select_Str(2) = "日本語→中国語(簡)"
                L_Select_Str(3) = "中国語(繁)→日本語"
                L_Select_Str(4) = "日本語→中国語(繁)"
                L_Select_Str(5) = "韓国語→日本語     "
                L_Select_Str(6) = "日本語→韓国語     "

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szGBFont
                L_Select_Font(2, 1) = regDataNew.szGBFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szSJISFont
                L_Select_Font(3, 2) = regDataNew.szBIG5Font
                L_Select_Font(4, 1) = regDataNew.szBIG5Font
                L_Select_Font(4, 2) = regDataNew.szSJISFont
                L_Select_Font(5, 1) = regDataNew.szSJISFont
                L_Select_Font(5, 2) = regDataNew.szKoreanFont
                L_Select_Font(6, 1) = regDataNew.szKoreanFont
                L_Select_Font(6, 2) = regDataNew.szSJISFont
            ' The largest layout, with eight entries: the English, simplified-Chinese,
            ' traditional-Chinese and Korean pairs. These four pairs take up table rows 1 to 8.
            Case JBV6_ExternalAPI.TransType.Transtype_KCE_CCB '中国語(3)→韓国語(日本語-日本語)
                L_Select_Num = 8
                L_Select(1) = "35"
                L_Select(2) = "53"
                L_Select(3) = "15"
                L_Select(4) = "51"
                L_Select(5) = "25"
                L_Select(6) = "52"
                L_Select(7) = "45"
                L_Select(8) = "54"
                L_Select_Str(1) = "英語→日本語        "
                L_Select_Str(2) = "日本語→英語        "
                L_Select_Str(3) = "中国語(簡)→日本語"
                L_Select_Str(4) = "日本語→中国語(簡)"
                L_Select_Str(5) = "中国語(繁)→日本語"
                L_Select_Str(6) = "日本語→中国語(繁)"
                L_Select_Str(7) = "韓国語→日本語     "
                L_Select_Str(8) = "日本語→韓国語     "

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szEnglishFont
                L_Select_Font(2, 1) = regDataNew.szEnglishFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szSJISFont
                L_Select_Font(3, 2) = regDataNew.szGBFont
                L_Select_Font(4, 1) = regDataNew.szGBFont
                L_Select_Font(4, 2) = regDataNew.szSJISFont
                L_Select_Font(5, 1) = regDataNew.szSJISFont
                L_Select_Font(5, 2) = regDataNew.szBIG5Font
                L_Select_Font(6, 1) = regDataNew.szBIG5Font
                L_Select_Font(6, 2) = regDataNew.szSJISFont
                L_Select_Font(7, 1) = regDataNew.szSJISFont
                L_Select_Font(7, 2) = regDataNew.szKoreanFont
                L_Select_Font(8, 1) = regDataNew.szKoreanFont
                L_Select_Font(8, 2) = regDataNew.szSJISFont

            ' Unlike the earlier layouts, entries 3 and 4 here do not involve Japanese. They
            ' translate between Korean and simplified Chinese, so both font columns hold non-SJIS
            ' fonts: (3,1) is the GB font for the Chinese target.
            Case JBV6_ExternalAPI.TransType.Transtype_KE '韓国語→中国語(簡)
                L_Select_Num = 4
                L_Select(1) = "45"
                L_Select(2) = "54"
                L_Select(3) = "41"
                L_Select(4) = "14"
                L_Select_Str(1) = "韓国語→日本語     "
                L_Select_Str(2) = "日本語→韓国語     "
                L_Select_Str(3) = "韓国語→中国語(簡)"
                L_Select_Str(4) = "中国語(簡)→韓国語"

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szKoreanFont
                L_Select_Font(2, 1) = regDataNew.szKoreanFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szGBFont
                L_Select_Font(3, 2) = regDataNew.szKoreanFont
                L_Select_Font(4, 1) = regDataNew.szKoreanFont
                L_Select_Font(4, 2) = regDataNew.szGBFont
            ' Extends the previous layout with a Korean/English pair in entries 5 and 6. Row 5 has
            ' the English font in column 1 because English is the target of "韓国語→英語".
            Case JBV6_ExternalAPI.TransType.Transtype_KEA
                L_Select_Num = 6
                L_Select(1) = "45"
                L_Select(2) = "54"
                L_Select(3) = "41"
                L_Select(4) = "14"
                L_Select(5) = "43"
                L_Select(6) = "34"
                L_Select_Str(1) = "韓国語→日本語     "
                L_Select_Str(2) = "日本語→韓国語     "
                L_Select_Str(3) = "韓国語→中国語(簡)"
                L_Select_Str(4) = "中国語(簡)→韓国語"
                L_Select_Str(5) = "韓国語→英語        "
                L_Select_Str(6) = "英語→韓国語        "

                L_Select_Font(1, 1) = regDataNew.szSJISFont
                L_Select_Font(1, 2) = regDataNew.szKoreanFont
                L_Select_Font(2, 1) = regDataNew.szKoreanFont
                L_Select_Font(2, 2) = regDataNew.szSJISFont
                L_Select_Font(3, 1) = regDataNew.szGBFont
                L_Select_Font(3, 2) = regDataNew.szKoreanFont
                L_Select_Font(4, 1) = regDataNew.szKoreanFont
                L_Select_Font(4, 2) = regDataNew.szGBFont
                L_Select_Font(5, 1) = regDataNew.szEnglishFont
                L_Select_Font(5, 2) = regDataNew.szKoreanFont
                L_Select_Font(6, 1) = regDataNew.szKoreanFont
                L_Select_Font(6, 2) = regDataNew.szEnglishFont
        End Select
        ' A saved position beyond this layout's size falls back to the first entry. For example, a
        ' stored 5 from an earlier six-entry type becomes 1 under the two-entry Transtype_CJ
        ' layout, and that value is what the button shows.
        If nCJ_JCSel > L_Select_Num Then
            nCJ_JCSel = 1
        End If
        ' The label shown is the current direction's text, taken from the table that was just
        ' filled.
        TransMethodBtn.Label = L_Select_Str(nCJ_JCSel)
        ' Stores "GO" under TransPreParations in the current user's add-in key. This runs only
        ' when every earlier step succeeded, since an error jumps past it.
        JL4RegWriteString("TransPreParations", "GO", HKEY_CURRENT_USER, "Software\Quatevel\jBeijing7\EXCEL")

Terminate: Exit Sub
    End Sub

    '*==========================================*
    '* 翻訳言語選択
    '*==========================================*
    Private Sub TransMethodBtn_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles TransMethodBtn.Click
        ' Errors from the dialog are not reported; the current selection and label are left
        ' unchanged.
        On Error GoTo Terminate
        Dim TMSelDlg As New COMJSV8_TMSel
        TMSelDlg.ShowDialog()
        ' Cancelling or closing the dialog keeps the previous direction.
        If TMSelDlg.DialogResult = DialogResult.OK Then
            ' The list box index is 0-based, while the tables are 1-based. The first list row
            ' (index 0) therefore becomes entry 1.
            nCJ_JCSel = TMSelDlg.TMListBox.SelectedIndex + 1
            ' The choice is kept in regDataNew so that the RegSave in the Close handler stores it
            ' for the next load.
            regDataNew.nCJJC_Sel = nCJ_JCSel
            ' The button label is updated from the same table that supplied the list, so it
            ' matches the chosen row.
            TransMethodBtn.Label = L_Select_Str(nCJ_JCSel)
        End If

Terminate: Exit Sub
    End Sub

    '*==========================================*
    '* 一括翻訳
    '*==========================================*
    Private Sub ALLTransBTN_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ALLTransBTN.Click
        ' Any exception from the whole-book handler is discarded without a message.
        ' JSV8TransCJBook.bBatch was set to False at load before this can run.
        Try
            JSV8TransCJBook.Handler()
        Catch
        End Try
    End Sub

    '*==========================================*
    '* シート翻訳
    '*==========================================*
    Private Sub SheetTransBTN_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles SheetTransBTN.Click
        ' Sheet-level translation. Failures are discarded silently, as for the other translate
        ' buttons.
        Try
            JSV8TransCJSheet.Handler()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Translation of the current selection, handed to JSV8TransCJSel. Exceptions are swallowed.
    ''' </summary>
    Private Sub PartTransBTN_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles PartTransBTN.Click
        Try
            JSV8TransCJSel.Handler()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Opens the settings dialog modally. Its result is not examined here, and errors end the
    ''' handler without a message.
    ''' </summary>
    Private Sub EnvSettingBTN_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles EnvSettingBTN.Click
        On Error GoTo Terminate
        Dim EnvDlg As New COMJSV8EnvDialog
        EnvDlg.ShowDialog()

Terminate: Exit Sub
    End Sub

    '*==========================================*
    '* メニュー
    '*==========================================*
    Private Sub UserDicWriteBtn_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles UserDicWriteBtn.Click
        ' If the active sheet is not a worksheet (a chart sheet, for example), CType throws and
        ' the catch below ends the handler quietly.
        Try
            Dim xSheet As EXCEL.Worksheet = CType(oExcel.ActiveWindow.ActiveSheet, EXCEL.Worksheet)
            ' Export runs only when the used range starts in column A. For example, A1:D20 has
            ' Column 1 and four columns, so Handler_4 runs. A1:C10 has three columns, so Handler_2
            ' runs, because any count other than 4 takes that branch. B1:E5 starts in column 2, so
            ' nothing happens.
            If xSheet.UsedRange.Column = 1 Then
                If xSheet.UsedRange.Columns.Count = 4 Then
                    JB7_ExportUserDic.Handler_4()
                Else
                    '2列
                    JB7_ExportUserDic.Handler_2()
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Import has no shape check here; all the work and any exception belong to
    ''' JB7_ImportUserDic.Handler, and exceptions are dropped.
    ''' </summary>
    Private Sub UserDicReadBtn_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles UserDicReadBtn.Click
        Try
            JB7_ImportUserDic.Handler()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The import buttons come in a pair. This one passes 0 to JB7_RunImport.Handler and its
    ''' partner passes 1, and that argument is the only difference between them.
    ''' </summary>
    Private Sub TMReadGBBtn_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles TMReadGBBtn.Click
        Try
            JB7_RunImport.Handler(0)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same handler as the button above, called with argument 1. Exceptions are swallowed.
    ''' </summary>
    Private Sub TMReadB5Btn_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles TMReadB5Btn.Click
        Try
            JB7_RunImport.Handler(1)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Export mirrors import: this button passes 0 to JB7_RunExport.Handler and the next one passes
    ''' 1. Errors are ignored.
    ''' </summary>
    Private Sub TMWriteGBBtn_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles TMWriteGBBtn.Click
        Try
            JB7_RunExport.Handler(0)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Export with argument 1. Any exception is discarded without notice.
    ''' </summary>
    Private Sub TMWriteB5Btn_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles TMWriteB5Btn.Click
        Try
            JB7_RunExport.Handler(1)
        Catch
        End Try
    End Sub
End Class
