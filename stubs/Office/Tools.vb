' Stand-in for the VSTO runtime (Microsoft.Office.Tools, .Tools.Ribbon, .Tools.Excel) and Office core's
' RibbonControlSize: the add-in base that the host starts, custom task panes, and the ribbon's controls,
' whose Click the host raises. Office's own ribbon UI is not rebuilt; the host window draws these controls.

Namespace Microsoft.Office.Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum
End Namespace

Namespace Microsoft.Office.Tools
    ''' <summary>The add-in's base: the host hands it the application, then it makes its ribbons, starts and loads them.</summary>
    Public MustInherit Class AddInBase
        Inherits Component
        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler
        Private host As Object
        Public ReadOnly Property CustomTaskPanes As New CustomTaskPaneCollection()
        Public ReadOnly Property Ribbons As New List(Of Ribbon.RibbonBase)

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Function CreateRibbonObjects() As Ribbon.RibbonBase()
            Return {}
        End Function

        Protected Function GetHostItem(Of T)() As T
            Return CType(host, T)
        End Function

        ''' <summary>What the host does when it loads the add-in: Initialize, ribbons made, Startup, each ribbon's Load.</summary>
        Public Sub Start(application As Object)
            host = application
            Initialize()
            Ribbons.AddRange(CreateRibbonObjects())
            RaiseEvent Startup(Me, EventArgs.Empty)
            For Each r In Ribbons
                r.OnLoad()
            Next
        End Sub

        Public Sub [Stop]()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
            For Each r In Ribbons
                r.OnClose()
            Next
        End Sub
    End Class

    Public Class CustomTaskPane
        Public Property Title As String
        Public Property Control As UserControl
        Public Property Visible As Boolean
    End Class

    Public Class CustomTaskPaneCollection
        Implements IEnumerable
        Private ReadOnly panes As New List(Of CustomTaskPane)

        Public Function Add(control As UserControl, title As String) As CustomTaskPane
            Dim pane As New CustomTaskPane With {.Control = control, .Title = title}
            panes.Add(pane)
            Return pane
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return panes.ToList().GetEnumerator()
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Excel
    Public Class ApplicationFactory
        Private ReadOnly ribbonFactory As New Ribbon.RibbonFactory()

        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return ribbonFactory
        End Function
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Ribbon
    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As RibbonControl
        Public Sub New(control As RibbonControl)
            Me.Control = control
        End Sub
    End Class

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab()
        End Function
        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup()
        End Function
        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu()
        End Function
        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton()
        End Function
        Public Function CreateRibbonToggleButton() As RibbonToggleButton
            Return New RibbonToggleButton()
        End Function
    End Class

    Public MustInherit Class RibbonComponent
        Inherits Component
        Public Property Name As String
        Public Property Tag As Object
        ''' <summary>
        ''' These three have empty bodies in this stub, unlike VSTO, where SuspendLayout and
        ''' ResumeLayout pause and resume the ribbon component's layout logic and PerformLayout
        ''' forces a layout.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(Optional performLayout As Boolean = True)
        End Sub
        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonBase
        Inherits RibbonComponent
        Public Event Load(sender As Object, e As RibbonUIEventArgs)
        Public Event Close(sender As Object, e As EventArgs)
        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property RibbonType As String

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        Friend Sub OnLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs())
        End Sub

        Friend Sub OnClose()
            RaiseEvent Close(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>The add-in's ribbons, found by their class.</summary>
    Public Class RibbonReadOnlyCollection
        Private ReadOnly owner As AddInBase
        Public Sub New(owner As AddInBase)
            Me.owner = owner
        End Sub
        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return owner.Ribbons.OfType(Of T)().FirstOrDefault()
        End Function
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public Property Label As String
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent
        Public Property Label As String
        Public Property KeyTip As String
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent
        Public Property Label As String
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property ScreenTip As String
        Public Property SuperTip As String
        Public Property Image As System.Drawing.Image
        Public Property ImageName As String
        Public Property ShowImage As Boolean
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize
    End Class

    Public Class RibbonMenu
        Inherits RibbonControl
        Public Property Dynamic As Boolean
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        ''' <summary>What Office does when the user picks the button.</summary>
        Public Overridable Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonToggleButton
        Inherits RibbonButton
        Public Property Checked As Boolean

        ''' <summary>Picking a toggle flips it, then raises Click.</summary>
        Public Overrides Sub PerformClick()
            Checked = Not Checked
            MyBase.PerformClick()
        End Sub
    End Class
End Namespace
