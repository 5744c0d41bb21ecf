<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ZipSearch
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ZipSearch))
    Me.btnSearch = New System.Windows.Forms.Button()
    Me.btnSave = New System.Windows.Forms.Button()
    Me.dropField1 = New System.Windows.Forms.ComboBox()
    Me.btnClear = New System.Windows.Forms.Button()
    Me.dropField2 = New System.Windows.Forms.ComboBox()
    Me.dropAct2 = New System.Windows.Forms.ComboBox()
    Me.dropAct1 = New System.Windows.Forms.ComboBox()
    Me.txtField1 = New System.Windows.Forms.TextBox()
    Me.txtField2 = New System.Windows.Forms.TextBox()
    Me.btnOptions = New System.Windows.Forms.Button()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.rbOr = New System.Windows.Forms.RadioButton()
    Me.rbAnd = New System.Windows.Forms.RadioButton()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.panelZIP = New System.Windows.Forms.Panel()
    Me.rbMexico = New System.Windows.Forms.RadioButton()
    Me.rbUSA = New System.Windows.Forms.RadioButton()
    Me.txtZip = New System.Windows.Forms.TextBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.txtUpper = New System.Windows.Forms.TextBox()
    Me.txtLower = New System.Windows.Forms.TextBox()
    Me.panelArea = New System.Windows.Forms.Panel()
    Me.txtArea = New System.Windows.Forms.TextBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.rbArea = New System.Windows.Forms.RadioButton()
    Me.rbZIP = New System.Windows.Forms.RadioButton()
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.panelZIP.SuspendLayout()
    Me.panelArea.SuspendLayout()
    Me.SuspendLayout()
    '
    'btnSearch
    '
    Me.btnSearch.Location = New System.Drawing.Point(198, 223)
    Me.btnSearch.Name = "btnSearch"
    Me.btnSearch.Size = New System.Drawing.Size(160, 32)
    Me.btnSearch.TabIndex = 9
    Me.btnSearch.Text = "Run"
    Me.btnSearch.UseVisualStyleBackColor = True
    '
    'btnSave
    '
    Me.btnSave.Enabled = False
    Me.btnSave.Location = New System.Drawing.Point(12, 223)
    Me.btnSave.Name = "btnSave"
    Me.btnSave.Size = New System.Drawing.Size(173, 32)
    Me.btnSave.TabIndex = 8
    Me.btnSave.Text = "Save"
    Me.btnSave.UseVisualStyleBackColor = True
    '
    'dropField1
    '
    Me.dropField1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.dropField1.FormattingEnabled = True
    Me.dropField1.Location = New System.Drawing.Point(198, 169)
    Me.dropField1.Name = "dropField1"
    Me.dropField1.Size = New System.Drawing.Size(160, 21)
    Me.dropField1.TabIndex = 5
    Me.dropField1.Visible = False
    '
    'btnClear
    '
    Me.btnClear.Location = New System.Drawing.Point(198, 131)
    Me.btnClear.Name = "btnClear"
    Me.btnClear.Size = New System.Drawing.Size(77, 32)
    Me.btnClear.TabIndex = 10
    Me.btnClear.Text = "Clear"
    Me.btnClear.UseVisualStyleBackColor = True
    '
    'dropField2
    '
    Me.dropField2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.dropField2.FormattingEnabled = True
    Me.dropField2.Location = New System.Drawing.Point(198, 196)
    Me.dropField2.Name = "dropField2"
    Me.dropField2.Size = New System.Drawing.Size(160, 21)
    Me.dropField2.TabIndex = 7
    Me.dropField2.Visible = False
    '
    'dropAct2
    '
    Me.dropAct2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.dropAct2.FormattingEnabled = True
    Me.dropAct2.Location = New System.Drawing.Point(12, 196)
    Me.dropAct2.Name = "dropAct2"
    Me.dropAct2.Size = New System.Drawing.Size(173, 21)
    Me.dropAct2.Sorted = True
    Me.dropAct2.TabIndex = 6
    '
    'dropAct1
    '
    Me.dropAct1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.dropAct1.FormattingEnabled = True
    Me.dropAct1.Location = New System.Drawing.Point(12, 169)
    Me.dropAct1.Name = "dropAct1"
    Me.dropAct1.Size = New System.Drawing.Size(173, 21)
    Me.dropAct1.Sorted = True
    Me.dropAct1.TabIndex = 4
    '
    'txtField1
    '
    Me.txtField1.Location = New System.Drawing.Point(198, 169)
    Me.txtField1.MaxLength = 10
    Me.txtField1.Name = "txtField1"
    Me.txtField1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtField1.Size = New System.Drawing.Size(160, 20)
    Me.txtField1.TabIndex = 5
    '
    'txtField2
    '
    Me.txtField2.Location = New System.Drawing.Point(198, 196)
    Me.txtField2.MaxLength = 10
    Me.txtField2.Name = "txtField2"
    Me.txtField2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtField2.Size = New System.Drawing.Size(160, 20)
    Me.txtField2.TabIndex = 7
    '
    'btnOptions
    '
    Me.btnOptions.Location = New System.Drawing.Point(281, 131)
    Me.btnOptions.Name = "btnOptions"
    Me.btnOptions.Size = New System.Drawing.Size(77, 32)
    Me.btnOptions.TabIndex = 11
    Me.btnOptions.Text = "Options..."
    Me.btnOptions.UseVisualStyleBackColor = True
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.rbOr)
    Me.GroupBox1.Controls.Add(Me.rbAnd)
    Me.GroupBox1.Location = New System.Drawing.Point(198, 12)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(160, 113)
    Me.GroupBox1.TabIndex = 19
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Search Logic"
    '
    'rbOr
    '
    Me.rbOr.AutoSize = True
    Me.rbOr.Location = New System.Drawing.Point(16, 52)
    Me.rbOr.Name = "rbOr"
    Me.rbOr.Size = New System.Drawing.Size(113, 17)
    Me.rbOr.TabIndex = 1
    Me.rbOr.Text = "Match at least one"
    Me.rbOr.UseVisualStyleBackColor = True
    '
    'rbAnd
    '
    Me.rbAnd.AutoSize = True
    Me.rbAnd.Location = New System.Drawing.Point(16, 25)
    Me.rbAnd.Name = "rbAnd"
    Me.rbAnd.Size = New System.Drawing.Size(79, 17)
    Me.rbAnd.TabIndex = 0
    Me.rbAnd.Text = "Match both"
    Me.rbAnd.UseVisualStyleBackColor = True
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.rbArea)
    Me.GroupBox2.Controls.Add(Me.rbZIP)
    Me.GroupBox2.Controls.Add(Me.panelZIP)
    Me.GroupBox2.Controls.Add(Me.panelArea)
    Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(180, 151)
    Me.GroupBox2.TabIndex = 20
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Search Type"
    '
    'panelZIP
    '
    Me.panelZIP.Controls.Add(Me.rbMexico)
    Me.panelZIP.Controls.Add(Me.rbUSA)
    Me.panelZIP.Controls.Add(Me.txtZip)
    Me.panelZIP.Controls.Add(Me.Label1)
    Me.panelZIP.Controls.Add(Me.Label3)
    Me.panelZIP.Controls.Add(Me.Label2)
    Me.panelZIP.Controls.Add(Me.txtUpper)
    Me.panelZIP.Controls.Add(Me.txtLower)
    Me.panelZIP.Location = New System.Drawing.Point(6, 43)
    Me.panelZIP.Name = "panelZIP"
    Me.panelZIP.Size = New System.Drawing.Size(167, 99)
    Me.panelZIP.TabIndex = 21
    '
    'rbMexico
    '
    Me.rbMexico.AutoSize = True
    Me.rbMexico.Location = New System.Drawing.Point(92, 7)
    Me.rbMexico.Name = "rbMexico"
    Me.rbMexico.Size = New System.Drawing.Size(59, 17)
    Me.rbMexico.TabIndex = 30
    Me.rbMexico.Text = "Mexico"
    Me.rbMexico.UseVisualStyleBackColor = True
    '
    'rbUSA
    '
    Me.rbUSA.AutoSize = True
    Me.rbUSA.Location = New System.Drawing.Point(9, 7)
    Me.rbUSA.Name = "rbUSA"
    Me.rbUSA.Size = New System.Drawing.Size(82, 17)
    Me.rbUSA.TabIndex = 29
    Me.rbUSA.Text = "US/Canada"
    Me.rbUSA.UseVisualStyleBackColor = True
    '
    'txtZip
    '
    Me.txtZip.Location = New System.Drawing.Point(85, 35)
    Me.txtZip.MaxLength = 10
    Me.txtZip.Name = "txtZip"
    Me.txtZip.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtZip.Size = New System.Drawing.Size(77, 20)
    Me.txtZip.TabIndex = 19
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(6, 39)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(79, 13)
    Me.Label1.TabIndex = 22
    Me.Label1.Text = "Postal Code:"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.Location = New System.Drawing.Point(93, 65)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(11, 13)
    Me.Label3.TabIndex = 24
    Me.Label3.Text = "-"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.Location = New System.Drawing.Point(6, 64)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(48, 13)
    Me.Label2.TabIndex = 23
    Me.Label2.Text = "Range:"
    '
    'txtUpper
    '
    Me.txtUpper.Location = New System.Drawing.Point(109, 62)
    Me.txtUpper.MaxLength = 10
    Me.txtUpper.Name = "txtUpper"
    Me.txtUpper.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtUpper.Size = New System.Drawing.Size(28, 20)
    Me.txtUpper.TabIndex = 21
    Me.txtUpper.Text = "25"
    '
    'txtLower
    '
    Me.txtLower.Location = New System.Drawing.Point(60, 62)
    Me.txtLower.MaxLength = 10
    Me.txtLower.Name = "txtLower"
    Me.txtLower.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtLower.Size = New System.Drawing.Size(28, 20)
    Me.txtLower.TabIndex = 20
    Me.txtLower.Text = "0"
    '
    'panelArea
    '
    Me.panelArea.Controls.Add(Me.txtArea)
    Me.panelArea.Controls.Add(Me.Label4)
    Me.panelArea.Location = New System.Drawing.Point(6, 43)
    Me.panelArea.Name = "panelArea"
    Me.panelArea.Size = New System.Drawing.Size(167, 99)
    Me.panelArea.TabIndex = 22
    Me.panelArea.Visible = False
    '
    'txtArea
    '
    Me.txtArea.Location = New System.Drawing.Point(99, 9)
    Me.txtArea.MaxLength = 10
    Me.txtArea.Name = "txtArea"
    Me.txtArea.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.txtArea.Size = New System.Drawing.Size(38, 20)
    Me.txtArea.TabIndex = 19
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.Location = New System.Drawing.Point(23, 11)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(70, 13)
    Me.Label4.TabIndex = 22
    Me.Label4.Text = "Area Code:"
    '
    'rbArea
    '
    Me.rbArea.AutoSize = True
    Me.rbArea.Location = New System.Drawing.Point(98, 22)
    Me.rbArea.Name = "rbArea"
    Me.rbArea.Size = New System.Drawing.Size(75, 17)
    Me.rbArea.TabIndex = 26
    Me.rbArea.Text = "Area Code"
    Me.rbArea.UseVisualStyleBackColor = True
    '
    'rbZIP
    '
    Me.rbZIP.AutoSize = True
    Me.rbZIP.Location = New System.Drawing.Point(15, 22)
    Me.rbZIP.Name = "rbZIP"
    Me.rbZIP.Size = New System.Drawing.Size(82, 17)
    Me.rbZIP.TabIndex = 25
    Me.rbZIP.Text = "Postal Code"
    Me.rbZIP.UseVisualStyleBackColor = True
    '
    'ZipSearch
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ClientSize = New System.Drawing.Size(370, 267)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.btnOptions)
    Me.Controls.Add(Me.dropAct2)
    Me.Controls.Add(Me.dropAct1)
    Me.Controls.Add(Me.dropField2)
    Me.Controls.Add(Me.btnClear)
    Me.Controls.Add(Me.dropField1)
    Me.Controls.Add(Me.btnSave)
    Me.Controls.Add(Me.btnSearch)
    Me.Controls.Add(Me.txtField2)
    Me.Controls.Add(Me.txtField1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "ZipSearch"
    Me.ShowIcon = False
    Me.Text = "ZIP Query..."
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.panelZIP.ResumeLayout(False)
    Me.panelZIP.PerformLayout()
    Me.panelArea.ResumeLayout(False)
    Me.panelArea.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents btnSearch As System.Windows.Forms.Button
  Friend WithEvents btnSave As System.Windows.Forms.Button
  Friend WithEvents dropField1 As System.Windows.Forms.ComboBox
  Friend WithEvents btnClear As System.Windows.Forms.Button
  Friend WithEvents dropField2 As System.Windows.Forms.ComboBox
  Friend WithEvents dropAct2 As System.Windows.Forms.ComboBox
  Friend WithEvents dropAct1 As System.Windows.Forms.ComboBox
  Friend WithEvents txtField1 As System.Windows.Forms.TextBox
  Friend WithEvents txtField2 As System.Windows.Forms.TextBox
  Friend WithEvents btnOptions As System.Windows.Forms.Button
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents rbOr As System.Windows.Forms.RadioButton
  Friend WithEvents rbAnd As System.Windows.Forms.RadioButton
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents rbArea As System.Windows.Forms.RadioButton
  Friend WithEvents rbZIP As System.Windows.Forms.RadioButton
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents txtUpper As System.Windows.Forms.TextBox
  Friend WithEvents txtLower As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txtZip As System.Windows.Forms.TextBox
  Friend WithEvents panelArea As System.Windows.Forms.Panel
  Friend WithEvents panelZIP As System.Windows.Forms.Panel
  Friend WithEvents txtArea As System.Windows.Forms.TextBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents rbMexico As System.Windows.Forms.RadioButton
  Friend WithEvents rbUSA As System.Windows.Forms.RadioButton
End Class
