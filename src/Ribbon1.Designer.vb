Imports Microsoft.Office.Tools.Ribbon

Partial Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ribbon1))
        Me.Tab1 = Me.Factory.CreateRibbonTab
        Me.Group1 = Me.Factory.CreateRibbonGroup
        Me.Menu1 = Me.Factory.CreateRibbonMenu
        Me.btnallsheetdeleteblankrows = Me.Factory.CreateRibbonButton
        Me.btnallsheetdeleteatleastblankcell = Me.Factory.CreateRibbonButton
        Me.btnallsheetdeletecustomvalue = Me.Factory.CreateRibbonButton
        Me.btnallsheetshighlightidenticalrows = Me.Factory.CreateRibbonButton
        Me.mnuremoverowssheet = Me.Factory.CreateRibbonMenu
        Me.btnsheetdeleteblankrows = Me.Factory.CreateRibbonButton
        Me.btnsheetdeleteatleastblankcell = Me.Factory.CreateRibbonButton
        Me.btnsheetdeletecustomvalue = Me.Factory.CreateRibbonButton
        Me.btnsheetdeleteidenticalrows = Me.Factory.CreateRibbonButton
        Me.mnuremoverowselected = Me.Factory.CreateRibbonMenu
        Me.btnselecteddeleteblankrows = Me.Factory.CreateRibbonButton
        Me.btnselectedatleastblankcell = Me.Factory.CreateRibbonButton
        Me.btnselecteddeletecustomvalue = Me.Factory.CreateRibbonButton
        Me.Group4 = Me.Factory.CreateRibbonGroup
        Me.Menu2 = Me.Factory.CreateRibbonMenu
        Me.btnallsheetremovecellspaceleading = Me.Factory.CreateRibbonButton
        Me.btnallsheetremovecellspacetrailing = Me.Factory.CreateRibbonButton
        Me.btnallsheetremovecellspacebetweenchars = Me.Factory.CreateRibbonButton
        Me.btnallsheetremovecellspaceextra = Me.Factory.CreateRibbonButton
        Me.mnuremovecellspacesheet = Me.Factory.CreateRibbonMenu
        Me.btnsheetremovecellspaceleading = Me.Factory.CreateRibbonButton
        Me.btnsheetremovecellspacetrailing = Me.Factory.CreateRibbonButton
        Me.btnsheetremovecellspacebetweenchars = Me.Factory.CreateRibbonButton
        Me.btnsheetremovecellspaceextra = Me.Factory.CreateRibbonButton
        Me.mnuremovecellspaceselected = Me.Factory.CreateRibbonMenu
        Me.btnselectedremovecellspaceleading = Me.Factory.CreateRibbonButton
        Me.btnselectedremovecellspacetrailing = Me.Factory.CreateRibbonButton
        Me.btnselectedremovecellspacebetweenchars = Me.Factory.CreateRibbonButton
        Me.btnselectedremovecellspaceextra = Me.Factory.CreateRibbonButton
        Me.Group7 = Me.Factory.CreateRibbonGroup
        Me.btnmergecells = Me.Factory.CreateRibbonButton
        Me.btnmergesamecells = Me.Factory.CreateRibbonButton
        Me.btnsplitcells = Me.Factory.CreateRibbonButton
        Me.Group2 = Me.Factory.CreateRibbonGroup
        Me.Menu4 = Me.Factory.CreateRibbonMenu
        Me.btncellcolorsadd = Me.Factory.CreateRibbonButton
        Me.Group8 = Me.Factory.CreateRibbonGroup
        Me.btnfilter = Me.Factory.CreateRibbonButton
        Me.btnclear = Me.Factory.CreateRibbonButton
        Me.Group3 = Me.Factory.CreateRibbonGroup
        Me.btncalendarshow = Me.Factory.CreateRibbonToggleButton
        Me.Group5 = Me.Factory.CreateRibbonGroup
        Me.btnrowtocolumn = Me.Factory.CreateRibbonButton
        Me.btnworkarea = Me.Factory.CreateRibbonButton
        Me.btnreadinglayout = Me.Factory.CreateRibbonToggleButton
        Me.Group6 = Me.Factory.CreateRibbonGroup
        Me.btncommentsassistant = Me.Factory.CreateRibbonButton
        Me.Group9 = Me.Factory.CreateRibbonGroup
        Me.btnchangecase = Me.Factory.CreateRibbonButton
        Me.Group10 = Me.Factory.CreateRibbonGroup
        Me.btnsheetsname = Me.Factory.CreateRibbonButton
        Me.Group12 = Me.Factory.CreateRibbonGroup
        Me.btnbackup = Me.Factory.CreateRibbonButton
        Me.Group11 = Me.Factory.CreateRibbonGroup
        Me.Menu3 = Me.Factory.CreateRibbonMenu
        Me.btnregister = Me.Factory.CreateRibbonButton
        Me.btnabout = Me.Factory.CreateRibbonButton
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Tab1.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.Group4.SuspendLayout()
        Me.Group7.SuspendLayout()
        Me.Group2.SuspendLayout()
        Me.Group8.SuspendLayout()
        Me.Group3.SuspendLayout()
        Me.Group5.SuspendLayout()
        Me.Group6.SuspendLayout()
        Me.Group9.SuspendLayout()
        Me.Group10.SuspendLayout()
        Me.Group12.SuspendLayout()
        Me.Group11.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab1
        '
        Me.Tab1.Groups.Add(Me.Group1)
        Me.Tab1.Groups.Add(Me.Group4)
        Me.Tab1.Groups.Add(Me.Group7)
        Me.Tab1.Groups.Add(Me.Group2)
        Me.Tab1.Groups.Add(Me.Group8)
        Me.Tab1.Groups.Add(Me.Group3)
        Me.Tab1.Groups.Add(Me.Group5)
        Me.Tab1.Groups.Add(Me.Group6)
        Me.Tab1.Groups.Add(Me.Group9)
        Me.Tab1.Groups.Add(Me.Group10)
        Me.Tab1.Groups.Add(Me.Group12)
        Me.Tab1.Groups.Add(Me.Group11)
        Me.Tab1.Label = "DOSE"
        Me.Tab1.Name = "Tab1"
        '
        'Group1
        '
        Me.Group1.Items.Add(Me.Menu1)
        Me.Group1.Items.Add(Me.mnuremoverowssheet)
        Me.Group1.Items.Add(Me.mnuremoverowselected)
        Me.Group1.KeyTip = "C"
        Me.Group1.Label = "Delete Rows"
        Me.Group1.Name = "Group1"
        '
        'Menu1
        '
        Me.Menu1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Menu1.Dynamic = True
        Me.Menu1.Image = CType(resources.GetObject("Menu1.Image"), System.Drawing.Image)
        Me.Menu1.Items.Add(Me.btnallsheetdeleteblankrows)
        Me.Menu1.Items.Add(Me.btnallsheetdeleteatleastblankcell)
        Me.Menu1.Items.Add(Me.btnallsheetdeletecustomvalue)
        Me.Menu1.Items.Add(Me.btnallsheetshighlightidenticalrows)
        Me.Menu1.Label = "All Sheets"
        Me.Menu1.Name = "Menu1"
        Me.Menu1.ScreenTip = "Whole entire sheets"
        Me.Menu1.ShowImage = True
        Me.Menu1.SuperTip = "Action will affects all used sheets cells"
        '
        'btnallsheetdeleteblankrows
        '
        Me.btnallsheetdeleteblankrows.Label = "Entire Blank Rows"
        Me.btnallsheetdeleteblankrows.Name = "btnallsheetdeleteblankrows"
        Me.btnallsheetdeleteblankrows.ScreenTip = "Delete entire blank rows"
        Me.btnallsheetdeleteblankrows.ShowImage = True
        '
        'btnallsheetdeleteatleastblankcell
        '
        Me.btnallsheetdeleteatleastblankcell.Label = "At least one blank cell"
        Me.btnallsheetdeleteatleastblankcell.Name = "btnallsheetdeleteatleastblankcell"
        Me.btnallsheetdeleteatleastblankcell.ScreenTip = "Delete rows of at least one blank cell"
        Me.btnallsheetdeleteatleastblankcell.ShowImage = True
        '
        'btnallsheetdeletecustomvalue
        '
        Me.btnallsheetdeletecustomvalue.Label = "with Custom Value"
        Me.btnallsheetdeletecustomvalue.Name = "btnallsheetdeletecustomvalue"
        Me.btnallsheetdeletecustomvalue.ScreenTip = "Delete rows with custom value you pick"
        Me.btnallsheetdeletecustomvalue.ShowImage = True
        '
        'btnallsheetshighlightidenticalrows
        '
        Me.btnallsheetshighlightidenticalrows.Label = "Identical Rows"
        Me.btnallsheetshighlightidenticalrows.Name = "btnallsheetshighlightidenticalrows"
        Me.btnallsheetshighlightidenticalrows.ScreenTip = "Delete rows of exactly identical values"
        Me.btnallsheetshighlightidenticalrows.ShowImage = True
        '
        'mnuremoverowssheet
        '
        Me.mnuremoverowssheet.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuremoverowssheet.Image = CType(resources.GetObject("mnuremoverowssheet.Image"), System.Drawing.Image)
        Me.mnuremoverowssheet.ImageName = "Excel Sheet"
        Me.mnuremoverowssheet.Items.Add(Me.btnsheetdeleteblankrows)
        Me.mnuremoverowssheet.Items.Add(Me.btnsheetdeleteatleastblankcell)
        Me.mnuremoverowssheet.Items.Add(Me.btnsheetdeletecustomvalue)
        Me.mnuremoverowssheet.Items.Add(Me.btnsheetdeleteidenticalrows)
        Me.mnuremoverowssheet.Label = "Current Sheet"
        Me.mnuremoverowssheet.Name = "mnuremoverowssheet"
        Me.mnuremoverowssheet.ScreenTip = "Whole entire sheet"
        Me.mnuremoverowssheet.ShowImage = True
        Me.mnuremoverowssheet.SuperTip = "Action will affects all used sheet cells"
        '
        'btnsheetdeleteblankrows
        '
        Me.btnsheetdeleteblankrows.Label = "Entire Blank Rows"
        Me.btnsheetdeleteblankrows.Name = "btnsheetdeleteblankrows"
        Me.btnsheetdeleteblankrows.ScreenTip = "Delete entire blank rows"
        Me.btnsheetdeleteblankrows.ShowImage = True
        '
        'btnsheetdeleteatleastblankcell
        '
        Me.btnsheetdeleteatleastblankcell.Label = "At least one blank cell"
        Me.btnsheetdeleteatleastblankcell.Name = "btnsheetdeleteatleastblankcell"
        Me.btnsheetdeleteatleastblankcell.ScreenTip = "Delete rows of at least one blank cell"
        Me.btnsheetdeleteatleastblankcell.ShowImage = True
        '
        'btnsheetdeletecustomvalue
        '
        Me.btnsheetdeletecustomvalue.Label = "with Custom Value"
        Me.btnsheetdeletecustomvalue.Name = "btnsheetdeletecustomvalue"
        Me.btnsheetdeletecustomvalue.ScreenTip = "Delete rows with custom value you pick"
        Me.btnsheetdeletecustomvalue.ShowImage = True
        '
        'btnsheetdeleteidenticalrows
        '
        Me.btnsheetdeleteidenticalrows.Label = "Identical Rows"
        Me.btnsheetdeleteidenticalrows.Name = "btnsheetdeleteidenticalrows"
        Me.btnsheetdeleteidenticalrows.ScreenTip = "Delete rows of exactly identical values"
        Me.btnsheetdeleteidenticalrows.ShowImage = True
        '
        'mnuremoverowselected
        '
        Me.mnuremoverowselected.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuremoverowselected.Image = My.Resources.Resources.Excel_cells_selected
        Me.mnuremoverowselected.Items.Add(Me.btnselecteddeleteblankrows)
        Me.mnuremoverowselected.Items.Add(Me.btnselectedatleastblankcell)
        Me.mnuremoverowselected.Items.Add(Me.btnselecteddeletecustomvalue)
        Me.mnuremoverowselected.Label = "Selection"
        Me.mnuremoverowselected.Name = "mnuremoverowselected"
        Me.mnuremoverowselected.ScreenTip = "Only selected range"
        Me.mnuremoverowselected.ShowImage = True
        Me.mnuremoverowselected.SuperTip = "Action will affects the selected cells"
        '
        'btnselecteddeleteblankrows
        '
        Me.btnselecteddeleteblankrows.Label = "Entire Blank Rows"
        Me.btnselecteddeleteblankrows.Name = "btnselecteddeleteblankrows"
        Me.btnselecteddeleteblankrows.ScreenTip = "Delete entire blank rows"
        Me.btnselecteddeleteblankrows.ShowImage = True
        '
        'btnselectedatleastblankcell
        '
        Me.btnselectedatleastblankcell.Label = "At least one blank cell"
        Me.btnselectedatleastblankcell.Name = "btnselectedatleastblankcell"
        Me.btnselectedatleastblankcell.ScreenTip = "Delete rows of at least one blank cell"
        Me.btnselectedatleastblankcell.ShowImage = True
        '
        'btnselecteddeletecustomvalue
        '
        Me.btnselecteddeletecustomvalue.Label = "With Custom Value"
        Me.btnselecteddeletecustomvalue.Name = "btnselecteddeletecustomvalue"
        Me.btnselecteddeletecustomvalue.ScreenTip = "Delete rows with custom value you pick"
        Me.btnselecteddeletecustomvalue.ShowImage = True
        '
        'Group4
        '
        Me.Group4.Items.Add(Me.Menu2)
        Me.Group4.Items.Add(Me.mnuremovecellspacesheet)
        Me.Group4.Items.Add(Me.mnuremovecellspaceselected)
        Me.Group4.Label = "Clear Spaces"
        Me.Group4.Name = "Group4"
        '
        'Menu2
        '
        Me.Menu2.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Menu2.Dynamic = True
        Me.Menu2.Image = CType(resources.GetObject("Menu2.Image"), System.Drawing.Image)
        Me.Menu2.Items.Add(Me.btnallsheetremovecellspaceleading)
        Me.Menu2.Items.Add(Me.btnallsheetremovecellspacetrailing)
        Me.Menu2.Items.Add(Me.btnallsheetremovecellspacebetweenchars)
        Me.Menu2.Items.Add(Me.btnallsheetremovecellspaceextra)
        Me.Menu2.Label = "All Sheets"
        Me.Menu2.Name = "Menu2"
        Me.Menu2.ScreenTip = "Whole entire sheets"
        Me.Menu2.ShowImage = True
        Me.Menu2.SuperTip = "Action will affects all used sheets cells"
        '
        'btnallsheetremovecellspaceleading
        '
        Me.btnallsheetremovecellspaceleading.Label = "Leading"
        Me.btnallsheetremovecellspaceleading.Name = "btnallsheetremovecellspaceleading"
        Me.btnallsheetremovecellspaceleading.ScreenTip = "Remove spaces from the begining of cell value"
        Me.btnallsheetremovecellspaceleading.ShowImage = True
        '
        'btnallsheetremovecellspacetrailing
        '
        Me.btnallsheetremovecellspacetrailing.Label = "Trailing"
        Me.btnallsheetremovecellspacetrailing.Name = "btnallsheetremovecellspacetrailing"
        Me.btnallsheetremovecellspacetrailing.ScreenTip = "Remove spaces from the end of cell value"
        Me.btnallsheetremovecellspacetrailing.ShowImage = True
        '
        'btnallsheetremovecellspacebetweenchars
        '
        Me.btnallsheetremovecellspacebetweenchars.Label = "All Spaces"
        Me.btnallsheetremovecellspacebetweenchars.Name = "btnallsheetremovecellspacebetweenchars"
        Me.btnallsheetremovecellspacebetweenchars.ScreenTip = "Remove all spaces from cell values"
        Me.btnallsheetremovecellspacebetweenchars.ShowImage = True
        '
        'btnallsheetremovecellspaceextra
        '
        Me.btnallsheetremovecellspaceextra.Label = "Extra Spaces"
        Me.btnallsheetremovecellspaceextra.Name = "btnallsheetremovecellspaceextra"
        Me.btnallsheetremovecellspaceextra.ScreenTip = "Remove (leading,trailing and more than space between words)"
        Me.btnallsheetremovecellspaceextra.ShowImage = True
        '
        'mnuremovecellspacesheet
        '
        Me.mnuremovecellspacesheet.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuremovecellspacesheet.Image = CType(resources.GetObject("mnuremovecellspacesheet.Image"), System.Drawing.Image)
        Me.mnuremovecellspacesheet.Items.Add(Me.btnsheetremovecellspaceleading)
        Me.mnuremovecellspacesheet.Items.Add(Me.btnsheetremovecellspacetrailing)
        Me.mnuremovecellspacesheet.Items.Add(Me.btnsheetremovecellspacebetweenchars)
        Me.mnuremovecellspacesheet.Items.Add(Me.btnsheetremovecellspaceextra)
        Me.mnuremovecellspacesheet.Label = "Current Sheet"
        Me.mnuremovecellspacesheet.Name = "mnuremovecellspacesheet"
        Me.mnuremovecellspacesheet.ScreenTip = "Whole entire sheet"
        Me.mnuremovecellspacesheet.ShowImage = True
        Me.mnuremovecellspacesheet.SuperTip = "Action will affects all used sheet cells"
        '
        'btnsheetremovecellspaceleading
        '
        Me.btnsheetremovecellspaceleading.Label = "Leading"
        Me.btnsheetremovecellspaceleading.Name = "btnsheetremovecellspaceleading"
        Me.btnsheetremovecellspaceleading.ScreenTip = "Remove spaces from the begining of cell value"
        Me.btnsheetremovecellspaceleading.ShowImage = True
        '
        'btnsheetremovecellspacetrailing
        '
        Me.btnsheetremovecellspacetrailing.Label = "Trailing"
        Me.btnsheetremovecellspacetrailing.Name = "btnsheetremovecellspacetrailing"
        Me.btnsheetremovecellspacetrailing.ScreenTip = "Remove spaces from the end of cell value"
        Me.btnsheetremovecellspacetrailing.ShowImage = True
        '
        'btnsheetremovecellspacebetweenchars
        '
        Me.btnsheetremovecellspacebetweenchars.Label = "All Spaces"
        Me.btnsheetremovecellspacebetweenchars.Name = "btnsheetremovecellspacebetweenchars"
        Me.btnsheetremovecellspacebetweenchars.ScreenTip = "Remove all spaces from cell values"
        Me.btnsheetremovecellspacebetweenchars.ShowImage = True
        '
        'btnsheetremovecellspaceextra
        '
        Me.btnsheetremovecellspaceextra.Label = "Extra Spaces"
        Me.btnsheetremovecellspaceextra.Name = "btnsheetremovecellspaceextra"
        Me.btnsheetremovecellspaceextra.ScreenTip = "Remove (leading,trailing and more than space between words)"
        Me.btnsheetremovecellspaceextra.ShowImage = True
        '
        'mnuremovecellspaceselected
        '
        Me.mnuremovecellspaceselected.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuremovecellspaceselected.Image = My.Resources.Resources.Excel_cells_selected
        Me.mnuremovecellspaceselected.Items.Add(Me.btnselectedremovecellspaceleading)
        Me.mnuremovecellspaceselected.Items.Add(Me.btnselectedremovecellspacetrailing)
        Me.mnuremovecellspaceselected.Items.Add(Me.btnselectedremovecellspacebetweenchars)
        Me.mnuremovecellspaceselected.Items.Add(Me.btnselectedremovecellspaceextra)
        Me.mnuremovecellspaceselected.Label = "Selection"
        Me.mnuremovecellspaceselected.Name = "mnuremovecellspaceselected"
        Me.mnuremovecellspaceselected.ScreenTip = "Only selected range"
        Me.mnuremovecellspaceselected.ShowImage = True
        Me.mnuremovecellspaceselected.SuperTip = "Action will affects the selected cells"
        '
        'btnselectedremovecellspaceleading
        '
        Me.btnselectedremovecellspaceleading.Label = "Leading"
        Me.btnselectedremovecellspaceleading.Name = "btnselectedremovecellspaceleading"
        Me.btnselectedremovecellspaceleading.ScreenTip = "Remove spaces from the begining of cell value"
        Me.btnselectedremovecellspaceleading.ShowImage = True
        '
        'btnselectedremovecellspacetrailing
        '
        Me.btnselectedremovecellspacetrailing.Label = "Trailing"
        Me.btnselectedremovecellspacetrailing.Name = "btnselectedremovecellspacetrailing"
        Me.btnselectedremovecellspacetrailing.ScreenTip = "Remove spaces from the end of cell value"
        Me.btnselectedremovecellspacetrailing.ShowImage = True
        '
        'btnselectedremovecellspacebetweenchars
        '
        Me.btnselectedremovecellspacebetweenchars.Label = "All Spaces"
        Me.btnselectedremovecellspacebetweenchars.Name = "btnselectedremovecellspacebetweenchars"
        Me.btnselectedremovecellspacebetweenchars.ScreenTip = "Remove all spaces from cell values"
        Me.btnselectedremovecellspacebetweenchars.ShowImage = True
        '
        'btnselectedremovecellspaceextra
        '
        Me.btnselectedremovecellspaceextra.Label = "Extra Spaces"
        Me.btnselectedremovecellspaceextra.Name = "btnselectedremovecellspaceextra"
        Me.btnselectedremovecellspaceextra.ScreenTip = "Remove (leading,trailing and more than space between words)"
        Me.btnselectedremovecellspaceextra.ShowImage = True
        '
        'Group7
        '
        Me.Group7.Items.Add(Me.btnmergecells)
        Me.Group7.Items.Add(Me.btnmergesamecells)
        Me.Group7.Items.Add(Me.btnsplitcells)
        Me.Group7.Label = "Cells Values"
        Me.Group7.Name = "Group7"
        '
        'btnmergecells
        '
        Me.btnmergecells.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnmergecells.Image = CType(resources.GetObject("btnmergecells.Image"), System.Drawing.Image)
        Me.btnmergecells.Label = "Merge Cells Values"
        Me.btnmergecells.Name = "btnmergecells"
        Me.btnmergecells.ScreenTip = "Merge cells values into one, rows, columns with ability to set separator between " & _
    "them"
        Me.btnmergecells.ShowImage = True
        '
        'btnmergesamecells
        '
        Me.btnmergesamecells.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnmergesamecells.Image = CType(resources.GetObject("btnmergesamecells.Image"), System.Drawing.Image)
        Me.btnmergesamecells.Label = "Merge Same Cells"
        Me.btnmergesamecells.Name = "btnmergesamecells"
        Me.btnmergesamecells.ScreenTip = "Merge same cells values into one"
        Me.btnmergesamecells.ShowImage = True
        '
        'btnsplitcells
        '
        Me.btnsplitcells.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnsplitcells.Image = CType(resources.GetObject("btnsplitcells.Image"), System.Drawing.Image)
        Me.btnsplitcells.Label = "Split"
        Me.btnsplitcells.Name = "btnsplitcells"
        Me.btnsplitcells.ScreenTip = "Split cell value into first and last words or split by specific separator"
        Me.btnsplitcells.ShowImage = True
        '
        'Group2
        '
        Me.Group2.Items.Add(Me.Menu4)
        Me.Group2.Label = "Custom Cells Format"
        Me.Group2.Name = "Group2"
        '
        'Menu4
        '
        Me.Menu4.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Menu4.Dynamic = True
        Me.Menu4.Image = CType(resources.GetObject("Menu4.Image"), System.Drawing.Image)
        Me.Menu4.Items.Add(Me.btncellcolorsadd)
        Me.Menu4.Label = "Cell Color Assistant"
        Me.Menu4.Name = "Menu4"
        Me.Menu4.ScreenTip = "Create your own cells color and font up to 20 button, ability to add , edit and d" & _
    "elete buttons, you can find your custom cell format buttons each time you open excel file"
        Me.Menu4.ShowImage = True
        '
        'btncellcolorsadd
        '
        Me.btncellcolorsadd.Image = CType(resources.GetObject("btncellcolorsadd.Image"), System.Drawing.Image)
        Me.btncellcolorsadd.Label = "Add, Edit or Remove Buttons"
        Me.btncellcolorsadd.Name = "btncellcolorsadd"
        Me.btncellcolorsadd.ShowImage = True
        Me.btncellcolorsadd.Tag = "donotdelete"
        '
        'Group8
        '
        Me.Group8.Items.Add(Me.btnfilter)
        Me.Group8.Items.Add(Me.btnclear)
        Me.Group8.Label = "Filter by"
        Me.Group8.Name = "Group8"
        '
        'btnfilter
        '
        Me.btnfilter.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnfilter.Image = CType(resources.GetObject("btnfilter.Image"), System.Drawing.Image)
        Me.btnfilter.Label = "Apply"
        Me.btnfilter.Name = "btnfilter"
        Me.btnfilter.ScreenTip = "Filter the column by just selecting a cell and press on apply and it will filtere" & _
    "d on that cell value"
        Me.btnfilter.ShowImage = True
        '
        'btnclear
        '
        Me.btnclear.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnclear.Image = CType(resources.GetObject("btnclear.Image"), System.Drawing.Image)
        Me.btnclear.Label = "Clear"
        Me.btnclear.Name = "btnclear"
        Me.btnclear.ScreenTip = "Clear filters from all columns"
        Me.btnclear.ShowImage = True
        '
        'Group3
        '
        Me.Group3.Items.Add(Me.btncalendarshow)
        Me.Group3.Label = "Data Entry"
        Me.Group3.Name = "Group3"
        '
        'btncalendarshow
        '
        Me.btncalendarshow.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btncalendarshow.Image = My.Resources.Resources.calendar
        Me.btncalendarshow.Label = "Date Picker"
        Me.btncalendarshow.Name = "btncalendarshow"
        Me.btncalendarshow.ScreenTip = "Pick a date and it will be filled in your selected cell or cells (used to facilit" & _
    "ate date entry)"
        Me.btncalendarshow.ShowImage = True
        '
        'Group5
        '
        Me.Group5.Items.Add(Me.btnrowtocolumn)
        Me.Group5.Items.Add(Me.btnworkarea)
        Me.Group5.Items.Add(Me.btnreadinglayout)
        Me.Group5.Label = "View"
        Me.Group5.Name = "Group5"
        '
        'btnrowtocolumn
        '
        Me.btnrowtocolumn.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnrowtocolumn.Image = CType(resources.GetObject("btnrowtocolumn.Image"), System.Drawing.Image)
        Me.btnrowtocolumn.Label = "Row to Column"
        Me.btnrowtocolumn.Name = "btnrowtocolumn"
        Me.btnrowtocolumn.ScreenTip = "View your row in elegant 2 columns to be easy to view and read, ability to print" & _
    " and save to text file"
        Me.btnrowtocolumn.ShowImage = True
        '
        'btnworkarea
        '
        Me.btnworkarea.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnworkarea.Image = CType(resources.GetObject("btnworkarea.Image"), System.Drawing.Image)
        Me.btnworkarea.Label = "Work Area"
        Me.btnworkarea.Name = "btnworkarea"
        Me.btnworkarea.ScreenTip = "Make your sheet full screen and easy to view by this feature that minimize ribbon" & _
    ", formula bar and status bar , and also you have the ability to show them again"
        Me.btnworkarea.ShowImage = True
        '
        'btnreadinglayout
        '
        Me.btnreadinglayout.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnreadinglayout.Image = CType(resources.GetObject("btnreadinglayout.Image"), System.Drawing.Image)
        Me.btnreadinglayout.Label = "Reading Layout"
        Me.btnreadinglayout.Name = "btnreadinglayout"
        Me.btnreadinglayout.ScreenTip = "Reading layout helps you to highlight selected cell to be easily viewed , it will" & _
    " highlights the cell column and row and target the selected cell"
        Me.btnreadinglayout.ShowImage = True
        '
        'Group6
        '
        Me.Group6.Items.Add(Me.btncommentsassistant)
        Me.Group6.Label = "Comments"
        Me.Group6.Name = "Group6"
        '
        'btncommentsassistant
        '
        Me.btncommentsassistant.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btncommentsassistant.Image = CType(resources.GetObject("btncommentsassistant.Image"), System.Drawing.Image)
        Me.btncommentsassistant.Label = "Comments Assistant"
        Me.btncommentsassistant.Name = "btncommentsassistant"
        Me.btncommentsassistant.ScreenTip = "Comments assistant contains alot of features like show or hide all comments or i" & _
    "ndicators, convert comments into cells and vice versa , etc..."
        Me.btncommentsassistant.ShowImage = True
        '
        'Group9
        '
        Me.Group9.Items.Add(Me.btnchangecase)
        Me.Group9.Label = "Letters"
        Me.Group9.Name = "Group9"
        '
        'btnchangecase
        '
        Me.btnchangecase.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnchangecase.Image = CType(resources.GetObject("btnchangecase.Image"), System.Drawing.Image)
        Me.btnchangecase.Label = "Change Case"
        Me.btnchangecase.Name = "btnchangecase"
        Me.btnchangecase.ScreenTip = "Change your selected cells case into upper,lower,proper or capitalize characters"
        Me.btnchangecase.ShowImage = True
        '
        'Group10
        '
        Me.Group10.Items.Add(Me.btnsheetsname)
        Me.Group10.Label = "Sheets"
        Me.Group10.Name = "Group10"
        '
        'btnsheetsname
        '
        Me.btnsheetsname.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnsheetsname.Image = CType(resources.GetObject("btnsheetsname.Image"), System.Drawing.Image)
        Me.btnsheetsname.Label = "Sheets Name"
        Me.btnsheetsname.Name = "btnsheetsname"
        Me.btnsheetsname.ScreenTip = "extract sheets name into one sheet with hyperlinks to easy navigate into the shee" & _
    "t you want or to copy sheets name for some purpose"
        Me.btnsheetsname.ShowImage = True
        '
        'Group12
        '
        Me.Group12.Items.Add(Me.btnbackup)
        Me.Group12.Label = "Backup"
        Me.Group12.Name = "Group12"
        '
        'btnbackup
        '
        Me.btnbackup.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnbackup.Image = CType(resources.GetObject("btnbackup.Image"), System.Drawing.Image)
        Me.btnbackup.Label = "Backup Settings"
        Me.btnbackup.Name = "btnbackup"
        Me.btnbackup.ScreenTip = resources.GetString("btnbackup.ScreenTip")
        Me.btnbackup.ShowImage = True
        '
        'Group11
        '
        Me.Group11.Items.Add(Me.Menu3)
        Me.Group11.Label = "Help"
        Me.Group11.Name = "Group11"
        '
        'Menu3
        '
        Me.Menu3.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Menu3.Image = CType(resources.GetObject("Menu3.Image"), System.Drawing.Image)
        Me.Menu3.Items.Add(Me.btnregister)
        Me.Menu3.Items.Add(Me.btnabout)
        Me.Menu3.Label = "Help"
        Me.Menu3.Name = "Menu3"
        Me.Menu3.ScreenTip = "Help , register and about"
        Me.Menu3.ShowImage = True
        '
        'btnregister
        '
        Me.btnregister.Label = "Register..."
        Me.btnregister.Name = "btnregister"
        Me.btnregister.ShowImage = True
        '
        'btnabout
        '
        Me.btnabout.Label = "About..."
        Me.btnabout.Name = "btnabout"
        Me.btnabout.ShowImage = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 60000
        '
        'Ribbon1
        '
        Me.Name = "Ribbon1"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.Tab1)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.Group4.ResumeLayout(False)
        Me.Group4.PerformLayout()
        Me.Group7.ResumeLayout(False)
        Me.Group7.PerformLayout()
        Me.Group2.ResumeLayout(False)
        Me.Group2.PerformLayout()
        Me.Group8.ResumeLayout(False)
        Me.Group8.PerformLayout()
        Me.Group3.ResumeLayout(False)
        Me.Group3.PerformLayout()
        Me.Group5.ResumeLayout(False)
        Me.Group5.PerformLayout()
        Me.Group6.ResumeLayout(False)
        Me.Group6.PerformLayout()
        Me.Group9.ResumeLayout(False)
        Me.Group9.PerformLayout()
        Me.Group10.ResumeLayout(False)
        Me.Group10.PerformLayout()
        Me.Group12.ResumeLayout(False)
        Me.Group12.PerformLayout()
        Me.Group11.ResumeLayout(False)
        Me.Group11.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
