<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmcellcolorassistant
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstbuttons = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtcaption = New System.Windows.Forms.TextBox()
        Me.lblpreview = New System.Windows.Forms.Label()
        Me.btnfillcolor = New System.Windows.Forms.Button()
        Me.btnfont = New System.Windows.Forms.Button()
        Me.btnadd = New System.Windows.Forms.Button()
        Me.btnedit = New System.Windows.Forms.Button()
        Me.btnremove = New System.Windows.Forms.Button()
        Me.btnclose = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.SuspendLayout()
        '
        'lstbuttons
        '
        Me.lstbuttons.Location = New System.Drawing.Point(12, 12)
        Me.lstbuttons.Name = "lstbuttons"
        Me.lstbuttons.Size = New System.Drawing.Size(150, 160)
        Me.lstbuttons.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(175, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Caption"
        '
        'txtcaption
        '
        Me.txtcaption.Location = New System.Drawing.Point(175, 32)
        Me.txtcaption.Name = "txtcaption"
        Me.txtcaption.Size = New System.Drawing.Size(170, 20)
        Me.txtcaption.TabIndex = 2
        '
        'lblpreview
        '
        Me.lblpreview.Location = New System.Drawing.Point(175, 62)
        Me.lblpreview.Name = "lblpreview"
        Me.lblpreview.Size = New System.Drawing.Size(170, 40)
        Me.lblpreview.TabIndex = 3
        Me.lblpreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblpreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnfillcolor
        '
        Me.btnfillcolor.Location = New System.Drawing.Point(175, 112)
        Me.btnfillcolor.Name = "btnfillcolor"
        Me.btnfillcolor.Size = New System.Drawing.Size(80, 23)
        Me.btnfillcolor.TabIndex = 4
        Me.btnfillcolor.Text = "Fill Color..."
        Me.btnfillcolor.UseVisualStyleBackColor = True
        '
        'btnfont
        '
        Me.btnfont.Location = New System.Drawing.Point(265, 112)
        Me.btnfont.Name = "btnfont"
        Me.btnfont.Size = New System.Drawing.Size(80, 23)
        Me.btnfont.TabIndex = 5
        Me.btnfont.Text = "Font..."
        Me.btnfont.UseVisualStyleBackColor = True
        '
        'btnadd
        '
        Me.btnadd.Location = New System.Drawing.Point(175, 149)
        Me.btnadd.Name = "btnadd"
        Me.btnadd.Size = New System.Drawing.Size(80, 23)
        Me.btnadd.TabIndex = 6
        Me.btnadd.Text = "Add"
        Me.btnadd.UseVisualStyleBackColor = True
        '
        'btnedit
        '
        Me.btnedit.Location = New System.Drawing.Point(265, 149)
        Me.btnedit.Name = "btnedit"
        Me.btnedit.Size = New System.Drawing.Size(80, 23)
        Me.btnedit.TabIndex = 7
        Me.btnedit.Text = "Edit"
        Me.btnedit.UseVisualStyleBackColor = True
        '
        'btnremove
        '
        Me.btnremove.Location = New System.Drawing.Point(175, 180)
        Me.btnremove.Name = "btnremove"
        Me.btnremove.Size = New System.Drawing.Size(80, 23)
        Me.btnremove.TabIndex = 8
        Me.btnremove.Text = "Remove"
        Me.btnremove.UseVisualStyleBackColor = True
        '
        'btnclose
        '
        Me.btnclose.Location = New System.Drawing.Point(265, 180)
        Me.btnclose.Name = "btnclose"
        Me.btnclose.Size = New System.Drawing.Size(80, 23)
        Me.btnclose.TabIndex = 9
        Me.btnclose.Text = "Close"
        Me.btnclose.UseVisualStyleBackColor = True
        '
        'FontDialog1
        '
        Me.FontDialog1.Font = New System.Drawing.Font("Calibri", 11.0!)
        Me.FontDialog1.ShowColor = True
        '
        'frmcellcolorassistant
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(357, 215)
        Me.Controls.Add(Me.lstbuttons)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtcaption)
        Me.Controls.Add(Me.lblpreview)
        Me.Controls.Add(Me.btnfillcolor)
        Me.Controls.Add(Me.btnfont)
        Me.Controls.Add(Me.btnadd)
        Me.Controls.Add(Me.btnedit)
        Me.Controls.Add(Me.btnremove)
        Me.Controls.Add(Me.btnclose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmcellcolorassistant"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cell Color Assistant"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstbuttons As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtcaption As System.Windows.Forms.TextBox
    Friend WithEvents lblpreview As System.Windows.Forms.Label
    Friend WithEvents btnfillcolor As System.Windows.Forms.Button
    Friend WithEvents btnfont As System.Windows.Forms.Button
    Friend WithEvents btnadd As System.Windows.Forms.Button
    Friend WithEvents btnedit As System.Windows.Forms.Button
    Friend WithEvents btnremove As System.Windows.Forms.Button
    Friend WithEvents btnclose As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
End Class
