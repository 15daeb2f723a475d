Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.txtARoad = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMinorRoad = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMotorway = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBRoad = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPrivateRoadPubliclyAccessible = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtLocalStreet = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtAlley = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPrivateRoadRestrictedAccess = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtFerry = New System.Windows.Forms.TextBox()
        Me.txtFootpath = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtPedestrianisedStreet = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxCanalPath = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCanalPath = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.CheckBoxSubway = New System.Windows.Forms.CheckBox()
        Me.CheckBoxStep = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSharedUse = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPedestrian = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPedestrianCrossing = New System.Windows.Forms.CheckBox()
        Me.CheckBoxGate = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFootbridge = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCyclePath = New System.Windows.Forms.CheckBox()
        Me.CheckBoxBridleway = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtGate = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtSubway = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtStep = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtSharedUse = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtPedestrianCrossing = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtPedestrian = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtCyclePath = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtBridleway = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtFootbridge = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.CheckBoxFootpath = New System.Windows.Forms.CheckBox()
        Me.CheckBoxItnFerry = New System.Windows.Forms.CheckBox()
        Me.CheckBoxItnPrivatePublic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxItnPrivateRestricted = New System.Windows.Forms.CheckBox()
        Me.CheckBoxItnAlley = New System.Windows.Forms.CheckBox()
        Me.CheckBoxItnPedStreet = New System.Windows.Forms.CheckBox()
        Me.CheckBoxItnLocalStreet = New System.Windows.Forms.CheckBox()
        Me.CheckBoxItnMinorRoad = New System.Windows.Forms.CheckBox()
        Me.CheckBoxItnBroad = New System.Windows.Forms.CheckBox()
        Me.CheckBoxItnAroad = New System.Windows.Forms.CheckBox()
        Me.CheckBoxItnMotorway = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmdShowFormula = New System.Windows.Forms.Button()
        Me.cmdDeleteConfiguration = New System.Windows.Forms.Button()
        Me.txtConfigurationName = New System.Windows.Forms.TextBox()
        Me.cmdRecallConfiguration = New System.Windows.Forms.Button()
        Me.cmdSaveConfiguration = New System.Windows.Forms.Button()
        Me.cbConfigurationName = New System.Windows.Forms.ComboBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.grpTimeFormat = New System.Windows.Forms.GroupBox()
        Me.rbTimeDecMin = New System.Windows.Forms.RadioButton()
        Me.rbTimeMinSec = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rbMiles = New System.Windows.Forms.RadioButton()
        Me.rbKm = New System.Windows.Forms.RadioButton()
        Me.GroupBoxOpenRoadsSpeeds = New System.Windows.Forms.GroupBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.CheckBoxOpenRoads8 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenRoads7 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenRoads6 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenRoads5 = New System.Windows.Forms.CheckBox()
        Me.TextBoxOpenRoads7 = New System.Windows.Forms.TextBox()
        Me.TextBoxOpenRoads5 = New System.Windows.Forms.TextBox()
        Me.TextBoxOpenRoads8 = New System.Windows.Forms.TextBox()
        Me.TextBoxOpenRoads6 = New System.Windows.Forms.TextBox()
        Me.ComboBoxOpenRoadsScheme = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CheckBoxOpenRoads4 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenRoads3 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenRoads2 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenRoads1 = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBoxOpenRoads3 = New System.Windows.Forms.TextBox()
        Me.TextBoxOpenRoads1 = New System.Windows.Forms.TextBox()
        Me.TextBoxOpenRoads4 = New System.Windows.Forms.TextBox()
        Me.TextBoxOpenRoads2 = New System.Windows.Forms.TextBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.ButtonDeleteOpenRoadsConfiguration = New System.Windows.Forms.Button()
        Me.TextBoxOpenRoadsConfigurationName = New System.Windows.Forms.TextBox()
        Me.ButtonRecallOpenRoadsConfiguration = New System.Windows.Forms.Button()
        Me.ButtonSaveOpenRoadsConfiguration = New System.Windows.Forms.Button()
        Me.ComboBoxOpenRoadsConfigurationName = New System.Windows.Forms.ComboBox()
        Me.ButtonShowOsOpenRoadsExpression = New System.Windows.Forms.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.cmdUserFormulaDelete = New System.Windows.Forms.Button()
        Me.cmdUserFormulaRecall = New System.Windows.Forms.Button()
        Me.txtUserFormulaName = New System.Windows.Forms.TextBox()
        Me.cmdUserFormulaSave = New System.Windows.Forms.Button()
        Me.cbUserFormulaName = New System.Windows.Forms.ComboBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.gbTypes = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtOther = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.dtColType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dtColSpeed = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.rbValues = New System.Windows.Forms.RadioButton()
        Me.rbClass = New System.Windows.Forms.RadioButton()
        Me.gbNoSpeeds = New System.Windows.Forms.GroupBox()
        Me.rbNoSpeedDefault = New System.Windows.Forms.RadioButton()
        Me.rbNoSpeedIgnore = New System.Windows.Forms.RadioButton()
        Me.txtDefaultSpeed = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cmdMakeFormula = New System.Windows.Forms.Button()
        Me.cbSpeedUnits = New System.Windows.Forms.ComboBox()
        Me.cmdBrowseSchema = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtSpeedProperty = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtUserFormula = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cmdDrawLocus = New System.Windows.Forms.Button()
        Me.cbLociToDraw = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtNewLocusName = New System.Windows.Forms.TextBox()
        Me.cmdMakeLocus = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cbLoci = New System.Windows.Forms.ComboBox()
        Me.txtNoGoLocus = New System.Windows.Forms.TextBox()
        Me.cmdClearSavedNoGoSetting = New System.Windows.Forms.Button()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.btnLinkAttributes = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cmdAuto = New System.Windows.Forms.Button()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.cbPrintTemplates = New System.Windows.Forms.ComboBox()
        Me.rbRouteTemplateOther = New System.Windows.Forms.RadioButton()
        Me.rbRouteTemplateDefault = New System.Windows.Forms.RadioButton()
        Me.cmdSaveRouteTemplate = New System.Windows.Forms.Button()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.txtRoadNameAttribute = New System.Windows.Forms.TextBox()
        Me.cmdBrowseAttributes = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtRoadNumberAttribute = New System.Windows.Forms.TextBox()
        Me.rbRouteDirectionsOther = New System.Windows.Forms.RadioButton()
        Me.rbRouteDirectionsDefault = New System.Windows.Forms.RadioButton()
        Me.cmdSaveRouteAttributes = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelITN = New System.Windows.Forms.Panel()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.PanelBottom = New System.Windows.Forms.Panel()
        Me.PanelOsOpenRoads = New System.Windows.Forms.Panel()
        Me.PanelNoGo = New System.Windows.Forms.Panel()
        Me.PanelGeneral = New System.Windows.Forms.Panel()
        Me.GroupBoxStyles = New System.Windows.Forms.GroupBox()
        Me.ButtonStyleRouteLine = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.PanelDirections = New System.Windows.Forms.Panel()
        Me.PanelOwn = New System.Windows.Forms.Panel()
        Me.ListboxPanelControl2 = New Talbenor.Windows.Controls.ListboxPanelControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelOsHighways = New System.Windows.Forms.Panel()
        Me.GroupBoxHighwaysSpeeds = New System.Windows.Forms.GroupBox()
        Me.ButtonShowHighwaysExpression = New System.Windows.Forms.Button()
        Me.CheckBoxHighways12 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHighways11 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHighways10 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHighways9 = New System.Windows.Forms.CheckBox()
        Me.TextBoxHighways11 = New System.Windows.Forms.TextBox()
        Me.TextBoxHighways9 = New System.Windows.Forms.TextBox()
        Me.TextBoxHighways12 = New System.Windows.Forms.TextBox()
        Me.TextBoxHighways10 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.CheckBoxHighways8 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHighways7 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHighways6 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHighways5 = New System.Windows.Forms.CheckBox()
        Me.TextBoxHighways7 = New System.Windows.Forms.TextBox()
        Me.TextBoxHighways5 = New System.Windows.Forms.TextBox()
        Me.TextBoxHighways8 = New System.Windows.Forms.TextBox()
        Me.TextBoxHighways6 = New System.Windows.Forms.TextBox()
        Me.ComboBoxHighwaysScheme = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.CheckBoxHighways4 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHighways3 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHighways2 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxHighways1 = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TextBoxHighways3 = New System.Windows.Forms.TextBox()
        Me.TextBoxHighways1 = New System.Windows.Forms.TextBox()
        Me.TextBoxHighways4 = New System.Windows.Forms.TextBox()
        Me.TextBoxHighways2 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ButtonDeleteHighwaysConfiguration = New System.Windows.Forms.Button()
        Me.TextBoxHighwaysConfigurationName = New System.Windows.Forms.TextBox()
        Me.ButtonRecallHighwaysConfiguration = New System.Windows.Forms.Button()
        Me.ButtonSaveHighwaysConfiguration = New System.Windows.Forms.Button()
        Me.ComboBoxHighwaysConfigurationName = New System.Windows.Forms.ComboBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3rdParty = New System.Windows.Forms.Panel()
        Me.GroupBoxOsrm = New System.Windows.Forms.GroupBox()
        Me.ButtonOsrmDatabase = New System.Windows.Forms.Button()
        Me.ComboBoxOSRMdatabase = New System.Windows.Forms.ComboBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.grpTimeFormat.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBoxOpenRoadsSpeeds.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.gbTypes.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox11.SuspendLayout()
        Me.gbNoSpeeds.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.PanelITN.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.PanelBottom.SuspendLayout()
        Me.PanelOsOpenRoads.SuspendLayout()
        Me.PanelNoGo.SuspendLayout()
        Me.PanelGeneral.SuspendLayout()
        Me.GroupBoxStyles.SuspendLayout()
        Me.PanelDirections.SuspendLayout()
        Me.PanelOwn.SuspendLayout()
        Me.ListboxPanelControl2.MainPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelOsHighways.SuspendLayout()
        Me.GroupBoxHighwaysSpeeds.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3rdParty.SuspendLayout()
        Me.GroupBoxOsrm.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtARoad
        '
        Me.txtARoad.Enabled = False
        Me.txtARoad.Location = New System.Drawing.Point(211, 78)
        Me.txtARoad.Name = "txtARoad"
        Me.txtARoad.Size = New System.Drawing.Size(32, 20)
        Me.txtARoad.TabIndex = 2
        Me.txtARoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(35, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "A Road"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(35, 131)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Minor Road"
        '
        'txtMinorRoad
        '
        Me.txtMinorRoad.Enabled = False
        Me.txtMinorRoad.Location = New System.Drawing.Point(211, 128)
        Me.txtMinorRoad.Name = "txtMinorRoad"
        Me.txtMinorRoad.Size = New System.Drawing.Size(32, 20)
        Me.txtMinorRoad.TabIndex = 4
        Me.txtMinorRoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(35, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Motorway"
        '
        'txtMotorway
        '
        Me.txtMotorway.Enabled = False
        Me.txtMotorway.Location = New System.Drawing.Point(211, 55)
        Me.txtMotorway.Name = "txtMotorway"
        Me.txtMotorway.Size = New System.Drawing.Size(32, 20)
        Me.txtMotorway.TabIndex = 1
        Me.txtMotorway.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(35, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "B Road"
        '
        'txtBRoad
        '
        Me.txtBRoad.Enabled = False
        Me.txtBRoad.Location = New System.Drawing.Point(211, 103)
        Me.txtBRoad.Name = "txtBRoad"
        Me.txtBRoad.Size = New System.Drawing.Size(32, 20)
        Me.txtBRoad.TabIndex = 3
        Me.txtBRoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(35, 255)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Private Road - Publicly Accessible"
        '
        'txtPrivateRoadPubliclyAccessible
        '
        Me.txtPrivateRoadPubliclyAccessible.Enabled = False
        Me.txtPrivateRoadPubliclyAccessible.Location = New System.Drawing.Point(211, 252)
        Me.txtPrivateRoadPubliclyAccessible.Name = "txtPrivateRoadPubliclyAccessible"
        Me.txtPrivateRoadPubliclyAccessible.Size = New System.Drawing.Size(32, 20)
        Me.txtPrivateRoadPubliclyAccessible.TabIndex = 9
        Me.txtPrivateRoadPubliclyAccessible.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(35, 155)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Local Street"
        '
        'txtLocalStreet
        '
        Me.txtLocalStreet.Enabled = False
        Me.txtLocalStreet.Location = New System.Drawing.Point(211, 152)
        Me.txtLocalStreet.Name = "txtLocalStreet"
        Me.txtLocalStreet.Size = New System.Drawing.Size(32, 20)
        Me.txtLocalStreet.TabIndex = 5
        Me.txtLocalStreet.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(35, 205)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Alley"
        '
        'txtAlley
        '
        Me.txtAlley.Enabled = False
        Me.txtAlley.Location = New System.Drawing.Point(211, 202)
        Me.txtAlley.Name = "txtAlley"
        Me.txtAlley.Size = New System.Drawing.Size(32, 20)
        Me.txtAlley.TabIndex = 7
        Me.txtAlley.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(35, 230)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(164, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Private Road - Restricted Access"
        '
        'txtPrivateRoadRestrictedAccess
        '
        Me.txtPrivateRoadRestrictedAccess.Enabled = False
        Me.txtPrivateRoadRestrictedAccess.Location = New System.Drawing.Point(211, 227)
        Me.txtPrivateRoadRestrictedAccess.Name = "txtPrivateRoadRestrictedAccess"
        Me.txtPrivateRoadRestrictedAccess.Size = New System.Drawing.Size(32, 20)
        Me.txtPrivateRoadRestrictedAccess.TabIndex = 8
        Me.txtPrivateRoadRestrictedAccess.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(35, 280)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Ferry"
        '
        'txtFerry
        '
        Me.txtFerry.Enabled = False
        Me.txtFerry.Location = New System.Drawing.Point(211, 277)
        Me.txtFerry.Name = "txtFerry"
        Me.txtFerry.Size = New System.Drawing.Size(32, 20)
        Me.txtFerry.TabIndex = 10
        Me.txtFerry.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFootpath
        '
        Me.txtFootpath.Enabled = False
        Me.txtFootpath.Location = New System.Drawing.Point(459, 105)
        Me.txtFootpath.Name = "txtFootpath"
        Me.txtFootpath.Size = New System.Drawing.Size(32, 20)
        Me.txtFootpath.TabIndex = 15
        Me.txtFootpath.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(35, 180)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(107, 13)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Pedestrianised Street"
        '
        'txtPedestrianisedStreet
        '
        Me.txtPedestrianisedStreet.Enabled = False
        Me.txtPedestrianisedStreet.Location = New System.Drawing.Point(211, 177)
        Me.txtPedestrianisedStreet.Name = "txtPedestrianisedStreet"
        Me.txtPedestrianisedStreet.Size = New System.Drawing.Size(32, 20)
        Me.txtPedestrianisedStreet.TabIndex = 6
        Me.txtPedestrianisedStreet.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(32, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(131, 30)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Classification"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(203, 18)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(43, 13)
        Me.Label13.TabIndex = 23
        Me.Label13.Text = "Speed"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxCanalPath)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txtCanalPath)
        Me.GroupBox1.Controls.Add(Me.Label32)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSubway)
        Me.GroupBox1.Controls.Add(Me.CheckBoxStep)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSharedUse)
        Me.GroupBox1.Controls.Add(Me.CheckBoxPedestrian)
        Me.GroupBox1.Controls.Add(Me.CheckBoxPedestrianCrossing)
        Me.GroupBox1.Controls.Add(Me.CheckBoxGate)
        Me.GroupBox1.Controls.Add(Me.CheckBoxFootbridge)
        Me.GroupBox1.Controls.Add(Me.CheckBoxCyclePath)
        Me.GroupBox1.Controls.Add(Me.CheckBoxBridleway)
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Controls.Add(Me.Label41)
        Me.GroupBox1.Controls.Add(Me.txtGate)
        Me.GroupBox1.Controls.Add(Me.Label42)
        Me.GroupBox1.Controls.Add(Me.txtSubway)
        Me.GroupBox1.Controls.Add(Me.Label43)
        Me.GroupBox1.Controls.Add(Me.txtStep)
        Me.GroupBox1.Controls.Add(Me.Label44)
        Me.GroupBox1.Controls.Add(Me.txtSharedUse)
        Me.GroupBox1.Controls.Add(Me.Label45)
        Me.GroupBox1.Controls.Add(Me.Label46)
        Me.GroupBox1.Controls.Add(Me.txtPedestrianCrossing)
        Me.GroupBox1.Controls.Add(Me.Label47)
        Me.GroupBox1.Controls.Add(Me.txtPedestrian)
        Me.GroupBox1.Controls.Add(Me.Label48)
        Me.GroupBox1.Controls.Add(Me.txtCyclePath)
        Me.GroupBox1.Controls.Add(Me.Label49)
        Me.GroupBox1.Controls.Add(Me.txtBridleway)
        Me.GroupBox1.Controls.Add(Me.Label50)
        Me.GroupBox1.Controls.Add(Me.txtFootbridge)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.CheckBoxFootpath)
        Me.GroupBox1.Controls.Add(Me.CheckBoxItnFerry)
        Me.GroupBox1.Controls.Add(Me.CheckBoxItnPrivatePublic)
        Me.GroupBox1.Controls.Add(Me.CheckBoxItnPrivateRestricted)
        Me.GroupBox1.Controls.Add(Me.CheckBoxItnAlley)
        Me.GroupBox1.Controls.Add(Me.CheckBoxItnPedStreet)
        Me.GroupBox1.Controls.Add(Me.CheckBoxItnLocalStreet)
        Me.GroupBox1.Controls.Add(Me.CheckBoxItnMinorRoad)
        Me.GroupBox1.Controls.Add(Me.CheckBoxItnBroad)
        Me.GroupBox1.Controls.Add(Me.CheckBoxItnAroad)
        Me.GroupBox1.Controls.Add(Me.CheckBoxItnMotorway)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.cmdShowFormula)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtPedestrianisedStreet)
        Me.GroupBox1.Controls.Add(Me.txtFootpath)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtFerry)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtPrivateRoadPubliclyAccessible)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtLocalStreet)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtAlley)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtPrivateRoadRestrictedAccess)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtBRoad)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtMotorway)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtMinorRoad)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtARoad)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(500, 355)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Network Speeds"
        '
        'CheckBoxCanalPath
        '
        Me.CheckBoxCanalPath.AutoSize = True
        Me.CheckBoxCanalPath.Location = New System.Drawing.Point(14, 330)
        Me.CheckBoxCanalPath.Name = "CheckBoxCanalPath"
        Me.CheckBoxCanalPath.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxCanalPath.TabIndex = 78
        Me.CheckBoxCanalPath.TabStop = False
        Me.CheckBoxCanalPath.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(35, 330)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(59, 13)
        Me.Label10.TabIndex = 76
        Me.Label10.Text = "Canal Path"
        '
        'txtCanalPath
        '
        Me.txtCanalPath.Enabled = False
        Me.txtCanalPath.Location = New System.Drawing.Point(211, 327)
        Me.txtCanalPath.Name = "txtCanalPath"
        Me.txtCanalPath.Size = New System.Drawing.Size(32, 20)
        Me.txtCanalPath.TabIndex = 12
        Me.txtCanalPath.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(259, 37)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(26, 13)
        Me.Label32.TabIndex = 75
        Me.Label32.Text = "Use"
        '
        'CheckBoxSubway
        '
        Me.CheckBoxSubway.AutoSize = True
        Me.CheckBoxSubway.Location = New System.Drawing.Point(262, 257)
        Me.CheckBoxSubway.Name = "CheckBoxSubway"
        Me.CheckBoxSubway.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxSubway.TabIndex = 74
        Me.CheckBoxSubway.TabStop = False
        Me.CheckBoxSubway.UseVisualStyleBackColor = True
        '
        'CheckBoxStep
        '
        Me.CheckBoxStep.AutoSize = True
        Me.CheckBoxStep.Location = New System.Drawing.Point(262, 233)
        Me.CheckBoxStep.Name = "CheckBoxStep"
        Me.CheckBoxStep.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxStep.TabIndex = 73
        Me.CheckBoxStep.TabStop = False
        Me.CheckBoxStep.UseVisualStyleBackColor = True
        '
        'CheckBoxSharedUse
        '
        Me.CheckBoxSharedUse.AutoSize = True
        Me.CheckBoxSharedUse.Location = New System.Drawing.Point(262, 208)
        Me.CheckBoxSharedUse.Name = "CheckBoxSharedUse"
        Me.CheckBoxSharedUse.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxSharedUse.TabIndex = 72
        Me.CheckBoxSharedUse.TabStop = False
        Me.CheckBoxSharedUse.UseVisualStyleBackColor = True
        '
        'CheckBoxPedestrian
        '
        Me.CheckBoxPedestrian.AutoSize = True
        Me.CheckBoxPedestrian.Location = New System.Drawing.Point(262, 183)
        Me.CheckBoxPedestrian.Name = "CheckBoxPedestrian"
        Me.CheckBoxPedestrian.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxPedestrian.TabIndex = 71
        Me.CheckBoxPedestrian.TabStop = False
        Me.CheckBoxPedestrian.UseVisualStyleBackColor = True
        '
        'CheckBoxPedestrianCrossing
        '
        Me.CheckBoxPedestrianCrossing.AutoSize = True
        Me.CheckBoxPedestrianCrossing.Location = New System.Drawing.Point(262, 157)
        Me.CheckBoxPedestrianCrossing.Name = "CheckBoxPedestrianCrossing"
        Me.CheckBoxPedestrianCrossing.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxPedestrianCrossing.TabIndex = 70
        Me.CheckBoxPedestrianCrossing.TabStop = False
        Me.CheckBoxPedestrianCrossing.UseVisualStyleBackColor = True
        '
        'CheckBoxGate
        '
        Me.CheckBoxGate.AutoSize = True
        Me.CheckBoxGate.Location = New System.Drawing.Point(262, 132)
        Me.CheckBoxGate.Name = "CheckBoxGate"
        Me.CheckBoxGate.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxGate.TabIndex = 69
        Me.CheckBoxGate.TabStop = False
        Me.CheckBoxGate.UseVisualStyleBackColor = True
        '
        'CheckBoxFootbridge
        '
        Me.CheckBoxFootbridge.AutoSize = True
        Me.CheckBoxFootbridge.Location = New System.Drawing.Point(262, 83)
        Me.CheckBoxFootbridge.Name = "CheckBoxFootbridge"
        Me.CheckBoxFootbridge.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxFootbridge.TabIndex = 67
        Me.CheckBoxFootbridge.TabStop = False
        Me.CheckBoxFootbridge.UseVisualStyleBackColor = True
        '
        'CheckBoxCyclePath
        '
        Me.CheckBoxCyclePath.AutoSize = True
        Me.CheckBoxCyclePath.Location = New System.Drawing.Point(262, 59)
        Me.CheckBoxCyclePath.Name = "CheckBoxCyclePath"
        Me.CheckBoxCyclePath.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxCyclePath.TabIndex = 66
        Me.CheckBoxCyclePath.TabStop = False
        Me.CheckBoxCyclePath.UseVisualStyleBackColor = True
        '
        'CheckBoxBridleway
        '
        Me.CheckBoxBridleway.AutoSize = True
        Me.CheckBoxBridleway.Location = New System.Drawing.Point(14, 305)
        Me.CheckBoxBridleway.Name = "CheckBoxBridleway"
        Me.CheckBoxBridleway.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxBridleway.TabIndex = 64
        Me.CheckBoxBridleway.TabStop = False
        Me.CheckBoxBridleway.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(461, 37)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(33, 13)
        Me.Label34.TabIndex = 63
        Me.Label34.Text = "(mph)"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(454, 18)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(43, 13)
        Me.Label39.TabIndex = 62
        Me.Label39.Text = "Speed"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(283, 18)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(131, 30)
        Me.Label40.TabIndex = 61
        Me.Label40.Text = "Classification"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(283, 133)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(30, 13)
        Me.Label41.TabIndex = 60
        Me.Label41.Text = "Gate"
        '
        'txtGate
        '
        Me.txtGate.Enabled = False
        Me.txtGate.Location = New System.Drawing.Point(459, 130)
        Me.txtGate.Name = "txtGate"
        Me.txtGate.Size = New System.Drawing.Size(32, 20)
        Me.txtGate.TabIndex = 47
        Me.txtGate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(283, 258)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(45, 13)
        Me.Label42.TabIndex = 59
        Me.Label42.Text = "Subway"
        '
        'txtSubway
        '
        Me.txtSubway.Enabled = False
        Me.txtSubway.Location = New System.Drawing.Point(459, 255)
        Me.txtSubway.Name = "txtSubway"
        Me.txtSubway.Size = New System.Drawing.Size(32, 20)
        Me.txtSubway.TabIndex = 55
        Me.txtSubway.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(283, 233)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(29, 13)
        Me.Label43.TabIndex = 58
        Me.Label43.Text = "Step"
        '
        'txtStep
        '
        Me.txtStep.Enabled = False
        Me.txtStep.Location = New System.Drawing.Point(459, 230)
        Me.txtStep.Name = "txtStep"
        Me.txtStep.Size = New System.Drawing.Size(32, 20)
        Me.txtStep.TabIndex = 53
        Me.txtStep.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(283, 208)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(63, 13)
        Me.Label44.TabIndex = 57
        Me.Label44.Text = "Shared Use"
        '
        'txtSharedUse
        '
        Me.txtSharedUse.Enabled = False
        Me.txtSharedUse.Location = New System.Drawing.Point(459, 205)
        Me.txtSharedUse.Name = "txtSharedUse"
        Me.txtSharedUse.Size = New System.Drawing.Size(32, 20)
        Me.txtSharedUse.TabIndex = 51
        Me.txtSharedUse.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(283, 108)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(49, 13)
        Me.Label45.TabIndex = 56
        Me.Label45.Text = "Footpath"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(283, 158)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(100, 13)
        Me.Label46.TabIndex = 54
        Me.Label46.Text = "Pedestrian Crossing"
        '
        'txtPedestrianCrossing
        '
        Me.txtPedestrianCrossing.Enabled = False
        Me.txtPedestrianCrossing.Location = New System.Drawing.Point(459, 155)
        Me.txtPedestrianCrossing.Name = "txtPedestrianCrossing"
        Me.txtPedestrianCrossing.Size = New System.Drawing.Size(32, 20)
        Me.txtPedestrianCrossing.TabIndex = 48
        Me.txtPedestrianCrossing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(283, 183)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(57, 13)
        Me.Label47.TabIndex = 52
        Me.Label47.Text = "Pedestrian"
        '
        'txtPedestrian
        '
        Me.txtPedestrian.Enabled = False
        Me.txtPedestrian.Location = New System.Drawing.Point(459, 180)
        Me.txtPedestrian.Name = "txtPedestrian"
        Me.txtPedestrian.Size = New System.Drawing.Size(32, 20)
        Me.txtPedestrian.TabIndex = 50
        Me.txtPedestrian.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(283, 59)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(58, 13)
        Me.Label48.TabIndex = 49
        Me.Label48.Text = "Cycle Path"
        '
        'txtCyclePath
        '
        Me.txtCyclePath.Enabled = False
        Me.txtCyclePath.Location = New System.Drawing.Point(459, 56)
        Me.txtCyclePath.Name = "txtCyclePath"
        Me.txtCyclePath.Size = New System.Drawing.Size(32, 20)
        Me.txtCyclePath.TabIndex = 13
        Me.txtCyclePath.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(35, 305)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(52, 13)
        Me.Label49.TabIndex = 46
        Me.Label49.Text = "Bridleway"
        '
        'txtBridleway
        '
        Me.txtBridleway.Enabled = False
        Me.txtBridleway.Location = New System.Drawing.Point(211, 302)
        Me.txtBridleway.Name = "txtBridleway"
        Me.txtBridleway.Size = New System.Drawing.Size(32, 20)
        Me.txtBridleway.TabIndex = 11
        Me.txtBridleway.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(283, 84)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(57, 13)
        Me.Label50.TabIndex = 43
        Me.Label50.Text = "Footbridge"
        '
        'txtFootbridge
        '
        Me.txtFootbridge.Enabled = False
        Me.txtFootbridge.Location = New System.Drawing.Point(459, 81)
        Me.txtFootbridge.Name = "txtFootbridge"
        Me.txtFootbridge.Size = New System.Drawing.Size(32, 20)
        Me.txtFootbridge.TabIndex = 14
        Me.txtFootbridge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(8, 37)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(26, 13)
        Me.Label31.TabIndex = 37
        Me.Label31.Text = "Use"
        '
        'CheckBoxFootpath
        '
        Me.CheckBoxFootpath.AutoSize = True
        Me.CheckBoxFootpath.Location = New System.Drawing.Point(262, 108)
        Me.CheckBoxFootpath.Name = "CheckBoxFootpath"
        Me.CheckBoxFootpath.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxFootpath.TabIndex = 36
        Me.CheckBoxFootpath.TabStop = False
        Me.CheckBoxFootpath.UseVisualStyleBackColor = True
        '
        'CheckBoxItnFerry
        '
        Me.CheckBoxItnFerry.AutoSize = True
        Me.CheckBoxItnFerry.Location = New System.Drawing.Point(14, 280)
        Me.CheckBoxItnFerry.Name = "CheckBoxItnFerry"
        Me.CheckBoxItnFerry.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxItnFerry.TabIndex = 35
        Me.CheckBoxItnFerry.TabStop = False
        Me.CheckBoxItnFerry.UseVisualStyleBackColor = True
        '
        'CheckBoxItnPrivatePublic
        '
        Me.CheckBoxItnPrivatePublic.AutoSize = True
        Me.CheckBoxItnPrivatePublic.Location = New System.Drawing.Point(14, 255)
        Me.CheckBoxItnPrivatePublic.Name = "CheckBoxItnPrivatePublic"
        Me.CheckBoxItnPrivatePublic.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxItnPrivatePublic.TabIndex = 34
        Me.CheckBoxItnPrivatePublic.TabStop = False
        Me.CheckBoxItnPrivatePublic.UseVisualStyleBackColor = True
        '
        'CheckBoxItnPrivateRestricted
        '
        Me.CheckBoxItnPrivateRestricted.AutoSize = True
        Me.CheckBoxItnPrivateRestricted.Location = New System.Drawing.Point(14, 230)
        Me.CheckBoxItnPrivateRestricted.Name = "CheckBoxItnPrivateRestricted"
        Me.CheckBoxItnPrivateRestricted.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxItnPrivateRestricted.TabIndex = 33
        Me.CheckBoxItnPrivateRestricted.TabStop = False
        Me.CheckBoxItnPrivateRestricted.UseVisualStyleBackColor = True
        '
        'CheckBoxItnAlley
        '
        Me.CheckBoxItnAlley.AutoSize = True
        Me.CheckBoxItnAlley.Location = New System.Drawing.Point(14, 204)
        Me.CheckBoxItnAlley.Name = "CheckBoxItnAlley"
        Me.CheckBoxItnAlley.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxItnAlley.TabIndex = 32
        Me.CheckBoxItnAlley.TabStop = False
        Me.CheckBoxItnAlley.UseVisualStyleBackColor = True
        '
        'CheckBoxItnPedStreet
        '
        Me.CheckBoxItnPedStreet.AutoSize = True
        Me.CheckBoxItnPedStreet.Location = New System.Drawing.Point(14, 179)
        Me.CheckBoxItnPedStreet.Name = "CheckBoxItnPedStreet"
        Me.CheckBoxItnPedStreet.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxItnPedStreet.TabIndex = 31
        Me.CheckBoxItnPedStreet.TabStop = False
        Me.CheckBoxItnPedStreet.UseVisualStyleBackColor = True
        '
        'CheckBoxItnLocalStreet
        '
        Me.CheckBoxItnLocalStreet.AutoSize = True
        Me.CheckBoxItnLocalStreet.Location = New System.Drawing.Point(14, 155)
        Me.CheckBoxItnLocalStreet.Name = "CheckBoxItnLocalStreet"
        Me.CheckBoxItnLocalStreet.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxItnLocalStreet.TabIndex = 30
        Me.CheckBoxItnLocalStreet.TabStop = False
        Me.CheckBoxItnLocalStreet.UseVisualStyleBackColor = True
        '
        'CheckBoxItnMinorRoad
        '
        Me.CheckBoxItnMinorRoad.AutoSize = True
        Me.CheckBoxItnMinorRoad.Location = New System.Drawing.Point(14, 130)
        Me.CheckBoxItnMinorRoad.Name = "CheckBoxItnMinorRoad"
        Me.CheckBoxItnMinorRoad.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxItnMinorRoad.TabIndex = 29
        Me.CheckBoxItnMinorRoad.TabStop = False
        Me.CheckBoxItnMinorRoad.UseVisualStyleBackColor = True
        '
        'CheckBoxItnBroad
        '
        Me.CheckBoxItnBroad.AutoSize = True
        Me.CheckBoxItnBroad.Location = New System.Drawing.Point(14, 106)
        Me.CheckBoxItnBroad.Name = "CheckBoxItnBroad"
        Me.CheckBoxItnBroad.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxItnBroad.TabIndex = 28
        Me.CheckBoxItnBroad.TabStop = False
        Me.CheckBoxItnBroad.UseVisualStyleBackColor = True
        '
        'CheckBoxItnAroad
        '
        Me.CheckBoxItnAroad.AutoSize = True
        Me.CheckBoxItnAroad.Location = New System.Drawing.Point(14, 81)
        Me.CheckBoxItnAroad.Name = "CheckBoxItnAroad"
        Me.CheckBoxItnAroad.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxItnAroad.TabIndex = 27
        Me.CheckBoxItnAroad.TabStop = False
        Me.CheckBoxItnAroad.UseVisualStyleBackColor = True
        '
        'CheckBoxItnMotorway
        '
        Me.CheckBoxItnMotorway.AutoSize = True
        Me.CheckBoxItnMotorway.Location = New System.Drawing.Point(14, 58)
        Me.CheckBoxItnMotorway.Name = "CheckBoxItnMotorway"
        Me.CheckBoxItnMotorway.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxItnMotorway.TabIndex = 26
        Me.CheckBoxItnMotorway.TabStop = False
        Me.CheckBoxItnMotorway.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(210, 37)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(33, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "(mph)"
        '
        'cmdShowFormula
        '
        Me.cmdShowFormula.Location = New System.Drawing.Point(347, 320)
        Me.cmdShowFormula.Name = "cmdShowFormula"
        Me.cmdShowFormula.Size = New System.Drawing.Size(147, 24)
        Me.cmdShowFormula.TabIndex = 60
        Me.cmdShowFormula.Text = "Show ITN Expression"
        Me.cmdShowFormula.UseVisualStyleBackColor = True
        '
        'cmdDeleteConfiguration
        '
        Me.cmdDeleteConfiguration.Location = New System.Drawing.Point(436, 17)
        Me.cmdDeleteConfiguration.Name = "cmdDeleteConfiguration"
        Me.cmdDeleteConfiguration.Size = New System.Drawing.Size(62, 24)
        Me.cmdDeleteConfiguration.TabIndex = 31
        Me.cmdDeleteConfiguration.TabStop = False
        Me.cmdDeleteConfiguration.Text = "Delete"
        Me.cmdDeleteConfiguration.UseVisualStyleBackColor = True
        '
        'txtConfigurationName
        '
        Me.txtConfigurationName.Location = New System.Drawing.Point(7, 19)
        Me.txtConfigurationName.Name = "txtConfigurationName"
        Me.txtConfigurationName.Size = New System.Drawing.Size(141, 20)
        Me.txtConfigurationName.TabIndex = 30
        Me.txtConfigurationName.TabStop = False
        '
        'cmdRecallConfiguration
        '
        Me.cmdRecallConfiguration.Location = New System.Drawing.Point(371, 17)
        Me.cmdRecallConfiguration.Name = "cmdRecallConfiguration"
        Me.cmdRecallConfiguration.Size = New System.Drawing.Size(62, 24)
        Me.cmdRecallConfiguration.TabIndex = 29
        Me.cmdRecallConfiguration.TabStop = False
        Me.cmdRecallConfiguration.Text = "Recall"
        Me.cmdRecallConfiguration.UseVisualStyleBackColor = True
        '
        'cmdSaveConfiguration
        '
        Me.cmdSaveConfiguration.Location = New System.Drawing.Point(154, 17)
        Me.cmdSaveConfiguration.Name = "cmdSaveConfiguration"
        Me.cmdSaveConfiguration.Size = New System.Drawing.Size(62, 24)
        Me.cmdSaveConfiguration.TabIndex = 28
        Me.cmdSaveConfiguration.TabStop = False
        Me.cmdSaveConfiguration.Text = "Save"
        Me.cmdSaveConfiguration.UseVisualStyleBackColor = True
        '
        'cbConfigurationName
        '
        Me.cbConfigurationName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbConfigurationName.FormattingEnabled = True
        Me.cbConfigurationName.Location = New System.Drawing.Point(224, 18)
        Me.cbConfigurationName.Name = "cbConfigurationName"
        Me.cbConfigurationName.Size = New System.Drawing.Size(141, 21)
        Me.cbConfigurationName.Sorted = True
        Me.cbConfigurationName.TabIndex = 0
        Me.cbConfigurationName.TabStop = False
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(578, 9)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(62, 24)
        Me.cmdClose.TabIndex = 27
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'grpTimeFormat
        '
        Me.grpTimeFormat.Controls.Add(Me.rbTimeDecMin)
        Me.grpTimeFormat.Controls.Add(Me.rbTimeMinSec)
        Me.grpTimeFormat.Location = New System.Drawing.Point(3, 185)
        Me.grpTimeFormat.Name = "grpTimeFormat"
        Me.grpTimeFormat.Size = New System.Drawing.Size(492, 59)
        Me.grpTimeFormat.TabIndex = 0
        Me.grpTimeFormat.TabStop = False
        Me.grpTimeFormat.Text = "Time Format for Measure"
        '
        'rbTimeDecMin
        '
        Me.rbTimeDecMin.AutoSize = True
        Me.rbTimeDecMin.Location = New System.Drawing.Point(10, 38)
        Me.rbTimeDecMin.Name = "rbTimeDecMin"
        Me.rbTimeDecMin.Size = New System.Drawing.Size(103, 17)
        Me.rbTimeDecMin.TabIndex = 1
        Me.rbTimeDecMin.Text = "Decimal Minutes"
        Me.rbTimeDecMin.UseVisualStyleBackColor = True
        '
        'rbTimeMinSec
        '
        Me.rbTimeMinSec.AutoSize = True
        Me.rbTimeMinSec.Location = New System.Drawing.Point(10, 18)
        Me.rbTimeMinSec.Name = "rbTimeMinSec"
        Me.rbTimeMinSec.Size = New System.Drawing.Size(116, 17)
        Me.rbTimeMinSec.TabIndex = 0
        Me.rbTimeMinSec.Text = "Minutes && Seconds"
        Me.rbTimeMinSec.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rbMiles)
        Me.GroupBox4.Controls.Add(Me.rbKm)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 191)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(492, 63)
        Me.GroupBox4.TabIndex = 29
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Distance Format for Route Directions"
        '
        'rbMiles
        '
        Me.rbMiles.AutoSize = True
        Me.rbMiles.Location = New System.Drawing.Point(10, 40)
        Me.rbMiles.Name = "rbMiles"
        Me.rbMiles.Size = New System.Drawing.Size(49, 17)
        Me.rbMiles.TabIndex = 1
        Me.rbMiles.TabStop = True
        Me.rbMiles.Text = "Miles"
        Me.rbMiles.UseVisualStyleBackColor = True
        '
        'rbKm
        '
        Me.rbKm.AutoSize = True
        Me.rbKm.Location = New System.Drawing.Point(10, 18)
        Me.rbKm.Name = "rbKm"
        Me.rbKm.Size = New System.Drawing.Size(40, 17)
        Me.rbKm.TabIndex = 0
        Me.rbKm.TabStop = True
        Me.rbKm.Text = "Km"
        Me.rbKm.UseVisualStyleBackColor = True
        '
        'GroupBoxOpenRoadsSpeeds
        '
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.Label54)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.CheckBoxOpenRoads8)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.CheckBoxOpenRoads7)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.CheckBoxOpenRoads6)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.CheckBoxOpenRoads5)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.TextBoxOpenRoads7)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.TextBoxOpenRoads5)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.TextBoxOpenRoads8)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.TextBoxOpenRoads6)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.ComboBoxOpenRoadsScheme)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.Label33)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.CheckBoxOpenRoads4)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.CheckBoxOpenRoads3)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.CheckBoxOpenRoads2)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.CheckBoxOpenRoads1)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.Label25)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.Label26)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.TextBoxOpenRoads3)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.TextBoxOpenRoads1)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.TextBoxOpenRoads4)
        Me.GroupBoxOpenRoadsSpeeds.Controls.Add(Me.TextBoxOpenRoads2)
        Me.GroupBoxOpenRoadsSpeeds.Location = New System.Drawing.Point(3, 10)
        Me.GroupBoxOpenRoadsSpeeds.Name = "GroupBoxOpenRoadsSpeeds"
        Me.GroupBoxOpenRoadsSpeeds.Size = New System.Drawing.Size(491, 297)
        Me.GroupBoxOpenRoadsSpeeds.TabIndex = 27
        Me.GroupBoxOpenRoadsSpeeds.TabStop = False
        Me.GroupBoxOpenRoadsSpeeds.Text = "Network Speeds"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(10, 45)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(26, 13)
        Me.Label54.TabIndex = 52
        Me.Label54.Text = "Use"
        '
        'CheckBoxOpenRoads8
        '
        Me.CheckBoxOpenRoads8.AutoSize = True
        Me.CheckBoxOpenRoads8.Location = New System.Drawing.Point(15, 234)
        Me.CheckBoxOpenRoads8.Name = "CheckBoxOpenRoads8"
        Me.CheckBoxOpenRoads8.Size = New System.Drawing.Size(138, 17)
        Me.CheckBoxOpenRoads8.TabIndex = 42
        Me.CheckBoxOpenRoads8.Text = "CheckBoxOpenRoads8"
        Me.CheckBoxOpenRoads8.UseVisualStyleBackColor = True
        Me.CheckBoxOpenRoads8.Visible = False
        '
        'CheckBoxOpenRoads7
        '
        Me.CheckBoxOpenRoads7.AutoSize = True
        Me.CheckBoxOpenRoads7.Location = New System.Drawing.Point(15, 210)
        Me.CheckBoxOpenRoads7.Name = "CheckBoxOpenRoads7"
        Me.CheckBoxOpenRoads7.Size = New System.Drawing.Size(138, 17)
        Me.CheckBoxOpenRoads7.TabIndex = 40
        Me.CheckBoxOpenRoads7.Text = "CheckBoxOpenRoads7"
        Me.CheckBoxOpenRoads7.UseVisualStyleBackColor = True
        Me.CheckBoxOpenRoads7.Visible = False
        '
        'CheckBoxOpenRoads6
        '
        Me.CheckBoxOpenRoads6.AutoSize = True
        Me.CheckBoxOpenRoads6.Location = New System.Drawing.Point(15, 186)
        Me.CheckBoxOpenRoads6.Name = "CheckBoxOpenRoads6"
        Me.CheckBoxOpenRoads6.Size = New System.Drawing.Size(138, 17)
        Me.CheckBoxOpenRoads6.TabIndex = 38
        Me.CheckBoxOpenRoads6.Text = "CheckBoxOpenRoads6"
        Me.CheckBoxOpenRoads6.UseVisualStyleBackColor = True
        Me.CheckBoxOpenRoads6.Visible = False
        '
        'CheckBoxOpenRoads5
        '
        Me.CheckBoxOpenRoads5.AutoSize = True
        Me.CheckBoxOpenRoads5.Location = New System.Drawing.Point(15, 162)
        Me.CheckBoxOpenRoads5.Name = "CheckBoxOpenRoads5"
        Me.CheckBoxOpenRoads5.Size = New System.Drawing.Size(138, 17)
        Me.CheckBoxOpenRoads5.TabIndex = 36
        Me.CheckBoxOpenRoads5.Text = "CheckBoxOpenRoads5"
        Me.CheckBoxOpenRoads5.UseVisualStyleBackColor = True
        Me.CheckBoxOpenRoads5.Visible = False
        '
        'TextBoxOpenRoads7
        '
        Me.TextBoxOpenRoads7.Enabled = False
        Me.TextBoxOpenRoads7.Location = New System.Drawing.Point(190, 208)
        Me.TextBoxOpenRoads7.Name = "TextBoxOpenRoads7"
        Me.TextBoxOpenRoads7.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxOpenRoads7.TabIndex = 41
        Me.TextBoxOpenRoads7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxOpenRoads7.Visible = False
        '
        'TextBoxOpenRoads5
        '
        Me.TextBoxOpenRoads5.Enabled = False
        Me.TextBoxOpenRoads5.Location = New System.Drawing.Point(190, 160)
        Me.TextBoxOpenRoads5.Name = "TextBoxOpenRoads5"
        Me.TextBoxOpenRoads5.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxOpenRoads5.TabIndex = 37
        Me.TextBoxOpenRoads5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxOpenRoads5.Visible = False
        '
        'TextBoxOpenRoads8
        '
        Me.TextBoxOpenRoads8.Enabled = False
        Me.TextBoxOpenRoads8.Location = New System.Drawing.Point(190, 232)
        Me.TextBoxOpenRoads8.Name = "TextBoxOpenRoads8"
        Me.TextBoxOpenRoads8.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxOpenRoads8.TabIndex = 43
        Me.TextBoxOpenRoads8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxOpenRoads8.Visible = False
        '
        'TextBoxOpenRoads6
        '
        Me.TextBoxOpenRoads6.Enabled = False
        Me.TextBoxOpenRoads6.Location = New System.Drawing.Point(190, 184)
        Me.TextBoxOpenRoads6.Name = "TextBoxOpenRoads6"
        Me.TextBoxOpenRoads6.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxOpenRoads6.TabIndex = 39
        Me.TextBoxOpenRoads6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxOpenRoads6.Visible = False
        '
        'ComboBoxOpenRoadsScheme
        '
        Me.ComboBoxOpenRoadsScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOpenRoadsScheme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxOpenRoadsScheme.FormattingEnabled = True
        Me.ComboBoxOpenRoadsScheme.Items.AddRange(New Object() {"RoadClassificationValue", "RoadFunctionValue", "FormOfWayValue"})
        Me.ComboBoxOpenRoadsScheme.Location = New System.Drawing.Point(13, 21)
        Me.ComboBoxOpenRoadsScheme.Name = "ComboBoxOpenRoadsScheme"
        Me.ComboBoxOpenRoadsScheme.Size = New System.Drawing.Size(165, 21)
        Me.ComboBoxOpenRoadsScheme.TabIndex = 1
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(8, 55)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(0, 13)
        Me.Label33.TabIndex = 38
        '
        'CheckBoxOpenRoads4
        '
        Me.CheckBoxOpenRoads4.AutoSize = True
        Me.CheckBoxOpenRoads4.Location = New System.Drawing.Point(15, 138)
        Me.CheckBoxOpenRoads4.Name = "CheckBoxOpenRoads4"
        Me.CheckBoxOpenRoads4.Size = New System.Drawing.Size(138, 17)
        Me.CheckBoxOpenRoads4.TabIndex = 34
        Me.CheckBoxOpenRoads4.Text = "CheckBoxOpenRoads4"
        Me.CheckBoxOpenRoads4.UseVisualStyleBackColor = True
        Me.CheckBoxOpenRoads4.Visible = False
        '
        'CheckBoxOpenRoads3
        '
        Me.CheckBoxOpenRoads3.AutoSize = True
        Me.CheckBoxOpenRoads3.Location = New System.Drawing.Point(15, 114)
        Me.CheckBoxOpenRoads3.Name = "CheckBoxOpenRoads3"
        Me.CheckBoxOpenRoads3.Size = New System.Drawing.Size(138, 17)
        Me.CheckBoxOpenRoads3.TabIndex = 32
        Me.CheckBoxOpenRoads3.Text = "CheckBoxOpenRoads3"
        Me.CheckBoxOpenRoads3.UseVisualStyleBackColor = True
        Me.CheckBoxOpenRoads3.Visible = False
        '
        'CheckBoxOpenRoads2
        '
        Me.CheckBoxOpenRoads2.AutoSize = True
        Me.CheckBoxOpenRoads2.Location = New System.Drawing.Point(15, 90)
        Me.CheckBoxOpenRoads2.Name = "CheckBoxOpenRoads2"
        Me.CheckBoxOpenRoads2.Size = New System.Drawing.Size(138, 17)
        Me.CheckBoxOpenRoads2.TabIndex = 30
        Me.CheckBoxOpenRoads2.Text = "CheckBoxOpenRoads2"
        Me.CheckBoxOpenRoads2.UseVisualStyleBackColor = True
        Me.CheckBoxOpenRoads2.Visible = False
        '
        'CheckBoxOpenRoads1
        '
        Me.CheckBoxOpenRoads1.AutoSize = True
        Me.CheckBoxOpenRoads1.Location = New System.Drawing.Point(15, 66)
        Me.CheckBoxOpenRoads1.Name = "CheckBoxOpenRoads1"
        Me.CheckBoxOpenRoads1.Size = New System.Drawing.Size(138, 17)
        Me.CheckBoxOpenRoads1.TabIndex = 28
        Me.CheckBoxOpenRoads1.Text = "CheckBoxOpenRoads1"
        Me.CheckBoxOpenRoads1.UseVisualStyleBackColor = True
        Me.CheckBoxOpenRoads1.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(189, 45)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(33, 13)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "(mph)"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(184, 23)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(43, 13)
        Me.Label26.TabIndex = 23
        Me.Label26.Text = "Speed"
        '
        'TextBoxOpenRoads3
        '
        Me.TextBoxOpenRoads3.Enabled = False
        Me.TextBoxOpenRoads3.Location = New System.Drawing.Point(190, 112)
        Me.TextBoxOpenRoads3.Name = "TextBoxOpenRoads3"
        Me.TextBoxOpenRoads3.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxOpenRoads3.TabIndex = 33
        Me.TextBoxOpenRoads3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxOpenRoads3.Visible = False
        '
        'TextBoxOpenRoads1
        '
        Me.TextBoxOpenRoads1.Enabled = False
        Me.TextBoxOpenRoads1.Location = New System.Drawing.Point(190, 64)
        Me.TextBoxOpenRoads1.Name = "TextBoxOpenRoads1"
        Me.TextBoxOpenRoads1.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxOpenRoads1.TabIndex = 29
        Me.TextBoxOpenRoads1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxOpenRoads1.Visible = False
        '
        'TextBoxOpenRoads4
        '
        Me.TextBoxOpenRoads4.Enabled = False
        Me.TextBoxOpenRoads4.Location = New System.Drawing.Point(190, 136)
        Me.TextBoxOpenRoads4.Name = "TextBoxOpenRoads4"
        Me.TextBoxOpenRoads4.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxOpenRoads4.TabIndex = 35
        Me.TextBoxOpenRoads4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxOpenRoads4.Visible = False
        '
        'TextBoxOpenRoads2
        '
        Me.TextBoxOpenRoads2.Enabled = False
        Me.TextBoxOpenRoads2.Location = New System.Drawing.Point(190, 88)
        Me.TextBoxOpenRoads2.Name = "TextBoxOpenRoads2"
        Me.TextBoxOpenRoads2.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxOpenRoads2.TabIndex = 31
        Me.TextBoxOpenRoads2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxOpenRoads2.Visible = False
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.ButtonDeleteOpenRoadsConfiguration)
        Me.GroupBox16.Controls.Add(Me.TextBoxOpenRoadsConfigurationName)
        Me.GroupBox16.Controls.Add(Me.ButtonRecallOpenRoadsConfiguration)
        Me.GroupBox16.Controls.Add(Me.ButtonSaveOpenRoadsConfiguration)
        Me.GroupBox16.Controls.Add(Me.ComboBoxOpenRoadsConfigurationName)
        Me.GroupBox16.Location = New System.Drawing.Point(3, 369)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(500, 50)
        Me.GroupBox16.TabIndex = 27
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Saved Speed Configurations"
        '
        'ButtonDeleteOpenRoadsConfiguration
        '
        Me.ButtonDeleteOpenRoadsConfiguration.Location = New System.Drawing.Point(436, 17)
        Me.ButtonDeleteOpenRoadsConfiguration.Name = "ButtonDeleteOpenRoadsConfiguration"
        Me.ButtonDeleteOpenRoadsConfiguration.Size = New System.Drawing.Size(62, 24)
        Me.ButtonDeleteOpenRoadsConfiguration.TabIndex = 31
        Me.ButtonDeleteOpenRoadsConfiguration.TabStop = False
        Me.ButtonDeleteOpenRoadsConfiguration.Text = "Delete"
        Me.ButtonDeleteOpenRoadsConfiguration.UseVisualStyleBackColor = True
        '
        'TextBoxOpenRoadsConfigurationName
        '
        Me.TextBoxOpenRoadsConfigurationName.Location = New System.Drawing.Point(7, 19)
        Me.TextBoxOpenRoadsConfigurationName.Name = "TextBoxOpenRoadsConfigurationName"
        Me.TextBoxOpenRoadsConfigurationName.Size = New System.Drawing.Size(140, 20)
        Me.TextBoxOpenRoadsConfigurationName.TabIndex = 30
        Me.TextBoxOpenRoadsConfigurationName.TabStop = False
        '
        'ButtonRecallOpenRoadsConfiguration
        '
        Me.ButtonRecallOpenRoadsConfiguration.Location = New System.Drawing.Point(371, 17)
        Me.ButtonRecallOpenRoadsConfiguration.Name = "ButtonRecallOpenRoadsConfiguration"
        Me.ButtonRecallOpenRoadsConfiguration.Size = New System.Drawing.Size(62, 24)
        Me.ButtonRecallOpenRoadsConfiguration.TabIndex = 29
        Me.ButtonRecallOpenRoadsConfiguration.TabStop = False
        Me.ButtonRecallOpenRoadsConfiguration.Text = "Recall"
        Me.ButtonRecallOpenRoadsConfiguration.UseVisualStyleBackColor = True
        '
        'ButtonSaveOpenRoadsConfiguration
        '
        Me.ButtonSaveOpenRoadsConfiguration.Location = New System.Drawing.Point(153, 17)
        Me.ButtonSaveOpenRoadsConfiguration.Name = "ButtonSaveOpenRoadsConfiguration"
        Me.ButtonSaveOpenRoadsConfiguration.Size = New System.Drawing.Size(62, 24)
        Me.ButtonSaveOpenRoadsConfiguration.TabIndex = 28
        Me.ButtonSaveOpenRoadsConfiguration.TabStop = False
        Me.ButtonSaveOpenRoadsConfiguration.Text = "Save"
        Me.ButtonSaveOpenRoadsConfiguration.UseVisualStyleBackColor = True
        '
        'ComboBoxOpenRoadsConfigurationName
        '
        Me.ComboBoxOpenRoadsConfigurationName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOpenRoadsConfigurationName.FormattingEnabled = True
        Me.ComboBoxOpenRoadsConfigurationName.Location = New System.Drawing.Point(224, 18)
        Me.ComboBoxOpenRoadsConfigurationName.Name = "ComboBoxOpenRoadsConfigurationName"
        Me.ComboBoxOpenRoadsConfigurationName.Size = New System.Drawing.Size(140, 21)
        Me.ComboBoxOpenRoadsConfigurationName.Sorted = True
        Me.ComboBoxOpenRoadsConfigurationName.TabIndex = 0
        Me.ComboBoxOpenRoadsConfigurationName.TabStop = False
        '
        'ButtonShowOsOpenRoadsExpression
        '
        Me.ButtonShowOsOpenRoadsExpression.Location = New System.Drawing.Point(312, 320)
        Me.ButtonShowOsOpenRoadsExpression.Name = "ButtonShowOsOpenRoadsExpression"
        Me.ButtonShowOsOpenRoadsExpression.Size = New System.Drawing.Size(181, 24)
        Me.ButtonShowOsOpenRoadsExpression.TabIndex = 44
        Me.ButtonShowOsOpenRoadsExpression.Text = "Show Open Roads Expression"
        Me.ButtonShowOsOpenRoadsExpression.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox10.Controls.Add(Me.cmdUserFormulaDelete)
        Me.GroupBox10.Controls.Add(Me.cmdUserFormulaRecall)
        Me.GroupBox10.Controls.Add(Me.txtUserFormulaName)
        Me.GroupBox10.Controls.Add(Me.cmdUserFormulaSave)
        Me.GroupBox10.Controls.Add(Me.cbUserFormulaName)
        Me.GroupBox10.Location = New System.Drawing.Point(9, 369)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(487, 48)
        Me.GroupBox10.TabIndex = 31
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Saved named expression"
        '
        'cmdUserFormulaDelete
        '
        Me.cmdUserFormulaDelete.Location = New System.Drawing.Point(420, 17)
        Me.cmdUserFormulaDelete.Name = "cmdUserFormulaDelete"
        Me.cmdUserFormulaDelete.Size = New System.Drawing.Size(62, 24)
        Me.cmdUserFormulaDelete.TabIndex = 34
        Me.cmdUserFormulaDelete.TabStop = False
        Me.cmdUserFormulaDelete.Text = "Delete"
        Me.cmdUserFormulaDelete.UseVisualStyleBackColor = True
        '
        'cmdUserFormulaRecall
        '
        Me.cmdUserFormulaRecall.Location = New System.Drawing.Point(354, 17)
        Me.cmdUserFormulaRecall.Name = "cmdUserFormulaRecall"
        Me.cmdUserFormulaRecall.Size = New System.Drawing.Size(62, 24)
        Me.cmdUserFormulaRecall.TabIndex = 33
        Me.cmdUserFormulaRecall.TabStop = False
        Me.cmdUserFormulaRecall.Text = "Recall"
        Me.cmdUserFormulaRecall.UseVisualStyleBackColor = True
        '
        'txtUserFormulaName
        '
        Me.txtUserFormulaName.Location = New System.Drawing.Point(14, 19)
        Me.txtUserFormulaName.Name = "txtUserFormulaName"
        Me.txtUserFormulaName.Size = New System.Drawing.Size(130, 20)
        Me.txtUserFormulaName.TabIndex = 32
        Me.txtUserFormulaName.TabStop = False
        '
        'cmdUserFormulaSave
        '
        Me.cmdUserFormulaSave.Location = New System.Drawing.Point(148, 17)
        Me.cmdUserFormulaSave.Name = "cmdUserFormulaSave"
        Me.cmdUserFormulaSave.Size = New System.Drawing.Size(62, 24)
        Me.cmdUserFormulaSave.TabIndex = 31
        Me.cmdUserFormulaSave.TabStop = False
        Me.cmdUserFormulaSave.Text = "Save"
        Me.cmdUserFormulaSave.UseVisualStyleBackColor = True
        '
        'cbUserFormulaName
        '
        Me.cbUserFormulaName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbUserFormulaName.FormattingEnabled = True
        Me.cbUserFormulaName.Location = New System.Drawing.Point(218, 19)
        Me.cbUserFormulaName.Name = "cbUserFormulaName"
        Me.cbUserFormulaName.Size = New System.Drawing.Size(130, 21)
        Me.cbUserFormulaName.Sorted = True
        Me.cbUserFormulaName.TabIndex = 1
        Me.cbUserFormulaName.TabStop = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.gbTypes)
        Me.GroupBox9.Controls.Add(Me.GroupBox11)
        Me.GroupBox9.Controls.Add(Me.gbNoSpeeds)
        Me.GroupBox9.Controls.Add(Me.Label21)
        Me.GroupBox9.Controls.Add(Me.cmdMakeFormula)
        Me.GroupBox9.Controls.Add(Me.cbSpeedUnits)
        Me.GroupBox9.Controls.Add(Me.cmdBrowseSchema)
        Me.GroupBox9.Controls.Add(Me.Label22)
        Me.GroupBox9.Controls.Add(Me.txtSpeedProperty)
        Me.GroupBox9.Location = New System.Drawing.Point(9, 7)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(490, 257)
        Me.GroupBox9.TabIndex = 30
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Speed-based expression"
        '
        'gbTypes
        '
        Me.gbTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbTypes.Controls.Add(Me.Label23)
        Me.gbTypes.Controls.Add(Me.txtOther)
        Me.gbTypes.Controls.Add(Me.DataGridView1)
        Me.gbTypes.Location = New System.Drawing.Point(229, 48)
        Me.gbTypes.Name = "gbTypes"
        Me.gbTypes.Size = New System.Drawing.Size(258, 169)
        Me.gbTypes.TabIndex = 14
        Me.gbTypes.TabStop = False
        Me.gbTypes.Text = "Enter link types and their associated speeds"
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(18, 145)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(129, 13)
        Me.Label23.TabIndex = 14
        Me.Label23.Text = "If none of the above, use:"
        '
        'txtOther
        '
        Me.txtOther.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtOther.Location = New System.Drawing.Point(153, 142)
        Me.txtOther.Name = "txtOther"
        Me.txtOther.Size = New System.Drawing.Size(58, 20)
        Me.txtOther.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.txtOther, "Enter 0 if only the types above are to be used")
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dtColType, Me.dtColSpeed})
        Me.DataGridView1.Location = New System.Drawing.Point(8, 23)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(244, 114)
        Me.DataGridView1.TabIndex = 12
        '
        'dtColType
        '
        Me.dtColType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dtColType.HeaderText = "Type"
        Me.dtColType.Name = "dtColType"
        '
        'dtColSpeed
        '
        Me.dtColSpeed.HeaderText = "Speed"
        Me.dtColSpeed.Name = "dtColSpeed"
        Me.dtColSpeed.Width = 80
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.rbValues)
        Me.GroupBox11.Controls.Add(Me.rbClass)
        Me.GroupBox11.Location = New System.Drawing.Point(13, 48)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(203, 76)
        Me.GroupBox11.TabIndex = 11
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Attribute interpretation"
        '
        'rbValues
        '
        Me.rbValues.AutoSize = True
        Me.rbValues.Location = New System.Drawing.Point(7, 23)
        Me.rbValues.Name = "rbValues"
        Me.rbValues.Size = New System.Drawing.Size(171, 17)
        Me.rbValues.TabIndex = 1
        Me.rbValues.TabStop = True
        Me.rbValues.Text = "Attribute contains actual speed"
        Me.rbValues.UseVisualStyleBackColor = True
        '
        'rbClass
        '
        Me.rbClass.AutoSize = True
        Me.rbClass.Location = New System.Drawing.Point(7, 46)
        Me.rbClass.Name = "rbClass"
        Me.rbClass.Size = New System.Drawing.Size(139, 17)
        Me.rbClass.TabIndex = 0
        Me.rbClass.TabStop = True
        Me.rbClass.Text = "Attribute contains a type"
        Me.rbClass.UseVisualStyleBackColor = True
        '
        'gbNoSpeeds
        '
        Me.gbNoSpeeds.Controls.Add(Me.rbNoSpeedDefault)
        Me.gbNoSpeeds.Controls.Add(Me.rbNoSpeedIgnore)
        Me.gbNoSpeeds.Controls.Add(Me.txtDefaultSpeed)
        Me.gbNoSpeeds.Location = New System.Drawing.Point(14, 149)
        Me.gbNoSpeeds.Name = "gbNoSpeeds"
        Me.gbNoSpeeds.Size = New System.Drawing.Size(202, 68)
        Me.gbNoSpeeds.TabIndex = 10
        Me.gbNoSpeeds.TabStop = False
        Me.gbNoSpeeds.Text = "If links do not contain speed data"
        '
        'rbNoSpeedDefault
        '
        Me.rbNoSpeedDefault.AutoSize = True
        Me.rbNoSpeedDefault.Location = New System.Drawing.Point(6, 42)
        Me.rbNoSpeedDefault.Name = "rbNoSpeedDefault"
        Me.rbNoSpeedDefault.Size = New System.Drawing.Size(126, 17)
        Me.rbNoSpeedDefault.TabIndex = 11
        Me.rbNoSpeedDefault.TabStop = True
        Me.rbNoSpeedDefault.Text = "Use default speed of:"
        Me.rbNoSpeedDefault.UseVisualStyleBackColor = True
        '
        'rbNoSpeedIgnore
        '
        Me.rbNoSpeedIgnore.AutoSize = True
        Me.rbNoSpeedIgnore.Location = New System.Drawing.Point(6, 19)
        Me.rbNoSpeedIgnore.Name = "rbNoSpeedIgnore"
        Me.rbNoSpeedIgnore.Size = New System.Drawing.Size(139, 17)
        Me.rbNoSpeedIgnore.TabIndex = 10
        Me.rbNoSpeedIgnore.TabStop = True
        Me.rbNoSpeedIgnore.Text = "Do not route along them"
        Me.rbNoSpeedIgnore.UseVisualStyleBackColor = True
        '
        'txtDefaultSpeed
        '
        Me.txtDefaultSpeed.Location = New System.Drawing.Point(138, 41)
        Me.txtDefaultSpeed.Name = "txtDefaultSpeed"
        Me.txtDefaultSpeed.Size = New System.Drawing.Size(58, 20)
        Me.txtDefaultSpeed.TabIndex = 9
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(80, 232)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(66, 13)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "Speed units:"
        '
        'cmdMakeFormula
        '
        Me.cmdMakeFormula.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdMakeFormula.Location = New System.Drawing.Point(229, 229)
        Me.cmdMakeFormula.Name = "cmdMakeFormula"
        Me.cmdMakeFormula.Size = New System.Drawing.Size(130, 22)
        Me.cmdMakeFormula.TabIndex = 7
        Me.cmdMakeFormula.Text = "Make Expression"
        Me.cmdMakeFormula.UseVisualStyleBackColor = True
        '
        'cbSpeedUnits
        '
        Me.cbSpeedUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbSpeedUnits.FormattingEnabled = True
        Me.cbSpeedUnits.Items.AddRange(New Object() {"km/h", "MPH"})
        Me.cbSpeedUnits.Location = New System.Drawing.Point(152, 229)
        Me.cbSpeedUnits.Name = "cbSpeedUnits"
        Me.cbSpeedUnits.Size = New System.Drawing.Size(58, 21)
        Me.cbSpeedUnits.TabIndex = 2
        Me.cbSpeedUnits.Text = "MPH"
        '
        'cmdBrowseSchema
        '
        Me.cmdBrowseSchema.Location = New System.Drawing.Point(229, 17)
        Me.cmdBrowseSchema.Name = "cmdBrowseSchema"
        Me.cmdBrowseSchema.Size = New System.Drawing.Size(130, 22)
        Me.cmdBrowseSchema.TabIndex = 6
        Me.cmdBrowseSchema.Text = "Select schema column"
        Me.cmdBrowseSchema.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(11, 22)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(49, 13)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "Attribute:"
        '
        'txtSpeedProperty
        '
        Me.txtSpeedProperty.Location = New System.Drawing.Point(66, 19)
        Me.txtSpeedProperty.Name = "txtSpeedProperty"
        Me.txtSpeedProperty.Size = New System.Drawing.Size(150, 20)
        Me.txtSpeedProperty.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.txtUserFormula)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 273)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(491, 90)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Routing expression"
        '
        'txtUserFormula
        '
        Me.txtUserFormula.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserFormula.Location = New System.Drawing.Point(16, 19)
        Me.txtUserFormula.Multiline = True
        Me.txtUserFormula.Name = "txtUserFormula"
        Me.txtUserFormula.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUserFormula.Size = New System.Drawing.Size(459, 61)
        Me.txtUserFormula.TabIndex = 1
        Me.txtUserFormula.TabStop = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label20)
        Me.GroupBox8.Controls.Add(Me.Label19)
        Me.GroupBox8.Controls.Add(Me.cmdDrawLocus)
        Me.GroupBox8.Controls.Add(Me.cbLociToDraw)
        Me.GroupBox8.Location = New System.Drawing.Point(3, 230)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(491, 69)
        Me.GroupBox8.TabIndex = 3
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Draw No Go Area"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(7, 38)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(112, 13)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Available no go areas:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(7, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(364, 13)
        Me.Label19.TabIndex = 10
        Me.Label19.Text = "Create an item on a new overlay to represent a No Go Area (a Spatial Filter) "
        '
        'cmdDrawLocus
        '
        Me.cmdDrawLocus.Location = New System.Drawing.Point(369, 33)
        Me.cmdDrawLocus.Name = "cmdDrawLocus"
        Me.cmdDrawLocus.Size = New System.Drawing.Size(93, 23)
        Me.cmdDrawLocus.TabIndex = 6
        Me.cmdDrawLocus.TabStop = False
        Me.cmdDrawLocus.Text = "Create Item"
        Me.cmdDrawLocus.UseVisualStyleBackColor = True
        '
        'cbLociToDraw
        '
        Me.cbLociToDraw.FormattingEnabled = True
        Me.cbLociToDraw.Location = New System.Drawing.Point(123, 35)
        Me.cbLociToDraw.Name = "cbLociToDraw"
        Me.cbLociToDraw.Size = New System.Drawing.Size(240, 21)
        Me.cbLociToDraw.Sorted = True
        Me.cbLociToDraw.TabIndex = 6
        Me.cbLociToDraw.TabStop = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label18)
        Me.GroupBox7.Controls.Add(Me.Label17)
        Me.GroupBox7.Controls.Add(Me.txtNewLocusName)
        Me.GroupBox7.Controls.Add(Me.cmdMakeLocus)
        Me.GroupBox7.Location = New System.Drawing.Point(3, 144)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(492, 67)
        Me.GroupBox7.TabIndex = 2
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Create a No Go Area (a Spatial Filter)"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(7, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(243, 13)
        Me.Label18.TabIndex = 9
        Me.Label18.Text = "Make a new Spatial Filter from the selected item(s)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(7, 36)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(86, 13)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "New no go area:"
        '
        'txtNewLocusName
        '
        Me.txtNewLocusName.Location = New System.Drawing.Point(123, 36)
        Me.txtNewLocusName.Name = "txtNewLocusName"
        Me.txtNewLocusName.Size = New System.Drawing.Size(239, 20)
        Me.txtNewLocusName.TabIndex = 7
        Me.txtNewLocusName.TabStop = False
        '
        'cmdMakeLocus
        '
        Me.cmdMakeLocus.Location = New System.Drawing.Point(369, 34)
        Me.cmdMakeLocus.Name = "cmdMakeLocus"
        Me.cmdMakeLocus.Size = New System.Drawing.Size(93, 23)
        Me.cmdMakeLocus.TabIndex = 6
        Me.cmdMakeLocus.TabStop = False
        Me.cmdMakeLocus.Text = "Make Filter"
        Me.cmdMakeLocus.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label28)
        Me.GroupBox6.Controls.Add(Me.cmdApply)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.cbLoci)
        Me.GroupBox6.Controls.Add(Me.txtNoGoLocus)
        Me.GroupBox6.Controls.Add(Me.cmdClearSavedNoGoSetting)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 13)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(493, 114)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "No Go Area"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(7, 21)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(399, 13)
        Me.Label28.TabIndex = 6
        Me.Label28.Text = "A Spatial Filter can be selected to define an area through which routes cannot pas" & _
    "s"
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(369, 73)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(93, 23)
        Me.cmdApply.TabIndex = 5
        Me.cmdApply.TabStop = False
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 76)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(112, 13)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Available no go areas:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(7, 46)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(98, 13)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Current no go area:"
        '
        'cbLoci
        '
        Me.cbLoci.FormattingEnabled = True
        Me.cbLoci.Location = New System.Drawing.Point(123, 73)
        Me.cbLoci.Name = "cbLoci"
        Me.cbLoci.Size = New System.Drawing.Size(240, 21)
        Me.cbLoci.Sorted = True
        Me.cbLoci.TabIndex = 0
        Me.cbLoci.TabStop = False
        '
        'txtNoGoLocus
        '
        Me.txtNoGoLocus.BackColor = System.Drawing.SystemColors.Window
        Me.txtNoGoLocus.Location = New System.Drawing.Point(123, 43)
        Me.txtNoGoLocus.Name = "txtNoGoLocus"
        Me.txtNoGoLocus.ReadOnly = True
        Me.txtNoGoLocus.Size = New System.Drawing.Size(240, 20)
        Me.txtNoGoLocus.TabIndex = 2
        Me.txtNoGoLocus.TabStop = False
        '
        'cmdClearSavedNoGoSetting
        '
        Me.cmdClearSavedNoGoSetting.Location = New System.Drawing.Point(369, 40)
        Me.cmdClearSavedNoGoSetting.Name = "cmdClearSavedNoGoSetting"
        Me.cmdClearSavedNoGoSetting.Size = New System.Drawing.Size(93, 23)
        Me.cmdClearSavedNoGoSetting.TabIndex = 0
        Me.cmdClearSavedNoGoSetting.TabStop = False
        Me.cmdClearSavedNoGoSetting.Text = "Clear"
        Me.cmdClearSavedNoGoSetting.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label30)
        Me.GroupBox12.Controls.Add(Me.btnLinkAttributes)
        Me.GroupBox12.Location = New System.Drawing.Point(3, 103)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(492, 73)
        Me.GroupBox12.TabIndex = 1
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Copy attributes to links"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(10, 19)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(336, 51)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = resources.GetString("Label30.Text")
        '
        'btnLinkAttributes
        '
        Me.btnLinkAttributes.Location = New System.Drawing.Point(352, 31)
        Me.btnLinkAttributes.Name = "btnLinkAttributes"
        Me.btnLinkAttributes.Size = New System.Drawing.Size(132, 23)
        Me.btnLinkAttributes.TabIndex = 3
        Me.btnLinkAttributes.Text = "Copy Attributes to Links"
        Me.btnLinkAttributes.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label29)
        Me.GroupBox5.Controls.Add(Me.cmdAuto)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 13)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(492, 84)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Automatic Links"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(7, 21)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(342, 60)
        Me.Label29.TabIndex = 1
        Me.Label29.Text = resources.GetString("Label29.Text")
        '
        'cmdAuto
        '
        Me.cmdAuto.Location = New System.Drawing.Point(355, 27)
        Me.cmdAuto.Name = "cmdAuto"
        Me.cmdAuto.Size = New System.Drawing.Size(132, 23)
        Me.cmdAuto.TabIndex = 0
        Me.cmdAuto.Text = "Make Links 'Automatic'"
        Me.cmdAuto.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.cbPrintTemplates)
        Me.GroupBox14.Controls.Add(Me.rbRouteTemplateOther)
        Me.GroupBox14.Controls.Add(Me.rbRouteTemplateDefault)
        Me.GroupBox14.Controls.Add(Me.cmdSaveRouteTemplate)
        Me.GroupBox14.Location = New System.Drawing.Point(12, 102)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(492, 73)
        Me.GroupBox14.TabIndex = 6
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Select Print Template"
        '
        'cbPrintTemplates
        '
        Me.cbPrintTemplates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPrintTemplates.FormattingEnabled = True
        Me.cbPrintTemplates.Location = New System.Drawing.Point(56, 42)
        Me.cbPrintTemplates.Name = "cbPrintTemplates"
        Me.cbPrintTemplates.Size = New System.Drawing.Size(225, 21)
        Me.cbPrintTemplates.TabIndex = 10
        '
        'rbRouteTemplateOther
        '
        Me.rbRouteTemplateOther.AutoSize = True
        Me.rbRouteTemplateOther.Location = New System.Drawing.Point(10, 43)
        Me.rbRouteTemplateOther.Name = "rbRouteTemplateOther"
        Me.rbRouteTemplateOther.Size = New System.Drawing.Size(47, 17)
        Me.rbRouteTemplateOther.TabIndex = 5
        Me.rbRouteTemplateOther.TabStop = True
        Me.rbRouteTemplateOther.Text = "Use:"
        Me.rbRouteTemplateOther.UseVisualStyleBackColor = True
        '
        'rbRouteTemplateDefault
        '
        Me.rbRouteTemplateDefault.AutoSize = True
        Me.rbRouteTemplateDefault.Location = New System.Drawing.Point(10, 20)
        Me.rbRouteTemplateDefault.Name = "rbRouteTemplateDefault"
        Me.rbRouteTemplateDefault.Size = New System.Drawing.Size(120, 17)
        Me.rbRouteTemplateDefault.TabIndex = 4
        Me.rbRouteTemplateDefault.TabStop = True
        Me.rbRouteTemplateDefault.Text = "Use: 'A4 RouteMap'"
        Me.rbRouteTemplateDefault.UseVisualStyleBackColor = True
        '
        'cmdSaveRouteTemplate
        '
        Me.cmdSaveRouteTemplate.Location = New System.Drawing.Point(352, 31)
        Me.cmdSaveRouteTemplate.Name = "cmdSaveRouteTemplate"
        Me.cmdSaveRouteTemplate.Size = New System.Drawing.Size(132, 23)
        Me.cmdSaveRouteTemplate.TabIndex = 3
        Me.cmdSaveRouteTemplate.Text = "Save this setting"
        Me.cmdSaveRouteTemplate.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.txtRoadNameAttribute)
        Me.GroupBox13.Controls.Add(Me.cmdBrowseAttributes)
        Me.GroupBox13.Controls.Add(Me.Label24)
        Me.GroupBox13.Controls.Add(Me.txtRoadNumberAttribute)
        Me.GroupBox13.Controls.Add(Me.rbRouteDirectionsOther)
        Me.GroupBox13.Controls.Add(Me.rbRouteDirectionsDefault)
        Me.GroupBox13.Controls.Add(Me.cmdSaveRouteAttributes)
        Me.GroupBox13.Location = New System.Drawing.Point(12, 13)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(492, 73)
        Me.GroupBox13.TabIndex = 5
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Select name attributes "
        '
        'txtRoadNameAttribute
        '
        Me.txtRoadNameAttribute.Location = New System.Drawing.Point(56, 42)
        Me.txtRoadNameAttribute.Name = "txtRoadNameAttribute"
        Me.txtRoadNameAttribute.ReadOnly = True
        Me.txtRoadNameAttribute.Size = New System.Drawing.Size(96, 20)
        Me.txtRoadNameAttribute.TabIndex = 9
        '
        'cmdBrowseAttributes
        '
        Me.cmdBrowseAttributes.Location = New System.Drawing.Point(297, 43)
        Me.cmdBrowseAttributes.Name = "cmdBrowseAttributes"
        Me.cmdBrowseAttributes.Size = New System.Drawing.Size(28, 20)
        Me.cmdBrowseAttributes.TabIndex = 8
        Me.cmdBrowseAttributes.Text = "..."
        Me.cmdBrowseAttributes.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(156, 46)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(25, 13)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "and"
        '
        'txtRoadNumberAttribute
        '
        Me.txtRoadNumberAttribute.Location = New System.Drawing.Point(186, 42)
        Me.txtRoadNumberAttribute.Name = "txtRoadNumberAttribute"
        Me.txtRoadNumberAttribute.ReadOnly = True
        Me.txtRoadNumberAttribute.Size = New System.Drawing.Size(96, 20)
        Me.txtRoadNumberAttribute.TabIndex = 7
        '
        'rbRouteDirectionsOther
        '
        Me.rbRouteDirectionsOther.AutoSize = True
        Me.rbRouteDirectionsOther.Location = New System.Drawing.Point(10, 43)
        Me.rbRouteDirectionsOther.Name = "rbRouteDirectionsOther"
        Me.rbRouteDirectionsOther.Size = New System.Drawing.Size(47, 17)
        Me.rbRouteDirectionsOther.TabIndex = 5
        Me.rbRouteDirectionsOther.TabStop = True
        Me.rbRouteDirectionsOther.Text = "Use:"
        Me.rbRouteDirectionsOther.UseVisualStyleBackColor = True
        '
        'rbRouteDirectionsDefault
        '
        Me.rbRouteDirectionsDefault.AutoSize = True
        Me.rbRouteDirectionsDefault.Location = New System.Drawing.Point(10, 20)
        Me.rbRouteDirectionsDefault.Name = "rbRouteDirectionsDefault"
        Me.rbRouteDirectionsDefault.Size = New System.Drawing.Size(252, 17)
        Me.rbRouteDirectionsDefault.TabIndex = 4
        Me.rbRouteDirectionsDefault.TabStop = True
        Me.rbRouteDirectionsDefault.Text = "Use default attributes for road name and number"
        Me.rbRouteDirectionsDefault.UseVisualStyleBackColor = True
        '
        'cmdSaveRouteAttributes
        '
        Me.cmdSaveRouteAttributes.Location = New System.Drawing.Point(352, 31)
        Me.cmdSaveRouteAttributes.Name = "cmdSaveRouteAttributes"
        Me.cmdSaveRouteAttributes.Size = New System.Drawing.Size(132, 23)
        Me.cmdSaveRouteAttributes.TabIndex = 3
        Me.cmdSaveRouteAttributes.Text = "Save this setting"
        Me.cmdSaveRouteAttributes.UseVisualStyleBackColor = True
        '
        'PanelITN
        '
        Me.PanelITN.Controls.Add(Me.GroupBox17)
        Me.PanelITN.Controls.Add(Me.GroupBox1)
        Me.PanelITN.Location = New System.Drawing.Point(3, 6)
        Me.PanelITN.Name = "PanelITN"
        Me.PanelITN.Size = New System.Drawing.Size(509, 422)
        Me.PanelITN.TabIndex = 33
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.cmdDeleteConfiguration)
        Me.GroupBox17.Controls.Add(Me.cmdSaveConfiguration)
        Me.GroupBox17.Controls.Add(Me.cmdRecallConfiguration)
        Me.GroupBox17.Controls.Add(Me.txtConfigurationName)
        Me.GroupBox17.Controls.Add(Me.cbConfigurationName)
        Me.GroupBox17.Location = New System.Drawing.Point(3, 369)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(500, 50)
        Me.GroupBox17.TabIndex = 27
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Saved Speed Configurations"
        '
        'PanelBottom
        '
        Me.PanelBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelBottom.Controls.Add(Me.cmdClose)
        Me.PanelBottom.Location = New System.Drawing.Point(-2, 438)
        Me.PanelBottom.Name = "PanelBottom"
        Me.PanelBottom.Size = New System.Drawing.Size(655, 44)
        Me.PanelBottom.TabIndex = 34
        '
        'PanelOsOpenRoads
        '
        Me.PanelOsOpenRoads.Controls.Add(Me.GroupBoxOpenRoadsSpeeds)
        Me.PanelOsOpenRoads.Controls.Add(Me.GroupBox16)
        Me.PanelOsOpenRoads.Controls.Add(Me.ButtonShowOsOpenRoadsExpression)
        Me.PanelOsOpenRoads.Location = New System.Drawing.Point(3, 6)
        Me.PanelOsOpenRoads.Name = "PanelOsOpenRoads"
        Me.PanelOsOpenRoads.Size = New System.Drawing.Size(509, 435)
        Me.PanelOsOpenRoads.TabIndex = 34
        '
        'PanelNoGo
        '
        Me.PanelNoGo.Controls.Add(Me.GroupBox8)
        Me.PanelNoGo.Controls.Add(Me.GroupBox6)
        Me.PanelNoGo.Controls.Add(Me.GroupBox7)
        Me.PanelNoGo.Location = New System.Drawing.Point(3, 6)
        Me.PanelNoGo.Name = "PanelNoGo"
        Me.PanelNoGo.Size = New System.Drawing.Size(504, 384)
        Me.PanelNoGo.TabIndex = 35
        '
        'PanelGeneral
        '
        Me.PanelGeneral.Controls.Add(Me.GroupBoxStyles)
        Me.PanelGeneral.Controls.Add(Me.GroupBox12)
        Me.PanelGeneral.Controls.Add(Me.GroupBox5)
        Me.PanelGeneral.Controls.Add(Me.grpTimeFormat)
        Me.PanelGeneral.Location = New System.Drawing.Point(3, 6)
        Me.PanelGeneral.Name = "PanelGeneral"
        Me.PanelGeneral.Size = New System.Drawing.Size(504, 384)
        Me.PanelGeneral.TabIndex = 36
        '
        'GroupBoxStyles
        '
        Me.GroupBoxStyles.Controls.Add(Me.ButtonStyleRouteLine)
        Me.GroupBoxStyles.Controls.Add(Me.Label27)
        Me.GroupBoxStyles.Location = New System.Drawing.Point(3, 255)
        Me.GroupBoxStyles.Name = "GroupBoxStyles"
        Me.GroupBoxStyles.Size = New System.Drawing.Size(492, 49)
        Me.GroupBoxStyles.TabIndex = 2
        Me.GroupBoxStyles.TabStop = False
        Me.GroupBoxStyles.Text = "Style"
        '
        'ButtonStyleRouteLine
        '
        Me.ButtonStyleRouteLine.Location = New System.Drawing.Point(346, 16)
        Me.ButtonStyleRouteLine.Name = "ButtonStyleRouteLine"
        Me.ButtonStyleRouteLine.Size = New System.Drawing.Size(132, 23)
        Me.ButtonStyleRouteLine.TabIndex = 6
        Me.ButtonStyleRouteLine.Text = "Route Style"
        Me.ButtonStyleRouteLine.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 19)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(131, 13)
        Me.Label27.TabIndex = 5
        Me.Label27.Text = "Set the style for route lines"
        '
        'PanelDirections
        '
        Me.PanelDirections.Controls.Add(Me.GroupBox14)
        Me.PanelDirections.Controls.Add(Me.GroupBox13)
        Me.PanelDirections.Controls.Add(Me.GroupBox4)
        Me.PanelDirections.Location = New System.Drawing.Point(3, 6)
        Me.PanelDirections.Name = "PanelDirections"
        Me.PanelDirections.Size = New System.Drawing.Size(504, 384)
        Me.PanelDirections.TabIndex = 38
        '
        'PanelOwn
        '
        Me.PanelOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelOwn.Controls.Add(Me.GroupBox10)
        Me.PanelOwn.Controls.Add(Me.GroupBox9)
        Me.PanelOwn.Controls.Add(Me.GroupBox3)
        Me.PanelOwn.Location = New System.Drawing.Point(3, 6)
        Me.PanelOwn.Name = "PanelOwn"
        Me.PanelOwn.Size = New System.Drawing.Size(509, 422)
        Me.PanelOwn.TabIndex = 39
        '
        'ListboxPanelControl2
        '
        Me.ListboxPanelControl2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListboxPanelControl2.ItemHeight = 25
        Me.ListboxPanelControl2.ListboxHighlightedIndex = -1
        Me.ListboxPanelControl2.ListBoxItems.Add(New Talbenor.Windows.Controls.ListBoxEntry("Highways Speeds", Me.Panel1))
        Me.ListboxPanelControl2.ListBoxItems.Add(New Talbenor.Windows.Controls.ListBoxEntry("ITN Speeds", Me.Panel7))
        Me.ListboxPanelControl2.ListBoxItems.Add(New Talbenor.Windows.Controls.ListBoxEntry("Open Roads Speeds", Me.Panel8))
        Me.ListboxPanelControl2.ListBoxItems.Add(New Talbenor.Windows.Controls.ListBoxEntry("Own Expression", Me.Panel9))
        Me.ListboxPanelControl2.ListBoxItems.Add(New Talbenor.Windows.Controls.ListBoxEntry("No Go Area", Me.Panel10))
        Me.ListboxPanelControl2.ListBoxItems.Add(New Talbenor.Windows.Controls.ListBoxEntry("General", Me.Panel11))
        Me.ListboxPanelControl2.ListBoxItems.Add(New Talbenor.Windows.Controls.ListBoxEntry("Directions", Me.Panel12))
        Me.ListboxPanelControl2.ListBoxItems.Add(New Talbenor.Windows.Controls.ListBoxEntry("3rd Party Routing", Me.Panel2))
        Me.ListboxPanelControl2.ListBoxSelectedIndex = -1
        Me.ListboxPanelControl2.Location = New System.Drawing.Point(1, 1)
        Me.ListboxPanelControl2.MainPanel.Controls.Add(Me.Panel9)
        Me.ListboxPanelControl2.MainPanel.Controls.Add(Me.Panel7)
        Me.ListboxPanelControl2.MainPanel.Controls.Add(Me.Panel1)
        Me.ListboxPanelControl2.MainPanel.Controls.Add(Me.Panel8)
        Me.ListboxPanelControl2.MainPanel.Controls.Add(Me.Panel12)
        Me.ListboxPanelControl2.MainPanel.Controls.Add(Me.Panel11)
        Me.ListboxPanelControl2.MainPanel.Controls.Add(Me.Panel2)
        Me.ListboxPanelControl2.MainPanel.Controls.Add(Me.Panel10)
        Me.ListboxPanelControl2.Name = "ListboxPanelControl2"
        Me.ListboxPanelControl2.Size = New System.Drawing.Size(644, 435)
        Me.ListboxPanelControl2.SplitterDistance = 123
        Me.ListboxPanelControl2.TabIndex = 41
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PanelOsHighways)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(517, 433)
        Me.Panel1.TabIndex = 56
        '
        'PanelOsHighways
        '
        Me.PanelOsHighways.Controls.Add(Me.GroupBoxHighwaysSpeeds)
        Me.PanelOsHighways.Controls.Add(Me.GroupBox2)
        Me.PanelOsHighways.Location = New System.Drawing.Point(3, 6)
        Me.PanelOsHighways.Name = "PanelOsHighways"
        Me.PanelOsHighways.Size = New System.Drawing.Size(509, 422)
        Me.PanelOsHighways.TabIndex = 0
        '
        'GroupBoxHighwaysSpeeds
        '
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.ButtonShowHighwaysExpression)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways12)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways11)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways10)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways9)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways11)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways9)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways12)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways10)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.Label35)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways8)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways7)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways6)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways5)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways7)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways5)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways8)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways6)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.ComboBoxHighwaysScheme)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.Label36)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways4)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways3)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways2)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.CheckBoxHighways1)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.Label37)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.Label38)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways3)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways1)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways4)
        Me.GroupBoxHighwaysSpeeds.Controls.Add(Me.TextBoxHighways2)
        Me.GroupBoxHighwaysSpeeds.Location = New System.Drawing.Point(3, 10)
        Me.GroupBoxHighwaysSpeeds.Name = "GroupBoxHighwaysSpeeds"
        Me.GroupBoxHighwaysSpeeds.Size = New System.Drawing.Size(491, 355)
        Me.GroupBoxHighwaysSpeeds.TabIndex = 29
        Me.GroupBoxHighwaysSpeeds.TabStop = False
        Me.GroupBoxHighwaysSpeeds.Text = "Network Speeds"
        '
        'ButtonShowHighwaysExpression
        '
        Me.ButtonShowHighwaysExpression.Location = New System.Drawing.Point(329, 319)
        Me.ButtonShowHighwaysExpression.Name = "ButtonShowHighwaysExpression"
        Me.ButtonShowHighwaysExpression.Size = New System.Drawing.Size(156, 24)
        Me.ButtonShowHighwaysExpression.TabIndex = 61
        Me.ButtonShowHighwaysExpression.Text = "Show Highways Expression"
        Me.ButtonShowHighwaysExpression.UseVisualStyleBackColor = True
        '
        'CheckBoxHighways12
        '
        Me.CheckBoxHighways12.AutoSize = True
        Me.CheckBoxHighways12.Location = New System.Drawing.Point(15, 331)
        Me.CheckBoxHighways12.Name = "CheckBoxHighways12"
        Me.CheckBoxHighways12.Size = New System.Drawing.Size(133, 17)
        Me.CheckBoxHighways12.TabIndex = 59
        Me.CheckBoxHighways12.Text = "CheckBoxHighways12"
        Me.CheckBoxHighways12.UseVisualStyleBackColor = True
        Me.CheckBoxHighways12.Visible = False
        '
        'CheckBoxHighways11
        '
        Me.CheckBoxHighways11.AutoSize = True
        Me.CheckBoxHighways11.Location = New System.Drawing.Point(15, 307)
        Me.CheckBoxHighways11.Name = "CheckBoxHighways11"
        Me.CheckBoxHighways11.Size = New System.Drawing.Size(133, 17)
        Me.CheckBoxHighways11.TabIndex = 57
        Me.CheckBoxHighways11.Text = "CheckBoxHighways11"
        Me.CheckBoxHighways11.UseVisualStyleBackColor = True
        Me.CheckBoxHighways11.Visible = False
        '
        'CheckBoxHighways10
        '
        Me.CheckBoxHighways10.AutoSize = True
        Me.CheckBoxHighways10.Location = New System.Drawing.Point(15, 283)
        Me.CheckBoxHighways10.Name = "CheckBoxHighways10"
        Me.CheckBoxHighways10.Size = New System.Drawing.Size(133, 17)
        Me.CheckBoxHighways10.TabIndex = 55
        Me.CheckBoxHighways10.Text = "CheckBoxHighways10"
        Me.CheckBoxHighways10.UseVisualStyleBackColor = True
        Me.CheckBoxHighways10.Visible = False
        '
        'CheckBoxHighways9
        '
        Me.CheckBoxHighways9.AutoSize = True
        Me.CheckBoxHighways9.Location = New System.Drawing.Point(15, 259)
        Me.CheckBoxHighways9.Name = "CheckBoxHighways9"
        Me.CheckBoxHighways9.Size = New System.Drawing.Size(127, 17)
        Me.CheckBoxHighways9.TabIndex = 53
        Me.CheckBoxHighways9.Text = "CheckBoxHighways9"
        Me.CheckBoxHighways9.UseVisualStyleBackColor = True
        Me.CheckBoxHighways9.Visible = False
        '
        'TextBoxHighways11
        '
        Me.TextBoxHighways11.Enabled = False
        Me.TextBoxHighways11.Location = New System.Drawing.Point(220, 305)
        Me.TextBoxHighways11.Name = "TextBoxHighways11"
        Me.TextBoxHighways11.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways11.TabIndex = 58
        Me.TextBoxHighways11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways11.Visible = False
        '
        'TextBoxHighways9
        '
        Me.TextBoxHighways9.Enabled = False
        Me.TextBoxHighways9.Location = New System.Drawing.Point(220, 257)
        Me.TextBoxHighways9.Name = "TextBoxHighways9"
        Me.TextBoxHighways9.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways9.TabIndex = 54
        Me.TextBoxHighways9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways9.Visible = False
        '
        'TextBoxHighways12
        '
        Me.TextBoxHighways12.Enabled = False
        Me.TextBoxHighways12.Location = New System.Drawing.Point(220, 329)
        Me.TextBoxHighways12.Name = "TextBoxHighways12"
        Me.TextBoxHighways12.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways12.TabIndex = 60
        Me.TextBoxHighways12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways12.Visible = False
        '
        'TextBoxHighways10
        '
        Me.TextBoxHighways10.Enabled = False
        Me.TextBoxHighways10.Location = New System.Drawing.Point(220, 281)
        Me.TextBoxHighways10.Name = "TextBoxHighways10"
        Me.TextBoxHighways10.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways10.TabIndex = 56
        Me.TextBoxHighways10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways10.Visible = False
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(10, 45)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(26, 13)
        Me.Label35.TabIndex = 52
        Me.Label35.Text = "Use"
        '
        'CheckBoxHighways8
        '
        Me.CheckBoxHighways8.AutoSize = True
        Me.CheckBoxHighways8.Location = New System.Drawing.Point(15, 234)
        Me.CheckBoxHighways8.Name = "CheckBoxHighways8"
        Me.CheckBoxHighways8.Size = New System.Drawing.Size(127, 17)
        Me.CheckBoxHighways8.TabIndex = 42
        Me.CheckBoxHighways8.Text = "CheckBoxHighways8"
        Me.CheckBoxHighways8.UseVisualStyleBackColor = True
        Me.CheckBoxHighways8.Visible = False
        '
        'CheckBoxHighways7
        '
        Me.CheckBoxHighways7.AutoSize = True
        Me.CheckBoxHighways7.Location = New System.Drawing.Point(15, 210)
        Me.CheckBoxHighways7.Name = "CheckBoxHighways7"
        Me.CheckBoxHighways7.Size = New System.Drawing.Size(127, 17)
        Me.CheckBoxHighways7.TabIndex = 40
        Me.CheckBoxHighways7.Text = "CheckBoxHighways7"
        Me.CheckBoxHighways7.UseVisualStyleBackColor = True
        Me.CheckBoxHighways7.Visible = False
        '
        'CheckBoxHighways6
        '
        Me.CheckBoxHighways6.AutoSize = True
        Me.CheckBoxHighways6.Location = New System.Drawing.Point(15, 186)
        Me.CheckBoxHighways6.Name = "CheckBoxHighways6"
        Me.CheckBoxHighways6.Size = New System.Drawing.Size(127, 17)
        Me.CheckBoxHighways6.TabIndex = 38
        Me.CheckBoxHighways6.Text = "CheckBoxHighways6"
        Me.CheckBoxHighways6.UseVisualStyleBackColor = True
        Me.CheckBoxHighways6.Visible = False
        '
        'CheckBoxHighways5
        '
        Me.CheckBoxHighways5.AutoSize = True
        Me.CheckBoxHighways5.Location = New System.Drawing.Point(15, 162)
        Me.CheckBoxHighways5.Name = "CheckBoxHighways5"
        Me.CheckBoxHighways5.Size = New System.Drawing.Size(127, 17)
        Me.CheckBoxHighways5.TabIndex = 36
        Me.CheckBoxHighways5.Text = "CheckBoxHighways5"
        Me.CheckBoxHighways5.UseVisualStyleBackColor = True
        Me.CheckBoxHighways5.Visible = False
        '
        'TextBoxHighways7
        '
        Me.TextBoxHighways7.Enabled = False
        Me.TextBoxHighways7.Location = New System.Drawing.Point(220, 208)
        Me.TextBoxHighways7.Name = "TextBoxHighways7"
        Me.TextBoxHighways7.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways7.TabIndex = 41
        Me.TextBoxHighways7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways7.Visible = False
        '
        'TextBoxHighways5
        '
        Me.TextBoxHighways5.Enabled = False
        Me.TextBoxHighways5.Location = New System.Drawing.Point(220, 160)
        Me.TextBoxHighways5.Name = "TextBoxHighways5"
        Me.TextBoxHighways5.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways5.TabIndex = 37
        Me.TextBoxHighways5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways5.Visible = False
        '
        'TextBoxHighways8
        '
        Me.TextBoxHighways8.Enabled = False
        Me.TextBoxHighways8.Location = New System.Drawing.Point(220, 232)
        Me.TextBoxHighways8.Name = "TextBoxHighways8"
        Me.TextBoxHighways8.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways8.TabIndex = 43
        Me.TextBoxHighways8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways8.Visible = False
        '
        'TextBoxHighways6
        '
        Me.TextBoxHighways6.Enabled = False
        Me.TextBoxHighways6.Location = New System.Drawing.Point(220, 184)
        Me.TextBoxHighways6.Name = "TextBoxHighways6"
        Me.TextBoxHighways6.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways6.TabIndex = 39
        Me.TextBoxHighways6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways6.Visible = False
        '
        'ComboBoxHighwaysScheme
        '
        Me.ComboBoxHighwaysScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxHighwaysScheme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxHighwaysScheme.FormattingEnabled = True
        Me.ComboBoxHighwaysScheme.Items.AddRange(New Object() {"RoadClassification", "RouteHierarchy", "FormOfWay"})
        Me.ComboBoxHighwaysScheme.Location = New System.Drawing.Point(13, 21)
        Me.ComboBoxHighwaysScheme.Name = "ComboBoxHighwaysScheme"
        Me.ComboBoxHighwaysScheme.Size = New System.Drawing.Size(165, 21)
        Me.ComboBoxHighwaysScheme.TabIndex = 1
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(8, 55)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(0, 13)
        Me.Label36.TabIndex = 38
        '
        'CheckBoxHighways4
        '
        Me.CheckBoxHighways4.AutoSize = True
        Me.CheckBoxHighways4.Location = New System.Drawing.Point(15, 138)
        Me.CheckBoxHighways4.Name = "CheckBoxHighways4"
        Me.CheckBoxHighways4.Size = New System.Drawing.Size(127, 17)
        Me.CheckBoxHighways4.TabIndex = 34
        Me.CheckBoxHighways4.Text = "CheckBoxHighways4"
        Me.CheckBoxHighways4.UseVisualStyleBackColor = True
        Me.CheckBoxHighways4.Visible = False
        '
        'CheckBoxHighways3
        '
        Me.CheckBoxHighways3.AutoSize = True
        Me.CheckBoxHighways3.Location = New System.Drawing.Point(15, 114)
        Me.CheckBoxHighways3.Name = "CheckBoxHighways3"
        Me.CheckBoxHighways3.Size = New System.Drawing.Size(127, 17)
        Me.CheckBoxHighways3.TabIndex = 32
        Me.CheckBoxHighways3.Text = "CheckBoxHighways3"
        Me.CheckBoxHighways3.UseVisualStyleBackColor = True
        Me.CheckBoxHighways3.Visible = False
        '
        'CheckBoxHighways2
        '
        Me.CheckBoxHighways2.AutoSize = True
        Me.CheckBoxHighways2.Location = New System.Drawing.Point(15, 90)
        Me.CheckBoxHighways2.Name = "CheckBoxHighways2"
        Me.CheckBoxHighways2.Size = New System.Drawing.Size(127, 17)
        Me.CheckBoxHighways2.TabIndex = 30
        Me.CheckBoxHighways2.Text = "CheckBoxHighways2"
        Me.CheckBoxHighways2.UseVisualStyleBackColor = True
        Me.CheckBoxHighways2.Visible = False
        '
        'CheckBoxHighways1
        '
        Me.CheckBoxHighways1.AutoSize = True
        Me.CheckBoxHighways1.Location = New System.Drawing.Point(15, 66)
        Me.CheckBoxHighways1.Name = "CheckBoxHighways1"
        Me.CheckBoxHighways1.Size = New System.Drawing.Size(127, 17)
        Me.CheckBoxHighways1.TabIndex = 28
        Me.CheckBoxHighways1.Text = "CheckBoxHighways1"
        Me.CheckBoxHighways1.UseVisualStyleBackColor = True
        Me.CheckBoxHighways1.Visible = False
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(219, 45)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(33, 13)
        Me.Label37.TabIndex = 24
        Me.Label37.Text = "(mph)"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(214, 23)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(43, 13)
        Me.Label38.TabIndex = 23
        Me.Label38.Text = "Speed"
        '
        'TextBoxHighways3
        '
        Me.TextBoxHighways3.Enabled = False
        Me.TextBoxHighways3.Location = New System.Drawing.Point(220, 112)
        Me.TextBoxHighways3.Name = "TextBoxHighways3"
        Me.TextBoxHighways3.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways3.TabIndex = 33
        Me.TextBoxHighways3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways3.Visible = False
        '
        'TextBoxHighways1
        '
        Me.TextBoxHighways1.Enabled = False
        Me.TextBoxHighways1.Location = New System.Drawing.Point(220, 64)
        Me.TextBoxHighways1.Name = "TextBoxHighways1"
        Me.TextBoxHighways1.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways1.TabIndex = 29
        Me.TextBoxHighways1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways1.Visible = False
        '
        'TextBoxHighways4
        '
        Me.TextBoxHighways4.Enabled = False
        Me.TextBoxHighways4.Location = New System.Drawing.Point(220, 136)
        Me.TextBoxHighways4.Name = "TextBoxHighways4"
        Me.TextBoxHighways4.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways4.TabIndex = 35
        Me.TextBoxHighways4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways4.Visible = False
        '
        'TextBoxHighways2
        '
        Me.TextBoxHighways2.Enabled = False
        Me.TextBoxHighways2.Location = New System.Drawing.Point(220, 88)
        Me.TextBoxHighways2.Name = "TextBoxHighways2"
        Me.TextBoxHighways2.Size = New System.Drawing.Size(32, 20)
        Me.TextBoxHighways2.TabIndex = 31
        Me.TextBoxHighways2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxHighways2.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ButtonDeleteHighwaysConfiguration)
        Me.GroupBox2.Controls.Add(Me.TextBoxHighwaysConfigurationName)
        Me.GroupBox2.Controls.Add(Me.ButtonRecallHighwaysConfiguration)
        Me.GroupBox2.Controls.Add(Me.ButtonSaveHighwaysConfiguration)
        Me.GroupBox2.Controls.Add(Me.ComboBoxHighwaysConfigurationName)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 369)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(500, 50)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Saved Speed Configurations"
        '
        'ButtonDeleteHighwaysConfiguration
        '
        Me.ButtonDeleteHighwaysConfiguration.Location = New System.Drawing.Point(436, 17)
        Me.ButtonDeleteHighwaysConfiguration.Name = "ButtonDeleteHighwaysConfiguration"
        Me.ButtonDeleteHighwaysConfiguration.Size = New System.Drawing.Size(62, 24)
        Me.ButtonDeleteHighwaysConfiguration.TabIndex = 31
        Me.ButtonDeleteHighwaysConfiguration.TabStop = False
        Me.ButtonDeleteHighwaysConfiguration.Text = "Delete"
        Me.ButtonDeleteHighwaysConfiguration.UseVisualStyleBackColor = True
        '
        'TextBoxHighwaysConfigurationName
        '
        Me.TextBoxHighwaysConfigurationName.Location = New System.Drawing.Point(7, 19)
        Me.TextBoxHighwaysConfigurationName.Name = "TextBoxHighwaysConfigurationName"
        Me.TextBoxHighwaysConfigurationName.Size = New System.Drawing.Size(140, 20)
        Me.TextBoxHighwaysConfigurationName.TabIndex = 30
        Me.TextBoxHighwaysConfigurationName.TabStop = False
        '
        'ButtonRecallHighwaysConfiguration
        '
        Me.ButtonRecallHighwaysConfiguration.Location = New System.Drawing.Point(371, 17)
        Me.ButtonRecallHighwaysConfiguration.Name = "ButtonRecallHighwaysConfiguration"
        Me.ButtonRecallHighwaysConfiguration.Size = New System.Drawing.Size(62, 24)
        Me.ButtonRecallHighwaysConfiguration.TabIndex = 29
        Me.ButtonRecallHighwaysConfiguration.TabStop = False
        Me.ButtonRecallHighwaysConfiguration.Text = "Recall"
        Me.ButtonRecallHighwaysConfiguration.UseVisualStyleBackColor = True
        '
        'ButtonSaveHighwaysConfiguration
        '
        Me.ButtonSaveHighwaysConfiguration.Location = New System.Drawing.Point(153, 17)
        Me.ButtonSaveHighwaysConfiguration.Name = "ButtonSaveHighwaysConfiguration"
        Me.ButtonSaveHighwaysConfiguration.Size = New System.Drawing.Size(62, 24)
        Me.ButtonSaveHighwaysConfiguration.TabIndex = 28
        Me.ButtonSaveHighwaysConfiguration.TabStop = False
        Me.ButtonSaveHighwaysConfiguration.Text = "Save"
        Me.ButtonSaveHighwaysConfiguration.UseVisualStyleBackColor = True
        '
        'ComboBoxHighwaysConfigurationName
        '
        Me.ComboBoxHighwaysConfigurationName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxHighwaysConfigurationName.FormattingEnabled = True
        Me.ComboBoxHighwaysConfigurationName.Location = New System.Drawing.Point(224, 18)
        Me.ComboBoxHighwaysConfigurationName.Name = "ComboBoxHighwaysConfigurationName"
        Me.ComboBoxHighwaysConfigurationName.Size = New System.Drawing.Size(140, 21)
        Me.ComboBoxHighwaysConfigurationName.Sorted = True
        Me.ComboBoxHighwaysConfigurationName.TabIndex = 0
        Me.ComboBoxHighwaysConfigurationName.TabStop = False
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.PanelITN)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(517, 433)
        Me.Panel7.TabIndex = 57
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.PanelOsOpenRoads)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(517, 433)
        Me.Panel8.TabIndex = 58
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.PanelOwn)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(0, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(517, 433)
        Me.Panel9.TabIndex = 59
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.PanelNoGo)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(517, 433)
        Me.Panel10.TabIndex = 60
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.PanelGeneral)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(0, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(517, 433)
        Me.Panel11.TabIndex = 61
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.PanelDirections)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel12.Location = New System.Drawing.Point(0, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(517, 433)
        Me.Panel12.TabIndex = 62
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel3rdParty)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(517, 433)
        Me.Panel2.TabIndex = 63
        '
        'Panel3rdParty
        '
        Me.Panel3rdParty.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3rdParty.Controls.Add(Me.GroupBoxOsrm)
        Me.Panel3rdParty.Location = New System.Drawing.Point(3, 6)
        Me.Panel3rdParty.Name = "Panel3rdParty"
        Me.Panel3rdParty.Size = New System.Drawing.Size(509, 422)
        Me.Panel3rdParty.TabIndex = 0
        '
        'GroupBoxOsrm
        '
        Me.GroupBoxOsrm.Controls.Add(Me.ButtonOsrmDatabase)
        Me.GroupBoxOsrm.Controls.Add(Me.ComboBoxOSRMdatabase)
        Me.GroupBoxOsrm.Controls.Add(Me.Label51)
        Me.GroupBoxOsrm.Location = New System.Drawing.Point(3, 7)
        Me.GroupBoxOsrm.Name = "GroupBoxOsrm"
        Me.GroupBoxOsrm.Size = New System.Drawing.Size(499, 78)
        Me.GroupBoxOsrm.TabIndex = 0
        Me.GroupBoxOsrm.TabStop = False
        Me.GroupBoxOsrm.Text = "OSRM"
        '
        'ButtonOsrmDatabase
        '
        Me.ButtonOsrmDatabase.Location = New System.Drawing.Point(402, 48)
        Me.ButtonOsrmDatabase.Name = "ButtonOsrmDatabase"
        Me.ButtonOsrmDatabase.Size = New System.Drawing.Size(93, 23)
        Me.ButtonOsrmDatabase.TabIndex = 7
        Me.ButtonOsrmDatabase.TabStop = False
        Me.ButtonOsrmDatabase.Text = "Add database"
        Me.ButtonOsrmDatabase.UseVisualStyleBackColor = True
        '
        'ComboBoxOSRMdatabase
        '
        Me.ComboBoxOSRMdatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOSRMdatabase.FormattingEnabled = True
        Me.ComboBoxOSRMdatabase.Location = New System.Drawing.Point(49, 20)
        Me.ComboBoxOSRMdatabase.Name = "ComboBoxOSRMdatabase"
        Me.ComboBoxOSRMdatabase.Size = New System.Drawing.Size(445, 21)
        Me.ComboBoxOSRMdatabase.TabIndex = 1
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(8, 25)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(37, 13)
        Me.Label51.TabIndex = 0
        Me.Label51.Text = "Select"
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(649, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.ListboxPanelControl2)
        Me.Controls.Add(Me.PanelBottom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSettings"
        Me.Text = "Routing Tools Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpTimeFormat.ResumeLayout(False)
        Me.grpTimeFormat.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBoxOpenRoadsSpeeds.ResumeLayout(False)
        Me.GroupBoxOpenRoadsSpeeds.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.gbTypes.ResumeLayout(False)
        Me.gbTypes.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.gbNoSpeeds.ResumeLayout(False)
        Me.gbNoSpeeds.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.PanelITN.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.PanelBottom.ResumeLayout(False)
        Me.PanelOsOpenRoads.ResumeLayout(False)
        Me.PanelNoGo.ResumeLayout(False)
        Me.PanelGeneral.ResumeLayout(False)
        Me.GroupBoxStyles.ResumeLayout(False)
        Me.GroupBoxStyles.PerformLayout()
        Me.PanelDirections.ResumeLayout(False)
        Me.PanelOwn.ResumeLayout(False)
        Me.ListboxPanelControl2.MainPanel.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.PanelOsHighways.ResumeLayout(False)
        Me.GroupBoxHighwaysSpeeds.ResumeLayout(False)
        Me.GroupBoxHighwaysSpeeds.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3rdParty.ResumeLayout(False)
        Me.GroupBoxOsrm.ResumeLayout(False)
        Me.GroupBoxOsrm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
