<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ZipOptions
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtField1 = New System.Windows.Forms.TextBox()
        Me.chkField1 = New System.Windows.Forms.CheckBox()
        Me.chkField2 = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtField2 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(112, 61)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(77, 32)
        Me.btnCancel.TabIndex = 29
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(195, 61)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(77, 32)
        Me.btnUpdate.TabIndex = 30
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Field 1:"
        '
        'txtField1
        '
        Me.txtField1.Location = New System.Drawing.Point(67, 9)
        Me.txtField1.MaxLength = 0
        Me.txtField1.Name = "txtField1"
        Me.txtField1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtField1.Size = New System.Drawing.Size(205, 20)
        Me.txtField1.TabIndex = 19
        '
        'chkField1
        '
        Me.chkField1.AutoSize = True
        Me.chkField1.Checked = True
        Me.chkField1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkField1.Location = New System.Drawing.Point(278, 9)
        Me.chkField1.Name = "chkField1"
        Me.chkField1.Size = New System.Drawing.Size(65, 17)
        Me.chkField1.TabIndex = 33
        Me.chkField1.Text = "Enabled"
        Me.chkField1.UseVisualStyleBackColor = True
        '
        'chkField2
        '
        Me.chkField2.AutoSize = True
        Me.chkField2.Checked = True
        Me.chkField2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkField2.Location = New System.Drawing.Point(278, 35)
        Me.chkField2.Name = "chkField2"
        Me.chkField2.Size = New System.Drawing.Size(65, 17)
        Me.chkField2.TabIndex = 36
        Me.chkField2.Text = "Enabled"
        Me.chkField2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Field 2:"
        '
        'txtField2
        '
        Me.txtField2.Location = New System.Drawing.Point(67, 35)
        Me.txtField2.MaxLength = 0
        Me.txtField2.Name = "txtField2"
        Me.txtField2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtField2.Size = New System.Drawing.Size(205, 20)
        Me.txtField2.TabIndex = 34
        '
        'ZipOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(352, 107)
        Me.Controls.Add(Me.chkField2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtField2)
        Me.Controls.Add(Me.chkField1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtField1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "ZipOptions"
        Me.ShowIcon = False
        Me.Text = "Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtField1 As System.Windows.Forms.TextBox
    Friend WithEvents chkField1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkField2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtField2 As System.Windows.Forms.TextBox
End Class
