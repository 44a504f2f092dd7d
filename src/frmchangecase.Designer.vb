<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmchangecase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmchangecase))
        Me.chkcapitalizeeachcell = New System.Windows.Forms.RadioButton()
        Me.chktoprpercase = New System.Windows.Forms.RadioButton()
        Me.chktolowercase = New System.Windows.Forms.RadioButton()
        Me.chktouppercase = New System.Windows.Forms.RadioButton()
        Me.btncancel = New System.Windows.Forms.Button()
        Me.btnok = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkcapitalizeeachcell
        '
        Me.chkcapitalizeeachcell.Location = New System.Drawing.Point(9, 168)
        Me.chkcapitalizeeachcell.Name = "chkcapitalizeeachcell"
        Me.chkcapitalizeeachcell.Size = New System.Drawing.Size(269, 37)
        Me.chkcapitalizeeachcell.TabIndex = 8
        Me.chkcapitalizeeachcell.Text = "Captalize each cell (Capitalize the first character within a cell)."
        Me.chkcapitalizeeachcell.UseVisualStyleBackColor = True
        '
        'chktoprpercase
        '
        Me.chktoprpercase.Location = New System.Drawing.Point(9, 118)
        Me.chktoprpercase.Name = "chktoprpercase"
        Me.chktoprpercase.Size = New System.Drawing.Size(269, 37)
        Me.chktoprpercase.TabIndex = 7
        Me.chktoprpercase.Text = "To Proper case (Capitlaize Each Word And Change Other Letters To Lowercase)."
        Me.chktoprpercase.UseVisualStyleBackColor = True
        '
        'chktolowercase
        '
        Me.chktolowercase.Location = New System.Drawing.Point(9, 68)
        Me.chktolowercase.Name = "chktolowercase"
        Me.chktolowercase.Size = New System.Drawing.Size(269, 37)
        Me.chktolowercase.TabIndex = 6
        Me.chktolowercase.Text = "To lower case (change all words within a cell to lower case)."
        Me.chktolowercase.UseVisualStyleBackColor = True
        '
        'chktouppercase
        '
        Me.chktouppercase.Checked = True
        Me.chktouppercase.Location = New System.Drawing.Point(9, 18)
        Me.chktouppercase.Name = "chktouppercase"
        Me.chktouppercase.Size = New System.Drawing.Size(269, 37)
        Me.chktouppercase.TabIndex = 5
        Me.chktouppercase.TabStop = True
        Me.chktouppercase.Text = "To UPPER case (CHANGE ALL WORDS IN A CELL TO UPPER CASE)."
        Me.chktouppercase.UseVisualStyleBackColor = True
        '
        'btncancel
        '
        Me.btncancel.Location = New System.Drawing.Point(164, 223)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.Size = New System.Drawing.Size(75, 23)
        Me.btncancel.TabIndex = 10
        Me.btncancel.Text = "Cancel"
        Me.btncancel.UseVisualStyleBackColor = True
        '
        'btnok
        '
        Me.btnok.Location = New System.Drawing.Point(52, 223)
        Me.btnok.Name = "btnok"
        Me.btnok.Size = New System.Drawing.Size(75, 23)
        Me.btnok.TabIndex = 9
        Me.btnok.Text = "Ok"
        Me.btnok.UseVisualStyleBackColor = True
        '
        'frmchangecase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.btncancel)
        Me.Controls.Add(Me.btnok)
        Me.Controls.Add(Me.chkcapitalizeeachcell)
        Me.Controls.Add(Me.chktoprpercase)
        Me.Controls.Add(Me.chktolowercase)
        Me.Controls.Add(Me.chktouppercase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmchangecase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change Case"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkcapitalizeeachcell As System.Windows.Forms.RadioButton
    Friend WithEvents chktoprpercase As System.Windows.Forms.RadioButton
    Friend WithEvents chktolowercase As System.Windows.Forms.RadioButton
    Friend WithEvents chktouppercase As System.Windows.Forms.RadioButton
    Friend WithEvents btncancel As System.Windows.Forms.Button
    Friend WithEvents btnok As System.Windows.Forms.Button
End Class
