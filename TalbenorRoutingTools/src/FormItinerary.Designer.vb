<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormItinerary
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormItinerary))
        Me.WizardControl1 = New AeroWizard.WizardControl()
        Me.WizardPage1 = New AeroWizard.WizardPage()
        Me.CheckBoxTopMost = New System.Windows.Forms.CheckBox()
        Me.LabelSnapRadius = New System.Windows.Forms.Label()
        Me.NumericUpDownSnapRadius = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LabelLocationIdentifiedBy = New System.Windows.Forms.Label()
        Me.ComboBoxLocationsAttribute = New System.Windows.Forms.ComboBox()
        Me.ComboBoxLocationsOverlay = New System.Windows.Forms.ComboBox()
        Me.RadioButtonLocationsOverlay = New System.Windows.Forms.RadioButton()
        Me.RadioButtonLocationsClick = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ButtonClickOnMap = New System.Windows.Forms.Button()
        Me.RadioButtonUseFirstLocation = New System.Windows.Forms.RadioButton()
        Me.LabelClickOnMap = New System.Windows.Forms.Label()
        Me.TextBoxCoordinate = New System.Windows.Forms.TextBox()
        Me.RadioButtonClickOnMap = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCoordinate = New System.Windows.Forms.RadioButton()
        Me.RadioButtonUseSelectedItem = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxMeasurementOption = New System.Windows.Forms.ComboBox()
        Me.LabelNoGoArea = New System.Windows.Forms.Label()
        Me.WizardPage2 = New AeroWizard.WizardPage()
        Me.CheckBoxTopMost2 = New System.Windows.Forms.CheckBox()
        Me.ButtonAddSelectedLocations = New System.Windows.Forms.Button()
        Me.ButtonAddLocationFromList = New System.Windows.Forms.Button()
        Me.ButtonRegerateItineryOverlay = New System.Windows.Forms.Button()
        Me.LabelStartInfo = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabelInfo = New System.Windows.Forms.Label()
        Me.LabelInfoImage = New System.Windows.Forms.Label()
        Me.ButtonRowDelete = New System.Windows.Forms.Button()
        Me.ButtonRowDemote = New System.Windows.Forms.Button()
        Me.ButtonRowPromote = New System.Windows.Forms.Button()
        Me.DataGridViewPositions = New System.Windows.Forms.DataGridView()
        Me.pointNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.routeLocation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pointX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pointY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.WizardPage4 = New AeroWizard.WizardPage()
        Me.GroupBoxPermutations = New System.Windows.Forms.GroupBox()
        Me.LabelCounter = New System.Windows.Forms.Label()
        Me.LabelCurrentBestCostValue = New System.Windows.Forms.Label()
        Me.LabelStartCostValue = New System.Windows.Forms.Label()
        Me.LabelCurrentBestCost = New System.Windows.Forms.Label()
        Me.ButtonPermutations = New System.Windows.Forms.Button()
        Me.LabelStartCost = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ButtonStop = New System.Windows.Forms.Button()
        Me.LabelProgress = New System.Windows.Forms.Label()
        Me.LabelPermutations = New System.Windows.Forms.Label()
        Me.LabelPermutationsIcon = New System.Windows.Forms.Label()
        Me.CheckBoxTopMost3 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxIncludeDirections = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCloseRoute = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonBrowseCsv = New System.Windows.Forms.Button()
        Me.TextBoxCsvFilename = New System.Windows.Forms.TextBox()
        Me.CheckBoxOutputCsv = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDisplayOnMap = New System.Windows.Forms.CheckBox()
        Me.LabelFinishOutput = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPage1.SuspendLayout()
        CType(Me.NumericUpDownSnapRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.WizardPage2.SuspendLayout()
        CType(Me.DataGridViewPositions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPage4.SuspendLayout()
        Me.GroupBoxPermutations.SuspendLayout()
        Me.SuspendLayout()
        '
        'WizardControl1
        '
        Me.WizardControl1.Location = New System.Drawing.Point(0, 0)
        Me.WizardControl1.Name = "WizardControl1"
        '
        '
        '
        Me.WizardControl1.Pages.Add(Me.WizardPage1)
        Me.WizardControl1.Pages.Add(Me.WizardPage2)
        Me.WizardControl1.Pages.Add(Me.WizardPage4)
        Me.WizardControl1.Size = New System.Drawing.Size(445, 583)
        Me.WizardControl1.TabIndex = 0
        '
        'WizardPage1
        '
        Me.WizardPage1.Controls.Add(Me.CheckBoxTopMost)
        Me.WizardPage1.Controls.Add(Me.LabelSnapRadius)
        Me.WizardPage1.Controls.Add(Me.NumericUpDownSnapRadius)
        Me.WizardPage1.Controls.Add(Me.GroupBox3)
        Me.WizardPage1.Controls.Add(Me.GroupBox1)
        Me.WizardPage1.Controls.Add(Me.GroupBox2)
        Me.WizardPage1.Name = "WizardPage1"
        Me.WizardPage1.NextPage = Me.WizardPage2
        Me.WizardPage1.Size = New System.Drawing.Size(398, 430)
        Me.WizardPage1.TabIndex = 0
        Me.WizardPage1.Text = " "
        '
        'CheckBoxTopMost
        '
        Me.CheckBoxTopMost.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxTopMost.AutoSize = True
        Me.CheckBoxTopMost.Location = New System.Drawing.Point(304, 408)
        Me.CheckBoxTopMost.Name = "CheckBoxTopMost"
        Me.CheckBoxTopMost.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CheckBoxTopMost.Size = New System.Drawing.Size(90, 19)
        Me.CheckBoxTopMost.TabIndex = 36
        Me.CheckBoxTopMost.Text = "Keep on top"
        Me.CheckBoxTopMost.UseVisualStyleBackColor = True
        '
        'LabelSnapRadius
        '
        Me.LabelSnapRadius.AutoSize = True
        Me.LabelSnapRadius.Location = New System.Drawing.Point(31, 247)
        Me.LabelSnapRadius.Name = "LabelSnapRadius"
        Me.LabelSnapRadius.Size = New System.Drawing.Size(158, 15)
        Me.LabelSnapRadius.TabIndex = 35
        Me.LabelSnapRadius.Text = "Maximum snap distance (m)"
        '
        'NumericUpDownSnapRadius
        '
        Me.NumericUpDownSnapRadius.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDownSnapRadius.Location = New System.Drawing.Point(195, 245)
        Me.NumericUpDownSnapRadius.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumericUpDownSnapRadius.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownSnapRadius.Name = "NumericUpDownSnapRadius"
        Me.NumericUpDownSnapRadius.Size = New System.Drawing.Size(67, 23)
        Me.NumericUpDownSnapRadius.TabIndex = 34
        Me.NumericUpDownSnapRadius.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LabelLocationIdentifiedBy)
        Me.GroupBox3.Controls.Add(Me.ComboBoxLocationsAttribute)
        Me.GroupBox3.Controls.Add(Me.ComboBoxLocationsOverlay)
        Me.GroupBox3.Controls.Add(Me.RadioButtonLocationsOverlay)
        Me.GroupBox3.Controls.Add(Me.RadioButtonLocationsClick)
        Me.GroupBox3.Location = New System.Drawing.Point(25, 130)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(327, 106)
        Me.GroupBox3.TabIndex = 33
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Route locations"
        '
        'LabelLocationIdentifiedBy
        '
        Me.LabelLocationIdentifiedBy.AutoSize = True
        Me.LabelLocationIdentifiedBy.Enabled = False
        Me.LabelLocationIdentifiedBy.Location = New System.Drawing.Point(85, 77)
        Me.LabelLocationIdentifiedBy.Name = "LabelLocationIdentifiedBy"
        Me.LabelLocationIdentifiedBy.Size = New System.Drawing.Size(73, 15)
        Me.LabelLocationIdentifiedBy.TabIndex = 4
        Me.LabelLocationIdentifiedBy.Text = "identified by"
        '
        'ComboBoxLocationsAttribute
        '
        Me.ComboBoxLocationsAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocationsAttribute.Enabled = False
        Me.ComboBoxLocationsAttribute.FormattingEnabled = True
        Me.ComboBoxLocationsAttribute.Location = New System.Drawing.Point(164, 74)
        Me.ComboBoxLocationsAttribute.Name = "ComboBoxLocationsAttribute"
        Me.ComboBoxLocationsAttribute.Size = New System.Drawing.Size(157, 23)
        Me.ComboBoxLocationsAttribute.TabIndex = 3
        '
        'ComboBoxLocationsOverlay
        '
        Me.ComboBoxLocationsOverlay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocationsOverlay.Enabled = False
        Me.ComboBoxLocationsOverlay.FormattingEnabled = True
        Me.ComboBoxLocationsOverlay.Location = New System.Drawing.Point(164, 45)
        Me.ComboBoxLocationsOverlay.Name = "ComboBoxLocationsOverlay"
        Me.ComboBoxLocationsOverlay.Size = New System.Drawing.Size(157, 23)
        Me.ComboBoxLocationsOverlay.TabIndex = 2
        '
        'RadioButtonLocationsOverlay
        '
        Me.RadioButtonLocationsOverlay.AutoSize = True
        Me.RadioButtonLocationsOverlay.Location = New System.Drawing.Point(21, 48)
        Me.RadioButtonLocationsOverlay.Name = "RadioButtonLocationsOverlay"
        Me.RadioButtonLocationsOverlay.Size = New System.Drawing.Size(136, 19)
        Me.RadioButtonLocationsOverlay.TabIndex = 1
        Me.RadioButtonLocationsOverlay.TabStop = True
        Me.RadioButtonLocationsOverlay.Text = "Select locations from"
        Me.RadioButtonLocationsOverlay.UseVisualStyleBackColor = True
        '
        'RadioButtonLocationsClick
        '
        Me.RadioButtonLocationsClick.AutoSize = True
        Me.RadioButtonLocationsClick.Location = New System.Drawing.Point(21, 23)
        Me.RadioButtonLocationsClick.Name = "RadioButtonLocationsClick"
        Me.RadioButtonLocationsClick.Size = New System.Drawing.Size(146, 19)
        Me.RadioButtonLocationsClick.TabIndex = 0
        Me.RadioButtonLocationsClick.TabStop = True
        Me.RadioButtonLocationsClick.Text = "Click positions on map"
        Me.RadioButtonLocationsClick.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ButtonClickOnMap)
        Me.GroupBox1.Controls.Add(Me.RadioButtonUseFirstLocation)
        Me.GroupBox1.Controls.Add(Me.LabelClickOnMap)
        Me.GroupBox1.Controls.Add(Me.TextBoxCoordinate)
        Me.GroupBox1.Controls.Add(Me.RadioButtonClickOnMap)
        Me.GroupBox1.Controls.Add(Me.RadioButtonCoordinate)
        Me.GroupBox1.Controls.Add(Me.RadioButtonUseSelectedItem)
        Me.GroupBox1.Location = New System.Drawing.Point(25, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(327, 123)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Start position"
        '
        'ButtonClickOnMap
        '
        Me.ButtonClickOnMap.Enabled = False
        Me.ButtonClickOnMap.Image = My.Resources.Resources.cursor
        Me.ButtonClickOnMap.Location = New System.Drawing.Point(164, 71)
        Me.ButtonClickOnMap.Name = "ButtonClickOnMap"
        Me.ButtonClickOnMap.Size = New System.Drawing.Size(21, 21)
        Me.ButtonClickOnMap.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.ButtonClickOnMap, "Click this button and then click on the map")
        Me.ButtonClickOnMap.UseVisualStyleBackColor = True
        '
        'RadioButtonUseFirstLocation
        '
        Me.RadioButtonUseFirstLocation.AutoSize = True
        Me.RadioButtonUseFirstLocation.Location = New System.Drawing.Point(21, 97)
        Me.RadioButtonUseFirstLocation.Name = "RadioButtonUseFirstLocation"
        Me.RadioButtonUseFirstLocation.Size = New System.Drawing.Size(231, 19)
        Me.RadioButtonUseFirstLocation.TabIndex = 5
        Me.RadioButtonUseFirstLocation.TabStop = True
        Me.RadioButtonUseFirstLocation.Text = "Use first location in list (on next screen)"
        Me.RadioButtonUseFirstLocation.UseVisualStyleBackColor = True
        '
        'LabelClickOnMap
        '
        Me.LabelClickOnMap.AutoSize = True
        Me.LabelClickOnMap.Enabled = False
        Me.LabelClickOnMap.Location = New System.Drawing.Point(191, 74)
        Me.LabelClickOnMap.Name = "LabelClickOnMap"
        Me.LabelClickOnMap.Size = New System.Drawing.Size(123, 15)
        Me.LabelClickOnMap.TabIndex = 4
        Me.LabelClickOnMap.Text = "(no position snapped)"
        '
        'TextBoxCoordinate
        '
        Me.TextBoxCoordinate.Enabled = False
        Me.TextBoxCoordinate.Location = New System.Drawing.Point(164, 46)
        Me.TextBoxCoordinate.Name = "TextBoxCoordinate"
        Me.TextBoxCoordinate.Size = New System.Drawing.Size(157, 23)
        Me.TextBoxCoordinate.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.TextBoxCoordinate, "Right-click Paste to paste into this box")
        '
        'RadioButtonClickOnMap
        '
        Me.RadioButtonClickOnMap.AutoSize = True
        Me.RadioButtonClickOnMap.Location = New System.Drawing.Point(21, 72)
        Me.RadioButtonClickOnMap.Name = "RadioButtonClickOnMap"
        Me.RadioButtonClickOnMap.Size = New System.Drawing.Size(95, 19)
        Me.RadioButtonClickOnMap.TabIndex = 2
        Me.RadioButtonClickOnMap.TabStop = True
        Me.RadioButtonClickOnMap.Text = "Click on map"
        Me.RadioButtonClickOnMap.UseVisualStyleBackColor = True
        '
        'RadioButtonCoordinate
        '
        Me.RadioButtonCoordinate.AutoSize = True
        Me.RadioButtonCoordinate.Location = New System.Drawing.Point(21, 47)
        Me.RadioButtonCoordinate.Name = "RadioButtonCoordinate"
        Me.RadioButtonCoordinate.Size = New System.Drawing.Size(117, 19)
        Me.RadioButtonCoordinate.TabIndex = 1
        Me.RadioButtonCoordinate.TabStop = True
        Me.RadioButtonCoordinate.Text = "Enter co-ordinate"
        Me.RadioButtonCoordinate.UseVisualStyleBackColor = True
        '
        'RadioButtonUseSelectedItem
        '
        Me.RadioButtonUseSelectedItem.AutoSize = True
        Me.RadioButtonUseSelectedItem.Location = New System.Drawing.Point(21, 22)
        Me.RadioButtonUseSelectedItem.Name = "RadioButtonUseSelectedItem"
        Me.RadioButtonUseSelectedItem.Size = New System.Drawing.Size(117, 19)
        Me.RadioButtonUseSelectedItem.TabIndex = 0
        Me.RadioButtonUseSelectedItem.TabStop = True
        Me.RadioButtonUseSelectedItem.Text = "Use selected item"
        Me.RadioButtonUseSelectedItem.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboBoxMeasurementOption)
        Me.GroupBox2.Controls.Add(Me.LabelNoGoArea)
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(25, 278)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 68)
        Me.GroupBox2.TabIndex = 31
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Measurement Option"
        '
        'ComboBoxMeasurementOption
        '
        Me.ComboBoxMeasurementOption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxMeasurementOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMeasurementOption.FormattingEnabled = True
        Me.ComboBoxMeasurementOption.Location = New System.Drawing.Point(6, 20)
        Me.ComboBoxMeasurementOption.Name = "ComboBoxMeasurementOption"
        Me.ComboBoxMeasurementOption.Size = New System.Drawing.Size(308, 23)
        Me.ComboBoxMeasurementOption.TabIndex = 8
        '
        'LabelNoGoArea
        '
        Me.LabelNoGoArea.AutoSize = True
        Me.LabelNoGoArea.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNoGoArea.ForeColor = System.Drawing.Color.Red
        Me.LabelNoGoArea.Location = New System.Drawing.Point(6, 48)
        Me.LabelNoGoArea.Name = "LabelNoGoArea"
        Me.LabelNoGoArea.Size = New System.Drawing.Size(89, 15)
        Me.LabelNoGoArea.TabIndex = 7
        Me.LabelNoGoArea.Text = "NoGo Warning"
        Me.LabelNoGoArea.Visible = False
        '
        'WizardPage2
        '
        Me.WizardPage2.Controls.Add(Me.CheckBoxTopMost2)
        Me.WizardPage2.Controls.Add(Me.ButtonAddSelectedLocations)
        Me.WizardPage2.Controls.Add(Me.ButtonAddLocationFromList)
        Me.WizardPage2.Controls.Add(Me.ButtonRegerateItineryOverlay)
        Me.WizardPage2.Controls.Add(Me.LabelStartInfo)
        Me.WizardPage2.Controls.Add(Me.Label3)
        Me.WizardPage2.Controls.Add(Me.LabelInfo)
        Me.WizardPage2.Controls.Add(Me.LabelInfoImage)
        Me.WizardPage2.Controls.Add(Me.ButtonRowDelete)
        Me.WizardPage2.Controls.Add(Me.ButtonRowDemote)
        Me.WizardPage2.Controls.Add(Me.ButtonRowPromote)
        Me.WizardPage2.Controls.Add(Me.DataGridViewPositions)
        Me.WizardPage2.Name = "WizardPage2"
        Me.WizardPage2.NextPage = Me.WizardPage4
        Me.WizardPage2.Size = New System.Drawing.Size(398, 430)
        Me.WizardPage2.TabIndex = 1
        Me.WizardPage2.Text = " "
        '
        'CheckBoxTopMost2
        '
        Me.CheckBoxTopMost2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxTopMost2.AutoSize = True
        Me.CheckBoxTopMost2.Location = New System.Drawing.Point(305, 413)
        Me.CheckBoxTopMost2.Name = "CheckBoxTopMost2"
        Me.CheckBoxTopMost2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CheckBoxTopMost2.Size = New System.Drawing.Size(90, 19)
        Me.CheckBoxTopMost2.TabIndex = 37
        Me.CheckBoxTopMost2.Text = "Keep on top"
        Me.CheckBoxTopMost2.UseVisualStyleBackColor = True
        '
        'ButtonAddSelectedLocations
        '
        Me.ButtonAddSelectedLocations.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddSelectedLocations.Location = New System.Drawing.Point(212, 331)
        Me.ButtonAddSelectedLocations.Name = "ButtonAddSelectedLocations"
        Me.ButtonAddSelectedLocations.Size = New System.Drawing.Size(151, 26)
        Me.ButtonAddSelectedLocations.TabIndex = 10
        Me.ButtonAddSelectedLocations.Text = "Add selected locations"
        Me.ToolTip1.SetToolTip(Me.ButtonAddSelectedLocations, "Adds locations which were selected when Itinerary was initiated")
        Me.ButtonAddSelectedLocations.UseVisualStyleBackColor = True
        Me.ButtonAddSelectedLocations.Visible = False
        '
        'ButtonAddLocationFromList
        '
        Me.ButtonAddLocationFromList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAddLocationFromList.Location = New System.Drawing.Point(212, 299)
        Me.ButtonAddLocationFromList.Name = "ButtonAddLocationFromList"
        Me.ButtonAddLocationFromList.Size = New System.Drawing.Size(151, 26)
        Me.ButtonAddLocationFromList.TabIndex = 9
        Me.ButtonAddLocationFromList.Text = "Add locations from a list"
        Me.ToolTip1.SetToolTip(Me.ButtonAddLocationFromList, "Choose from all locations in an overlay")
        Me.ButtonAddLocationFromList.UseVisualStyleBackColor = True
        Me.ButtonAddLocationFromList.Visible = False
        '
        'ButtonRegerateItineryOverlay
        '
        Me.ButtonRegerateItineryOverlay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonRegerateItineryOverlay.Image = CType(resources.GetObject("ButtonRegerateItineryOverlay.Image"), System.Drawing.Image)
        Me.ButtonRegerateItineryOverlay.Location = New System.Drawing.Point(369, 299)
        Me.ButtonRegerateItineryOverlay.Name = "ButtonRegerateItineryOverlay"
        Me.ButtonRegerateItineryOverlay.Size = New System.Drawing.Size(26, 26)
        Me.ButtonRegerateItineryOverlay.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.ButtonRegerateItineryOverlay, "Regenerate itinerary overlay")
        Me.ButtonRegerateItineryOverlay.UseVisualStyleBackColor = True
        '
        'LabelStartInfo
        '
        Me.LabelStartInfo.AutoSize = True
        Me.LabelStartInfo.Location = New System.Drawing.Point(48, 7)
        Me.LabelStartInfo.Name = "LabelStartInfo"
        Me.LabelStartInfo.Size = New System.Drawing.Size(52, 15)
        Me.LabelStartInfo.TabIndex = 7
        Me.LabelStartInfo.Text = "StartInfo"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Start:"
        '
        'LabelInfo
        '
        Me.LabelInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelInfo.Location = New System.Drawing.Point(45, 359)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(350, 49)
        Me.LabelInfo.TabIndex = 5
        Me.LabelInfo.Text = "Every click on the map will add a new point to the itinerary"
        Me.LabelInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelInfoImage
        '
        Me.LabelInfoImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelInfoImage.Image = My.Resources.Resources.info
        Me.LabelInfoImage.Location = New System.Drawing.Point(3, 365)
        Me.LabelInfoImage.Name = "LabelInfoImage"
        Me.LabelInfoImage.Size = New System.Drawing.Size(36, 36)
        Me.LabelInfoImage.TabIndex = 4
        '
        'ButtonRowDelete
        '
        Me.ButtonRowDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRowDelete.Enabled = False
        Me.ButtonRowDelete.Font = New System.Drawing.Font("Segoe UI Symbol", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonRowDelete.Location = New System.Drawing.Point(66, 299)
        Me.ButtonRowDelete.Name = "ButtonRowDelete"
        Me.ButtonRowDelete.Size = New System.Drawing.Size(23, 23)
        Me.ButtonRowDelete.TabIndex = 3
        Me.ButtonRowDelete.Text = "❌"
        Me.ToolTip1.SetToolTip(Me.ButtonRowDelete, "Delete row")
        Me.ButtonRowDelete.UseVisualStyleBackColor = True
        '
        'ButtonRowDemote
        '
        Me.ButtonRowDemote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRowDemote.Enabled = False
        Me.ButtonRowDemote.Location = New System.Drawing.Point(37, 299)
        Me.ButtonRowDemote.Name = "ButtonRowDemote"
        Me.ButtonRowDemote.Size = New System.Drawing.Size(23, 23)
        Me.ButtonRowDemote.TabIndex = 2
        Me.ButtonRowDemote.Text = "▼"
        Me.ToolTip1.SetToolTip(Me.ButtonRowDemote, "Demote row")
        Me.ButtonRowDemote.UseVisualStyleBackColor = True
        '
        'ButtonRowPromote
        '
        Me.ButtonRowPromote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonRowPromote.Enabled = False
        Me.ButtonRowPromote.Location = New System.Drawing.Point(8, 299)
        Me.ButtonRowPromote.Name = "ButtonRowPromote"
        Me.ButtonRowPromote.Size = New System.Drawing.Size(23, 23)
        Me.ButtonRowPromote.TabIndex = 1
        Me.ButtonRowPromote.Text = "▲"
        Me.ToolTip1.SetToolTip(Me.ButtonRowPromote, "Promote row")
        Me.ButtonRowPromote.UseVisualStyleBackColor = True
        '
        'DataGridViewPositions
        '
        Me.DataGridViewPositions.AllowUserToAddRows = False
        Me.DataGridViewPositions.AllowUserToDeleteRows = False
        Me.DataGridViewPositions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewPositions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewPositions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.pointNumber, Me.routeLocation, Me.pointX, Me.pointY})
        Me.DataGridViewPositions.Location = New System.Drawing.Point(6, 31)
        Me.DataGridViewPositions.MultiSelect = False
        Me.DataGridViewPositions.Name = "DataGridViewPositions"
        Me.DataGridViewPositions.RowHeadersVisible = False
        Me.DataGridViewPositions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewPositions.Size = New System.Drawing.Size(392, 263)
        Me.DataGridViewPositions.TabIndex = 0
        '
        'pointNumber
        '
        Me.pointNumber.HeaderText = "Order"
        Me.pointNumber.Name = "pointNumber"
        Me.pointNumber.ReadOnly = True
        '
        'routeLocation
        '
        Me.routeLocation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.routeLocation.HeaderText = "Location"
        Me.routeLocation.Name = "routeLocation"
        Me.routeLocation.ReadOnly = True
        '
        'pointX
        '
        Me.pointX.HeaderText = "Easting"
        Me.pointX.Name = "pointX"
        Me.pointX.ReadOnly = True
        Me.pointX.Visible = False
        '
        'pointY
        '
        Me.pointY.HeaderText = "Northing"
        Me.pointY.Name = "pointY"
        Me.pointY.ReadOnly = True
        Me.pointY.Visible = False
        '
        'WizardPage4
        '
        Me.WizardPage4.Controls.Add(Me.GroupBoxPermutations)
        Me.WizardPage4.Controls.Add(Me.CheckBoxTopMost3)
        Me.WizardPage4.Controls.Add(Me.CheckBoxIncludeDirections)
        Me.WizardPage4.Controls.Add(Me.CheckBoxCloseRoute)
        Me.WizardPage4.Controls.Add(Me.Label2)
        Me.WizardPage4.Controls.Add(Me.ButtonBrowseCsv)
        Me.WizardPage4.Controls.Add(Me.TextBoxCsvFilename)
        Me.WizardPage4.Controls.Add(Me.CheckBoxOutputCsv)
        Me.WizardPage4.Controls.Add(Me.CheckBoxDisplayOnMap)
        Me.WizardPage4.Controls.Add(Me.LabelFinishOutput)
        Me.WizardPage4.IsFinishPage = True
        Me.WizardPage4.Name = "WizardPage4"
        Me.WizardPage4.Size = New System.Drawing.Size(398, 430)
        Me.WizardPage4.TabIndex = 3
        Me.WizardPage4.Text = " "
        '
        'GroupBoxPermutations
        '
        Me.GroupBoxPermutations.Controls.Add(Me.LabelCounter)
        Me.GroupBoxPermutations.Controls.Add(Me.LabelCurrentBestCostValue)
        Me.GroupBoxPermutations.Controls.Add(Me.LabelStartCostValue)
        Me.GroupBoxPermutations.Controls.Add(Me.LabelCurrentBestCost)
        Me.GroupBoxPermutations.Controls.Add(Me.ButtonPermutations)
        Me.GroupBoxPermutations.Controls.Add(Me.LabelStartCost)
        Me.GroupBoxPermutations.Controls.Add(Me.Label4)
        Me.GroupBoxPermutations.Controls.Add(Me.ButtonStop)
        Me.GroupBoxPermutations.Controls.Add(Me.LabelProgress)
        Me.GroupBoxPermutations.Controls.Add(Me.LabelPermutations)
        Me.GroupBoxPermutations.Controls.Add(Me.LabelPermutationsIcon)
        Me.GroupBoxPermutations.Location = New System.Drawing.Point(13, 61)
        Me.GroupBoxPermutations.Name = "GroupBoxPermutations"
        Me.GroupBoxPermutations.Size = New System.Drawing.Size(382, 136)
        Me.GroupBoxPermutations.TabIndex = 40
        Me.GroupBoxPermutations.TabStop = False
        Me.GroupBoxPermutations.Text = "Calculate optimum route"
        '
        'LabelCounter
        '
        Me.LabelCounter.Location = New System.Drawing.Point(240, 118)
        Me.LabelCounter.Name = "LabelCounter"
        Me.LabelCounter.Size = New System.Drawing.Size(132, 18)
        Me.LabelCounter.TabIndex = 18
        Me.LabelCounter.Text = "000"
        Me.LabelCounter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelCurrentBestCostValue
        '
        Me.LabelCurrentBestCostValue.AutoSize = True
        Me.LabelCurrentBestCostValue.Location = New System.Drawing.Point(145, 111)
        Me.LabelCurrentBestCostValue.Name = "LabelCurrentBestCostValue"
        Me.LabelCurrentBestCostValue.Size = New System.Drawing.Size(17, 15)
        Me.LabelCurrentBestCostValue.TabIndex = 17
        Me.LabelCurrentBestCostValue.Text = "--"
        Me.LabelCurrentBestCostValue.Visible = False
        '
        'LabelStartCostValue
        '
        Me.LabelStartCostValue.AutoSize = True
        Me.LabelStartCostValue.Location = New System.Drawing.Point(145, 91)
        Me.LabelStartCostValue.Name = "LabelStartCostValue"
        Me.LabelStartCostValue.Size = New System.Drawing.Size(17, 15)
        Me.LabelStartCostValue.TabIndex = 16
        Me.LabelStartCostValue.Text = "--"
        Me.LabelStartCostValue.Visible = False
        '
        'LabelCurrentBestCost
        '
        Me.LabelCurrentBestCost.AutoSize = True
        Me.LabelCurrentBestCost.Location = New System.Drawing.Point(59, 111)
        Me.LabelCurrentBestCost.Name = "LabelCurrentBestCost"
        Me.LabelCurrentBestCost.Size = New System.Drawing.Size(75, 15)
        Me.LabelCurrentBestCost.TabIndex = 15
        Me.LabelCurrentBestCost.Text = "Current best:"
        Me.LabelCurrentBestCost.Visible = False
        '
        'ButtonPermutations
        '
        Me.ButtonPermutations.Location = New System.Drawing.Point(307, 35)
        Me.ButtonPermutations.Name = "ButtonPermutations"
        Me.ButtonPermutations.Size = New System.Drawing.Size(65, 23)
        Me.ButtonPermutations.TabIndex = 8
        Me.ButtonPermutations.Text = "Calculate"
        Me.ButtonPermutations.UseVisualStyleBackColor = True
        '
        'LabelStartCost
        '
        Me.LabelStartCost.AutoSize = True
        Me.LabelStartCost.Location = New System.Drawing.Point(59, 91)
        Me.LabelStartCost.Name = "LabelStartCost"
        Me.LabelStartCost.Size = New System.Drawing.Size(64, 15)
        Me.LabelStartCost.TabIndex = 14
        Me.LabelStartCost.Text = "Initial cost:"
        Me.LabelStartCost.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(103, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(195, 15)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Calculate optimal order for itinerary"
        '
        'ButtonStop
        '
        Me.ButtonStop.Location = New System.Drawing.Point(307, 94)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(65, 23)
        Me.ButtonStop.TabIndex = 13
        Me.ButtonStop.Text = "Stop"
        Me.ButtonStop.UseVisualStyleBackColor = True
        Me.ButtonStop.Visible = False
        '
        'LabelProgress
        '
        Me.LabelProgress.Location = New System.Drawing.Point(56, 59)
        Me.LabelProgress.Name = "LabelProgress"
        Me.LabelProgress.Size = New System.Drawing.Size(316, 29)
        Me.LabelProgress.TabIndex = 10
        Me.LabelProgress.Text = "Progress"
        Me.LabelProgress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelProgress.Visible = False
        '
        'LabelPermutations
        '
        Me.LabelPermutations.AutoSize = True
        Me.LabelPermutations.Location = New System.Drawing.Point(13, 21)
        Me.LabelPermutations.Name = "LabelPermutations"
        Me.LabelPermutations.Size = New System.Drawing.Size(113, 15)
        Me.LabelPermutations.TabIndex = 12
        Me.LabelPermutations.Text = "There are N routes..."
        '
        'LabelPermutationsIcon
        '
        Me.LabelPermutationsIcon.Image = My.Resources.Resources.info
        Me.LabelPermutationsIcon.Location = New System.Drawing.Point(14, 55)
        Me.LabelPermutationsIcon.Name = "LabelPermutationsIcon"
        Me.LabelPermutationsIcon.Size = New System.Drawing.Size(36, 36)
        Me.LabelPermutationsIcon.TabIndex = 11
        Me.LabelPermutationsIcon.Visible = False
        '
        'CheckBoxTopMost3
        '
        Me.CheckBoxTopMost3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxTopMost3.AutoSize = True
        Me.CheckBoxTopMost3.Location = New System.Drawing.Point(305, 413)
        Me.CheckBoxTopMost3.Name = "CheckBoxTopMost3"
        Me.CheckBoxTopMost3.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CheckBoxTopMost3.Size = New System.Drawing.Size(90, 19)
        Me.CheckBoxTopMost3.TabIndex = 38
        Me.CheckBoxTopMost3.Text = "Keep on top"
        Me.CheckBoxTopMost3.UseVisualStyleBackColor = True
        '
        'CheckBoxIncludeDirections
        '
        Me.CheckBoxIncludeDirections.AutoSize = True
        Me.CheckBoxIncludeDirections.Enabled = False
        Me.CheckBoxIncludeDirections.Location = New System.Drawing.Point(49, 324)
        Me.CheckBoxIncludeDirections.Name = "CheckBoxIncludeDirections"
        Me.CheckBoxIncludeDirections.Size = New System.Drawing.Size(120, 19)
        Me.CheckBoxIncludeDirections.TabIndex = 7
        Me.CheckBoxIncludeDirections.Text = "Include directions"
        Me.CheckBoxIncludeDirections.UseVisualStyleBackColor = True
        '
        'CheckBoxCloseRoute
        '
        Me.CheckBoxCloseRoute.AutoSize = True
        Me.CheckBoxCloseRoute.Location = New System.Drawing.Point(28, 25)
        Me.CheckBoxCloseRoute.Name = "CheckBoxCloseRoute"
        Me.CheckBoxCloseRoute.Size = New System.Drawing.Size(202, 19)
        Me.CheckBoxCloseRoute.TabIndex = 6
        Me.CheckBoxCloseRoute.Text = "Close route back to starting point"
        Me.CheckBoxCloseRoute.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Route options"
        '
        'ButtonBrowseCsv
        '
        Me.ButtonBrowseCsv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowseCsv.Enabled = False
        Me.ButtonBrowseCsv.Location = New System.Drawing.Point(320, 294)
        Me.ButtonBrowseCsv.Name = "ButtonBrowseCsv"
        Me.ButtonBrowseCsv.Size = New System.Drawing.Size(65, 23)
        Me.ButtonBrowseCsv.TabIndex = 4
        Me.ButtonBrowseCsv.Text = "Browse"
        Me.ButtonBrowseCsv.UseVisualStyleBackColor = True
        '
        'TextBoxCsvFilename
        '
        Me.TextBoxCsvFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxCsvFilename.Enabled = False
        Me.TextBoxCsvFilename.Location = New System.Drawing.Point(49, 295)
        Me.TextBoxCsvFilename.Name = "TextBoxCsvFilename"
        Me.TextBoxCsvFilename.Size = New System.Drawing.Size(262, 23)
        Me.TextBoxCsvFilename.TabIndex = 3
        '
        'CheckBoxOutputCsv
        '
        Me.CheckBoxOutputCsv.AutoSize = True
        Me.CheckBoxOutputCsv.Location = New System.Drawing.Point(28, 270)
        Me.CheckBoxOutputCsv.Name = "CheckBoxOutputCsv"
        Me.CheckBoxOutputCsv.Size = New System.Drawing.Size(133, 19)
        Me.CheckBoxOutputCsv.TabIndex = 2
        Me.CheckBoxOutputCsv.Text = "Output route to CSV"
        Me.CheckBoxOutputCsv.UseVisualStyleBackColor = True
        '
        'CheckBoxDisplayOnMap
        '
        Me.CheckBoxDisplayOnMap.AutoSize = True
        Me.CheckBoxDisplayOnMap.Location = New System.Drawing.Point(28, 244)
        Me.CheckBoxDisplayOnMap.Name = "CheckBoxDisplayOnMap"
        Me.CheckBoxDisplayOnMap.Size = New System.Drawing.Size(139, 19)
        Me.CheckBoxDisplayOnMap.TabIndex = 1
        Me.CheckBoxDisplayOnMap.Text = "Display route on map"
        Me.CheckBoxDisplayOnMap.UseVisualStyleBackColor = True
        '
        'LabelFinishOutput
        '
        Me.LabelFinishOutput.AutoSize = True
        Me.LabelFinishOutput.Location = New System.Drawing.Point(25, 215)
        Me.LabelFinishOutput.Name = "LabelFinishOutput"
        Me.LabelFinishOutput.Size = New System.Drawing.Size(45, 15)
        Me.LabelFinishOutput.TabIndex = 0
        Me.LabelFinishOutput.Text = "Output"
        '
        'FormItinerary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 583)
        Me.Controls.Add(Me.WizardControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormItinerary"
        Me.Text = "FormItinerary"
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPage1.ResumeLayout(False)
        Me.WizardPage1.PerformLayout()
        CType(Me.NumericUpDownSnapRadius, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.WizardPage2.ResumeLayout(False)
        Me.WizardPage2.PerformLayout()
        CType(Me.DataGridViewPositions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPage4.ResumeLayout(False)
        Me.WizardPage4.PerformLayout()
        Me.GroupBoxPermutations.ResumeLayout(False)
        Me.GroupBoxPermutations.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WizardControl1 As AeroWizard.WizardControl
    Friend WithEvents WizardPage1 As AeroWizard.WizardPage
    Friend WithEvents WizardPage2 As AeroWizard.WizardPage
    Friend WithEvents WizardPage4 As AeroWizard.WizardPage
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents LabelNoGoArea As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents LabelLocationIdentifiedBy As Label
    Friend WithEvents ComboBoxLocationsAttribute As ComboBox
    Friend WithEvents ComboBoxLocationsOverlay As ComboBox
    Friend WithEvents RadioButtonLocationsOverlay As RadioButton
    Friend WithEvents RadioButtonLocationsClick As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents LabelClickOnMap As Label
    Friend WithEvents TextBoxCoordinate As TextBox
    Friend WithEvents RadioButtonClickOnMap As RadioButton
    Friend WithEvents RadioButtonCoordinate As RadioButton
    Friend WithEvents RadioButtonUseSelectedItem As RadioButton
    Friend WithEvents RadioButtonUseFirstLocation As RadioButton
    Friend WithEvents LabelSnapRadius As Label
    Friend WithEvents NumericUpDownSnapRadius As NumericUpDown
    Friend WithEvents ButtonRowDelete As Button
    Friend WithEvents ButtonRowDemote As Button
    Friend WithEvents ButtonRowPromote As Button
    Friend WithEvents DataGridViewPositions As DataGridView
    Friend WithEvents LabelInfo As Label
    Friend WithEvents LabelInfoImage As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents LabelFinishOutput As Label
    Friend WithEvents CheckBoxDisplayOnMap As CheckBox
    Friend WithEvents CheckBoxOutputCsv As CheckBox
    Friend WithEvents TextBoxCsvFilename As TextBox
    Friend WithEvents ButtonBrowseCsv As Button
    Friend WithEvents CheckBoxCloseRoute As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents LabelStartInfo As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents ButtonClickOnMap As Button
    Friend WithEvents pointNumber As DataGridViewTextBoxColumn
    Friend WithEvents routeLocation As DataGridViewTextBoxColumn
    Friend WithEvents pointX As DataGridViewTextBoxColumn
    Friend WithEvents pointY As DataGridViewTextBoxColumn
    Friend WithEvents ButtonRegerateItineryOverlay As Button
    Friend WithEvents ButtonAddSelectedLocations As Button
    Friend WithEvents ButtonAddLocationFromList As Button
    Friend WithEvents CheckBoxIncludeDirections As CheckBox
    Friend WithEvents ButtonPermutations As Button
    Friend WithEvents CheckBoxTopMost As CheckBox
    Friend WithEvents CheckBoxTopMost2 As CheckBox
    Friend WithEvents CheckBoxTopMost3 As CheckBox
    Friend WithEvents LabelProgress As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents LabelPermutationsIcon As Label
    Friend WithEvents LabelPermutations As Label
    Friend WithEvents LabelCurrentBestCost As Label
    Friend WithEvents LabelStartCost As Label
    Friend WithEvents ButtonStop As Button
    Friend WithEvents GroupBoxPermutations As GroupBox
    Friend WithEvents LabelCurrentBestCostValue As Label
    Friend WithEvents LabelStartCostValue As Label
    Friend WithEvents LabelCounter As Label
    Friend WithEvents ComboBoxMeasurementOption As ComboBox
End Class
