Partial Class FormMultiPointRoutingAero
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMultiPointRoutingAero))
        Me.Wizard1 = New AeroWizard.WizardControl()
        Me.WizardPageChooseCalculation = New AeroWizard.WizardPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.RadioButtonMeasureRoute = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMultiRoute = New System.Windows.Forms.RadioButton()
        Me.WizardPageMeasSelectOverlays = New AeroWizard.WizardPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbTo = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbFrom = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxMeasurementOption = New System.Windows.Forms.ComboBox()
        Me.lblNoGoArea = New System.Windows.Forms.Label()
        Me.WizardPageMeasSelectAttributes = New AeroWizard.WizardPage()
        Me.grpFrom = New System.Windows.Forms.GroupBox()
        Me.grpFromLocation = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbFromX = New System.Windows.Forms.ComboBox()
        Me.cbFromY = New System.Windows.Forms.ComboBox()
        Me.rbFromAttributes = New System.Windows.Forms.RadioButton()
        Me.rbFromItem = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbFromAtt = New System.Windows.Forms.ComboBox()
        Me.grpTo = New System.Windows.Forms.GroupBox()
        Me.grpToLocation = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbToY = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbToX = New System.Windows.Forms.ComboBox()
        Me.rbToAttributes = New System.Windows.Forms.RadioButton()
        Me.rbToItem = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbToAtt = New System.Windows.Forms.ComboBox()
        Me.WizardPageMeasSelectPoints = New AeroWizard.WizardPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblSnap2 = New System.Windows.Forms.Label()
        Me.txtSnapRadiusToPoints = New System.Windows.Forms.TextBox()
        Me.cmdToRemoveAll = New System.Windows.Forms.Button()
        Me.cmdToRemoveSelected = New System.Windows.Forms.Button()
        Me.cmdToAddSelected = New System.Windows.Forms.Button()
        Me.cmdToAddAll = New System.Windows.Forms.Button()
        Me.lbToSelection = New System.Windows.Forms.ListBox()
        Me.lbToAll = New System.Windows.Forms.ListBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cmdFromRemoveAll = New System.Windows.Forms.Button()
        Me.cmdFromRemoveSelected = New System.Windows.Forms.Button()
        Me.lblSnap1 = New System.Windows.Forms.Label()
        Me.cmdFromAddSelected = New System.Windows.Forms.Button()
        Me.txtSnapRadiusFromPoints = New System.Windows.Forms.TextBox()
        Me.cmdFromAddAll = New System.Windows.Forms.Button()
        Me.lbFromSelection = New System.Windows.Forms.ListBox()
        Me.lbFromAll = New System.Windows.Forms.ListBox()
        Me.FinishPage1 = New AeroWizard.WizardPage()
        Me.GroupBoxProgress = New System.Windows.Forms.GroupBox()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.LabelProgress = New System.Windows.Forms.Label()
        Me.chkCreateOverlay = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmdBrowseFolder = New System.Windows.Forms.Button()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.chkMultipleFiles = New System.Windows.Forms.CheckBox()
        Me.chkOneFile = New System.Windows.Forms.CheckBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.txtOutputFile = New System.Windows.Forms.TextBox()
        Me.chkClosestN = New System.Windows.Forms.CheckBox()
        Me.txtLimit = New System.Windows.Forms.TextBox()
        Me.chkLimit = New System.Windows.Forms.CheckBox()
        Me.txtClosestN = New System.Windows.Forms.TextBox()
        Me.WizardPageMultiMeasureOption = New AeroWizard.WizardPage()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBoxMultiSearchLimit = New System.Windows.Forms.TextBox()
        Me.TextBoxMultiSnapRadius = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelNoGoArea = New System.Windows.Forms.Label()
        Me.WizardPageMultiSelectFromOverlay = New AeroWizard.WizardPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonMultiFromViewExtent = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMultiFromList = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMultiFromAll = New System.Windows.Forms.RadioButton()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ComboBoxFromAttribute = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBoxFromOverlay = New System.Windows.Forms.ComboBox()
        Me.WizardPageMultiSelectFromPoints = New AeroWizard.WizardPage()
        Me.LabelMultiFromRemove = New System.Windows.Forms.Label()
        Me.LabelMultiFromAdd = New System.Windows.Forms.Label()
        Me.ButtonFromRemoveAll = New System.Windows.Forms.Button()
        Me.ButtonFromRemoveSelected = New System.Windows.Forms.Button()
        Me.ButtonFromAddSelected = New System.Windows.Forms.Button()
        Me.ButtonFromAddAll = New System.Windows.Forms.Button()
        Me.ListBoxFromSelected = New System.Windows.Forms.ListBox()
        Me.ListBoxFromAll = New System.Windows.Forms.ListBox()
        Me.WizardPageMultiSelectToOverlay = New AeroWizard.WizardPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.TextBoxMultiToRadius = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.RadioButtonMultiToRadius = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMultiToViewExtent = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMultiToList = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMultiToAll = New System.Windows.Forms.RadioButton()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ComboBoxToAttribute = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.ComboBoxToOverlay = New System.Windows.Forms.ComboBox()
        Me.WizardPageMultiSelectToPoints = New AeroWizard.WizardPage()
        Me.LabelMultiToRemove = New System.Windows.Forms.Label()
        Me.LabelMultiToAdd = New System.Windows.Forms.Label()
        Me.ButtonToRemoveAll = New System.Windows.Forms.Button()
        Me.ButtonToRemoveSelected = New System.Windows.Forms.Button()
        Me.ButtonToAddSelected = New System.Windows.Forms.Button()
        Me.ButtonToAddAll = New System.Windows.Forms.Button()
        Me.ListBoxToSelected = New System.Windows.Forms.ListBox()
        Me.ListBoxToAll = New System.Windows.Forms.ListBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ComboBoxMultiRouteMeasurementOption = New System.Windows.Forms.ComboBox()
        CType(Me.Wizard1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageChooseCalculation.SuspendLayout()
        Me.WizardPageMeasSelectOverlays.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.WizardPageMeasSelectAttributes.SuspendLayout()
        Me.grpFrom.SuspendLayout()
        Me.grpFromLocation.SuspendLayout()
        Me.grpTo.SuspendLayout()
        Me.grpToLocation.SuspendLayout()
        Me.WizardPageMeasSelectPoints.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.FinishPage1.SuspendLayout()
        Me.GroupBoxProgress.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.WizardPageMultiMeasureOption.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.WizardPageMultiSelectFromOverlay.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.WizardPageMultiSelectFromPoints.SuspendLayout()
        Me.WizardPageMultiSelectToOverlay.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.WizardPageMultiSelectToPoints.SuspendLayout()
        Me.SuspendLayout()
        '
        'Wizard1
        '
        Me.Wizard1.Location = New System.Drawing.Point(0, 0)
        Me.Wizard1.Name = "Wizard1"
        Me.Wizard1.Pages.Add(Me.WizardPageChooseCalculation)
        Me.Wizard1.Pages.Add(Me.WizardPageMeasSelectOverlays)
        Me.Wizard1.Pages.Add(Me.WizardPageMeasSelectAttributes)
        Me.Wizard1.Pages.Add(Me.WizardPageMeasSelectPoints)
        Me.Wizard1.Pages.Add(Me.WizardPageMultiMeasureOption)
        Me.Wizard1.Pages.Add(Me.WizardPageMultiSelectFromOverlay)
        Me.Wizard1.Pages.Add(Me.WizardPageMultiSelectFromPoints)
        Me.Wizard1.Pages.Add(Me.WizardPageMultiSelectToOverlay)
        Me.Wizard1.Pages.Add(Me.WizardPageMultiSelectToPoints)
        Me.Wizard1.Pages.Add(Me.FinishPage1)
        Me.Wizard1.Size = New System.Drawing.Size(404, 512)
        Me.Wizard1.TabIndex = 0
        Me.Wizard1.TitleIcon = CType(resources.GetObject("Wizard1.TitleIcon"), System.Drawing.Icon)
        '
        'WizardPageChooseCalculation
        '
        Me.WizardPageChooseCalculation.Controls.Add(Me.Label10)
        Me.WizardPageChooseCalculation.Controls.Add(Me.Label9)
        Me.WizardPageChooseCalculation.Controls.Add(Me.RadioButtonMeasureRoute)
        Me.WizardPageChooseCalculation.Controls.Add(Me.RadioButtonMultiRoute)
        Me.WizardPageChooseCalculation.Name = "WizardPageChooseCalculation"
        Me.WizardPageChooseCalculation.Size = New System.Drawing.Size(357, 359)
        Me.WizardPageChooseCalculation.TabIndex = 2
        Me.WizardPageChooseCalculation.Text = " "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label10.Location = New System.Drawing.Point(61, 115)
        Me.Label10.MaximumSize = New System.Drawing.Size(290, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(289, 26)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Perform a network traversal from each FROM point to all TO points."
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label9.Location = New System.Drawing.Point(61, 30)
        Me.Label9.MaximumSize = New System.Drawing.Size(290, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(288, 26)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Perform a network traversal from each FROM point to each TO point individually."
        '
        'RadioButtonMeasureRoute
        '
        Me.RadioButtonMeasureRoute.AutoSize = True
        Me.RadioButtonMeasureRoute.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonMeasureRoute.Location = New System.Drawing.Point(35, 7)
        Me.RadioButtonMeasureRoute.Name = "RadioButtonMeasureRoute"
        Me.RadioButtonMeasureRoute.Size = New System.Drawing.Size(129, 17)
        Me.RadioButtonMeasureRoute.TabIndex = 4
        Me.RadioButtonMeasureRoute.TabStop = True
        Me.RadioButtonMeasureRoute.Text = "Individual calculations"
        Me.RadioButtonMeasureRoute.UseVisualStyleBackColor = True
        '
        'RadioButtonMultiRoute
        '
        Me.RadioButtonMultiRoute.AutoSize = True
        Me.RadioButtonMultiRoute.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonMultiRoute.Location = New System.Drawing.Point(35, 92)
        Me.RadioButtonMultiRoute.Name = "RadioButtonMultiRoute"
        Me.RadioButtonMultiRoute.Size = New System.Drawing.Size(100, 17)
        Me.RadioButtonMultiRoute.TabIndex = 5
        Me.RadioButtonMultiRoute.TabStop = True
        Me.RadioButtonMultiRoute.Text = "Bulk calculation"
        Me.RadioButtonMultiRoute.UseVisualStyleBackColor = True
        '
        'WizardPageMeasSelectOverlays
        '
        Me.WizardPageMeasSelectOverlays.Controls.Add(Me.Label3)
        Me.WizardPageMeasSelectOverlays.Controls.Add(Me.cbTo)
        Me.WizardPageMeasSelectOverlays.Controls.Add(Me.Label1)
        Me.WizardPageMeasSelectOverlays.Controls.Add(Me.cbFrom)
        Me.WizardPageMeasSelectOverlays.Controls.Add(Me.GroupBox1)
        Me.WizardPageMeasSelectOverlays.HelpText = ""
        Me.WizardPageMeasSelectOverlays.Name = "WizardPageMeasSelectOverlays"
        Me.WizardPageMeasSelectOverlays.NextPage = Me.WizardPageMeasSelectAttributes
        Me.WizardPageMeasSelectOverlays.Size = New System.Drawing.Size(357, 359)
        Me.WizardPageMeasSelectOverlays.TabIndex = 0
        Me.WizardPageMeasSelectOverlays.Text = " "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(47, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(183, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Overlay containing points to route TO"
        '
        'cbTo
        '
        Me.cbTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTo.FormattingEnabled = True
        Me.cbTo.Location = New System.Drawing.Point(44, 99)
        Me.cbTo.Name = "cbTo"
        Me.cbTo.Size = New System.Drawing.Size(269, 23)
        Me.cbTo.TabIndex = 18
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(47, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(199, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Overlay containing points to route FROM"
        '
        'cbFrom
        '
        Me.cbFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFrom.FormattingEnabled = True
        Me.cbFrom.Location = New System.Drawing.Point(44, 24)
        Me.cbFrom.Name = "cbFrom"
        Me.cbFrom.Size = New System.Drawing.Size(269, 23)
        Me.cbFrom.TabIndex = 16
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ComboBoxMeasurementOption)
        Me.GroupBox1.Controls.Add(Me.lblNoGoArea)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(34, 158)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(287, 68)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Measurement Option"
        '
        'ComboBoxMeasurementOption
        '
        Me.ComboBoxMeasurementOption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxMeasurementOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMeasurementOption.FormattingEnabled = True
        Me.ComboBoxMeasurementOption.Location = New System.Drawing.Point(10, 19)
        Me.ComboBoxMeasurementOption.Name = "ComboBoxMeasurementOption"
        Me.ComboBoxMeasurementOption.Size = New System.Drawing.Size(269, 21)
        Me.ComboBoxMeasurementOption.TabIndex = 10
        '
        'lblNoGoArea
        '
        Me.lblNoGoArea.AutoSize = True
        Me.lblNoGoArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoGoArea.ForeColor = System.Drawing.Color.Red
        Me.lblNoGoArea.Location = New System.Drawing.Point(6, 48)
        Me.lblNoGoArea.Name = "lblNoGoArea"
        Me.lblNoGoArea.Size = New System.Drawing.Size(78, 13)
        Me.lblNoGoArea.TabIndex = 7
        Me.lblNoGoArea.Text = "NoGo Warning"
        Me.lblNoGoArea.Visible = False
        '
        'WizardPageMeasSelectAttributes
        '
        Me.WizardPageMeasSelectAttributes.Controls.Add(Me.grpFrom)
        Me.WizardPageMeasSelectAttributes.Controls.Add(Me.grpTo)
        Me.WizardPageMeasSelectAttributes.Name = "WizardPageMeasSelectAttributes"
        Me.WizardPageMeasSelectAttributes.NextPage = Me.WizardPageMeasSelectPoints
        Me.WizardPageMeasSelectAttributes.Size = New System.Drawing.Size(357, 359)
        Me.WizardPageMeasSelectAttributes.TabIndex = 1
        Me.WizardPageMeasSelectAttributes.Text = " "
        '
        'grpFrom
        '
        Me.grpFrom.Controls.Add(Me.grpFromLocation)
        Me.grpFrom.Controls.Add(Me.Label8)
        Me.grpFrom.Controls.Add(Me.cbFromAtt)
        Me.grpFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFrom.Location = New System.Drawing.Point(7, 11)
        Me.grpFrom.Name = "grpFrom"
        Me.grpFrom.Size = New System.Drawing.Size(337, 164)
        Me.grpFrom.TabIndex = 14
        Me.grpFrom.TabStop = False
        Me.grpFrom.Text = "GroupBoxFrom"
        '
        'grpFromLocation
        '
        Me.grpFromLocation.Controls.Add(Me.Label4)
        Me.grpFromLocation.Controls.Add(Me.Label2)
        Me.grpFromLocation.Controls.Add(Me.cbFromX)
        Me.grpFromLocation.Controls.Add(Me.cbFromY)
        Me.grpFromLocation.Controls.Add(Me.rbFromAttributes)
        Me.grpFromLocation.Controls.Add(Me.rbFromItem)
        Me.grpFromLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFromLocation.Location = New System.Drawing.Point(11, 56)
        Me.grpFromLocation.Name = "grpFromLocation"
        Me.grpFromLocation.Size = New System.Drawing.Size(317, 102)
        Me.grpFromLocation.TabIndex = 9
        Me.grpFromLocation.TabStop = False
        Me.grpFromLocation.Text = "Location"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(168, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Y:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(168, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "X:"
        '
        'cbFromX
        '
        Me.cbFromX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFromX.Enabled = False
        Me.cbFromX.FormattingEnabled = True
        Me.cbFromX.Location = New System.Drawing.Point(191, 42)
        Me.cbFromX.Name = "cbFromX"
        Me.cbFromX.Size = New System.Drawing.Size(114, 21)
        Me.cbFromX.TabIndex = 2
        '
        'cbFromY
        '
        Me.cbFromY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFromY.Enabled = False
        Me.cbFromY.FormattingEnabled = True
        Me.cbFromY.Location = New System.Drawing.Point(191, 71)
        Me.cbFromY.Name = "cbFromY"
        Me.cbFromY.Size = New System.Drawing.Size(114, 21)
        Me.cbFromY.TabIndex = 4
        '
        'rbFromAttributes
        '
        Me.rbFromAttributes.AutoSize = True
        Me.rbFromAttributes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFromAttributes.Location = New System.Drawing.Point(23, 43)
        Me.rbFromAttributes.Name = "rbFromAttributes"
        Me.rbFromAttributes.Size = New System.Drawing.Size(139, 17)
        Me.rbFromAttributes.TabIndex = 1
        Me.rbFromAttributes.Text = "Choose X && Y properties"
        Me.rbFromAttributes.UseVisualStyleBackColor = True
        '
        'rbFromItem
        '
        Me.rbFromItem.AutoSize = True
        Me.rbFromItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFromItem.Location = New System.Drawing.Point(23, 19)
        Me.rbFromItem.Name = "rbFromItem"
        Me.rbFromItem.Size = New System.Drawing.Size(184, 17)
        Me.rbFromItem.TabIndex = 0
        Me.rbFromItem.Text = "Geometric origin / centroid of item"
        Me.rbFromItem.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(9, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Unique Names:"
        '
        'cbFromAtt
        '
        Me.cbFromAtt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFromAtt.FormattingEnabled = True
        Me.cbFromAtt.Location = New System.Drawing.Point(99, 29)
        Me.cbFromAtt.Name = "cbFromAtt"
        Me.cbFromAtt.Size = New System.Drawing.Size(221, 21)
        Me.cbFromAtt.TabIndex = 1
        '
        'grpTo
        '
        Me.grpTo.Controls.Add(Me.grpToLocation)
        Me.grpTo.Controls.Add(Me.Label7)
        Me.grpTo.Controls.Add(Me.cbToAtt)
        Me.grpTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTo.Location = New System.Drawing.Point(19, 183)
        Me.grpTo.Name = "grpTo"
        Me.grpTo.Size = New System.Drawing.Size(330, 164)
        Me.grpTo.TabIndex = 15
        Me.grpTo.TabStop = False
        Me.grpTo.Text = "GroupBoxTo"
        '
        'grpToLocation
        '
        Me.grpToLocation.Controls.Add(Me.Label5)
        Me.grpToLocation.Controls.Add(Me.cbToY)
        Me.grpToLocation.Controls.Add(Me.Label6)
        Me.grpToLocation.Controls.Add(Me.cbToX)
        Me.grpToLocation.Controls.Add(Me.rbToAttributes)
        Me.grpToLocation.Controls.Add(Me.rbToItem)
        Me.grpToLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpToLocation.Location = New System.Drawing.Point(11, 56)
        Me.grpToLocation.Name = "grpToLocation"
        Me.grpToLocation.Size = New System.Drawing.Size(312, 102)
        Me.grpToLocation.TabIndex = 9
        Me.grpToLocation.TabStop = False
        Me.grpToLocation.Text = "Location"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(168, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Y:"
        '
        'cbToY
        '
        Me.cbToY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbToY.Enabled = False
        Me.cbToY.FormattingEnabled = True
        Me.cbToY.Location = New System.Drawing.Point(191, 71)
        Me.cbToY.Name = "cbToY"
        Me.cbToY.Size = New System.Drawing.Size(114, 21)
        Me.cbToY.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(168, 45)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "X:"
        '
        'cbToX
        '
        Me.cbToX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbToX.Enabled = False
        Me.cbToX.FormattingEnabled = True
        Me.cbToX.Location = New System.Drawing.Point(191, 42)
        Me.cbToX.Name = "cbToX"
        Me.cbToX.Size = New System.Drawing.Size(114, 21)
        Me.cbToX.TabIndex = 2
        '
        'rbToAttributes
        '
        Me.rbToAttributes.AutoSize = True
        Me.rbToAttributes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbToAttributes.Location = New System.Drawing.Point(23, 43)
        Me.rbToAttributes.Name = "rbToAttributes"
        Me.rbToAttributes.Size = New System.Drawing.Size(139, 17)
        Me.rbToAttributes.TabIndex = 1
        Me.rbToAttributes.Text = "Choose X && Y properties"
        Me.rbToAttributes.UseVisualStyleBackColor = True
        '
        'rbToItem
        '
        Me.rbToItem.AutoSize = True
        Me.rbToItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbToItem.Location = New System.Drawing.Point(23, 19)
        Me.rbToItem.Name = "rbToItem"
        Me.rbToItem.Size = New System.Drawing.Size(184, 17)
        Me.rbToItem.TabIndex = 0
        Me.rbToItem.Text = "Geometric origin / centroid of item"
        Me.rbToItem.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(9, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Unique Names:"
        '
        'cbToAtt
        '
        Me.cbToAtt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbToAtt.FormattingEnabled = True
        Me.cbToAtt.Location = New System.Drawing.Point(99, 29)
        Me.cbToAtt.Name = "cbToAtt"
        Me.cbToAtt.Size = New System.Drawing.Size(221, 21)
        Me.cbToAtt.TabIndex = 1
        '
        'WizardPageMeasSelectPoints
        '
        Me.WizardPageMeasSelectPoints.Controls.Add(Me.GroupBox3)
        Me.WizardPageMeasSelectPoints.Controls.Add(Me.GroupBox4)
        Me.WizardPageMeasSelectPoints.Name = "WizardPageMeasSelectPoints"
        Me.WizardPageMeasSelectPoints.NextPage = Me.FinishPage1
        Me.WizardPageMeasSelectPoints.Size = New System.Drawing.Size(357, 359)
        Me.WizardPageMeasSelectPoints.TabIndex = 3
        Me.WizardPageMeasSelectPoints.Text = " "
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblSnap2)
        Me.GroupBox3.Controls.Add(Me.txtSnapRadiusToPoints)
        Me.GroupBox3.Controls.Add(Me.cmdToRemoveAll)
        Me.GroupBox3.Controls.Add(Me.cmdToRemoveSelected)
        Me.GroupBox3.Controls.Add(Me.cmdToAddSelected)
        Me.GroupBox3.Controls.Add(Me.cmdToAddAll)
        Me.GroupBox3.Controls.Add(Me.lbToSelection)
        Me.GroupBox3.Controls.Add(Me.lbToAll)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 234)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(528, 230)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Select TO Locations"
        '
        'lblSnap2
        '
        Me.lblSnap2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSnap2.Location = New System.Drawing.Point(233, 92)
        Me.lblSnap2.Name = "lblSnap2"
        Me.lblSnap2.Size = New System.Drawing.Size(59, 31)
        Me.lblSnap2.TabIndex = 11
        Me.lblSnap2.Text = "Snap Radius"
        Me.lblSnap2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSnapRadiusToPoints
        '
        Me.txtSnapRadiusToPoints.Location = New System.Drawing.Point(233, 128)
        Me.txtSnapRadiusToPoints.Name = "txtSnapRadiusToPoints"
        Me.txtSnapRadiusToPoints.Size = New System.Drawing.Size(59, 20)
        Me.txtSnapRadiusToPoints.TabIndex = 10
        Me.txtSnapRadiusToPoints.TabStop = False
        Me.txtSnapRadiusToPoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdToRemoveAll
        '
        Me.cmdToRemoveAll.Location = New System.Drawing.Point(233, 184)
        Me.cmdToRemoveAll.Name = "cmdToRemoveAll"
        Me.cmdToRemoveAll.Size = New System.Drawing.Size(59, 24)
        Me.cmdToRemoveAll.TabIndex = 5
        Me.cmdToRemoveAll.TabStop = False
        Me.cmdToRemoveAll.Text = "<< All"
        Me.cmdToRemoveAll.UseVisualStyleBackColor = True
        '
        'cmdToRemoveSelected
        '
        Me.cmdToRemoveSelected.Location = New System.Drawing.Point(233, 154)
        Me.cmdToRemoveSelected.Name = "cmdToRemoveSelected"
        Me.cmdToRemoveSelected.Size = New System.Drawing.Size(59, 24)
        Me.cmdToRemoveSelected.TabIndex = 4
        Me.cmdToRemoveSelected.TabStop = False
        Me.cmdToRemoveSelected.Text = "<<"
        Me.cmdToRemoveSelected.UseVisualStyleBackColor = True
        '
        'cmdToAddSelected
        '
        Me.cmdToAddSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdToAddSelected.Location = New System.Drawing.Point(233, 62)
        Me.cmdToAddSelected.Name = "cmdToAddSelected"
        Me.cmdToAddSelected.Size = New System.Drawing.Size(59, 24)
        Me.cmdToAddSelected.TabIndex = 3
        Me.cmdToAddSelected.TabStop = False
        Me.cmdToAddSelected.Text = ">>"
        Me.cmdToAddSelected.UseVisualStyleBackColor = True
        '
        'cmdToAddAll
        '
        Me.cmdToAddAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdToAddAll.Location = New System.Drawing.Point(233, 32)
        Me.cmdToAddAll.Name = "cmdToAddAll"
        Me.cmdToAddAll.Size = New System.Drawing.Size(59, 24)
        Me.cmdToAddAll.TabIndex = 2
        Me.cmdToAddAll.TabStop = False
        Me.cmdToAddAll.Text = "All >>"
        Me.cmdToAddAll.UseVisualStyleBackColor = True
        '
        'lbToSelection
        '
        Me.lbToSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbToSelection.FormattingEnabled = True
        Me.lbToSelection.Location = New System.Drawing.Point(298, 20)
        Me.lbToSelection.Name = "lbToSelection"
        Me.lbToSelection.Size = New System.Drawing.Size(219, 199)
        Me.lbToSelection.Sorted = True
        Me.lbToSelection.TabIndex = 1
        Me.lbToSelection.TabStop = False
        '
        'lbToAll
        '
        Me.lbToAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbToAll.FormattingEnabled = True
        Me.lbToAll.Location = New System.Drawing.Point(8, 20)
        Me.lbToAll.Name = "lbToAll"
        Me.lbToAll.Size = New System.Drawing.Size(219, 199)
        Me.lbToAll.Sorted = True
        Me.lbToAll.TabIndex = 0
        Me.lbToAll.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmdFromRemoveAll)
        Me.GroupBox4.Controls.Add(Me.cmdFromRemoveSelected)
        Me.GroupBox4.Controls.Add(Me.lblSnap1)
        Me.GroupBox4.Controls.Add(Me.cmdFromAddSelected)
        Me.GroupBox4.Controls.Add(Me.txtSnapRadiusFromPoints)
        Me.GroupBox4.Controls.Add(Me.cmdFromAddAll)
        Me.GroupBox4.Controls.Add(Me.lbFromSelection)
        Me.GroupBox4.Controls.Add(Me.lbFromAll)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(528, 230)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Select FROM Locations"
        '
        'cmdFromRemoveAll
        '
        Me.cmdFromRemoveAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromRemoveAll.Location = New System.Drawing.Point(233, 182)
        Me.cmdFromRemoveAll.Name = "cmdFromRemoveAll"
        Me.cmdFromRemoveAll.Size = New System.Drawing.Size(59, 24)
        Me.cmdFromRemoveAll.TabIndex = 5
        Me.cmdFromRemoveAll.TabStop = False
        Me.cmdFromRemoveAll.Text = "<< All"
        Me.cmdFromRemoveAll.UseVisualStyleBackColor = True
        '
        'cmdFromRemoveSelected
        '
        Me.cmdFromRemoveSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromRemoveSelected.Location = New System.Drawing.Point(233, 152)
        Me.cmdFromRemoveSelected.Name = "cmdFromRemoveSelected"
        Me.cmdFromRemoveSelected.Size = New System.Drawing.Size(59, 24)
        Me.cmdFromRemoveSelected.TabIndex = 4
        Me.cmdFromRemoveSelected.TabStop = False
        Me.cmdFromRemoveSelected.Text = "<<"
        Me.cmdFromRemoveSelected.UseVisualStyleBackColor = True
        '
        'lblSnap1
        '
        Me.lblSnap1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSnap1.Location = New System.Drawing.Point(233, 88)
        Me.lblSnap1.Name = "lblSnap1"
        Me.lblSnap1.Size = New System.Drawing.Size(59, 35)
        Me.lblSnap1.TabIndex = 9
        Me.lblSnap1.Text = "Snap Radius"
        Me.lblSnap1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdFromAddSelected
        '
        Me.cmdFromAddSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromAddSelected.Location = New System.Drawing.Point(233, 61)
        Me.cmdFromAddSelected.Name = "cmdFromAddSelected"
        Me.cmdFromAddSelected.Size = New System.Drawing.Size(59, 24)
        Me.cmdFromAddSelected.TabIndex = 3
        Me.cmdFromAddSelected.TabStop = False
        Me.cmdFromAddSelected.Text = ">>"
        Me.cmdFromAddSelected.UseVisualStyleBackColor = True
        '
        'txtSnapRadiusFromPoints
        '
        Me.txtSnapRadiusFromPoints.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSnapRadiusFromPoints.Location = New System.Drawing.Point(233, 126)
        Me.txtSnapRadiusFromPoints.Name = "txtSnapRadiusFromPoints"
        Me.txtSnapRadiusFromPoints.Size = New System.Drawing.Size(59, 20)
        Me.txtSnapRadiusFromPoints.TabIndex = 8
        Me.txtSnapRadiusFromPoints.TabStop = False
        Me.txtSnapRadiusFromPoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdFromAddAll
        '
        Me.cmdFromAddAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFromAddAll.Location = New System.Drawing.Point(233, 31)
        Me.cmdFromAddAll.Name = "cmdFromAddAll"
        Me.cmdFromAddAll.Size = New System.Drawing.Size(59, 24)
        Me.cmdFromAddAll.TabIndex = 2
        Me.cmdFromAddAll.TabStop = False
        Me.cmdFromAddAll.Text = "All >>"
        Me.cmdFromAddAll.UseVisualStyleBackColor = True
        '
        'lbFromSelection
        '
        Me.lbFromSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFromSelection.FormattingEnabled = True
        Me.lbFromSelection.Location = New System.Drawing.Point(298, 20)
        Me.lbFromSelection.Name = "lbFromSelection"
        Me.lbFromSelection.Size = New System.Drawing.Size(219, 199)
        Me.lbFromSelection.Sorted = True
        Me.lbFromSelection.TabIndex = 1
        Me.lbFromSelection.TabStop = False
        '
        'lbFromAll
        '
        Me.lbFromAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFromAll.FormattingEnabled = True
        Me.lbFromAll.Location = New System.Drawing.Point(8, 20)
        Me.lbFromAll.Name = "lbFromAll"
        Me.lbFromAll.Size = New System.Drawing.Size(219, 199)
        Me.lbFromAll.Sorted = True
        Me.lbFromAll.TabIndex = 0
        Me.lbFromAll.TabStop = False
        '
        'FinishPage1
        '
        Me.FinishPage1.Controls.Add(Me.GroupBoxProgress)
        Me.FinishPage1.Controls.Add(Me.chkCreateOverlay)
        Me.FinishPage1.Controls.Add(Me.GroupBox5)
        Me.FinishPage1.Controls.Add(Me.chkClosestN)
        Me.FinishPage1.Controls.Add(Me.txtLimit)
        Me.FinishPage1.Controls.Add(Me.chkLimit)
        Me.FinishPage1.Controls.Add(Me.txtClosestN)
        Me.FinishPage1.IsFinishPage = True
        Me.FinishPage1.Name = "FinishPage1"
        Me.FinishPage1.Size = New System.Drawing.Size(357, 359)
        Me.FinishPage1.TabIndex = 4
        Me.FinishPage1.Text = " "
        '
        'GroupBoxProgress
        '
        Me.GroupBoxProgress.Controls.Add(Me.ButtonCancel)
        Me.GroupBoxProgress.Controls.Add(Me.ProgressBar1)
        Me.GroupBoxProgress.Controls.Add(Me.LabelProgress)
        Me.GroupBoxProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxProgress.Location = New System.Drawing.Point(15, 193)
        Me.GroupBoxProgress.Name = "GroupBoxProgress"
        Me.GroupBoxProgress.Size = New System.Drawing.Size(517, 118)
        Me.GroupBoxProgress.TabIndex = 23
        Me.GroupBoxProgress.TabStop = False
        Me.GroupBoxProgress.Text = "Progress"
        Me.GroupBoxProgress.Visible = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ButtonCancel.Location = New System.Drawing.Point(233, 77)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(91, 23)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(4, 48)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(508, 23)
        Me.ProgressBar1.TabIndex = 1
        '
        'LabelProgress
        '
        Me.LabelProgress.Location = New System.Drawing.Point(7, 26)
        Me.LabelProgress.Name = "LabelProgress"
        Me.LabelProgress.Size = New System.Drawing.Size(500, 13)
        Me.LabelProgress.TabIndex = 0
        Me.LabelProgress.Text = "Progress"
        '
        'chkCreateOverlay
        '
        Me.chkCreateOverlay.AutoSize = True
        Me.chkCreateOverlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCreateOverlay.Location = New System.Drawing.Point(19, 72)
        Me.chkCreateOverlay.Name = "chkCreateOverlay"
        Me.chkCreateOverlay.Size = New System.Drawing.Size(190, 17)
        Me.chkCreateOverlay.TabIndex = 21
        Me.chkCreateOverlay.TabStop = False
        Me.chkCreateOverlay.Text = "Create overlay of calculated routes"
        Me.chkCreateOverlay.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmdBrowseFolder)
        Me.GroupBox5.Controls.Add(Me.txtOutputFolder)
        Me.GroupBox5.Controls.Add(Me.chkMultipleFiles)
        Me.GroupBox5.Controls.Add(Me.chkOneFile)
        Me.GroupBox5.Controls.Add(Me.cmdBrowse)
        Me.GroupBox5.Controls.Add(Me.txtOutputFile)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(11, 103)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(517, 72)
        Me.GroupBox5.TabIndex = 22
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Output CSV File(s)"
        '
        'cmdBrowseFolder
        '
        Me.cmdBrowseFolder.Enabled = False
        Me.cmdBrowseFolder.Location = New System.Drawing.Point(445, 41)
        Me.cmdBrowseFolder.Name = "cmdBrowseFolder"
        Me.cmdBrowseFolder.Size = New System.Drawing.Size(59, 23)
        Me.cmdBrowseFolder.TabIndex = 8
        Me.cmdBrowseFolder.TabStop = False
        Me.cmdBrowseFolder.Text = "Browse"
        Me.cmdBrowseFolder.UseVisualStyleBackColor = True
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Enabled = False
        Me.txtOutputFolder.Location = New System.Drawing.Point(163, 43)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(276, 20)
        Me.txtOutputFolder.TabIndex = 4
        Me.txtOutputFolder.TabStop = False
        '
        'chkMultipleFiles
        '
        Me.chkMultipleFiles.AutoSize = True
        Me.chkMultipleFiles.Location = New System.Drawing.Point(8, 45)
        Me.chkMultipleFiles.Name = "chkMultipleFiles"
        Me.chkMultipleFiles.Size = New System.Drawing.Size(132, 17)
        Me.chkMultipleFiles.TabIndex = 7
        Me.chkMultipleFiles.TabStop = False
        Me.chkMultipleFiles.Text = "One file per From point"
        Me.chkMultipleFiles.UseVisualStyleBackColor = True
        '
        'chkOneFile
        '
        Me.chkOneFile.AutoSize = True
        Me.chkOneFile.Checked = True
        Me.chkOneFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOneFile.Location = New System.Drawing.Point(8, 19)
        Me.chkOneFile.Name = "chkOneFile"
        Me.chkOneFile.Size = New System.Drawing.Size(118, 17)
        Me.chkOneFile.TabIndex = 2
        Me.chkOneFile.TabStop = False
        Me.chkOneFile.Text = "All results in one file"
        Me.chkOneFile.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(445, 15)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(59, 23)
        Me.cmdBrowse.TabIndex = 6
        Me.cmdBrowse.TabStop = False
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'txtOutputFile
        '
        Me.txtOutputFile.Location = New System.Drawing.Point(163, 17)
        Me.txtOutputFile.Name = "txtOutputFile"
        Me.txtOutputFile.Size = New System.Drawing.Size(276, 20)
        Me.txtOutputFile.TabIndex = 0
        Me.txtOutputFile.TabStop = False
        '
        'chkClosestN
        '
        Me.chkClosestN.AutoSize = True
        Me.chkClosestN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClosestN.Location = New System.Drawing.Point(19, 45)
        Me.chkClosestN.Name = "chkClosestN"
        Me.chkClosestN.Size = New System.Drawing.Size(208, 17)
        Me.chkClosestN.TabIndex = 19
        Me.chkClosestN.TabStop = False
        Me.chkClosestN.Text = "Process just the geographically closest"
        Me.chkClosestN.UseVisualStyleBackColor = True
        '
        'txtLimit
        '
        Me.txtLimit.Enabled = False
        Me.txtLimit.Location = New System.Drawing.Point(288, 18)
        Me.txtLimit.Name = "txtLimit"
        Me.txtLimit.Size = New System.Drawing.Size(27, 23)
        Me.txtLimit.TabIndex = 18
        Me.txtLimit.TabStop = False
        Me.txtLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkLimit
        '
        Me.chkLimit.AutoSize = True
        Me.chkLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLimit.Location = New System.Drawing.Point(19, 18)
        Me.chkLimit.Name = "chkLimit"
        Me.chkLimit.Size = New System.Drawing.Size(244, 17)
        Me.chkLimit.TabIndex = 17
        Me.chkLimit.TabStop = False
        Me.chkLimit.Text = "Ignore routes where KM between end-points >"
        Me.chkLimit.UseVisualStyleBackColor = True
        '
        'txtClosestN
        '
        Me.txtClosestN.Enabled = False
        Me.txtClosestN.Location = New System.Drawing.Point(288, 45)
        Me.txtClosestN.Name = "txtClosestN"
        Me.txtClosestN.Size = New System.Drawing.Size(27, 23)
        Me.txtClosestN.TabIndex = 20
        Me.txtClosestN.TabStop = False
        Me.txtClosestN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'WizardPageMultiMeasureOption
        '
        Me.WizardPageMultiMeasureOption.Controls.Add(Me.Label17)
        Me.WizardPageMultiMeasureOption.Controls.Add(Me.Label18)
        Me.WizardPageMultiMeasureOption.Controls.Add(Me.Label19)
        Me.WizardPageMultiMeasureOption.Controls.Add(Me.TextBoxMultiSearchLimit)
        Me.WizardPageMultiMeasureOption.Controls.Add(Me.TextBoxMultiSnapRadius)
        Me.WizardPageMultiMeasureOption.Controls.Add(Me.Label16)
        Me.WizardPageMultiMeasureOption.Controls.Add(Me.Label11)
        Me.WizardPageMultiMeasureOption.Controls.Add(Me.GroupBox2)
        Me.WizardPageMultiMeasureOption.Name = "WizardPageMultiMeasureOption"
        Me.WizardPageMultiMeasureOption.NextPage = Me.WizardPageMultiSelectFromOverlay
        Me.WizardPageMultiMeasureOption.Size = New System.Drawing.Size(357, 359)
        Me.WizardPageMultiMeasureOption.TabIndex = 6
        Me.WizardPageMultiMeasureOption.Text = " "
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label17.Location = New System.Drawing.Point(138, 204)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(147, 13)
        Me.Label17.TabIndex = 37
        Me.Label17.Text = "Own units for Own expression"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label18.Location = New System.Drawing.Point(138, 187)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(151, 13)
        Me.Label18.TabIndex = 36
        Me.Label18.Text = "Minutes for Speed expressions"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label19.Location = New System.Drawing.Point(138, 171)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(125, 13)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "KM for Shortest Distance"
        '
        'TextBoxMultiSearchLimit
        '
        Me.TextBoxMultiSearchLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxMultiSearchLimit.Location = New System.Drawing.Point(141, 145)
        Me.TextBoxMultiSearchLimit.Name = "TextBoxMultiSearchLimit"
        Me.TextBoxMultiSearchLimit.Size = New System.Drawing.Size(103, 20)
        Me.TextBoxMultiSearchLimit.TabIndex = 34
        '
        'TextBoxMultiSnapRadius
        '
        Me.TextBoxMultiSnapRadius.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxMultiSnapRadius.Location = New System.Drawing.Point(141, 104)
        Me.TextBoxMultiSnapRadius.Name = "TextBoxMultiSnapRadius"
        Me.TextBoxMultiSnapRadius.Size = New System.Drawing.Size(103, 20)
        Me.TextBoxMultiSnapRadius.TabIndex = 33
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(45, 148)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(61, 13)
        Me.Label16.TabIndex = 32
        Me.Label16.Text = "Search limit"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(45, 107)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 13)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Snap radius (m)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboBoxMultiRouteMeasurementOption)
        Me.GroupBox2.Controls.Add(Me.LabelNoGoArea)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(36, 23)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(287, 68)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Measurement Option"
        '
        'LabelNoGoArea
        '
        Me.LabelNoGoArea.AutoSize = True
        Me.LabelNoGoArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNoGoArea.ForeColor = System.Drawing.Color.Red
        Me.LabelNoGoArea.Location = New System.Drawing.Point(6, 48)
        Me.LabelNoGoArea.Name = "LabelNoGoArea"
        Me.LabelNoGoArea.Size = New System.Drawing.Size(78, 13)
        Me.LabelNoGoArea.TabIndex = 7
        Me.LabelNoGoArea.Text = "NoGo Warning"
        Me.LabelNoGoArea.Visible = False
        '
        'WizardPageMultiSelectFromOverlay
        '
        Me.WizardPageMultiSelectFromOverlay.Controls.Add(Me.GroupBox7)
        Me.WizardPageMultiSelectFromOverlay.Controls.Add(Me.Label14)
        Me.WizardPageMultiSelectFromOverlay.Controls.Add(Me.ComboBoxFromAttribute)
        Me.WizardPageMultiSelectFromOverlay.Controls.Add(Me.Label15)
        Me.WizardPageMultiSelectFromOverlay.Controls.Add(Me.ComboBoxFromOverlay)
        Me.WizardPageMultiSelectFromOverlay.Name = "WizardPageMultiSelectFromOverlay"
        Me.WizardPageMultiSelectFromOverlay.NextPage = Me.WizardPageMultiSelectFromPoints
        Me.WizardPageMultiSelectFromOverlay.Size = New System.Drawing.Size(357, 359)
        Me.WizardPageMultiSelectFromOverlay.TabIndex = 8
        Me.WizardPageMultiSelectFromOverlay.Text = " "
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.RadioButtonMultiFromViewExtent)
        Me.GroupBox7.Controls.Add(Me.RadioButtonMultiFromList)
        Me.GroupBox7.Controls.Add(Me.RadioButtonMultiFromAll)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(16, 158)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(311, 114)
        Me.GroupBox7.TabIndex = 21
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Point selection"
        '
        'RadioButtonMultiFromViewExtent
        '
        Me.RadioButtonMultiFromViewExtent.AutoSize = True
        Me.RadioButtonMultiFromViewExtent.Location = New System.Drawing.Point(19, 42)
        Me.RadioButtonMultiFromViewExtent.Name = "RadioButtonMultiFromViewExtent"
        Me.RadioButtonMultiFromViewExtent.Size = New System.Drawing.Size(226, 17)
        Me.RadioButtonMultiFromViewExtent.TabIndex = 2
        Me.RadioButtonMultiFromViewExtent.TabStop = True
        Me.RadioButtonMultiFromViewExtent.Text = "Select all points in the current map window"
        Me.RadioButtonMultiFromViewExtent.UseVisualStyleBackColor = True
        '
        'RadioButtonMultiFromList
        '
        Me.RadioButtonMultiFromList.AutoSize = True
        Me.RadioButtonMultiFromList.Location = New System.Drawing.Point(19, 65)
        Me.RadioButtonMultiFromList.Name = "RadioButtonMultiFromList"
        Me.RadioButtonMultiFromList.Size = New System.Drawing.Size(133, 17)
        Me.RadioButtonMultiFromList.TabIndex = 1
        Me.RadioButtonMultiFromList.TabStop = True
        Me.RadioButtonMultiFromList.Text = "Select points from a list"
        Me.RadioButtonMultiFromList.UseVisualStyleBackColor = True
        '
        'RadioButtonMultiFromAll
        '
        Me.RadioButtonMultiFromAll.AutoSize = True
        Me.RadioButtonMultiFromAll.Location = New System.Drawing.Point(19, 19)
        Me.RadioButtonMultiFromAll.Name = "RadioButtonMultiFromAll"
        Me.RadioButtonMultiFromAll.Size = New System.Drawing.Size(165, 17)
        Me.RadioButtonMultiFromAll.TabIndex = 0
        Me.RadioButtonMultiFromAll.TabStop = True
        Me.RadioButtonMultiFromAll.Text = "Select all points in the overlay"
        Me.RadioButtonMultiFromAll.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(13, 68)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(72, 13)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Name column"
        '
        'ComboBoxFromAttribute
        '
        Me.ComboBoxFromAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFromAttribute.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFromAttribute.FormattingEnabled = True
        Me.ComboBoxFromAttribute.Location = New System.Drawing.Point(102, 65)
        Me.ComboBoxFromAttribute.Name = "ComboBoxFromAttribute"
        Me.ComboBoxFromAttribute.Size = New System.Drawing.Size(225, 21)
        Me.ComboBoxFromAttribute.TabIndex = 17
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(13, 35)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(43, 13)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "Overlay"
        '
        'ComboBoxFromOverlay
        '
        Me.ComboBoxFromOverlay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFromOverlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFromOverlay.FormattingEnabled = True
        Me.ComboBoxFromOverlay.Location = New System.Drawing.Point(102, 32)
        Me.ComboBoxFromOverlay.Name = "ComboBoxFromOverlay"
        Me.ComboBoxFromOverlay.Size = New System.Drawing.Size(225, 21)
        Me.ComboBoxFromOverlay.TabIndex = 19
        '
        'WizardPageMultiSelectFromPoints
        '
        Me.WizardPageMultiSelectFromPoints.Controls.Add(Me.LabelMultiFromRemove)
        Me.WizardPageMultiSelectFromPoints.Controls.Add(Me.LabelMultiFromAdd)
        Me.WizardPageMultiSelectFromPoints.Controls.Add(Me.ButtonFromRemoveAll)
        Me.WizardPageMultiSelectFromPoints.Controls.Add(Me.ButtonFromRemoveSelected)
        Me.WizardPageMultiSelectFromPoints.Controls.Add(Me.ButtonFromAddSelected)
        Me.WizardPageMultiSelectFromPoints.Controls.Add(Me.ButtonFromAddAll)
        Me.WizardPageMultiSelectFromPoints.Controls.Add(Me.ListBoxFromSelected)
        Me.WizardPageMultiSelectFromPoints.Controls.Add(Me.ListBoxFromAll)
        Me.WizardPageMultiSelectFromPoints.Name = "WizardPageMultiSelectFromPoints"
        Me.WizardPageMultiSelectFromPoints.NextPage = Me.WizardPageMultiSelectToOverlay
        Me.WizardPageMultiSelectFromPoints.Size = New System.Drawing.Size(357, 359)
        Me.WizardPageMultiSelectFromPoints.TabIndex = 7
        Me.WizardPageMultiSelectFromPoints.Text = " "
        '
        'LabelMultiFromRemove
        '
        Me.LabelMultiFromRemove.AutoSize = True
        Me.LabelMultiFromRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMultiFromRemove.Location = New System.Drawing.Point(153, 199)
        Me.LabelMultiFromRemove.Name = "LabelMultiFromRemove"
        Me.LabelMultiFromRemove.Size = New System.Drawing.Size(47, 13)
        Me.LabelMultiFromRemove.TabIndex = 21
        Me.LabelMultiFromRemove.Text = "Remove"
        '
        'LabelMultiFromAdd
        '
        Me.LabelMultiFromAdd.AutoSize = True
        Me.LabelMultiFromAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMultiFromAdd.Location = New System.Drawing.Point(163, 78)
        Me.LabelMultiFromAdd.Name = "LabelMultiFromAdd"
        Me.LabelMultiFromAdd.Size = New System.Drawing.Size(26, 13)
        Me.LabelMultiFromAdd.TabIndex = 20
        Me.LabelMultiFromAdd.Text = "Add"
        '
        'ButtonFromRemoveAll
        '
        Me.ButtonFromRemoveAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonFromRemoveAll.Location = New System.Drawing.Point(149, 247)
        Me.ButtonFromRemoveAll.Name = "ButtonFromRemoveAll"
        Me.ButtonFromRemoveAll.Size = New System.Drawing.Size(59, 24)
        Me.ButtonFromRemoveAll.TabIndex = 19
        Me.ButtonFromRemoveAll.TabStop = False
        Me.ButtonFromRemoveAll.Text = "<< All"
        Me.ButtonFromRemoveAll.UseVisualStyleBackColor = True
        '
        'ButtonFromRemoveSelected
        '
        Me.ButtonFromRemoveSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonFromRemoveSelected.Location = New System.Drawing.Point(149, 217)
        Me.ButtonFromRemoveSelected.Name = "ButtonFromRemoveSelected"
        Me.ButtonFromRemoveSelected.Size = New System.Drawing.Size(59, 24)
        Me.ButtonFromRemoveSelected.TabIndex = 18
        Me.ButtonFromRemoveSelected.TabStop = False
        Me.ButtonFromRemoveSelected.Text = "<<"
        Me.ButtonFromRemoveSelected.UseVisualStyleBackColor = True
        '
        'ButtonFromAddSelected
        '
        Me.ButtonFromAddSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonFromAddSelected.Location = New System.Drawing.Point(149, 126)
        Me.ButtonFromAddSelected.Name = "ButtonFromAddSelected"
        Me.ButtonFromAddSelected.Size = New System.Drawing.Size(59, 24)
        Me.ButtonFromAddSelected.TabIndex = 17
        Me.ButtonFromAddSelected.TabStop = False
        Me.ButtonFromAddSelected.Text = ">>"
        Me.ButtonFromAddSelected.UseVisualStyleBackColor = True
        '
        'ButtonFromAddAll
        '
        Me.ButtonFromAddAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonFromAddAll.Location = New System.Drawing.Point(149, 96)
        Me.ButtonFromAddAll.Name = "ButtonFromAddAll"
        Me.ButtonFromAddAll.Size = New System.Drawing.Size(59, 24)
        Me.ButtonFromAddAll.TabIndex = 16
        Me.ButtonFromAddAll.TabStop = False
        Me.ButtonFromAddAll.Text = "All >>"
        Me.ButtonFromAddAll.UseVisualStyleBackColor = True
        '
        'ListBoxFromSelected
        '
        Me.ListBoxFromSelected.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListBoxFromSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxFromSelected.FormattingEnabled = True
        Me.ListBoxFromSelected.Location = New System.Drawing.Point(214, 20)
        Me.ListBoxFromSelected.Name = "ListBoxFromSelected"
        Me.ListBoxFromSelected.Size = New System.Drawing.Size(126, 316)
        Me.ListBoxFromSelected.Sorted = True
        Me.ListBoxFromSelected.TabIndex = 15
        Me.ListBoxFromSelected.TabStop = False
        '
        'ListBoxFromAll
        '
        Me.ListBoxFromAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListBoxFromAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxFromAll.FormattingEnabled = True
        Me.ListBoxFromAll.Location = New System.Drawing.Point(17, 20)
        Me.ListBoxFromAll.Name = "ListBoxFromAll"
        Me.ListBoxFromAll.Size = New System.Drawing.Size(126, 316)
        Me.ListBoxFromAll.Sorted = True
        Me.ListBoxFromAll.TabIndex = 14
        Me.ListBoxFromAll.TabStop = False
        '
        'WizardPageMultiSelectToOverlay
        '
        Me.WizardPageMultiSelectToOverlay.Controls.Add(Me.GroupBox9)
        Me.WizardPageMultiSelectToOverlay.Controls.Add(Me.Label20)
        Me.WizardPageMultiSelectToOverlay.Controls.Add(Me.ComboBoxToAttribute)
        Me.WizardPageMultiSelectToOverlay.Controls.Add(Me.Label21)
        Me.WizardPageMultiSelectToOverlay.Controls.Add(Me.ComboBoxToOverlay)
        Me.WizardPageMultiSelectToOverlay.Name = "WizardPageMultiSelectToOverlay"
        Me.WizardPageMultiSelectToOverlay.NextPage = Me.WizardPageMultiSelectToPoints
        Me.WizardPageMultiSelectToOverlay.Size = New System.Drawing.Size(357, 359)
        Me.WizardPageMultiSelectToOverlay.TabIndex = 9
        Me.WizardPageMultiSelectToOverlay.Text = " "
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.TextBoxMultiToRadius)
        Me.GroupBox9.Controls.Add(Me.Label24)
        Me.GroupBox9.Controls.Add(Me.RadioButtonMultiToRadius)
        Me.GroupBox9.Controls.Add(Me.RadioButtonMultiToViewExtent)
        Me.GroupBox9.Controls.Add(Me.RadioButtonMultiToList)
        Me.GroupBox9.Controls.Add(Me.RadioButtonMultiToAll)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(23, 171)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(311, 114)
        Me.GroupBox9.TabIndex = 27
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Point selection"
        '
        'TextBoxMultiToRadius
        '
        Me.TextBoxMultiToRadius.Location = New System.Drawing.Point(153, 88)
        Me.TextBoxMultiToRadius.Name = "TextBoxMultiToRadius"
        Me.TextBoxMultiToRadius.Size = New System.Drawing.Size(31, 20)
        Me.TextBoxMultiToRadius.TabIndex = 5
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(190, 91)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(104, 13)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "KM of a FROM point"
        '
        'RadioButtonMultiToRadius
        '
        Me.RadioButtonMultiToRadius.AutoSize = True
        Me.RadioButtonMultiToRadius.Location = New System.Drawing.Point(19, 89)
        Me.RadioButtonMultiToRadius.Name = "RadioButtonMultiToRadius"
        Me.RadioButtonMultiToRadius.Size = New System.Drawing.Size(116, 17)
        Me.RadioButtonMultiToRadius.TabIndex = 3
        Me.RadioButtonMultiToRadius.TabStop = True
        Me.RadioButtonMultiToRadius.Text = "Select points within"
        Me.RadioButtonMultiToRadius.UseVisualStyleBackColor = True
        '
        'RadioButtonMultiToViewExtent
        '
        Me.RadioButtonMultiToViewExtent.AutoSize = True
        Me.RadioButtonMultiToViewExtent.Location = New System.Drawing.Point(19, 42)
        Me.RadioButtonMultiToViewExtent.Name = "RadioButtonMultiToViewExtent"
        Me.RadioButtonMultiToViewExtent.Size = New System.Drawing.Size(226, 17)
        Me.RadioButtonMultiToViewExtent.TabIndex = 2
        Me.RadioButtonMultiToViewExtent.TabStop = True
        Me.RadioButtonMultiToViewExtent.Text = "Select all points in the current map window"
        Me.RadioButtonMultiToViewExtent.UseVisualStyleBackColor = True
        '
        'RadioButtonMultiToList
        '
        Me.RadioButtonMultiToList.AutoSize = True
        Me.RadioButtonMultiToList.Location = New System.Drawing.Point(19, 65)
        Me.RadioButtonMultiToList.Name = "RadioButtonMultiToList"
        Me.RadioButtonMultiToList.Size = New System.Drawing.Size(133, 17)
        Me.RadioButtonMultiToList.TabIndex = 1
        Me.RadioButtonMultiToList.TabStop = True
        Me.RadioButtonMultiToList.Text = "Select points from a list"
        Me.RadioButtonMultiToList.UseVisualStyleBackColor = True
        '
        'RadioButtonMultiToAll
        '
        Me.RadioButtonMultiToAll.AutoSize = True
        Me.RadioButtonMultiToAll.Location = New System.Drawing.Point(19, 19)
        Me.RadioButtonMultiToAll.Name = "RadioButtonMultiToAll"
        Me.RadioButtonMultiToAll.Size = New System.Drawing.Size(165, 17)
        Me.RadioButtonMultiToAll.TabIndex = 0
        Me.RadioButtonMultiToAll.TabStop = True
        Me.RadioButtonMultiToAll.Text = "Select all points in the overlay"
        Me.RadioButtonMultiToAll.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(20, 81)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(72, 13)
        Me.Label20.TabIndex = 24
        Me.Label20.Text = "Name column"
        '
        'ComboBoxToAttribute
        '
        Me.ComboBoxToAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxToAttribute.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxToAttribute.FormattingEnabled = True
        Me.ComboBoxToAttribute.Location = New System.Drawing.Point(109, 78)
        Me.ComboBoxToAttribute.Name = "ComboBoxToAttribute"
        Me.ComboBoxToAttribute.Size = New System.Drawing.Size(225, 21)
        Me.ComboBoxToAttribute.TabIndex = 23
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(20, 48)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(43, 13)
        Me.Label21.TabIndex = 26
        Me.Label21.Text = "Overlay"
        '
        'ComboBoxToOverlay
        '
        Me.ComboBoxToOverlay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxToOverlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxToOverlay.FormattingEnabled = True
        Me.ComboBoxToOverlay.Location = New System.Drawing.Point(109, 45)
        Me.ComboBoxToOverlay.Name = "ComboBoxToOverlay"
        Me.ComboBoxToOverlay.Size = New System.Drawing.Size(225, 21)
        Me.ComboBoxToOverlay.TabIndex = 25
        '
        'WizardPageMultiSelectToPoints
        '
        Me.WizardPageMultiSelectToPoints.Controls.Add(Me.LabelMultiToRemove)
        Me.WizardPageMultiSelectToPoints.Controls.Add(Me.LabelMultiToAdd)
        Me.WizardPageMultiSelectToPoints.Controls.Add(Me.ButtonToRemoveAll)
        Me.WizardPageMultiSelectToPoints.Controls.Add(Me.ButtonToRemoveSelected)
        Me.WizardPageMultiSelectToPoints.Controls.Add(Me.ButtonToAddSelected)
        Me.WizardPageMultiSelectToPoints.Controls.Add(Me.ButtonToAddAll)
        Me.WizardPageMultiSelectToPoints.Controls.Add(Me.ListBoxToSelected)
        Me.WizardPageMultiSelectToPoints.Controls.Add(Me.ListBoxToAll)
        Me.WizardPageMultiSelectToPoints.Name = "WizardPageMultiSelectToPoints"
        Me.WizardPageMultiSelectToPoints.NextPage = Me.FinishPage1
        Me.WizardPageMultiSelectToPoints.Size = New System.Drawing.Size(357, 359)
        Me.WizardPageMultiSelectToPoints.TabIndex = 10
        Me.WizardPageMultiSelectToPoints.Text = " "
        '
        'LabelMultiToRemove
        '
        Me.LabelMultiToRemove.AutoSize = True
        Me.LabelMultiToRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMultiToRemove.Location = New System.Drawing.Point(153, 199)
        Me.LabelMultiToRemove.Name = "LabelMultiToRemove"
        Me.LabelMultiToRemove.Size = New System.Drawing.Size(47, 13)
        Me.LabelMultiToRemove.TabIndex = 29
        Me.LabelMultiToRemove.Text = "Remove"
        '
        'LabelMultiToAdd
        '
        Me.LabelMultiToAdd.AutoSize = True
        Me.LabelMultiToAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMultiToAdd.Location = New System.Drawing.Point(163, 78)
        Me.LabelMultiToAdd.Name = "LabelMultiToAdd"
        Me.LabelMultiToAdd.Size = New System.Drawing.Size(26, 13)
        Me.LabelMultiToAdd.TabIndex = 28
        Me.LabelMultiToAdd.Text = "Add"
        '
        'ButtonToRemoveAll
        '
        Me.ButtonToRemoveAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonToRemoveAll.Location = New System.Drawing.Point(149, 247)
        Me.ButtonToRemoveAll.Name = "ButtonToRemoveAll"
        Me.ButtonToRemoveAll.Size = New System.Drawing.Size(59, 24)
        Me.ButtonToRemoveAll.TabIndex = 27
        Me.ButtonToRemoveAll.TabStop = False
        Me.ButtonToRemoveAll.Text = "<< All"
        Me.ButtonToRemoveAll.UseVisualStyleBackColor = True
        '
        'ButtonToRemoveSelected
        '
        Me.ButtonToRemoveSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonToRemoveSelected.Location = New System.Drawing.Point(149, 217)
        Me.ButtonToRemoveSelected.Name = "ButtonToRemoveSelected"
        Me.ButtonToRemoveSelected.Size = New System.Drawing.Size(59, 24)
        Me.ButtonToRemoveSelected.TabIndex = 26
        Me.ButtonToRemoveSelected.TabStop = False
        Me.ButtonToRemoveSelected.Text = "<<"
        Me.ButtonToRemoveSelected.UseVisualStyleBackColor = True
        '
        'ButtonToAddSelected
        '
        Me.ButtonToAddSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonToAddSelected.Location = New System.Drawing.Point(149, 126)
        Me.ButtonToAddSelected.Name = "ButtonToAddSelected"
        Me.ButtonToAddSelected.Size = New System.Drawing.Size(59, 24)
        Me.ButtonToAddSelected.TabIndex = 25
        Me.ButtonToAddSelected.TabStop = False
        Me.ButtonToAddSelected.Text = ">>"
        Me.ButtonToAddSelected.UseVisualStyleBackColor = True
        '
        'ButtonToAddAll
        '
        Me.ButtonToAddAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonToAddAll.Location = New System.Drawing.Point(149, 96)
        Me.ButtonToAddAll.Name = "ButtonToAddAll"
        Me.ButtonToAddAll.Size = New System.Drawing.Size(59, 24)
        Me.ButtonToAddAll.TabIndex = 24
        Me.ButtonToAddAll.TabStop = False
        Me.ButtonToAddAll.Text = "All >>"
        Me.ButtonToAddAll.UseVisualStyleBackColor = True
        '
        'ListBoxToSelected
        '
        Me.ListBoxToSelected.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListBoxToSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxToSelected.FormattingEnabled = True
        Me.ListBoxToSelected.Location = New System.Drawing.Point(214, 20)
        Me.ListBoxToSelected.Name = "ListBoxToSelected"
        Me.ListBoxToSelected.Size = New System.Drawing.Size(126, 316)
        Me.ListBoxToSelected.Sorted = True
        Me.ListBoxToSelected.TabIndex = 23
        Me.ListBoxToSelected.TabStop = False
        '
        'ListBoxToAll
        '
        Me.ListBoxToAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListBoxToAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxToAll.FormattingEnabled = True
        Me.ListBoxToAll.Location = New System.Drawing.Point(17, 20)
        Me.ListBoxToAll.Name = "ListBoxToAll"
        Me.ListBoxToAll.Size = New System.Drawing.Size(126, 316)
        Me.ListBoxToAll.Sorted = True
        Me.ListBoxToAll.TabIndex = 22
        Me.ListBoxToAll.TabStop = False
        '
        'ComboBoxMultiRouteMeasurementOption
        '
        Me.ComboBoxMultiRouteMeasurementOption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxMultiRouteMeasurementOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMultiRouteMeasurementOption.FormattingEnabled = True
        Me.ComboBoxMultiRouteMeasurementOption.Location = New System.Drawing.Point(10, 19)
        Me.ComboBoxMultiRouteMeasurementOption.Name = "ComboBoxMultiRouteMeasurementOption"
        Me.ComboBoxMultiRouteMeasurementOption.Size = New System.Drawing.Size(269, 21)
        Me.ComboBoxMultiRouteMeasurementOption.TabIndex = 11
        '
        'FormMultiPointRoutingAero
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 512)
        Me.Controls.Add(Me.Wizard1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMultiPointRoutingAero"
        Me.Text = "FormMultiPointRoutingAero"
        CType(Me.Wizard1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageChooseCalculation.ResumeLayout(False)
        Me.WizardPageChooseCalculation.PerformLayout()
        Me.WizardPageMeasSelectOverlays.ResumeLayout(False)
        Me.WizardPageMeasSelectOverlays.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.WizardPageMeasSelectAttributes.ResumeLayout(False)
        Me.grpFrom.ResumeLayout(False)
        Me.grpFrom.PerformLayout()
        Me.grpFromLocation.ResumeLayout(False)
        Me.grpFromLocation.PerformLayout()
        Me.grpTo.ResumeLayout(False)
        Me.grpTo.PerformLayout()
        Me.grpToLocation.ResumeLayout(False)
        Me.grpToLocation.PerformLayout()
        Me.WizardPageMeasSelectPoints.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.FinishPage1.ResumeLayout(False)
        Me.FinishPage1.PerformLayout()
        Me.GroupBoxProgress.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.WizardPageMultiMeasureOption.ResumeLayout(False)
        Me.WizardPageMultiMeasureOption.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.WizardPageMultiSelectFromOverlay.ResumeLayout(False)
        Me.WizardPageMultiSelectFromOverlay.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.WizardPageMultiSelectFromPoints.ResumeLayout(False)
        Me.WizardPageMultiSelectFromPoints.PerformLayout()
        Me.WizardPageMultiSelectToOverlay.ResumeLayout(False)
        Me.WizardPageMultiSelectToOverlay.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.WizardPageMultiSelectToPoints.ResumeLayout(False)
        Me.WizardPageMultiSelectToPoints.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
