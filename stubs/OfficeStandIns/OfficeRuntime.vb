' Stand-in for the Office add-in runtime (namespaces Microsoft.Office.Tools, Microsoft.Office.Tools.Ribbon
' and Microsoft.Office.Core), which only Office itself provides. It holds the members that the add-in
' and the host stand-in call: the add-in's Startup and Shutdown, and the ribbon, its controls and
' their events. The host raises the events through the Perform... methods.
Imports System.ComponentModel

Namespace Microsoft.Office.Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

    ''' <summary>The shape types that the add-in tells apart, with Office's own values.</summary>
    Public Enum MsoShapeType
        msoAutoShape = 1
        msoTextEffect = 15
        msoTextBox = 17
    End Enum
End Namespace

Namespace Microsoft.Office.Tools
    ''' <summary>The base of the add-in class that the host starts.</summary>
    Public Class AddIn
        ''' <summary>The host's application object, set by the host before Startup.</summary>
        Public Property Application As Object
        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Public Sub PerformStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Public Sub PerformShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Ribbon
    Public Enum RibbonControlIdType
        Custom = 0
        Mso = 1
    End Enum

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
        Public Sub New(ByVal control As RibbonControl)
            Me.Control = control
        End Sub
        Public ReadOnly Property Control As RibbonControl
    End Class

    ''' <summary>A tab, group, button, menu or separator of a ribbon.</summary>
    Public MustInherit Class RibbonControl
        Inherits Component
        Public Property Name As String
        Public Property Label As String
        Public Property ScreenTip As String
        Public Property SuperTip As String
        Public Property ShowImage As Boolean
        Public Property Image As System.Drawing.Image
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize

        ''' <summary>The controls that this one holds, in order.</summary>
        Public Overridable ReadOnly Property Children As IEnumerable(Of RibbonControl)
            Get
                Return New RibbonControl() {}
            End Get
        End Property

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Event Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

        ''' <summary>What the host does when the user clicks the button.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    ''' <summary>A control that holds items: a group or a menu.</summary>
    Public MustInherit Class RibbonItemsControl
        Inherits RibbonControl
        Public ReadOnly Property Items As New List(Of RibbonControl)
        Public Overrides ReadOnly Property Children As IEnumerable(Of RibbonControl)
            Get
                Return Items
            End Get
        End Property
    End Class

    Public Class RibbonMenu
        Inherits RibbonItemsControl
    End Class

    Public Class RibbonGroup
        Inherits RibbonItemsControl
    End Class

    Public Class RibbonTab
        Inherits RibbonControl
        Public ReadOnly Property ControlId As New RibbonControlId
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
        Public Overrides ReadOnly Property Children As IEnumerable(Of RibbonControl)
            Get
                Return Groups
            End Get
        End Property
    End Class

    ''' <summary>The base of the add-in's ribbons. The host creates each, then raises Load and Close.</summary>
    Public Class OfficeRibbon
        Inherits Component
        Friend Shared ReadOnly Loaded As New List(Of OfficeRibbon)
        Public Property Name As String
        Public Property RibbonType As String
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Event Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs)
        Public Event Close As EventHandler

        Public Sub PerformLoad()
            Loaded.Add(Me)
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub

        Public Sub PerformClose()
            RaiseEvent Close(Me, EventArgs.Empty)
            Loaded.Remove(Me)
        End Sub

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub
    End Class

    ''' <summary>The ribbons that the host has loaded, by type.</summary>
    Public Class RibbonReadOnlyCollection
        Protected Function GetRibbon(Of T As OfficeRibbon)() As T
            Return OfficeRibbon.Loaded.OfType(Of T)().FirstOrDefault()
        End Function
    End Class
End Namespace
