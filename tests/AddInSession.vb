Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the add-in as the host does (Startup, the ribbon's Load, a control's Click, then Close)
''' and answers its dialogs and message boxes as a user would, in the order that the test gives.
''' </summary>
Friend NotInheritable Class AddInSession
    Implements IDisposable

    Public Const SettingsKey As String = "Software\ExcelJSVR2007"
    Public ReadOnly Host As New ExcelHost
    ''' <summary>The texts of the message boxes answered so far.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answers As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private ReadOnly answered As New HashSet(Of Form)
    Private ReadOnly unexpected As New List(Of String)
    Private WithEvents dialogTimer As New Timer With {.Interval = 5}

    ''' <summary>
    ''' Starts the add-in for an edition. Unless keepSettings, the stored settings are cleared and
    ''' the dictionaries start empty.
    ''' </summary>
    Public Sub New(Optional ByVal edition As String = "Transtype_JC", Optional ByVal keepSettings As Boolean = False)
        If Not keepSettings Then
            Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, False)
            Dim folder As String = Path.Combine(Path.GetTempPath(), "ExcelJSVR2007.Tests", Guid.NewGuid().ToString())
            Environment.SetEnvironmentVariable("EXCELTMI_DIR", folder)
        End If
        Environment.SetEnvironmentVariable("JBV6_EDITION", edition)
        dialogTimer.Start()
        Host.Start(GetType(ThisAddIn).Assembly)
    End Sub

    Public ReadOnly Property Application As Microsoft.Office.Interop.Excel.Application
        Get
            Return Host.Application
        End Get
    End Property

    Public Function Open(ByVal book As XElement) As Workbook
        Return Host.OpenDocument(book, "Book" & (Application.Workbooks.Count + 1) & ".xml")
    End Function

    ''' <summary>The text of a cell of the active workbook.</summary>
    Public Function Cell(ByVal sheet As String, ByVal address As String) As String
        Return Application.ActiveWorkbook.Worksheets(sheet).Range(address).Text
    End Function

    ''' <summary>The next dialog of this type (MessageBoxForm for a message box) gets this button pressed.</summary>
    Public Sub Answer(ByVal formType As String, ByVal button As String)
        Answer(formType, Sub(f) PressButton(f, button))
    End Sub

    Public Sub Answer(ByVal formType As String, ByVal action As Action(Of Form))
        answers.Enqueue(New KeyValuePair(Of String, Action(Of Form))(formType, action))
    End Sub

    ''' <summary>Clicks a ribbon control; every answer given must have been used, and no other dialog shown.</summary>
    Public Sub Click(ByVal control As String)
        Host.Click(control)
        Assert.Empty(unexpected)
        Assert.Empty(answers.Select(Function(a) a.Key))
    End Sub

    Public Sub [Select](ByVal sheet As String, ByVal address As String)
        Application.Worksheets(sheet).Activate()
        Application.Range(address).Select()
    End Sub

    ''' <summary>Picks a direction (1-based) in the direction dialog.</summary>
    Public Sub ChooseDirection(ByVal direction As Integer)
        Answer("COMJSV8_TMSel", Sub(f)
                                    CType(f, COMJSV8_TMSel).TMListBox.SelectedIndex = direction - 1
                                    PressButton(f, "OK")
                                End Sub)
        Click("TransMethodBtn")
    End Sub

    ''' <summary>Changes the settings in the settings dialog and presses OK.</summary>
    Public Sub ChangeSettings(ByVal change As Action(Of COMJSV8EnvDialog))
        Answer("COMJSV8EnvDialog", Sub(f)
                                       change(CType(f, COMJSV8EnvDialog))
                                       PressButton(f, "OK")
                                   End Sub)
        Click("EnvSettingBTN")
    End Sub

    ''' <summary>Stores (Japanese, Chinese) pairs in a translation-memory dictionary through the add-in's export.</summary>
    Public Sub StoreTranslationMemory(ByVal button As String, ParamArray pairs()() As String)
        Open(<workbook><sheet name="辞書">
                 <%= pairs.Select(Function(p, i) {<cell row=<%= i + 1 %> column="1"><%= p(0) %></cell>, <cell row=<%= i + 1 %> column="2"><%= p(1) %></cell>}).SelectMany(Function(c) c) %>
             </sheet></workbook>)
        [Select]("辞書", "A1:B" & pairs.Length)
        Click(button)
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs) Handles dialogTimer.Tick
        For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse answered.Contains(f) Then Continue For
            If answers.Count > 0 AndAlso f.GetType().Name = answers.Peek().Key Then
                answered.Add(f)
                ' Mono's message box keeps its text in this field.
                Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(f)))
                answers.Dequeue().Value.Invoke(f)
            ElseIf f.Modal Then
                answered.Add(f)
                unexpected.Add(f.GetType().Name & ": " & f.Text)
                f.Close()
            End If
        Next
    End Sub

    Private Shared Function PressButton(ByVal parent As Control, ByVal text As String) As Boolean
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then
                CType(c, Button).PerformClick()
                Return True
            End If
            If PressButton(c, text) Then Return True
        Next
        Return False
    End Function

    ''' <summary>Ends the add-in as the host does: the ribbon's Close, then Shutdown.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Close()
        dialogTimer.Dispose()
    End Sub
End Class
