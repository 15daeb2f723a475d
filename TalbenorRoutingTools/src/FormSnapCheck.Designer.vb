<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormSnapCheck
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSnapCheck))
        Me.TextBoxSnapRadius = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBoxTopologyOnly = New System.Windows.Forms.CheckBox()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBoxNearestPt = New System.Windows.Forms.CheckBox()
        Me.TextBoxSnapCodes = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TextBoxSnapRadius
        '
        Me.TextBoxSnapRadius.Location = New System.Drawing.Point(87, 23)
        Me.TextBoxSnapRadius.Name = "TextBoxSnapRadius"
        Me.TextBoxSnapRadius.Size = New System.Drawing.Size(66, 20)
        Me.TextBoxSnapRadius.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Snap Radius"
        '
        'CheckBoxTopologyOnly
        '
        Me.CheckBoxTopologyOnly.AutoSize = True
        Me.CheckBoxTopologyOnly.Location = New System.Drawing.Point(87, 49)
        Me.CheckBoxTopologyOnly.Name = "CheckBoxTopologyOnly"
        Me.CheckBoxTopologyOnly.Size = New System.Drawing.Size(117, 17)
        Me.CheckBoxTopologyOnly.TabIndex = 2
        Me.CheckBoxTopologyOnly.Text = "Restrict to topology"
        Me.CheckBoxTopologyOnly.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(194, 207)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(78, 24)
        Me.ButtonCancel.TabIndex = 6
        Me.ButtonCancel.TabStop = False
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.Location = New System.Drawing.Point(112, 207)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(78, 24)
        Me.ButtonOk.TabIndex = 5
        Me.ButtonOk.Text = "OK"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Snap tests"
        '
        'CheckBoxNearestPt
        '
        Me.CheckBoxNearestPt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxNearestPt.AutoSize = True
        Me.CheckBoxNearestPt.Location = New System.Drawing.Point(88, 177)
        Me.CheckBoxNearestPt.Name = "CheckBoxNearestPt"
        Me.CheckBoxNearestPt.Size = New System.Drawing.Size(133, 17)
        Me.CheckBoxNearestPt.TabIndex = 9
        Me.CheckBoxNearestPt.Text = "Scan for nearest point "
        Me.CheckBoxNearestPt.UseVisualStyleBackColor = True
        '
        'TextBoxSnapCodes
        '
        Me.TextBoxSnapCodes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSnapCodes.Location = New System.Drawing.Point(88, 72)
        Me.TextBoxSnapCodes.Multiline = True
        Me.TextBoxSnapCodes.Name = "TextBoxSnapCodes"
        Me.TextBoxSnapCodes.Size = New System.Drawing.Size(58, 95)
        Me.TextBoxSnapCodes.TabIndex = 11
        '
        'FormSnapCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 243)
        Me.Controls.Add(Me.TextBoxSnapCodes)
        Me.Controls.Add(Me.CheckBoxNearestPt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.CheckBoxTopologyOnly)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxSnapRadius)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormSnapCheck"
        Me.Text = "Snap Test"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextBoxSnapRadius As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CheckBoxTopologyOnly As CheckBox
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents ButtonOk As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents CheckBoxNearestPt As CheckBox
    Friend WithEvents TextBoxSnapCodes As TextBox
End Class
