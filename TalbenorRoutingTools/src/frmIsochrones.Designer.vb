<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIsochrones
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIsochrones))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxMeasurementOption = New System.Windows.Forms.ComboBox()
        Me.lblNoGoArea = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtTimes = New System.Windows.Forms.TextBox()
        Me.txtBuffer = New System.Windows.Forms.TextBox()
        Me.chkCreateIntersect = New System.Windows.Forms.CheckBox()
        Me.cbAttributeList = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelShortest = New System.Windows.Forms.Label()
        Me.LabelItn = New System.Windows.Forms.Label()
        Me.LabelOwn = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSnapRadius = New System.Windows.Forms.TextBox()
        Me.chkFillArea = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtResolution = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkConcentric = New System.Windows.Forms.CheckBox()
        Me.CheckBoxApplyTheme = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxOutput = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBoxMeasurementOption)
        Me.GroupBox1.Controls.Add(Me.lblNoGoArea)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 263)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 68)
        Me.GroupBox1.TabIndex = 23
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
        Me.ComboBoxMeasurementOption.TabIndex = 9
        '
        'lblNoGoArea
        '
        Me.lblNoGoArea.AutoSize = True
        Me.lblNoGoArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoGoArea.ForeColor = System.Drawing.Color.Red
        Me.lblNoGoArea.Location = New System.Drawing.Point(6, 48)
        Me.lblNoGoArea.Name = "lblNoGoArea"
        Me.lblNoGoArea.Size = New System.Drawing.Size(87, 13)
        Me.lblNoGoArea.TabIndex = 8
        Me.lblNoGoArea.Text = "NoGo warning"
        Me.lblNoGoArea.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(301, 335)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(78, 24)
        Me.cmdCancel.TabIndex = 28
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(217, 335)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(78, 24)
        Me.cmdOK.TabIndex = 27
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'txtTimes
        '
        Me.txtTimes.Location = New System.Drawing.Point(147, 13)
        Me.txtTimes.Name = "txtTimes"
        Me.txtTimes.Size = New System.Drawing.Size(232, 20)
        Me.txtTimes.TabIndex = 16
        '
        'txtBuffer
        '
        Me.txtBuffer.Location = New System.Drawing.Point(147, 91)
        Me.txtBuffer.Name = "txtBuffer"
        Me.txtBuffer.Size = New System.Drawing.Size(41, 20)
        Me.txtBuffer.TabIndex = 17
        '
        'chkCreateIntersect
        '
        Me.chkCreateIntersect.AutoSize = True
        Me.chkCreateIntersect.Location = New System.Drawing.Point(147, 142)
        Me.chkCreateIntersect.Name = "chkCreateIntersect"
        Me.chkCreateIntersect.Size = New System.Drawing.Size(15, 14)
        Me.chkCreateIntersect.TabIndex = 20
        Me.chkCreateIntersect.UseVisualStyleBackColor = True
        '
        'cbAttributeList
        '
        Me.cbAttributeList.FormattingEnabled = True
        Me.cbAttributeList.Location = New System.Drawing.Point(147, 164)
        Me.cbAttributeList.Name = "cbAttributeList"
        Me.cbAttributeList.Size = New System.Drawing.Size(232, 21)
        Me.cbAttributeList.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Travel Limits:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Buffer Distance (metres)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 142)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Create Intersect Areas"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 167)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Identifying Attribute"
        '
        'LabelShortest
        '
        Me.LabelShortest.AutoSize = True
        Me.LabelShortest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelShortest.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.LabelShortest.Location = New System.Drawing.Point(144, 36)
        Me.LabelShortest.Name = "LabelShortest"
        Me.LabelShortest.Size = New System.Drawing.Size(125, 13)
        Me.LabelShortest.TabIndex = 24
        Me.LabelShortest.Text = "KM for Shortest Distance"
        '
        'LabelItn
        '
        Me.LabelItn.AutoSize = True
        Me.LabelItn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelItn.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.LabelItn.Location = New System.Drawing.Point(144, 52)
        Me.LabelItn.Name = "LabelItn"
        Me.LabelItn.Size = New System.Drawing.Size(151, 13)
        Me.LabelItn.TabIndex = 25
        Me.LabelItn.Text = "Minutes for Speed expressions"
        '
        'LabelOwn
        '
        Me.LabelOwn.AutoSize = True
        Me.LabelOwn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOwn.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.LabelOwn.Location = New System.Drawing.Point(144, 69)
        Me.LabelOwn.Name = "LabelOwn"
        Me.LabelOwn.Size = New System.Drawing.Size(147, 13)
        Me.LabelOwn.TabIndex = 26
        Me.LabelOwn.Text = "Own units for Own expression"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(19, 194)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(108, 13)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "Snap Radius (metres)"
        '
        'txtSnapRadius
        '
        Me.txtSnapRadius.Location = New System.Drawing.Point(147, 191)
        Me.txtSnapRadius.Name = "txtSnapRadius"
        Me.txtSnapRadius.Size = New System.Drawing.Size(41, 20)
        Me.txtSnapRadius.TabIndex = 22
        '
        'chkFillArea
        '
        Me.chkFillArea.AutoSize = True
        Me.chkFillArea.Location = New System.Drawing.Point(147, 117)
        Me.chkFillArea.Name = "chkFillArea"
        Me.chkFillArea.Size = New System.Drawing.Size(15, 14)
        Me.chkFillArea.TabIndex = 19
        Me.chkFillArea.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 117)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Fill isochrones"
        '
        'txtResolution
        '
        Me.txtResolution.Location = New System.Drawing.Point(296, 91)
        Me.txtResolution.Name = "txtResolution"
        Me.txtResolution.Size = New System.Drawing.Size(41, 20)
        Me.txtResolution.TabIndex = 18
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(202, 94)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 13)
        Me.Label10.TabIndex = 32
        Me.Label10.Text = "Buffer Resolution"
        '
        'chkConcentric
        '
        Me.chkConcentric.AutoSize = True
        Me.chkConcentric.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkConcentric.Location = New System.Drawing.Point(172, 117)
        Me.chkConcentric.Name = "chkConcentric"
        Me.chkConcentric.Size = New System.Drawing.Size(138, 17)
        Me.chkConcentric.TabIndex = 33
        Me.chkConcentric.Text = "... and make concentric"
        Me.chkConcentric.UseVisualStyleBackColor = True
        '
        'CheckBoxApplyTheme
        '
        Me.CheckBoxApplyTheme.AutoSize = True
        Me.CheckBoxApplyTheme.Location = New System.Drawing.Point(147, 245)
        Me.CheckBoxApplyTheme.Name = "CheckBoxApplyTheme"
        Me.CheckBoxApplyTheme.Size = New System.Drawing.Size(116, 17)
        Me.CheckBoxApplyTheme.TabIndex = 34
        Me.CheckBoxApplyTheme.Text = "Apply colour theme"
        Me.CheckBoxApplyTheme.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 220)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(94, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Collate Isochrones"
        '
        'ComboBoxOutput
        '
        Me.ComboBoxOutput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOutput.FormattingEnabled = True
        Me.ComboBoxOutput.Items.AddRange(New Object() {"All on one overlay", "Each on a separate overlay", "An overlay per point", "An overlay per Travel Limit"})
        Me.ComboBoxOutput.Location = New System.Drawing.Point(147, 217)
        Me.ComboBoxOutput.Name = "ComboBoxOutput"
        Me.ComboBoxOutput.Size = New System.Drawing.Size(232, 21)
        Me.ComboBoxOutput.TabIndex = 24
        '
        'frmIsochrones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(391, 371)
        Me.ControlBox = False
        Me.Controls.Add(Me.ComboBoxOutput)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CheckBoxApplyTheme)
        Me.Controls.Add(Me.chkConcentric)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtResolution)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.chkFillArea)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtSnapRadius)
        Me.Controls.Add(Me.LabelOwn)
        Me.Controls.Add(Me.LabelItn)
        Me.Controls.Add(Me.LabelShortest)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbAttributeList)
        Me.Controls.Add(Me.chkCreateIntersect)
        Me.Controls.Add(Me.txtBuffer)
        Me.Controls.Add(Me.txtTimes)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmIsochrones"
        Me.Text = "Isochrones"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button

    Friend WithEvents txtTimes As System.Windows.Forms.TextBox
    Friend WithEvents txtBuffer As System.Windows.Forms.TextBox
    Friend WithEvents chkCreateIntersect As System.Windows.Forms.CheckBox
    Friend WithEvents cbAttributeList As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LabelShortest As System.Windows.Forms.Label
    Friend WithEvents LabelItn As System.Windows.Forms.Label
    Friend WithEvents LabelOwn As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSnapRadius As System.Windows.Forms.TextBox
    Friend WithEvents lblNoGoArea As System.Windows.Forms.Label
    Friend WithEvents chkFillArea As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtResolution As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkConcentric As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxApplyTheme As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxMeasurementOption As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOutput As System.Windows.Forms.ComboBox
End Class
