' When the settings form closes, its state is saved as profile strings: the selected tab index,
' the formula-builder and no-speed radio choices, the default speed, the unit index and the
' formula attribute name. It also writes speed values for the two road-network globals to the
' options database, calls setUsageFlags, and sets "_FormulaCache&" from the stored global value.
Option Explicit On
Option Strict On
Imports Talbenor.SIS.GisLink
Imports Talbenor.Routing.Tools.globals

Partial Public Class frmSettings
  Inherits System.Windows.Forms.Form

  Private Sub frmSettings_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    'store which tab is active
    sis.SetProfileStr("RoutingTools::SettingsTabName$", ListboxPanelControl2.ListBoxSelectedIndex.ToString)

    'Write speed values to options database 
    globals.GvHighways.WriteSpeedsToOptionsDatabase()
    globals.GvOpenRoads.WriteSpeedsToOptionsDatabase()

    ' store which method formulas were built
    If rbValues.Checked Then
      ' Each radio choice is saved as the literal text "True" or "False", since only string
      ' profile entries are written here.
      sis.SetProfileStr("RoutingTools::FormulaBuilderByValues$", "True")
    Else
      sis.SetProfileStr("RoutingTools::FormulaBuilderByValues$", "False")
    End If

    If rbNoSpeedIgnore.Checked Then
      sis.SetProfileStr("RoutingTools::SettingsrbNoSpeedIgnore$", "True")
    Else
      sis.SetProfileStr("RoutingTools::SettingsrbNoSpeedIgnore$", "False")
    End If

    sis.SetProfileStr("RoutingTools::SettingsDefaultSpeed$", txtDefaultSpeed.Text)
    ' Units are saved as the list index rather than the shown text, so the list order must match
    ' whatever reads this entry.
    sis.SetProfileStr("RoutingTools::SettingscbSpeedUnits$", CStr(cbSpeedUnits.SelectedIndex))

    sis.SetProfileStr("RoutingTools::SettingsOwnFormulaAttributeName$", txtSpeedProperty.Text)

    setUsageFlags(("ITN"))

    ' "_FormulaCache&" gets the value held in globals.originalFormulaCaching.
    sis.SetInt(2, 0, "_FormulaCache&", globals.originalFormulaCaching)

  End Sub

End Class
