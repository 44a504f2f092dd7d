<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmmergecells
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmmergecells))
        Me.btncancel = New System.Windows.Forms.Button()
        Me.btnmerge = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmergetype = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkclearcontents = New System.Windows.Forms.CheckBox()
        Me.txtseparate = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btncancel
        '
        Me.btncancel.Location = New System.Drawing.Point(126, 121)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.Size = New System.Drawing.Size(75, 23)
        Me.btncancel.TabIndex = 10
        Me.btncancel.Text = "Cancel"
        Me.btncancel.UseVisualStyleBackColor = True
        '
        'btnmerge
        '
        Me.btnmerge.Location = New System.Drawing.Point(45, 121)
        Me.btnmerge.Name = "btnmerge"
        Me.btnmerge.Size = New System.Drawing.Size(75, 23)
        Me.btnmerge.TabIndex = 9
        Me.btnmerge.Text = "Merge"
        Me.btnmerge.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "What to merge"
        '
        'cmergetype
        '
        Me.cmergetype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmergetype.FormattingEnabled = True
        Me.cmergetype.Items.AddRange(New Object() {"Columns", "Rows", "Cells into one"})
        Me.cmergetype.Location = New System.Drawing.Point(126, 18)
        Me.cmergetype.Name = "cmergetype"
        Me.cmergetype.Size = New System.Drawing.Size(121, 21)
        Me.cmergetype.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Separate values with"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkclearcontents)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 71)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(241, 46)
        Me.GroupBox1.TabIndex = 17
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
        'txtseparate
        '
        Me.txtseparate.Location = New System.Drawing.Point(126, 45)
        Me.txtseparate.Name = "txtseparate"
        Me.txtseparate.Size = New System.Drawing.Size(121, 20)
        Me.txtseparate.TabIndex = 18
        '
        'frmmergecells
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(254, 149)
        Me.Controls.Add(Me.txtseparate)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmergetype)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btncancel)
        Me.Controls.Add(Me.btnmerge)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmmergecells"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Merge Cells"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btncancel As System.Windows.Forms.Button
    Friend WithEvents btnmerge As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmergetype As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkclearcontents As System.Windows.Forms.CheckBox
    Friend WithEvents txtseparate As System.Windows.Forms.TextBox
End Class
