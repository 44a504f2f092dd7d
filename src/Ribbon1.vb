Imports Excel = Microsoft.Office.Interop.Excel
Imports Office = Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Tools.Excel

Partial Public Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Group10 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Group11 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Group2 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Group12 As Microsoft.Office.Tools.Ribbon.RibbonGroup

    Dim cld As New UCcalendar

    Dim wnd As New frmprograsbar

    Dim rng As Excel.Range

    Public reg_count_finished As Integer

    Public reg_completed As Integer

    ''' <summary>
    ''' The nine comma-separated fields of a custom format button's label, indexes 0 through 8.
    ''' </summary>
    Dim format_fields(8) As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor first, so the ribbon factory and
        ' InitializeComponent are set up before this instance joins the container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' MyBase.New must be the first statement, so the ribbon factory is obtained before any
        ' field initializers run.
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose call, not when disposing is
            ' False.
            If disposing AndAlso (components IsNot Nothing) Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base class is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
