''' <summary>
''' The add-in's start as VSTO generates it: the host hands over the Excel application, Globals is
''' filled and Ribbon1 is made, so that Globals.Ribbons.Ribbon1 is the ribbon the host shows.
''' </summary>
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend WithEvents Application As Microsoft.Office.Interop.Excel.Application

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Globals.ThisAddIn = Me
        Globals.Factory = New Microsoft.Office.Tools.Excel.ApplicationFactory()
        Me.Application = Me.GetHostItem(Of Microsoft.Office.Interop.Excel.Application)()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.RibbonBase()
        Return New Microsoft.Office.Tools.Ribbon.RibbonBase() {New Ribbon1()}
    End Function
End Class

Friend NotInheritable Class Globals

    Private Sub New()
    End Sub

    Friend Shared Property ThisAddIn As ThisAddIn

    Friend Shared Property Factory As Microsoft.Office.Tools.Excel.ApplicationFactory

    Friend Shared ReadOnly Property Ribbons As ThisRibbonCollection
        Get
            Return New ThisRibbonCollection(ThisAddIn)
        End Get
    End Property
End Class

Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonReadOnlyCollection

    Friend Sub New(ByVal owner As Microsoft.Office.Tools.AddInBase)
        MyBase.New(owner)
    End Sub

    Friend ReadOnly Property Ribbon1() As Ribbon1
        Get
            Return Me.GetRibbon(Of Ribbon1)()
        End Get
    End Property
End Class
