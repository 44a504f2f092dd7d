<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmcomments
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The progress window is this form's own, so it goes with it.
            If disposing Then wnd.Dispose()
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmcomments))
        Me.tbcomments = New System.Windows.Forms.TabControl()
        Me.txshoworhide = New System.Windows.Forms.TabPage()
        Me.btncancel = New System.Windows.Forms.Button()
        Me.btnok = New System.Windows.Forms.Button()
        Me.chkselectedhidecomments = New System.Windows.Forms.RadioButton()
        Me.chksheetshowcomments = New System.Windows.Forms.RadioButton()
        Me.chkshowselectedindicators = New System.Windows.Forms.RadioButton()
        Me.chkshowselectedcomments = New System.Windows.Forms.RadioButton()
        Me.tbconvert = New System.Windows.Forms.TabPage()
        Me.chkallsheetslistcomments = New System.Windows.Forms.RadioButton()
        Me.chkdeleteselectedcomments = New System.Windows.Forms.RadioButton()
        Me.chkconvertselectedcommentstocells = New System.Windows.Forms.RadioButton()
        Me.chkconvertcelltocomments = New System.Windows.Forms.RadioButton()
        Me.btncancel1 = New System.Windows.Forms.Button()
        Me.btnok1 = New System.Windows.Forms.Button()
        Me.ccolumnindex = New System.Windows.Forms.ComboBox()
        Me.chkresizeandpositioncomments = New System.Windows.Forms.RadioButton()
        Me.tbcomments.SuspendLayout()
        Me.txshoworhide.SuspendLayout()
        Me.tbconvert.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcomments
        '
        Me.tbcomments.Controls.Add(Me.txshoworhide)
        Me.tbcomments.Controls.Add(Me.tbconvert)
        Me.tbcomments.Location = New System.Drawing.Point(6, 4)
        Me.tbcomments.Name = "tbcomments"
        Me.tbcomments.SelectedIndex = 0
        Me.tbcomments.Size = New System.Drawing.Size(304, 237)
        Me.tbcomments.TabIndex = 0
        '
        'txshoworhide
        '
        Me.txshoworhide.BackColor = System.Drawing.Color.White
        Me.txshoworhide.Controls.Add(Me.btncancel)
        Me.txshoworhide.Controls.Add(Me.btnok)
        Me.txshoworhide.Controls.Add(Me.chkselectedhidecomments)
        Me.txshoworhide.Controls.Add(Me.chksheetshowcomments)
        Me.txshoworhide.Controls.Add(Me.chkshowselectedindicators)
        Me.txshoworhide.Controls.Add(Me.chkshowselectedcomments)
        Me.txshoworhide.Location = New System.Drawing.Point(4, 22)
        Me.txshoworhide.Name = "txshoworhide"
        Me.txshoworhide.Padding = New System.Windows.Forms.Padding(3)
        Me.txshoworhide.Size = New System.Drawing.Size(296, 211)
        Me.txshoworhide.TabIndex = 0
        Me.txshoworhide.Text = "Show or Hide Comments"
        '
        'btncancel
        '
        Me.btncancel.Location = New System.Drawing.Point(167, 180)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.Size = New System.Drawing.Size(75, 23)
        Me.btncancel.TabIndex = 6
        Me.btncancel.Text = "Cancel"
        Me.btncancel.UseVisualStyleBackColor = True
        '
        'btnok
        '
        Me.btnok.Location = New System.Drawing.Point(55, 180)
        Me.btnok.Name = "btnok"
        Me.btnok.Size = New System.Drawing.Size(75, 23)
        Me.btnok.TabIndex = 5
        Me.btnok.Text = "Ok"
        Me.btnok.UseVisualStyleBackColor = True
        '
        'chkselectedhidecomments
        '
        Me.chkselectedhidecomments.Location = New System.Drawing.Point(18, 116)
        Me.chkselectedhidecomments.Name = "chkselectedhidecomments"
        Me.chkselectedhidecomments.Size = New System.Drawing.Size(269, 37)
        Me.chkselectedhidecomments.TabIndex = 4
        Me.chkselectedhidecomments.Text = "Hide comments and their indicators"
        Me.chkselectedhidecomments.UseVisualStyleBackColor = True
        '
        'chksheetshowcomments
        '
        Me.chksheetshowcomments.Location = New System.Drawing.Point(18, 83)
        Me.chksheetshowcomments.Name = "chksheetshowcomments"
        Me.chksheetshowcomments.Size = New System.Drawing.Size(269, 37)
        Me.chksheetshowcomments.TabIndex = 3
        Me.chksheetshowcomments.Text = "Show all comments"
        Me.chksheetshowcomments.UseVisualStyleBackColor = True
        '
        'chkshowselectedindicators
        '
        Me.chkshowselectedindicators.Location = New System.Drawing.Point(18, 49)
        Me.chkshowselectedindicators.Name = "chkshowselectedindicators"
        Me.chkshowselectedindicators.Size = New System.Drawing.Size(269, 37)
        Me.chkshowselectedindicators.TabIndex = 2
        Me.chkshowselectedindicators.Text = "Show only the comments indicators"
        Me.chkshowselectedindicators.UseVisualStyleBackColor = True
        '
        'chkshowselectedcomments
        '
        Me.chkshowselectedcomments.Checked = True
        Me.chkshowselectedcomments.Location = New System.Drawing.Point(18, 16)
        Me.chkshowselectedcomments.Name = "chkshowselectedcomments"
        Me.chkshowselectedcomments.Size = New System.Drawing.Size(269, 37)
        Me.chkshowselectedcomments.TabIndex = 1
        Me.chkshowselectedcomments.TabStop = True
        Me.chkshowselectedcomments.Text = "Show only the comments of the selected cells and keep them visible"
        Me.chkshowselectedcomments.UseVisualStyleBackColor = True
        '
        'tbconvert
        '
        Me.tbconvert.BackColor = System.Drawing.Color.White
        Me.tbconvert.Controls.Add(Me.chkresizeandpositioncomments)
        Me.tbconvert.Controls.Add(Me.ccolumnindex)
        Me.tbconvert.Controls.Add(Me.chkallsheetslistcomments)
        Me.tbconvert.Controls.Add(Me.chkdeleteselectedcomments)
        Me.tbconvert.Controls.Add(Me.chkconvertselectedcommentstocells)
        Me.tbconvert.Controls.Add(Me.chkconvertcelltocomments)
        Me.tbconvert.Controls.Add(Me.btncancel1)
        Me.tbconvert.Controls.Add(Me.btnok1)
        Me.tbconvert.Location = New System.Drawing.Point(4, 22)
        Me.tbconvert.Name = "tbconvert"
        Me.tbconvert.Padding = New System.Windows.Forms.Padding(3)
        Me.tbconvert.Size = New System.Drawing.Size(296, 211)
        Me.tbconvert.TabIndex = 1
        Me.tbconvert.Text = "Convert or Modify"
        '
        'chkallsheetslistcomments
        '
        Me.chkallsheetslistcomments.Location = New System.Drawing.Point(18, 113)
        Me.chkallsheetslistcomments.Name = "chkallsheetslistcomments"
        Me.chkallsheetslistcomments.Size = New System.Drawing.Size(269, 37)
        Me.chkallsheetslistcomments.TabIndex = 12
        Me.chkallsheetslistcomments.Text = "List comments on all sheets in one sheet"
        Me.chkallsheetslistcomments.UseVisualStyleBackColor = True
        '
        'chkdeleteselectedcomments
        '
        Me.chkdeleteselectedcomments.Location = New System.Drawing.Point(18, 84)
        Me.chkdeleteselectedcomments.Name = "chkdeleteselectedcomments"
        Me.chkdeleteselectedcomments.Size = New System.Drawing.Size(269, 37)
        Me.chkdeleteselectedcomments.TabIndex = 11
        Me.chkdeleteselectedcomments.Text = "Delete selected comments"
        Me.chkdeleteselectedcomments.UseVisualStyleBackColor = True
        '
        'chkconvertselectedcommentstocells
        '
        Me.chkconvertselectedcommentstocells.Location = New System.Drawing.Point(18, 57)
        Me.chkconvertselectedcommentstocells.Name = "chkconvertselectedcommentstocells"
        Me.chkconvertselectedcommentstocells.Size = New System.Drawing.Size(269, 37)
        Me.chkconvertselectedcommentstocells.TabIndex = 10
        Me.chkconvertselectedcommentstocells.Text = "Convert selected comments into cells entries"
        Me.chkconvertselectedcommentstocells.UseVisualStyleBackColor = True
        '
        'chkconvertcelltocomments
        '
        Me.chkconvertcelltocomments.Checked = True
        Me.chkconvertcelltocomments.Location = New System.Drawing.Point(18, 3)
        Me.chkconvertcelltocomments.Name = "chkconvertcelltocomments"
        Me.chkconvertcelltocomments.Size = New System.Drawing.Size(269, 37)
        Me.chkconvertcelltocomments.TabIndex = 9
        Me.chkconvertcelltocomments.TabStop = True
        Me.chkconvertcelltocomments.Text = "Convert selected cells entries into comments, insert into:"
        Me.chkconvertcelltocomments.UseVisualStyleBackColor = True
        '
        'btncancel1
        '
        Me.btncancel1.Location = New System.Drawing.Point(167, 180)
        Me.btncancel1.Name = "btncancel1"
        Me.btncancel1.Size = New System.Drawing.Size(75, 23)
        Me.btncancel1.TabIndex = 8
        Me.btncancel1.Text = "Cancel"
        Me.btncancel1.UseVisualStyleBackColor = True
        '
        'btnok1
        '
        Me.btnok1.Location = New System.Drawing.Point(55, 180)
        Me.btnok1.Name = "btnok1"
        Me.btnok1.Size = New System.Drawing.Size(75, 23)
        Me.btnok1.TabIndex = 7
        Me.btnok1.Text = "Ok"
        Me.btnok1.UseVisualStyleBackColor = True
        '
        'ccolumnindex
        '
        Me.ccolumnindex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ccolumnindex.FormattingEnabled = True
        Me.ccolumnindex.Location = New System.Drawing.Point(35, 40)
        Me.ccolumnindex.Name = "ccolumnindex"
        Me.ccolumnindex.Size = New System.Drawing.Size(156, 21)
        Me.ccolumnindex.TabIndex = 13
        '
        'chkresizeandpositioncomments
        '
        Me.chkresizeandpositioncomments.Location = New System.Drawing.Point(18, 140)
        Me.chkresizeandpositioncomments.Name = "chkresizeandpositioncomments"
        Me.chkresizeandpositioncomments.Size = New System.Drawing.Size(269, 37)
        Me.chkresizeandpositioncomments.TabIndex = 14
        Me.chkresizeandpositioncomments.Text = "Resize and position all comments"
        Me.chkresizeandpositioncomments.UseVisualStyleBackColor = True
        '
        'frmcomments
        '
        Me.AcceptButton = Me.btnok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(312, 241)
        Me.Controls.Add(Me.tbcomments)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmcomments"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Comments Assistant"
        Me.tbcomments.ResumeLayout(False)
        Me.txshoworhide.ResumeLayout(False)
        Me.tbconvert.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcomments As System.Windows.Forms.TabControl
    Friend WithEvents txshoworhide As System.Windows.Forms.TabPage
    Friend WithEvents tbconvert As System.Windows.Forms.TabPage
    Friend WithEvents chkshowselectedcomments As System.Windows.Forms.RadioButton
    Friend WithEvents chkselectedhidecomments As System.Windows.Forms.RadioButton
    Friend WithEvents chksheetshowcomments As System.Windows.Forms.RadioButton
    Friend WithEvents chkshowselectedindicators As System.Windows.Forms.RadioButton
    Friend WithEvents btncancel As System.Windows.Forms.Button
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents btncancel1 As System.Windows.Forms.Button
    Friend WithEvents btnok1 As System.Windows.Forms.Button
    Friend WithEvents chkallsheetslistcomments As System.Windows.Forms.RadioButton
    Friend WithEvents chkdeleteselectedcomments As System.Windows.Forms.RadioButton
    Friend WithEvents chkconvertselectedcommentstocells As System.Windows.Forms.RadioButton
    Friend WithEvents chkconvertcelltocomments As System.Windows.Forms.RadioButton
    Friend WithEvents ccolumnindex As System.Windows.Forms.ComboBox
    Friend WithEvents chkresizeandpositioncomments As System.Windows.Forms.RadioButton
End Class
