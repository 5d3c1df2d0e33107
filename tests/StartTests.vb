Imports System.Diagnostics
Imports System.IO
Imports Microsoft.Win32

''' <summary>Start, direction, settings and close, and the host's start command.</summary>
Public Class StartTests

    ''' <summary>
    ''' Reads one stored setting as text from the key that each session clears unless told to keep
    ''' it.
    ''' </summary>
    Private Shared Function StoredSetting(ByVal name As String) As String
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(AddInSession.SettingsKey)
            Return CStr(key.GetValue(name))
        End Using
    End Function

    <Fact>
    Public Sub LoadShowsTheTitleAndTheFirstDirectionAndSavesTheDefaults()
        ' On load the ribbon group label must equal the engine's title, and the direction button
        ' must show this edition's first direction. The label is compared exactly, trailing spaces
        ' included.
        Using s As New AddInSession("Transtype_KCE_CCB")
            Assert.Equal(JBV6_ExternalAPI.GetTitle(), s.Host.Control("COMJSVRAddin").Label)
            Assert.Equal("英語→日本語        ", s.Host.Control("TransMethodBtn").Label)
            ' Load is expected to save the defaults, direction 1 and alerts on, and to set a
            ' marker value under a separate registry key.
            Assert.Equal("1", StoredSetting("nCJJC_Sel"))
            Assert.Equal("True", StoredSetting("bDisplayAlert"))
            Using marker As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Quatevel\jBeijing7\EXCEL")
                Assert.Equal("GO", marker.GetValue("TransPreParations"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingADirectionShowsItOnTheButton()
        Using s As New AddInSession("Transtype_KCE_CCB")
            ' ChooseDirection picks the 1-based entry in the direction dialog; entry 4 of this
            ' edition is Japanese to simplified Chinese.
            s.ChooseDirection(4)
            Assert.Equal("日本語→中国語(簡)", s.Host.Control("TransMethodBtn").Label)
        End Using
    End Sub

    <Fact>
    Public Sub CloseSavesTheChosenDirectionForTheNextLoad()
        Using s As New AddInSession("Transtype_KCE_CCB")
            ' Leaving the Using block disposes the session, which closes the add-in. The close is
            ' what writes the direction, so the setting is read only after the block.
            s.ChooseDirection(7)
        End Using
        Assert.Equal("7", StoredSetting("nCJJC_Sel"))
        ' keepSettings leaves the registry and dictionary folder as they were, so this load reads
        ' direction 7, Korean to Japanese.
        Using s As New AddInSession("Transtype_KCE_CCB", keepSettings:=True)
            Assert.Equal("韓国語→日本語     ", s.Host.Control("TransMethodBtn").Label)
        End Using
    End Sub

    <Fact>
    Public Sub AStoredDirectionBeyondTheEditionShowsTheFirst()
        Using s As New AddInSession("Transtype_KCE_CCB")
            ' Direction 6 is saved under KCE_CCB. Transtype_KJ then loads the same setting and is
            ' expected to show its first direction instead.
            s.ChooseDirection(6)
        End Using
        Using s As New AddInSession("Transtype_KJ", keepSettings:=True)
            Assert.Equal("韓国語→日本語", s.Host.Control("TransMethodBtn").Label)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsChosenInTheDialogAreSavedAtClose()
        Using s As New AddInSession()
            ' The three changed settings are expected in the registry only after close. The check
            ' boxes are stored as the text "False" or "True", and the font name as typed.
            s.ChangeSettings(Sub(d)
                                 d.DisplayAlertCheckBox.Checked = False
                                 d.SelToClipboardCheckBox.Checked = True
                                 d.GBFontComboBox.Text = "Noto Sans CJK SC"
                             End Sub)
        End Using
        Assert.Equal("False", StoredSetting("bDisplayAlert"))
        Assert.Equal("True", StoredSetting("bSelToClipboard"))
        Assert.Equal("Noto Sans CJK SC", StoredSetting("szGBFont"))
    End Sub

    <Fact>
    Public Sub TheHostLoadsTheRibbonClicksItsControlsAndSavesTheBook()
        ' Runs the host program as a separate process under mono with the add-in, a workbook file
        ' and a script of select, click, sheet and save steps. Every argument is quoted because
        ' paths may hold spaces.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ExcelJSVR2007.Tests", Guid.NewGuid().ToString())
        Directory.CreateDirectory(folder)
        Dim book As String = Path.Combine(folder, "book.xml")
        Dim saved As String = Path.Combine(folder, "saved.xml")
        Call <workbook><sheet name="対訳"><cell row="1" column="1">コンピュータ</cell><cell row="1" column="2">电脑</cell></sheet><sheet name="取込"/></workbook>.Save(book)
        Dim args() As String = {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ExcelHost.exe"), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ExcelJSVR2007.dll"), book,
            "--select", "A1:B1", "--click", "TMWriteGBBtn", "--sheet", "取込", "--click", "TMReadGBBtn", "--save", saved}
        Dim start As New ProcessStartInfo("mono", String.Join(" ", args.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        ' The child process gets its own dictionary folder and no edition variable, so the
        ' engine's default edition applies.
        start.EnvironmentVariables("EXCELTMI_DIR") = folder
        start.EnvironmentVariables.Remove("JBV6_EDITION")
        Using host As Process = Process.Start(start)
            ' Output is read in full before waiting for exit. The error stream becomes the message
            ' of a failed exit-code check.
            Dim output As String = host.StandardOutput.ReadToEnd()
            host.WaitForExit()
            Assert.True(host.ExitCode = 0, host.StandardError.ReadToEnd())
            Assert.Contains("[load]" & Environment.NewLine & "Tab1: TabAddIns", output)
            Assert.Contains("[click TMReadGBBtn]", output)
        End Using
        ' The saved workbook is read back as XML. Its 取込 cells must hold the pair exported from 対訳
        ' and imported again.
        Dim imported = XElement.Load(saved).Elements("sheet").Single(Function(e) e.@name = "取込").Elements("cell").Select(Function(c) c.Value)
        Assert.Equal({"コンピュータ", "电脑"}, imported)
    End Sub
End Class
