<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChainAttributes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChainAttributes))
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cbOverlayNames = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstSchema = New System.Windows.Forms.ListView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.rbChains = New System.Windows.Forms.RadioButton()
        Me.rbSpatially = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(216, 340)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(71, 27)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cbOverlayNames
        '
        Me.cbOverlayNames.FormattingEnabled = True
        Me.cbOverlayNames.Location = New System.Drawing.Point(12, 28)
        Me.cbOverlayNames.Name = "cbOverlayNames"
        Me.cbOverlayNames.Size = New System.Drawing.Size(275, 21)
        Me.cbOverlayNames.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Select topology overlay"
        '
        'lstSchema
        '
        Me.lstSchema.CheckBoxes = True
        Me.lstSchema.Location = New System.Drawing.Point(12, 80)
        Me.lstSchema.MultiSelect = False
        Me.lstSchema.Name = "lstSchema"
        Me.lstSchema.Size = New System.Drawing.Size(274, 176)
        Me.lstSchema.TabIndex = 3
        Me.lstSchema.UseCompatibleStateImageBehavior = False
        Me.lstSchema.View = System.Windows.Forms.View.List
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Select attributes to copy to links"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(139, 340)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(71, 27)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 307)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(273, 23)
        Me.ProgressBar1.TabIndex = 6
        '
        'rbChains
        '
        Me.rbChains.AutoSize = True
        Me.rbChains.Checked = True
        Me.rbChains.Location = New System.Drawing.Point(12, 262)
        Me.rbChains.Name = "rbChains"
        Me.rbChains.Size = New System.Drawing.Size(128, 17)
        Me.rbChains.TabIndex = 7
        Me.rbChains.TabStop = True
        Me.rbChains.Text = "From TopoLineStrings"
        Me.rbChains.UseVisualStyleBackColor = True
        '
        'rbSpatially
        '
        Me.rbSpatially.AutoSize = True
        Me.rbSpatially.Location = New System.Drawing.Point(12, 285)
        Me.rbSpatially.Name = "rbSpatially"
        Me.rbSpatially.Size = New System.Drawing.Size(246, 17)
        Me.rbSpatially.TabIndex = 8
        Me.rbSpatially.Text = "From LineStrings / MultiLineStrings and Groups"
        Me.rbSpatially.UseVisualStyleBackColor = True
        '
        'frmChainAttributes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(298, 379)
        Me.ControlBox = False
        Me.Controls.Add(Me.rbSpatially)
        Me.Controls.Add(Me.rbChains)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstSchema)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbOverlayNames)
        Me.Controls.Add(Me.cmdClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmChainAttributes"
        Me.Text = "Copy Attributes To Links"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cbOverlayNames As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstSchema As System.Windows.Forms.ListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents rbChains As System.Windows.Forms.RadioButton
    Friend WithEvents rbSpatially As System.Windows.Forms.RadioButton
End Class
