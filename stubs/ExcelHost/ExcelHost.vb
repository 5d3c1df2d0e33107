' Stand-in for Excel as the add-in's host program, Excel's part and no more. It loads the add-in
' assembly, opens workbook files, raises the add-in's Startup, creates and loads its ribbons, prints
' the ribbon's labels after the load and after each click, carries out the actions given on its
' command line in order, then raises the ribbons' Close and the add-in's Shutdown.
'
'   mono ExcelHost.exe ADDIN.dll [BOOK.xml ...] [--sheet NAME] [--select ADDRESS] [--click CONTROL]
'                      [--paste ADDRESS] [--save FILE.xml] ...
'
' A workbook file is plain XML:
'   <workbook>
'     <sheet name="Sheet1" visible="xlSheetVisible" protected="false">
'       <cell row="1" column="1" font="Arial">text</cell>
'       <hiddenRow>2</hiddenRow> <hiddenColumn>3</hiddenColumn>
'       <shape type="msoTextBox">text</shape>
'       <pageSetup leftHeader="" centerHeader="" rightHeader="" leftFooter="" centerFooter="" rightFooter="" />
'     </sheet>
'   </workbook>
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon

Public Class ExcelHost
    Private Shared ReadOnly PageSetupTexts() As String = {"LeftHeader", "CenterHeader", "RightHeader", "LeftFooter", "CenterFooter", "RightFooter"}
    Private addIn As AddIn
    Private ReadOnly ribbons As New List(Of OfficeRibbon)

    Public ReadOnly Property Application As New Application

    ''' <summary>Starts the add-in: its Startup gets the application, then each ribbon is created and loaded.</summary>
    Public Sub Start(ByVal addInAssembly As Assembly)
        Dim types() As Type = addInAssembly.GetTypes()
        addIn = CType(Activator.CreateInstance(types.First(Function(t) GetType(AddIn).IsAssignableFrom(t))), AddIn)
        addIn.Application = Application
        addIn.PerformStartup()
        For Each t As Type In types.Where(Function(x) GetType(OfficeRibbon).IsAssignableFrom(x))
            Dim ribbon As OfficeRibbon = CType(Activator.CreateInstance(t), OfficeRibbon)
            ribbons.Add(ribbon)
            ribbon.PerformLoad()
        Next
    End Sub

    ''' <summary>Ends the add-in: each ribbon's Close, then the add-in's Shutdown.</summary>
    Public Sub Close()
        For Each ribbon As OfficeRibbon In ribbons
            ribbon.PerformClose()
        Next
        ribbons.Clear()
        addIn.PerformShutdown()
    End Sub

    ''' <summary>Every control of the loaded ribbons, each before the controls it holds.</summary>
    Public Function Controls() As IEnumerable(Of RibbonControl)
        Dim all As New List(Of RibbonControl)
        Dim walk As Action(Of RibbonControl) = Sub(c)
                                                   all.Add(c)
                                                   For Each child As RibbonControl In c.Children
                                                       walk(child)
                                                   Next
                                               End Sub
        For Each ribbon As OfficeRibbon In ribbons
            ribbon.Tabs.ForEach(walk)
        Next
        Return all
    End Function

    Public Function Control(ByVal name As String) As RibbonControl
        Return Controls().First(Function(c) c.Name = name)
    End Function

    ''' <summary>Clicks a button by its Name, in a group or a menu.</summary>
    Public Sub Click(ByVal name As String)
        CType(Control(name), RibbonButton).PerformClick()
    End Sub

    ''' <summary>Each labelled control's Name and Label, a line each.</summary>
    Public Function Labels() As String
        Return String.Join(Environment.NewLine, Controls().Where(Function(c) c.Label <> "").Select(Function(c) c.Name & ": " & c.Label))
    End Function

    ''' <summary>Pastes the clipboard at an address of the active sheet, as Ctrl+V does.</summary>
    Public Sub Paste(ByVal address As String)
        Application.ActiveSheet.Paste(Application.ActiveSheet.Range(address))
    End Sub

    ''' <summary>Opens a workbook file; it becomes the active workbook, named after the file.</summary>
    Public Function Open(ByVal path As String) As Workbook
        Return OpenDocument(XElement.Load(path), IO.Path.GetFileName(path))
    End Function

    Public Function OpenDocument(ByVal document As XElement, ByVal name As String) As Workbook
        Dim book As Workbook = Application.Workbooks.Add()
        book.Name = name
        Dim sheets As List(Of XElement) = document.Elements("sheet").ToList()
        For Each element As XElement In sheets
            Dim sheet As Worksheet = If(element Is sheets(0), book.Worksheets(1), book.Worksheets.Add(After:=book.Worksheets(book.Worksheets.Count)))
            sheet.Name = CStr(element.Attribute("name"))
            sheet.ProtectContents = CBool(If(CStr(element.Attribute("protected")), "false"))
            For Each cell As XElement In element.Elements("cell")
                Dim target As Range = sheet.Cells(CLng(cell.Attribute("row")), CLng(cell.Attribute("column")))
                target.Value = cell.Value
                If cell.Attribute("font") IsNot Nothing Then target.Font.Name = CStr(cell.Attribute("font"))
            Next
            For Each row As XElement In element.Elements("hiddenRow")
                sheet.Cells(CLng(row.Value), 1).EntireRow.Hidden = True
            Next
            For Each column As XElement In element.Elements("hiddenColumn")
                sheet.Cells(1, CLng(column.Value)).EntireColumn.Hidden = True
            Next
            For Each shape As XElement In element.Elements("shape")
                sheet.Shapes.AddShape(CType([Enum].Parse(GetType(MsoShapeType), CStr(shape.Attribute("type"))), MsoShapeType), shape.Value)
            Next
            Dim pageSetup As XElement = element.Element("pageSetup")
            For Each text As String In PageSetupTexts
                If pageSetup IsNot Nothing AndAlso pageSetup.Attribute(LowerFirst(text)) IsNot Nothing Then
                    CallByName(sheet.PageSetup, text, CallType.Let, CStr(pageSetup.Attribute(LowerFirst(text))))
                End If
            Next
        Next
        ' Hidden only now, as a workbook keeps at least one visible sheet.
        For Each element As XElement In sheets
            If element.Attribute("visible") IsNot Nothing Then
                book.Worksheets(CStr(element.Attribute("name"))).Visible = CType([Enum].Parse(GetType(XlSheetVisibility), CStr(element.Attribute("visible"))), XlSheetVisibility)
            End If
        Next
        book.Worksheets.First(Function(s) s.Visible = XlSheetVisibility.xlSheetVisible).Activate()
        Return book
    End Function

    Private Shared Function LowerFirst(ByVal name As String) As String
        Return Char.ToLowerInvariant(name(0)) & name.Substring(1)
    End Function

    ''' <summary>A workbook in the file format that Open reads.</summary>
    Public Shared Function ToDocument(ByVal book As Workbook) As XElement
        Dim document As New XElement("workbook")
        For Each sheet As Worksheet In book.Worksheets
            Dim element As New XElement("sheet", New XAttribute("name", sheet.Name), New XAttribute("visible", sheet.Visible.ToString()), New XAttribute("protected", sheet.ProtectContents.ToString().ToLowerInvariant()))
            Dim used As Range = sheet.UsedRange
            For Each cell As Range In used
                If cell.Value IsNot Nothing Then
                    element.Add(New XElement("cell", New XAttribute("row", cell.Row), New XAttribute("column", cell.Column), New XAttribute("font", cell.Font.Name), cell.Text))
                End If
            Next
            For Each r As Range In used.Rows
                If r.EntireRow.Hidden Then element.Add(New XElement("hiddenRow", r.Row))
            Next
            For Each c As Range In used.Columns
                If c.EntireColumn.Hidden Then element.Add(New XElement("hiddenColumn", c.Column))
            Next
            For Each shape As Shape In sheet.Shapes
                Dim text As String = If(shape.Type = MsoShapeType.msoTextEffect, shape.TextEffect.Text, shape.TextFrame.Characters().Text)
                element.Add(New XElement("shape", New XAttribute("type", shape.Type.ToString()), text))
            Next
            element.Add(New XElement("pageSetup", PageSetupTexts.Select(Function(t) New XAttribute(LowerFirst(t), CStr(CallByName(sheet.PageSetup, t, CallType.Get))))))
            document.Add(element)
        Next
        Return document
    End Function

    ''' <summary>Carries out the command line: see the top of this file.</summary>
    <STAThread()>
    Public Shared Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("usage: ExcelHost.exe ADDIN.dll [BOOK.xml ...] [--sheet NAME] [--select ADDRESS] [--click CONTROL] [--paste ADDRESS] [--save FILE.xml]")
            Return 2
        End If
        Dim host As New ExcelHost
        Dim i As Integer = 1
        While i < args.Length AndAlso Not args(i).StartsWith("--")
            host.Open(args(i))
            i += 1
        End While
        host.Start(Assembly.LoadFrom(args(0)))
        Console.WriteLine("[load]" & Environment.NewLine & host.Labels())
        While i + 1 < args.Length
            Dim value As String = args(i + 1)
            Select Case args(i)
                Case "--sheet"
                    host.Application.Worksheets(value).Activate()
                Case "--select"
                    host.Application.Range(value).Select()
                Case "--click"
                    host.Click(value)
                    Console.WriteLine("[click " & value & "]" & Environment.NewLine & host.Labels())
                Case "--paste"
                    host.Paste(value)
                Case "--save"
                    ToDocument(host.Application.ActiveWorkbook).Save(value)
                Case Else
                    Console.Error.WriteLine("unknown action " & args(i))
                    Return 2
            End Select
            i += 2
        End While
        host.Close()
        Return 0
    End Function
End Class
