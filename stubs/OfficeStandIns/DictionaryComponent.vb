' Stand-in for the engine's dictionary component (ProgId "ExcelTMI.Application"), which the add-in
' creates with CreateObject and calls late-bound. It keeps the user dictionary and the simplified (0)
' and traditional (1) translation memories in tab-separated UTF-8 files in the folder EXCELTMI_DIR
' (default: LocalApplicationData\ExcelTMI). What the real component asks in its dialogs comes from
' EXCELTMI_PN, EXCELTMI_ICHIRAN, EXCELTMI_FINDSJIS and EXCELTMI_FINDBIG5 ("1" = on).
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace ExcelTMI
    ''' <summary>The dictionary component. Codes of 0 or more mean success.</summary>
    <ProgId("ExcelTMI.Application"), ComVisible(True)>
    Public Class Application
        Private ReadOnly userDic As List(Of String()) = Load("UserDic")
        Private ReadOnly tm As List(Of String())() = {Load("TM0"), Load("TM1")}
        Private slots(2) As String
        Private dic, cursor As Integer

        Private Shared Function FilePath(name As String) As String
            Dim d = Environment.GetEnvironmentVariable("EXCELTMI_DIR")
            If d = "" Then d = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ExcelTMI")
            Return Path.Combine(d, name & ".txt")
        End Function

        Private Shared Function Load(name As String) As List(Of String())
            Dim p = FilePath(name)
            If Not File.Exists(p) Then Return New List(Of String())
            Return File.ReadAllLines(p).Select(Function(l) l.Split(ControlChars.Tab)).ToList()
        End Function

        ''' <summary>The (Japanese, foreign) pairs for language 1 (simplified) to 4, as stored in the files.</summary>
        Friend Shared Function Pairs(lang As Integer) As IEnumerable(Of String())
            Dim memory = If(lang <= 2, Load("TM" & (lang - 1)), New List(Of String()))
            Return memory.Concat(Load("UserDic").Select(Function(e) New String() {e(0), e(2)}))
        End Function

        Private Shared Function Flag(name As String) As Boolean
            Return Environment.GetEnvironmentVariable(name) = "1"
        End Function

        ''' <summary>Column 0 (Japanese) takes no Latin letters or Hangul; columns 1 and 2 (Chinese) no kana either.</summary>
        Private Shared Function Fits(text As String, column As Integer) As Boolean
            Return Not Regex.IsMatch(text & "", If(column = 0, "[A-Za-z\uAC00-\uD7AF\u1100-\u11FF\u3130-\u318F]",
                                                               "[A-Za-z\uAC00-\uD7AF\u1100-\u11FF\u3130-\u318F\u3040-\u30FF\uFF66-\uFF9F]"))
        End Function

        ''' <summary>Adds an entry, replacing one with the same field 0 and field k.</summary>
        Private Shared Sub Store(list As List(Of String()), entry As String(), k As Integer)
            list.RemoveAll(Function(e) e(0) = entry(0) AndAlso e(k) = entry(k))
            list.Add(entry)
        End Sub

        ''' <summary>Sets the operation (0/1 TM export/import, 2/3 user dictionary export/import); the stand-in shows no dialog.</summary>
        Public Function SetDlgTitle(kind As Integer) As Integer
            Return 0
        End Function

        Public Function SetExportUserDicRange(count As Integer, ByRef blnIsPN As Boolean, ByRef blnIsIchiran As Boolean) As Integer
            blnIsPN = Flag("EXCELTMI_PN")
            blnIsIchiran = Flag("EXCELTMI_ICHIRAN")
            Return 0
        End Function

        ''' <summary>Stores a user dictionary entry: f1 the Japanese word, f3 the foreign word, f2 and f4 attributes.</summary>
        Public Function ExportUserDic(f1 As String, f2 As String, f3 As String, f4 As String) As Integer
            If f1 = "" OrElse Not Fits(f1, 0) Then Return -101
            Store(userDic, {f1, f2, f3, f4}, 2)
            Return 0
        End Function

        Public Function SetImportUserDicRange(ByRef count As Integer, ByRef bFindSJIS As Boolean, ByRef bFindBig5 As Boolean) As Integer
            count = userDic.Count
            bFindSJIS = Flag("EXCELTMI_FINDSJIS")
            bFindBig5 = Flag("EXCELTMI_FINDBIG5")
            Return 0
        End Function

        ''' <summary>Hands the next user dictionary entry; position becomes its 1-based index.</summary>
        Public Function ImportUserDic(ByRef f1 As String, ByRef f2 As String, ByRef f3 As String, ByRef f4 As String, ByRef position As Integer) As Integer
            If cursor >= userDic.Count Then Return -99999
            Dim e = userDic(cursor)
            f1 = e(0) : f2 = e(1) : f3 = e(2) : f4 = e(3)
            cursor += 1
            position = cursor
            Return 0
        End Function

        Public Function SetTMDic(GBorB5 As Integer) As Integer
            dic = GBorB5
            Return 0
        End Function

        Public Function SetExpTMRng(count As Integer) As Integer
            Return 0
        End Function

        ''' <summary>Reads the clipboard text into slot 0 (Japanese), 1 (simplified) or 2 (traditional).</summary>
        Public Function GetRecStrFromCB(slot As Integer) As Integer
            Dim text = Clipboard.GetText().TrimEnd(ControlChars.Cr, ControlChars.Lf)
            If text = "" Then Return -1001
            If Not Fits(text, slot) Then Return -101 - 100 * slot
            slots(slot) = text
            Return 0
        End Function

        ''' <summary>Stores slot 0 and slot 1 + GBorB5 into that translation memory, then clears the slots.</summary>
        Public Function UpdateTMDic(GBorB5 As Integer) As Integer
            Dim j = slots(0), c = slots(1 + GBorB5)
            slots = New String(2) {}
            If j = "" OrElse c = "" Then Return -401 - GBorB5
            Store(tm(GBorB5), {j, c}, 1)
            Return 0
        End Function

        Public Function SetInpTMDic(GBorB5 As Integer) As Integer
            dic = GBorB5
            Return 0
        End Function

        Public Function SetInpTMRng() As Integer
            Return tm(dic).Count
        End Function

        ''' <summary>Puts entry index's (1-based) Japanese (column 0) or Chinese (column 1) text onto the clipboard.</summary>
        Public Function GetTMStrFC(column As Integer, index As Integer) As Integer
            If index > tm(dic).Count Then Return -99999
            Clipboard.SetText(tm(dic)(index - 1)(column))
            Return 0
        End Function

        Public Function ClipboardErase() As Integer
            Clipboard.Clear()
            Return 0
        End Function

        Public Function ExitDicProcess() As Integer
            Directory.CreateDirectory(Path.GetDirectoryName(FilePath("")))
            For Each f In {("UserDic", userDic), ("TM0", tm(0)), ("TM1", tm(1))}
                File.WriteAllLines(FilePath(f.Item1), f.Item2.Select(Function(e) String.Join(ControlChars.Tab, e)))
            Next
            Return 0
        End Function
    End Class
End Namespace
