<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPointToPoint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPointToPoint))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxMeasurementOption = New System.Windows.Forms.ComboBox()
        Me.lblNoGoArea = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbFromAttribute = New System.Windows.Forms.ComboBox()
        Me.lblFromAtt = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbFromOverlay = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbToAttribute = New System.Windows.Forms.ComboBox()
        Me.lblToAtt = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbToOverlay = New System.Windows.Forms.ComboBox()
        Me.chkSelected = New System.Windows.Forms.CheckBox()
        Me.cmdLineAttributes = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CheckBoxFilterMatches = New System.Windows.Forms.CheckBox()
        Me.TextBoxLimit = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(187, 316)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(83, 22)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(98, 316)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(83, 22)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ComboBoxMeasurementOption)
        Me.GroupBox1.Controls.Add(Me.lblNoGoArea)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 190)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(269, 68)
        Me.GroupBox1.TabIndex = 14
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
        Me.ComboBoxMeasurementOption.Size = New System.Drawing.Size(257, 21)
        Me.ComboBoxMeasurementOption.TabIndex = 8
        '
        'lblNoGoArea
        '
        Me.lblNoGoArea.AutoSize = True
        Me.lblNoGoArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoGoArea.ForeColor = System.Drawing.Color.Red
        Me.lblNoGoArea.Location = New System.Drawing.Point(6, 48)
        Me.lblNoGoArea.Name = "lblNoGoArea"
        Me.lblNoGoArea.Size = New System.Drawing.Size(87, 13)
        Me.lblNoGoArea.TabIndex = 7
        Me.lblNoGoArea.Text = "NoGo warning"
        Me.lblNoGoArea.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.cbFromAttribute)
        Me.GroupBox2.Controls.Add(Me.lblFromAtt)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cbFromOverlay)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(269, 66)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "From:"
        '
        'cbFromAttribute
        '
        Me.cbFromAttribute.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbFromAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFromAttribute.FormattingEnabled = True
        Me.cbFromAttribute.Location = New System.Drawing.Point(59, 39)
        Me.cbFromAttribute.Name = "cbFromAttribute"
        Me.cbFromAttribute.Size = New System.Drawing.Size(204, 21)
        Me.cbFromAttribute.TabIndex = 4
        '
        'lblFromAtt
        '
        Me.lblFromAtt.AutoSize = True
        Me.lblFromAtt.Location = New System.Drawing.Point(3, 42)
        Me.lblFromAtt.Name = "lblFromAtt"
        Me.lblFromAtt.Size = New System.Drawing.Size(49, 13)
        Me.lblFromAtt.TabIndex = 3
        Me.lblFromAtt.Text = "Attribute:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Overlay:"
        '
        'cbFromOverlay
        '
        Me.cbFromOverlay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbFromOverlay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFromOverlay.FormattingEnabled = True
        Me.cbFromOverlay.Location = New System.Drawing.Point(59, 13)
        Me.cbFromOverlay.Name = "cbFromOverlay"
        Me.cbFromOverlay.Size = New System.Drawing.Size(204, 21)
        Me.cbFromOverlay.TabIndex = 5
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.cbToAttribute)
        Me.GroupBox3.Controls.Add(Me.lblToAtt)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.cbToOverlay)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 83)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(269, 66)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "To:"
        '
        'cbToAttribute
        '
        Me.cbToAttribute.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbToAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbToAttribute.FormattingEnabled = True
        Me.cbToAttribute.Location = New System.Drawing.Point(59, 39)
        Me.cbToAttribute.Name = "cbToAttribute"
        Me.cbToAttribute.Size = New System.Drawing.Size(204, 21)
        Me.cbToAttribute.TabIndex = 4
        '
        'lblToAtt
        '
        Me.lblToAtt.AutoSize = True
        Me.lblToAtt.Location = New System.Drawing.Point(3, 42)
        Me.lblToAtt.Name = "lblToAtt"
        Me.lblToAtt.Size = New System.Drawing.Size(49, 13)
        Me.lblToAtt.TabIndex = 3
        Me.lblToAtt.Text = "Attribute:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Overlay:"
        '
        'cbToOverlay
        '
        Me.cbToOverlay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbToOverlay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbToOverlay.FormattingEnabled = True
        Me.cbToOverlay.Location = New System.Drawing.Point(59, 13)
        Me.cbToOverlay.Name = "cbToOverlay"
        Me.cbToOverlay.Size = New System.Drawing.Size(204, 21)
        Me.cbToOverlay.TabIndex = 5
        '
        'chkSelected
        '
        Me.chkSelected.AutoSize = True
        Me.chkSelected.Location = New System.Drawing.Point(15, 291)
        Me.chkSelected.Name = "chkSelected"
        Me.chkSelected.Size = New System.Drawing.Size(248, 17)
        Me.chkSelected.TabIndex = 18
        Me.chkSelected.Text = "Use From points in currently selected items only"
        Me.chkSelected.UseVisualStyleBackColor = True
        '
        'cmdLineAttributes
        '
        Me.cmdLineAttributes.Location = New System.Drawing.Point(180, 158)
        Me.cmdLineAttributes.Name = "cmdLineAttributes"
        Me.cmdLineAttributes.Size = New System.Drawing.Size(92, 23)
        Me.cmdLineAttributes.TabIndex = 19
        Me.cmdLineAttributes.TabStop = False
        Me.cmdLineAttributes.Text = "Line Attributes"
        Me.cmdLineAttributes.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 163)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(158, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Choose additional properties for:"
        '
        'CheckBoxFilterMatches
        '
        Me.CheckBoxFilterMatches.AutoSize = True
        Me.CheckBoxFilterMatches.Location = New System.Drawing.Point(15, 268)
        Me.CheckBoxFilterMatches.Name = "CheckBoxFilterMatches"
        Me.CheckBoxFilterMatches.Size = New System.Drawing.Size(118, 17)
        Me.CheckBoxFilterMatches.TabIndex = 21
        Me.CheckBoxFilterMatches.Text = "Filter out matches >"
        Me.CheckBoxFilterMatches.UseVisualStyleBackColor = True
        '
        'TextBoxLimit
        '
        Me.TextBoxLimit.Location = New System.Drawing.Point(137, 266)
        Me.TextBoxLimit.Name = "TextBoxLimit"
        Me.TextBoxLimit.Size = New System.Drawing.Size(46, 20)
        Me.TextBoxLimit.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(188, 269)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "metres"
        '
        'frmPointToPoint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(289, 347)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxLimit)
        Me.Controls.Add(Me.CheckBoxFilterMatches)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdLineAttributes)
        Me.Controls.Add(Me.chkSelected)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPointToPoint"
        Me.Text = "Match Points"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNoGoArea As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFromAtt As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbFromAttribute As System.Windows.Forms.ComboBox
    Friend WithEvents cbFromOverlay As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbToAttribute As System.Windows.Forms.ComboBox
    Friend WithEvents lblToAtt As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbToOverlay As System.Windows.Forms.ComboBox
    Friend WithEvents chkSelected As System.Windows.Forms.CheckBox
    Friend WithEvents cmdLineAttributes As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxFilterMatches As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMeasurementOption As System.Windows.Forms.ComboBox

End Class
