''' <summary>
''' A small, always-on-top window that sits near the top-right of the primary screen's working area.
''' Its buttons toggle Excel's formula bar and status bar, or restore the ribbon, both bars and the
''' workbook tabs before closing. The form can be dragged by its body or by Label1: MouseDown stores
''' the cursor's offset in offsetx/offsety, and MouseMove with the left button held places the form
''' at the cursor minus that offset. Hovering over the form, the label or any button makes it fully
''' opaque, and leaving drops it to 0.6.
''' </summary>
Public Class frmworkarea

    ''' <summary>
    ''' Cursor offset from the form's top-left corner, captured on mouse-down. The form and Label1
    ''' drag handlers share it, so the grabbed point stays under the cursor while moving.
    ''' </summary>
    Dim offsetx, offsety As Integer
    Dim newpoint As New Point
   

    Private Sub frmworkarea_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim curX, curY As Integer
        ' Left edge sits 170 pixels in from the working area's right edge; for example, a width of
        ' 1920 gives x = 1750.
        curX = Screen.PrimaryScreen.WorkingArea.Width - 170
        ' Height - (Height - 30) always reduces to 30, so the top edge is placed 30 pixels down
        ' whatever the screen height.
        curY = Screen.PrimaryScreen.WorkingArea.Height - (Screen.PrimaryScreen.WorkingArea.Height - 30)
        With Me
            .Location = New Point(curX, curY)

            ToolTip1.SetToolTip(Me.btnworkareaorig, "Original work area size")
            ToolTip1.SetToolTip(Me.btnformulabar, "Formula Bar")
            ToolTip1.SetToolTip(Me.btnstatusbar, "Status Bar")
            ' TopMost keeps this window above other windows, including Excel, while the user
            ' works.
            .TopMost = True

        End With
    End Sub

    Private Sub btnformulabar_Click(sender As System.Object, e As System.EventArgs) Handles btnformulabar.Click
        'Turning On/Off formula bar
        If Globals.ThisAddIn.Application.DisplayFormulaBar = False Then
            Globals.ThisAddIn.Application.DisplayFormulaBar = True
        Else
            Globals.ThisAddIn.Application.DisplayFormulaBar = False
        End If

    End Sub

    Private Sub btnstatusbar_Click(sender As System.Object, e As System.EventArgs) Handles btnstatusbar.Click
        'Turning On/Off Status Bar
        Globals.ThisAddIn.Application.DisplayStatusBar = Not Globals.ThisAddIn.Application.DisplayStatusBar
    End Sub

    Private Sub btnworkareaorig_Click(sender As System.Object, e As System.EventArgs) Handles btnworkareaorig.Click
        'Making available even though you DO have to switch to another ribbon to have access to this ribbon in Excel 2007
        Globals.ThisAddIn.Application.ExecuteExcel4Macro("SHOW.TOOLBAR(""Ribbon"",true)")
        'Making availalbe formula bar and status bar, even though not displayed by being turned off
        Globals.ThisAddIn.Application.DisplayFormulaBar = True
        Globals.ThisAddIn.Application.DisplayStatusBar = True
        'Making available workbook tabs, when a workbook window is open
        If Globals.ThisAddIn.Application.ActiveWindow IsNot Nothing Then Globals.ThisAddIn.Application.ActiveWindow.DisplayWorkbookTabs = True
        Close()
    End Sub


    Private Sub frmworkarea_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Cursor offset from the form's top-left corner in screen coordinates; e.g. cursor (1800,
        ' 50) with form at (1750, 30) gives offsetx=50, offsety=20.
        offsetx = MousePosition.X - Me.Location.X
        offsety = MousePosition.Y - Me.Location.Y
    End Sub

    Private Sub frmworkarea_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        ' Fully opaque while the cursor rests on the form; the matching MouseLeave sets 0.6 so it
        ' is partly see-through otherwise.
        Me.Opacity = 1
    End Sub

    Private Sub frmworkarea_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Me.Opacity = 0.6
    End Sub

    Private Sub frmworkarea_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Only a left-button drag moves the form. For example, cursor (1900, 120) with a stored
        ' offset of (50, 20) puts the form at (1850, 100).
        If e.Button = Windows.Forms.MouseButtons.Left Then
            newpoint = MousePosition
            newpoint.X = newpoint.X - offsetx
            newpoint.Y = newpoint.Y - offsety
            Me.Location = newpoint
        End If
    End Sub

    ''' <summary>
    ''' Label1 receives its own mouse events rather than the form's, so dragging by the label
    ''' repeats the same offset capture and move logic.
    ''' </summary>
    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        offsetx = MousePosition.X - Me.Location.X
        offsety = MousePosition.Y - Me.Location.Y
    End Sub

    Private Sub Label1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseHover
        Me.Opacity = 1
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        Me.Opacity = 0.6
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            newpoint = MousePosition
            newpoint.X = newpoint.X - offsetx
            newpoint.Y = newpoint.Y - offsety
            Me.Location = newpoint
        End If
    End Sub

    ''' <summary>
    ''' Moving the cursor from the form onto a button raises the form's MouseLeave, which dims it.
    ''' Each button therefore restores opacity 1 on hover and sets 0.6 again when the cursor leaves
    ''' it.
    ''' </summary>
    Private Sub btnworkareaorig_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnworkareaorig.MouseHover
        Me.Opacity = 1
    End Sub

    Private Sub btnworkareaorig_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnworkareaorig.MouseLeave
        Me.Opacity = 0.6
    End Sub

    Private Sub btnformulabar_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnformulabar.MouseHover
        Me.Opacity = 1
    End Sub

    Private Sub btnformulabar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnformulabar.MouseLeave
        Me.Opacity = 0.6
    End Sub

    Private Sub btnstatusbar_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnstatusbar.MouseHover
        Me.Opacity = 1
    End Sub

    Private Sub btnstatusbar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnstatusbar.MouseLeave
        Me.Opacity = 0.6
    End Sub
End Class
