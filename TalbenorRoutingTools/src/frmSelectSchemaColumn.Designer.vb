<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectSchemaColumn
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectSchemaColumn))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lbSchema = New System.Windows.Forms.ListBox()
        Me.lblOverlayName = New System.Windows.Forms.Label()
        Me.CheckBoxGetValues = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(197, 242)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(83, 22)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(108, 242)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(83, 22)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lbSchema
        '
        Me.lbSchema.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbSchema.FormattingEnabled = True
        Me.lbSchema.Location = New System.Drawing.Point(13, 26)
        Me.lbSchema.Name = "lbSchema"
        Me.lbSchema.Size = New System.Drawing.Size(266, 186)
        Me.lbSchema.TabIndex = 14
        '
        'lblOverlayName
        '
        Me.lblOverlayName.AutoSize = True
        Me.lblOverlayName.Location = New System.Drawing.Point(15, 9)
        Me.lblOverlayName.Name = "lblOverlayName"
        Me.lblOverlayName.Size = New System.Drawing.Size(39, 13)
        Me.lblOverlayName.TabIndex = 15
        Me.lblOverlayName.Text = "Label1"
        '
        'CheckBoxGetValues
        '
        Me.CheckBoxGetValues.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxGetValues.AutoSize = True
        Me.CheckBoxGetValues.Checked = True
        Me.CheckBoxGetValues.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxGetValues.Location = New System.Drawing.Point(13, 218)
        Me.CheckBoxGetValues.Name = "CheckBoxGetValues"
        Me.CheckBoxGetValues.Size = New System.Drawing.Size(114, 17)
        Me.CheckBoxGetValues.TabIndex = 16
        Me.CheckBoxGetValues.Text = "Get column values"
        Me.CheckBoxGetValues.UseVisualStyleBackColor = True
        Me.CheckBoxGetValues.Visible = False
        '
        'frmSelectSchemaColumn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 271)
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckBoxGetValues)
        Me.Controls.Add(Me.lblOverlayName)
        Me.Controls.Add(Me.lbSchema)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectSchemaColumn"
        Me.Text = "Select Schema Column"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lbSchema As System.Windows.Forms.ListBox
    Friend WithEvents lblOverlayName As System.Windows.Forms.Label
    Friend WithEvents CheckBoxGetValues As System.Windows.Forms.CheckBox
End Class
