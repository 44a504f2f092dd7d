<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmbackup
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmbackup))
        Me.btncancel = New System.Windows.Forms.Button()
        Me.btnok = New System.Windows.Forms.Button()
        Me.rbackuponce = New System.Windows.Forms.RadioButton()
        Me.ralwaysbackup = New System.Windows.Forms.RadioButton()
        Me.roff = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'btncancel
        '
        Me.btncancel.Location = New System.Drawing.Point(145, 83)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.Size = New System.Drawing.Size(75, 23)
        Me.btncancel.TabIndex = 12
        Me.btncancel.Text = "Cancel"
        Me.btncancel.UseVisualStyleBackColor = True
        '
        'btnok
        '
        Me.btnok.Location = New System.Drawing.Point(33, 83)
        Me.btnok.Name = "btnok"
        Me.btnok.Size = New System.Drawing.Size(75, 23)
        Me.btnok.TabIndex = 11
        Me.btnok.Text = "Ok"
        Me.btnok.UseVisualStyleBackColor = True
        '
        'rbackuponce
        '
        Me.rbackuponce.Location = New System.Drawing.Point(12, 35)
        Me.rbackuponce.Name = "rbackuponce"
        Me.rbackuponce.Size = New System.Drawing.Size(245, 17)
        Me.rbackuponce.TabIndex = 14
        Me.rbackuponce.Text = "Backup only this excel file now for one time"
        Me.rbackuponce.UseVisualStyleBackColor = True
        '
        'ralwaysbackup
        '
        Me.ralwaysbackup.Location = New System.Drawing.Point(12, 12)
        Me.ralwaysbackup.Name = "ralwaysbackup"
        Me.ralwaysbackup.Size = New System.Drawing.Size(229, 17)
        Me.ralwaysbackup.TabIndex = 13
        Me.ralwaysbackup.Text = "Always backup excel files when opened"
        Me.ralwaysbackup.UseVisualStyleBackColor = True
        '
        'roff
        '
        Me.roff.Checked = True
        Me.roff.Location = New System.Drawing.Point(12, 58)
        Me.roff.Name = "roff"
        Me.roff.Size = New System.Drawing.Size(245, 17)
        Me.roff.TabIndex = 15
        Me.roff.TabStop = True
        Me.roff.Text = "Off"
        Me.roff.UseVisualStyleBackColor = True
        '
        'frmbackup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(269, 115)
        Me.Controls.Add(Me.roff)
        Me.Controls.Add(Me.rbackuponce)
        Me.Controls.Add(Me.ralwaysbackup)
        Me.Controls.Add(Me.btncancel)
        Me.Controls.Add(Me.btnok)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmbackup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Backup Excel Files"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btncancel As System.Windows.Forms.Button
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents rbackuponce As System.Windows.Forms.RadioButton
    Friend WithEvents ralwaysbackup As System.Windows.Forms.RadioButton
    Friend WithEvents roff As System.Windows.Forms.RadioButton
End Class
