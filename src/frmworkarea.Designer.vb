<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmworkarea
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmworkarea))
        Me.btnworkareaorig = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnformulabar = New System.Windows.Forms.Button()
        Me.btnstatusbar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnworkareaorig
        '
        Me.btnworkareaorig.BackgroundImage = CType(resources.GetObject("btnworkareaorig.BackgroundImage"), System.Drawing.Image)
        Me.btnworkareaorig.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnworkareaorig.FlatAppearance.BorderSize = 0
        Me.btnworkareaorig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnworkareaorig.Location = New System.Drawing.Point(2, 6)
        Me.btnworkareaorig.Name = "btnworkareaorig"
        Me.btnworkareaorig.Size = New System.Drawing.Size(33, 33)
        Me.btnworkareaorig.TabIndex = 1
        Me.btnworkareaorig.UseVisualStyleBackColor = False
        '
        'btnformulabar
        '
        Me.btnformulabar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnformulabar.FlatAppearance.BorderSize = 0
        Me.btnformulabar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnformulabar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnformulabar.Location = New System.Drawing.Point(39, 7)
        Me.btnformulabar.Name = "btnformulabar"
        Me.btnformulabar.Size = New System.Drawing.Size(33, 33)
        Me.btnformulabar.TabIndex = 3
        Me.btnformulabar.Text = "FB"
        Me.btnformulabar.UseVisualStyleBackColor = False
        '
        'btnstatusbar
        '
        Me.btnstatusbar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnstatusbar.FlatAppearance.BorderSize = 0
        Me.btnstatusbar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnstatusbar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnstatusbar.Location = New System.Drawing.Point(77, 7)
        Me.btnstatusbar.Name = "btnstatusbar"
        Me.btnstatusbar.Size = New System.Drawing.Size(33, 33)
        Me.btnstatusbar.TabIndex = 4
        Me.btnstatusbar.Text = "SB"
        Me.btnstatusbar.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(0, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Work Area Size"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmworkarea
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ClientSize = New System.Drawing.Size(115, 64)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnstatusbar)
        Me.Controls.Add(Me.btnformulabar)
        Me.Controls.Add(Me.btnworkareaorig)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmworkarea"
        Me.Opacity = 0.6R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnworkareaorig As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnformulabar As System.Windows.Forms.Button
    Friend WithEvents btnstatusbar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
