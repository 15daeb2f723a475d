Option Explicit On

Imports System.Data.SQLite
Imports Talbenor.SIS.GisLink.Library

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field in this class is Friend WithEvents, so any part of the partial class can
    ''' attach handlers with Handles clauses, and other code in the same assembly can reach the
    ''' control through a form instance. Assigning a new control to one of these fields detaches the
    ''' Handles-bound handlers from the old control and attaches them to the new one, so replacing a
    ''' control at run time keeps its handlers.
    ''' </summary>
    Friend WithEvents cmdDrawLocus As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' WinForms makes radio buttons mutually exclusive only among siblings in the same parent
    ''' container, so whether checking rbValues clears rbClass depends on where the two are
    ''' parented, not on this declaration.
    ''' </summary>
    Friend WithEvents rbValues As System.Windows.Forms.RadioButton
    Friend WithEvents rbClass As System.Windows.Forms.RadioButton
    Friend WithEvents cbSpeedUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtSpeedProperty As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseSchema As System.Windows.Forms.Button
    ''' <summary>
    ''' A TextBox exposes its content only as a string, so any use of txtDefaultSpeed as a number
    ''' needs a conversion that can fail on empty or non-numeric text.
    ''' </summary>
    Friend WithEvents txtDefaultSpeed As System.Windows.Forms.TextBox
    Friend WithEvents cmdMakeFormula As System.Windows.Forms.Button
    Friend WithEvents gbNoSpeeds As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The same sibling rule applies to rbNoSpeedDefault and rbNoSpeedIgnore; if both sit inside
    ''' gbNoSpeeds, at most one of them is checked at a time, and both can start unchecked until the
    ''' user picks one.
    ''' </summary>
    Friend WithEvents rbNoSpeedDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoSpeedIgnore As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents gbTypes As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtOther As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUserFormulaName As System.Windows.Forms.TextBox
    Friend WithEvents cmdUserFormulaSave As System.Windows.Forms.Button
    Friend WithEvents cbUserFormulaName As System.Windows.Forms.ComboBox
    Friend WithEvents cmdUserFormulaDelete As System.Windows.Forms.Button
    Friend WithEvents cmdUserFormulaRecall As System.Windows.Forms.Button
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents btnLinkAttributes As System.Windows.Forms.Button
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBrowseAttributes As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtRoadNumberAttribute As System.Windows.Forms.TextBox
    ''' <summary>
    ''' rbRouteDirectionsOther and rbRouteDirectionsDefault form another Other/Default pair that
    ''' relies on sharing a parent container to exclude each other.
    ''' </summary>
    Friend WithEvents rbRouteDirectionsOther As System.Windows.Forms.RadioButton
    Friend WithEvents rbRouteDirectionsDefault As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSaveRouteAttributes As System.Windows.Forms.Button
    Friend WithEvents txtRoadNameAttribute As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' rbRouteTemplateOther and rbRouteTemplateDefault follow the same pairing and the same
    ''' container rule as the route directions pair.
    ''' </summary>
    Friend WithEvents rbRouteTemplateOther As System.Windows.Forms.RadioButton
    Friend WithEvents rbRouteTemplateDefault As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSaveRouteTemplate As System.Windows.Forms.Button
    Friend WithEvents cbPrintTemplates As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxOpenRoadsSpeeds As System.Windows.Forms.GroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    ''' <summary>
    ''' The four Open Roads text boxes are declared in the order 3, 1, 4, 2. Declaration order has
    ''' no effect on layout or tab order, which come from each control's Location and TabIndex
    ''' properties.
    ''' </summary>
    Friend WithEvents TextBoxOpenRoads3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOpenRoads1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOpenRoads4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOpenRoads2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonDeleteOpenRoadsConfiguration As System.Windows.Forms.Button
    Friend WithEvents TextBoxOpenRoadsConfigurationName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRecallOpenRoadsConfiguration As System.Windows.Forms.Button
    Friend WithEvents ButtonSaveOpenRoadsConfiguration As System.Windows.Forms.Button
    Friend WithEvents ComboBoxOpenRoadsConfigurationName As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonShowOsOpenRoadsExpression As System.Windows.Forms.Button
    ''' <summary>
    ''' A panel groups its child controls, so setting the panel's Visible or Enabled property hides
    ''' or disables the whole set at once without touching each child.
    ''' </summary>
    Friend WithEvents PanelITN As System.Windows.Forms.Panel

    ''' <summary>
    ''' Among the declarations in this part of the class, the Highways check boxes use suffixes 1
    ''' and 9 to 12, and the text boxes use 1 to 4 and 9 to 12. A loop that builds control names
    ''' from a counter running over 1 to 12 will not find a declared control for every number here.
    ''' </summary>
    Friend WithEvents CheckBoxHighways1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TextBoxHighways3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxHighways1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxHighways4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxHighways2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonDeleteHighwaysConfiguration As System.Windows.Forms.Button
    Friend WithEvents TextBoxHighwaysConfigurationName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRecallHighwaysConfiguration As System.Windows.Forms.Button
    Friend WithEvents ButtonSaveHighwaysConfiguration As System.Windows.Forms.Button
    Friend WithEvents ComboBoxHighwaysConfigurationName As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonShowHighwaysExpression As System.Windows.Forms.Button
    Friend WithEvents CheckBoxHighways12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxHighways11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxHighways10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxHighways9 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Suffixes 9 to 12 exist only in the Highways set. Code that loops over both the Open Roads
    ''' and Highways sets by number must not assume they have the same upper bound.
    ''' </summary>
    Friend WithEvents TextBoxHighways11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxHighways9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxHighways12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxHighways10 As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Panel2 and Panel3rdParty, like PanelITN, can each switch their whole set of child controls
    ''' on or off through the panel alone.
    ''' </summary>
    Friend WithEvents Panel3rdParty As System.Windows.Forms.Panel
    Friend WithEvents GroupBoxOsrm As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonOsrmDatabase As System.Windows.Forms.Button
    ''' <summary>
    ''' While nothing is chosen in ComboBoxOSRMdatabase, its SelectedIndex is -1 and its
    ''' SelectedItem is Nothing, so code reading the choice must handle the case where no selection
    ''' has been made.
    ''' </summary>
    Friend WithEvents ComboBoxOSRMdatabase As System.Windows.Forms.ComboBox
    Friend WithEvents Label51 As System.Windows.Forms.Label

    ''' <summary>
    ''' This field is Private and not WithEvents, unlike the controls above. Handles clauses cannot
    ''' bind to its events, and other classes in the assembly cannot read it through this form.
    ''' </summary>
    Private sis As Desktop
End Class
