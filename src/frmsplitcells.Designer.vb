<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmsplitcells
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmsplitcells))
        Me.rfirstandlast = New System.Windows.Forms.RadioButton()
        Me.rsplitby = New System.Windows.Forms.RadioButton()
        Me.txtseparate = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkclearcontents = New System.Windows.Forms.CheckBox()
        Me.btncancel = New System.Windows.Forms.Button()
        Me.btnsplit = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'rfirstandlast
        '
        Me.rfirstandlast.AutoSize = True
        Me.rfirstandlast.Checked = True
        Me.rfirstandlast.Location = New System.Drawing.Point(12, 23)
        Me.rfirstandlast.Name = "rfirstandlast"
        Me.rfirstandlast.Size = New System.Drawing.Size(119, 17)
        Me.rfirstandlast.TabIndex = 0
        Me.rfirstandlast.TabStop = True
        Me.rfirstandlast.Text = "First and last words"
        Me.rfirstandlast.UseVisualStyleBackColor = True
        '
        'rsplitby
        '
        Me.rsplitby.AutoSize = True
        Me.rsplitby.Location = New System.Drawing.Point(12, 46)
        Me.rsplitby.Name = "rsplitby"
        Me.rsplitby.Size = New System.Drawing.Size(144, 17)
        Me.rsplitby.TabIndex = 1
        Me.rsplitby.Text = "Split words separated by"
        Me.rsplitby.UseVisualStyleBackColor = True
        '
        'txtseparate
        '
        Me.txtseparate.Location = New System.Drawing.Point(159, 44)
        Me.txtseparate.Name = "txtseparate"
        Me.txtseparate.Size = New System.Drawing.Size(101, 20)
        Me.txtseparate.TabIndex = 19
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkclearcontents)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 79)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(241, 46)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options"
        '
        'chkclearcontents
        '
        Me.chkclearcontents.AutoSize = True
        Me.chkclearcontents.Checked = True
        Me.chkclearcontents.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkclearcontents.Location = New System.Drawing.Point(13, 20)
        Me.chkclearcontents.Name = "chkclearcontents"
        Me.chkclearcontents.Size = New System.Drawing.Size(194, 17)
        Me.chkclearcontents.TabIndex = 0
        Me.chkclearcontents.Text = "Clear the contents of selected cells"
        Me.chkclearcontents.UseVisualStyleBackColor = True
        '
        'btncancel
        '
        Me.btncancel.Location = New System.Drawing.Point(139, 129)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.Size = New System.Drawing.Size(75, 23)
        Me.btncancel.TabIndex = 21
        Me.btncancel.Text = "Cancel"
        Me.btncancel.UseVisualStyleBackColor = True
        '
        'btnsplit
        '
        Me.btnsplit.Location = New System.Drawing.Point(58, 129)
        Me.btnsplit.Name = "btnsplit"
        Me.btnsplit.Size = New System.Drawing.Size(75, 23)
        Me.btnsplit.TabIndex = 20
        Me.btnsplit.Text = "Split"
        Me.btnsplit.UseVisualStyleBackColor = True
        '
        'frmsplitcells
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(269, 157)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btncancel)
        Me.Controls.Add(Me.btnsplit)
        Me.Controls.Add(Me.txtseparate)
        Me.Controls.Add(Me.rsplitby)
        Me.Controls.Add(Me.rfirstandlast)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmsplitcells"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Split Cells"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rfirstandlast As System.Windows.Forms.RadioButton
    Friend WithEvents rsplitby As System.Windows.Forms.RadioButton
    Friend WithEvents txtseparate As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkclearcontents As System.Windows.Forms.CheckBox
    Friend WithEvents btncancel As System.Windows.Forms.Button
    Friend WithEvents btnsplit As System.Windows.Forms.Button
End Class
