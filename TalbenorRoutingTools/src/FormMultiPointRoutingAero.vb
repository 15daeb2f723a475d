' Partial declaration of a wizard form built on the AeroWizard control. It holds list boxes with
' add and remove buttons for choosing points, radio buttons for picking a target set, and combo
' boxes for overlay, attribute and measurement choices. Disposal releases the designer's component
' container before the base form.
Imports Talbenor.SIS.GisLink.Library
Imports AeroWizard

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMultiPointRoutingAero
    Inherits System.Windows.Forms.Form

    'System.Windows.Forms.Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form's disposal run even if disposing the component container
        ' throws.
        Try
            ' Components are released only on explicit disposal, and only when a container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses anywhere in this partial class attach to these controls'
    ''' events.
    ''' </summary>
    Friend WithEvents RadioButtonMultiToViewExtent As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonMultiToList As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonMultiToAll As System.Windows.Forms.RadioButton
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxToAttribute As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxToOverlay As System.Windows.Forms.ComboBox
    Friend WithEvents WizardPageMultiSelectToPoints As AeroWizard.WizardPage
    Friend WithEvents LabelMultiToRemove As System.Windows.Forms.Label
    Friend WithEvents LabelMultiToAdd As System.Windows.Forms.Label
    Friend WithEvents ButtonToRemoveAll As System.Windows.Forms.Button
    Friend WithEvents ButtonToRemoveSelected As System.Windows.Forms.Button
    Friend WithEvents ButtonToAddSelected As System.Windows.Forms.Button
    Friend WithEvents ButtonToAddAll As System.Windows.Forms.Button
    Friend WithEvents ListBoxToSelected As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxToAll As System.Windows.Forms.ListBox
    Friend WithEvents Wizard1 As AeroWizard.WizardControl
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMeasurementOption As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxMultiRouteMeasurementOption As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Private state shared across the partial class, starting at each type's default value.
    ''' </summary>
    Private _sis As Desktop
    Private _routingOption As RoutingOption
End Class
