' Generated ribbon collection that exposes the ExcelJSV82007Ribon ribbon as a typed, read-only
' property on top of the base read-only collection.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.Office.Tools.Ribbon

<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "9.0.0.0")> _
Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonReadOnlyCollection
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
    End Sub
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend ReadOnly Property ExcelJSV82007Ribon() As ExcelJSV82007Ribon
        Get
            ' GetRibbon(Of T) returns the ribbon instance of that type held by the base
            ' collection.
            Return Me.GetRibbon(Of ExcelJSV82007Ribon)()
        End Get
    End Property
End Class
