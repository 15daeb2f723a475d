<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMeasure
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMeasure))
        Me.chkCreateLine = New System.Windows.Forms.CheckBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxMeasurementOption = New System.Windows.Forms.ComboBox()
        Me.lblNoGoArea = New System.Windows.Forms.Label()
        Me.chkCreateLineNewOverlay = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkCreateLine
        '
        Me.chkCreateLine.AutoSize = True
        Me.chkCreateLine.Location = New System.Drawing.Point(12, 79)
        Me.chkCreateLine.Name = "chkCreateLine"
        Me.chkCreateLine.Size = New System.Drawing.Size(285, 17)
        Me.chkCreateLine.TabIndex = 1
        Me.chkCreateLine.Text = "Create a LineString Item on the current editable overlay"
        Me.chkCreateLine.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.Location = New System.Drawing.Point(172, 112)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(78, 24)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(254, 112)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(78, 24)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.TabStop = False
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ComboBoxMeasurementOption)
        Me.GroupBox1.Controls.Add(Me.lblNoGoArea)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 68)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Measurement Option"
        '
        'ComboBoxMeasurementOption
        '
        Me.ComboBoxMeasurementOption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxMeasurementOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMeasurementOption.FormattingEnabled = True
        Me.ComboBoxMeasurementOption.Location = New System.Drawing.Point(6, 20)
        Me.ComboBoxMeasurementOption.Name = "ComboBoxMeasurementOption"
        Me.ComboBoxMeasurementOption.Size = New System.Drawing.Size(308, 21)
        Me.ComboBoxMeasurementOption.TabIndex = 6
        '
        'lblNoGoArea
        '
        Me.lblNoGoArea.AutoSize = True
        Me.lblNoGoArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoGoArea.ForeColor = System.Drawing.Color.Red
        Me.lblNoGoArea.Location = New System.Drawing.Point(6, 48)
        Me.lblNoGoArea.Name = "lblNoGoArea"
        Me.lblNoGoArea.Size = New System.Drawing.Size(87, 13)
        Me.lblNoGoArea.TabIndex = 4
        Me.lblNoGoArea.Text = "NoGo warning"
        Me.lblNoGoArea.Visible = False
        '
        'chkCreateLineNewOverlay
        '
        Me.chkCreateLineNewOverlay.AutoSize = True
        Me.chkCreateLineNewOverlay.Location = New System.Drawing.Point(12, 102)
        Me.chkCreateLineNewOverlay.Name = "chkCreateLineNewOverlay"
        Me.chkCreateLineNewOverlay.Size = New System.Drawing.Size(128, 17)
        Me.chkCreateLineNewOverlay.TabIndex = 7
        Me.chkCreateLineNewOverlay.Text = ".. or on a new overlay"
        Me.chkCreateLineNewOverlay.UseVisualStyleBackColor = True
        '
        'frmMeasure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 148)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkCreateLineNewOverlay)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.chkCreateLine)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMeasure"
        Me.Text = "Measure Route"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkCreateLine As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNoGoArea As System.Windows.Forms.Label
    Friend WithEvents chkCreateLineNewOverlay As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxMeasurementOption As System.Windows.Forms.ComboBox
End Class
