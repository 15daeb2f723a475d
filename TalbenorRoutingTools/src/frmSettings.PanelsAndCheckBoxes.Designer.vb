Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents PanelBottom As System.Windows.Forms.Panel
    Friend WithEvents PanelOsOpenRoads As System.Windows.Forms.Panel
    Friend WithEvents PanelNoGo As System.Windows.Forms.Panel
    Friend WithEvents PanelGeneral As System.Windows.Forms.Panel
    Friend WithEvents PanelDirections As System.Windows.Forms.Panel
    Friend WithEvents PanelOwn As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents ListboxPanelControl2 As Talbenor.Windows.Controls.ListboxPanelControl
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxFootpath As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxItnFerry As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxItnPrivatePublic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxItnPrivateRestricted As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxItnAlley As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxItnPedStreet As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxItnLocalStreet As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxItnMinorRoad As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxItnBroad As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxItnAroad As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxItnMotorway As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOpenRoads4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOpenRoads3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOpenRoads2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOpenRoads1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSubway As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxStep As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSharedUse As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPedestrian As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPedestrianCrossing As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFootbridge As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCyclePath As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxBridleway As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtGate As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents txtSubway As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents txtStep As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtSharedUse As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label

End Class
