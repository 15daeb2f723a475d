' Builds the Highways and Open Roads settings tabs and keeps them in step with the gvHighways and
' gvOpenRoads objects. Each tab has fixed checkbox and speed text box pairs. Choosing a scheme in
' a tab's combo resets every pair, then shows and fills only the pairs that scheme uses. Each
' shown control's Tag holds its option key, the caption with spaces removed, and the change
' handlers pass that key with the current scheme to UpdateFlag or UpdateSpeed. On the Highways
' tab, a named configuration is saved only after its name and every checked speed pass validation.
Option Explicit On
Option Strict Off

Imports Talbenor.SIS.GisLink.Library
Imports System.Data
Imports System.Data.SQLite
Imports System.Text.RegularExpressions

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the Open Roads pairs for the scheme in ComboBoxOpenRoadsScheme. If the selection
    ''' matches none of the three cases below, all eight pairs stay hidden with empty tags.
    ''' </summary>
    Private Sub SetUpOpenRoadsTab()

        ' Every pair is hidden and untagged first, so pairs not used by the new scheme cannot keep
        ' a caption, tag or visibility from the previous scheme.
        InitialiseRoadEntryCheckBox(CheckBoxOpenRoads1, TextBoxOpenRoads1)
        InitialiseRoadEntryCheckBox(CheckBoxOpenRoads2, TextBoxOpenRoads2)
        InitialiseRoadEntryCheckBox(CheckBoxOpenRoads3, TextBoxOpenRoads3)
        InitialiseRoadEntryCheckBox(CheckBoxOpenRoads4, TextBoxOpenRoads4)
        InitialiseRoadEntryCheckBox(CheckBoxOpenRoads5, TextBoxOpenRoads5)
        InitialiseRoadEntryCheckBox(CheckBoxOpenRoads6, TextBoxOpenRoads6)
        InitialiseRoadEntryCheckBox(CheckBoxOpenRoads7, TextBoxOpenRoads7)
        InitialiseRoadEntryCheckBox(CheckBoxOpenRoads8, TextBoxOpenRoads8)
        '--------------------------------------------------------------------------------------------------------------------
        'NOTE - if the displayed options change then edit the InitialiseRoadEntryCheckBox routine and the tag list below
        '--------------------------------------------------------------------------------------------------------------------
        gvOpenRoads.Scheme = ComboBoxOpenRoadsScheme.SelectedItem
        ' The number of pairs shown depends on the scheme: RoadClassificationValue uses pairs 1 to
        ' 7, RoadFunctionValue uses all 8, and FormOfWayValue uses 1 to 6. These scheme strings
        ' differ from the Highways ones, such as "RoadClassification" without "Value".
        Select Case ComboBoxOpenRoadsScheme.SelectedItem
            Case "RoadClassificationValue"
                ' Each caption must reduce to the key passed to FlagsContains once spaces are
                ' removed. For example, "A Road" becomes "ARoad", because that tag is the key
                ' later sent to UpdateFlag and UpdateSpeed.
                SetRoadEntryCheckBox(CheckBoxOpenRoads1, TextBoxOpenRoads1, "Motorway", gvOpenRoads.RoadClassificationFlagsContains("Motorway"), gvOpenRoads.RoadClassification_Motorway) '0
                SetRoadEntryCheckBox(CheckBoxOpenRoads2, TextBoxOpenRoads2, "A Road", gvOpenRoads.RoadClassificationFlagsContains("ARoad"), gvOpenRoads.RoadClassification_ARoad) '1
                SetRoadEntryCheckBox(CheckBoxOpenRoads3, TextBoxOpenRoads3, "B Road", gvOpenRoads.RoadClassificationFlagsContains("BRoad"), gvOpenRoads.RoadClassification_BRoad) '2
                SetRoadEntryCheckBox(CheckBoxOpenRoads4, TextBoxOpenRoads4, "Classified Unnumbered", gvOpenRoads.RoadClassificationFlagsContains("ClassifiedUnnumbered"), gvOpenRoads.RoadClassification_ClassifiedUnnumbered) '3
                SetRoadEntryCheckBox(CheckBoxOpenRoads5, TextBoxOpenRoads5, "Unclassified", gvOpenRoads.RoadClassificationFlagsContains("Unclassified"), gvOpenRoads.RoadClassification_Unclassified) '4
                SetRoadEntryCheckBox(CheckBoxOpenRoads6, TextBoxOpenRoads6, "Not Classified", gvOpenRoads.RoadClassificationFlagsContains("NotClassified"), gvOpenRoads.RoadClassification_NotClassified) '5
                SetRoadEntryCheckBox(CheckBoxOpenRoads7, TextBoxOpenRoads7, "Unknown", gvOpenRoads.RoadClassificationFlagsContains("Unknown"), gvOpenRoads.RoadClassification_Unknown) '6
            Case "RoadFunctionValue"
                SetRoadEntryCheckBox(CheckBoxOpenRoads1, TextBoxOpenRoads1, "Motorway", gvOpenRoads.RoadFunctionFlagsContains("Motorway"), gvOpenRoads.RoadFunction_Motorway) '0
                SetRoadEntryCheckBox(CheckBoxOpenRoads2, TextBoxOpenRoads2, "A Road", gvOpenRoads.RoadFunctionFlagsContains("ARoad"), gvOpenRoads.RoadFunction_ARoad) '1
                SetRoadEntryCheckBox(CheckBoxOpenRoads3, TextBoxOpenRoads3, "B Road", gvOpenRoads.RoadFunctionFlagsContains("BRoad"), gvOpenRoads.RoadFunction_BRoad) '2
                SetRoadEntryCheckBox(CheckBoxOpenRoads4, TextBoxOpenRoads4, "Minor Road", gvOpenRoads.RoadFunctionFlagsContains("MinorRoad"), gvOpenRoads.RoadFunction_MinorRoad) '3
                SetRoadEntryCheckBox(CheckBoxOpenRoads5, TextBoxOpenRoads5, "Local Road", gvOpenRoads.RoadFunctionFlagsContains("LocalRoad"), gvOpenRoads.RoadFunction_LocalRoad) '4
                SetRoadEntryCheckBox(CheckBoxOpenRoads6, TextBoxOpenRoads6, "Local Access Road", gvOpenRoads.RoadFunctionFlagsContains("LocalAccessRoad"), gvOpenRoads.RoadFunction_LocalAccessRoad) '5
                SetRoadEntryCheckBox(CheckBoxOpenRoads7, TextBoxOpenRoads7, "Restricted Local Access Road", gvOpenRoads.RoadFunctionFlagsContains("RestrictedLocalAccessRoad"), gvOpenRoads.RoadFunction_RestrictedLocalAccessRoad) '6
                SetRoadEntryCheckBox(CheckBoxOpenRoads8, TextBoxOpenRoads8, "Secondary Access Road", gvOpenRoads.RoadFunctionFlagsContains("SecondaryAccessRoad"), gvOpenRoads.RoadFunction_SecondaryAccessRoad) '7
            ' Pairs 7 and 8 stay hidden here, and CheckBox7 and CheckBox8 keep the empty tags set
            ' by the reset above.
            Case "FormOfWayValue"
                SetRoadEntryCheckBox(CheckBoxOpenRoads1, TextBoxOpenRoads1, "Dual Carriageway", gvOpenRoads.FormOfWayFlagsContains("DualCarriageway"), gvOpenRoads.FormOfWay_DualCarriageway) '0
                SetRoadEntryCheckBox(CheckBoxOpenRoads2, TextBoxOpenRoads2, "Single Carriageway", gvOpenRoads.FormOfWayFlagsContains("SingleCarriageway"), gvOpenRoads.FormOfWay_SingleCarriageway) '1
                SetRoadEntryCheckBox(CheckBoxOpenRoads3, TextBoxOpenRoads3, "Slip Road", gvOpenRoads.FormOfWayFlagsContains("SlipRoad"), gvOpenRoads.FormOfWay_SlipRoad) '2
                SetRoadEntryCheckBox(CheckBoxOpenRoads4, TextBoxOpenRoads4, "Roundabout", gvOpenRoads.FormOfWayFlagsContains("Roundabout"), gvOpenRoads.FormOfWay_Roundabout) '3
                SetRoadEntryCheckBox(CheckBoxOpenRoads5, TextBoxOpenRoads5, "Guided Busway", gvOpenRoads.FormOfWayFlagsContains("GuidedBusway"), gvOpenRoads.FormOfWay_GuidedBusway) '4
                SetRoadEntryCheckBox(CheckBoxOpenRoads6, TextBoxOpenRoads6, "Shared Use Carriageway", gvOpenRoads.FormOfWayFlagsContains("SharedUseCarriageway"), gvOpenRoads.FormOfWay_SharedUseCarriageway) '5
        End Select

    End Sub

    ''' <summary>
    ''' Hides one checkbox and text box pair and clears both tags. Every pair a tab owns goes
    ''' through this before a scheme is applied, so visibility marks exactly the pairs the current
    ''' scheme uses.
    ''' </summary>
    Private Sub InitialiseRoadEntryCheckBox(cb As CheckBox, tb As TextBox)
        '--------------------------------------------------------------------------------------------------------------------
        'NOTE - this routine sets the *maximum number* of checkboxes and text entries that can be handled
        'NOTE - if this changes then update the lists in the various options
        'NOTE - if the displayed options change then edit the SetUpHighwaysTab and SetUpOpenRoadsTab routines
        '--------------------------------------------------------------------------------------------------------------------
        cb.Tag = Nothing
        ' A hidden pair is skipped by CheckHighwaysSpeedsOnForm, so an unused pair's stale text
        ' cannot block a save.
        cb.Visible = False
        ' Clearing the text box tag as well stops SetSpeedTextBoxEnabled from matching a box left
        ' over from an earlier scheme.
        tb.Tag = Nothing
        tb.Visible = False
    End Sub

    ''' <summary>
    ''' Shows one pair for a scheme option. It sets the caption, the stored usage flag and the
    ''' stored speed, and tags both controls with the option key that the event handlers send back
    ''' to gvHighways or gvOpenRoads.
    ''' </summary>
    Private Sub SetRoadEntryCheckBox(cb As CheckBox, tb As TextBox, Caption As String, Checked As Boolean, Speed As String)
        ' Checked is set before Tag, and the reset has just cleared the tag. Any CheckedChanged
        ' raised by this assignment therefore reaches the handler with an empty tag, which
        ' SetSpeedTextBoxEnabled ignores. The text box state is then set directly at the end of
        ' this method instead.
        cb.Checked = Checked
        cb.Text = Caption
        ' Both controls get the same key, so SetSpeedTextBoxEnabled can find the text box from the
        ' checkbox tag. For example, "Entrance Or Exit Way" becomes "EntranceOrExitWay".
        cb.Tag = Caption.Replace(" ", "") '<------------------------------------------------------ tag is caption without spaces
        cb.Visible = True
        tb.Text = Speed
        tb.Tag = Caption.Replace(" ", "") '<------------------------------------------------------ tag is caption without spaces
        tb.Visible = True
        ' The speed can be edited only while the option is in use, which matches what
        ' SetSpeedTextBoxEnabled does when the checkbox is toggled later.
        tb.Enabled = Checked
    End Sub

    ''' <summary>
    ''' Sends the edited speed to gvOpenRoads when the user leaves any Open Roads speed box. The
    ''' scheme comes from the combo and the option comes from the box's Tag.
    ''' </summary>
    Private Sub UpdateOpenRoadsSpeed(sender As System.Object, e As System.EventArgs) Handles TextBoxOpenRoads8.Leave, TextBoxOpenRoads7.Leave, TextBoxOpenRoads6.Leave, TextBoxOpenRoads5.Leave, TextBoxOpenRoads4.Leave, TextBoxOpenRoads3.Leave, TextBoxOpenRoads2.Leave, TextBoxOpenRoads1.Leave
        ' The text is passed on without checking here. Under Option Strict Off, SelectedItem and
        ' Tag are passed late-bound as objects.
        gvOpenRoads.UpdateSpeed(ComboBoxOpenRoadsScheme.SelectedItem, CType(sender, TextBox).Tag, CType(sender, TextBox).Text)
    End Sub

    ''' <summary>
    ''' Runs when any Open Roads checkbox is toggled. It records the flag, then enables or disables
    ''' the speed box that has the same tag.
    ''' </summary>
    Private Sub UpdateOpenRoadsUsageFlags(sender As System.Object, e As System.EventArgs) Handles CheckBoxOpenRoads8.CheckedChanged, CheckBoxOpenRoads7.CheckedChanged, CheckBoxOpenRoads6.CheckedChanged, CheckBoxOpenRoads5.CheckedChanged, CheckBoxOpenRoads4.CheckedChanged, CheckBoxOpenRoads3.CheckedChanged, CheckBoxOpenRoads2.CheckedChanged, CheckBoxOpenRoads1.CheckedChanged
        gvOpenRoads.UpdateFlag(ComboBoxOpenRoadsScheme.SelectedItem, CType(sender, CheckBox).Tag, CType(sender, CheckBox).Checked)
        ' The flag is recorded first and the text box updated second. Both calls read the same
        ' scheme and tag at this moment.
        SetSpeedTextBoxEnabled("OpenRoads", ComboBoxOpenRoadsScheme.SelectedItem, CType(sender, CheckBox).Tag, CType(sender, CheckBox).Checked)
    End Sub

    ''' <summary>
    ''' Opens the pen editor with the current route pen and saves the result both to the profile and
    ''' to gvRoutePen.
    ''' </summary>
    Private Sub ButtonStyleRouteLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStyleRouteLine.Click
        Try
            Dim NewLine As String = sis.ShowUI("EditPen", gvRoutePen)
            ' The profile is written before gvRoutePen changes. If ShowUI or SetProfileStr throws,
            ' the catch below leaves gvRoutePen as it was.
            sis.SetProfileStr("RoutingTools::RoutePen$", NewLine)
            gvRoutePen = NewLine
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the Highways pairs for the scheme in ComboBoxHighwaysScheme. Like the Open Roads
    ''' tab, all twelve pairs are hidden and untagged first, then only the pairs the scheme uses are
    ''' shown.
    ''' </summary>
    Private Sub SetUpHighwaysTab()

        InitialiseRoadEntryCheckBox(CheckBoxHighways1, TextBoxHighways1)
        InitialiseRoadEntryCheckBox(CheckBoxHighways2, TextBoxHighways2)
        InitialiseRoadEntryCheckBox(CheckBoxHighways3, TextBoxHighways3)
        InitialiseRoadEntryCheckBox(CheckBoxHighways4, TextBoxHighways4)
        InitialiseRoadEntryCheckBox(CheckBoxHighways5, TextBoxHighways5)
        InitialiseRoadEntryCheckBox(CheckBoxHighways6, TextBoxHighways6)
        InitialiseRoadEntryCheckBox(CheckBoxHighways7, TextBoxHighways7)
        InitialiseRoadEntryCheckBox(CheckBoxHighways8, TextBoxHighways8)
        InitialiseRoadEntryCheckBox(CheckBoxHighways9, TextBoxHighways9)
        InitialiseRoadEntryCheckBox(CheckBoxHighways10, TextBoxHighways10)
        InitialiseRoadEntryCheckBox(CheckBoxHighways11, TextBoxHighways11)
        InitialiseRoadEntryCheckBox(CheckBoxHighways12, TextBoxHighways12)
        '--------------------------------------------------------------------------------------------------------------------
        'NOTE - if the displayed options change then edit the InitialiseRoadEntryCheckBox routine and the tag list below
        '--------------------------------------------------------------------------------------------------------------------
        gvHighways.Scheme = ComboBoxHighwaysScheme.SelectedItem
        ' RoadClassification uses pairs 1 to 7, while RouteHierarchy and FormOfWay each use pairs
        ' 1 to 11. None of these cases shows pair 12, so it stays hidden.
        Select Case ComboBoxHighwaysScheme.SelectedItem
            Case "RoadClassification"
                SetRoadEntryCheckBox(CheckBoxHighways1, TextBoxHighways1, "Motorway", gvHighways.RoadClassificationFlagsContains("Motorway"), gvHighways.RoadClassification_Motorway) '0
                SetRoadEntryCheckBox(CheckBoxHighways2, TextBoxHighways2, "A Road", gvHighways.RoadClassificationFlagsContains("ARoad"), gvHighways.RoadClassification_ARoad) '1
                SetRoadEntryCheckBox(CheckBoxHighways3, TextBoxHighways3, "B Road", gvHighways.RoadClassificationFlagsContains("BRoad"), gvHighways.RoadClassification_BRoad) '2
                SetRoadEntryCheckBox(CheckBoxHighways4, TextBoxHighways4, "Classified Unnumbered", gvHighways.RoadClassificationFlagsContains("ClassifiedUnnumbered"), gvHighways.RoadClassification_ClassifiedUnnumbered) '3
                SetRoadEntryCheckBox(CheckBoxHighways5, TextBoxHighways5, "Unclassified", gvHighways.RoadClassificationFlagsContains("Unclassified"), gvHighways.RoadClassification_Unclassified) '4
                SetRoadEntryCheckBox(CheckBoxHighways6, TextBoxHighways6, "Not Classified", gvHighways.RoadClassificationFlagsContains("NotClassified"), gvHighways.RoadClassification_NotClassified) '5
                SetRoadEntryCheckBox(CheckBoxHighways7, TextBoxHighways7, "Unknown", gvHighways.RoadClassificationFlagsContains("Unknown"), gvHighways.RoadClassification_Unknown) '6
            Case "RouteHierarchy"
                SetRoadEntryCheckBox(CheckBoxHighways1, TextBoxHighways1, "Motorway", gvHighways.RouteHierarchyFlagsContains("Motorway"), gvHighways.RouteHierarchy_Motorway) '0
                SetRoadEntryCheckBox(CheckBoxHighways2, TextBoxHighways2, "A Road Primary", gvHighways.RouteHierarchyFlagsContains("ARoadPrimary"), gvHighways.RouteHierarchy_ARoadPrimary) '1
                SetRoadEntryCheckBox(CheckBoxHighways3, TextBoxHighways3, "A Road", gvHighways.RouteHierarchyFlagsContains("ARoad"), gvHighways.RouteHierarchy_ARoad) '2
                SetRoadEntryCheckBox(CheckBoxHighways4, TextBoxHighways4, "B Road Primary", gvHighways.RouteHierarchyFlagsContains("BRoadPrimary"), gvHighways.RouteHierarchy_BRoadPrimary) '3
                SetRoadEntryCheckBox(CheckBoxHighways5, TextBoxHighways5, "B Road", gvHighways.RouteHierarchyFlagsContains("BRoad"), gvHighways.RouteHierarchy_BRoad) '4
                SetRoadEntryCheckBox(CheckBoxHighways6, TextBoxHighways6, "Minor Road", gvHighways.RouteHierarchyFlagsContains("MinorRoad"), gvHighways.RouteHierarchy_MinorRoad) '5
                SetRoadEntryCheckBox(CheckBoxHighways7, TextBoxHighways7, "Local Road", gvHighways.RouteHierarchyFlagsContains("LocalRoad"), gvHighways.RouteHierarchy_LocalRoad) '6
                SetRoadEntryCheckBox(CheckBoxHighways8, TextBoxHighways8, "Local Access Road", gvHighways.RouteHierarchyFlagsContains("LocalAccessRoad"), gvHighways.RouteHierarchy_LocalAccessRoad) '7
                SetRoadEntryCheckBox(CheckBoxHighways9, TextBoxHighways9, "Restricted Local Access Road", gvHighways.RouteHierarchyFlagsContains("RestrictedLocalAccessRoad"), gvHighways.RouteHierarchy_RestrictedLocalAccessRoad) '8
                SetRoadEntryCheckBox(CheckBoxHighways10, TextBoxHighways10, "Secondary Access Road", gvHighways.RouteHierarchyFlagsContains("SecondaryAccessRoad"), gvHighways.RouteHierarchy_SecondaryAccessRoad) '9
                SetRoadEntryCheckBox(CheckBoxHighways11, TextBoxHighways11, "Restricted Secondary Access Road", gvHighways.RouteHierarchyFlagsContains("RestrictedSecondaryAccessRoad"), gvHighways.RouteHierarchy_RestrictedSecondaryAccessRoad) '10
            ' Roundabout and Slip Road appear here in the opposite order from the Open Roads tab.
            ' This affects only the layout, because flags and speeds are keyed by tag, not by
            ' position.
            Case "FormOfWay"
                SetRoadEntryCheckBox(CheckBoxHighways1, TextBoxHighways1, "Dual Carriageway", gvHighways.FormOfWayFlagsContains("DualCarriageway"), gvHighways.FormOfWay_DualCarriageway) '0
                SetRoadEntryCheckBox(CheckBoxHighways2, TextBoxHighways2, "Single Carriageway", gvHighways.FormOfWayFlagsContains("SingleCarriageway"), gvHighways.FormOfWay_SingleCarriageway) '1
                SetRoadEntryCheckBox(CheckBoxHighways3, TextBoxHighways3, "Roundabout", gvHighways.FormOfWayFlagsContains("Roundabout"), gvHighways.FormOfWay_Roundabout) '2
                SetRoadEntryCheckBox(CheckBoxHighways4, TextBoxHighways4, "Slip Road", gvHighways.FormOfWayFlagsContains("SlipRoad"), gvHighways.FormOfWay_SlipRoad) '3
                SetRoadEntryCheckBox(CheckBoxHighways5, TextBoxHighways5, "Service Road", gvHighways.FormOfWayFlagsContains("ServiceRoad"), gvHighways.FormOfWay_ServiceRoad) '4
                SetRoadEntryCheckBox(CheckBoxHighways6, TextBoxHighways6, "Enclosed Traffic Area", gvHighways.FormOfWayFlagsContains("EnclosedTrafficArea"), gvHighways.FormOfWay_EnclosedTrafficArea) '5
                SetRoadEntryCheckBox(CheckBoxHighways7, TextBoxHighways7, "Traffic Island Link", gvHighways.FormOfWayFlagsContains("TrafficIslandLink"), gvHighways.FormOfWay_TrafficIslandLink) '6
                SetRoadEntryCheckBox(CheckBoxHighways8, TextBoxHighways8, "Entrance Or Exit Way", gvHighways.FormOfWayFlagsContains("EntranceOrExitWay"), gvHighways.FormOfWay_EntranceOrExitWay) '7
                SetRoadEntryCheckBox(CheckBoxHighways9, TextBoxHighways9, "Track", gvHighways.FormOfWayFlagsContains("Track"), gvHighways.FormOfWay_Track) '8
                SetRoadEntryCheckBox(CheckBoxHighways10, TextBoxHighways10, "Guided Busway", gvHighways.FormOfWayFlagsContains("GuidedBusway"), gvHighways.FormOfWay_GuidedBusway) '9
                SetRoadEntryCheckBox(CheckBoxHighways11, TextBoxHighways11, "Shared Use Carriageway", gvHighways.FormOfWayFlagsContains("SharedUseCarriageway"), gvHighways.FormOfWay_SharedUseCarriageway) '10
        End Select

    End Sub

    ''' <summary>
    ''' Sends an edited Highways speed to gvHighways when the box loses focus, using the current
    ''' scheme and the box's tag as the key.
    ''' </summary>
    Private Sub UpdateHighwaysSpeed(sender As System.Object, e As System.EventArgs) Handles TextBoxHighways12.Leave, TextBoxHighways11.Leave, TextBoxHighways10.Leave, TextBoxHighways9.Leave, TextBoxHighways8.Leave, TextBoxHighways7.Leave, TextBoxHighways6.Leave, TextBoxHighways5.Leave, TextBoxHighways4.Leave, TextBoxHighways3.Leave, TextBoxHighways2.Leave, TextBoxHighways1.Leave
        gvHighways.UpdateSpeed(ComboBoxHighwaysScheme.SelectedItem, CType(sender, TextBox).Tag, CType(sender, TextBox).Text)
    End Sub

    ''' <summary>
    ''' Records a Highways checkbox change in gvHighways, then enables or disables the matching
    ''' speed box.
    ''' </summary>
    Private Sub UpdateHighwaysUsageFlags(sender As System.Object, e As System.EventArgs) Handles CheckBoxHighways12.CheckedChanged, CheckBoxHighways11.CheckedChanged, CheckBoxHighways10.CheckedChanged, CheckBoxHighways9.CheckedChanged, CheckBoxHighways8.CheckedChanged, CheckBoxHighways7.CheckedChanged, CheckBoxHighways6.CheckedChanged, CheckBoxHighways5.CheckedChanged, CheckBoxHighways4.CheckedChanged, CheckBoxHighways3.CheckedChanged, CheckBoxHighways2.CheckedChanged, CheckBoxHighways1.CheckedChanged
        gvHighways.UpdateFlag(ComboBoxHighwaysScheme.SelectedItem, CType(sender, CheckBox).Tag, CType(sender, CheckBox).Checked)
        SetSpeedTextBoxEnabled("Highways", ComboBoxHighwaysScheme.SelectedItem, CType(sender, CheckBox).Tag, CType(sender, CheckBox).Checked)
    End Sub

    ''' <summary>
    ''' Finds the speed text box in the chosen dataset's speeds group box whose Tag equals Flag and
    ''' sets its Enabled to UseInExpression. Only "Highways" and "OpenRoads" are recognised.
    ''' </summary>
    Private Sub SetSpeedTextBoxEnabled(ByVal dataset As String, ByVal Scheme As String, ByVal Flag As String, ByVal UseInExpression As Boolean)
        Dim pGroupBox As GroupBox = Nothing
        Dim pComboBox As ComboBox = Nothing
        If dataset = "Highways" Then
            pGroupBox = GroupBoxHighwaysSpeeds
            pComboBox = ComboBoxHighwaysScheme
        ElseIf dataset = "OpenRoads" Then
            pGroupBox = GroupBoxOpenRoadsSpeeds
            pComboBox = ComboBoxOpenRoadsScheme
        Else
            ' Any other dataset name raises an exception to the caller, so a new tab needs its own
            ' branch here.
            Throw New Exception(String.Format("No support for {0} in SetSpeedTextBoxEnabled", dataset))
        End If

        ' An empty tag comes from a pair reset while the tab was being rebuilt. That event is
        ' ignored, and SetRoadEntryCheckBox sets the enabled state itself.
        If Not String.IsNullOrWhiteSpace(Flag) Then
            ' The box is changed only if the combo still shows the scheme the call was made for.
            ' Both handlers in this class pass the combo's own current selection.
            If pComboBox.SelectedItem = Scheme Then
                ' Only the group box's direct child controls are searched, so the speed text boxes
                ' must sit directly inside it and not in a nested panel.
                For Each x As Control In pGroupBox.Controls
                    ' This compares the exact runtime type, so a control derived from TextBox
                    ' would not match.
                    If x.GetType Is GetType(System.Windows.Forms.TextBox) Then
                        ' With Option Strict Off this is a late-bound comparison of the Tag object
                        ' with the string. A box with a Nothing tag is not treated as a match for
                        ' a non-empty flag.
                        If x.Tag = Flag Then
                            x.Enabled = UseInExpression
                            ' Captions within a scheme are distinct, so their tags are unique and
                            ' the first match is the only one.
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' A new scheme rebuilds the whole Highways tab, which reloads captions, flags and speeds from
    ''' gvHighways.
    ''' </summary>
    Private Sub ComboBoxHighwaysScheme_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxHighwaysScheme.SelectedIndexChanged
        SetUpHighwaysTab()
    End Sub

    ''' <summary>
    ''' Returns False at the first pair that is visible and checked but has an empty speed or one
    ''' that cannot be converted to Double. Hidden or unchecked pairs are not examined, and the
    ''' result is True only if every pair passes.
    ''' </summary>
    Private Function CheckHighwaysSpeedsOnForm() As Boolean
        ' The non-short-circuit And is harmless here because both sides are plain property reads.
        If CheckBoxHighways1.Visible = True And CheckBoxHighways1.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways1.Text) Then
                Return False
            Else
                Try
                    ' Under Option Strict Off, assigning the text to a Double is a late-bound
                    ' conversion. For example, "30" converts, but "thirty" throws and the catch
                    ' returns False. The value itself is discarded.
                    Dim TestValue As Double = TextBoxHighways1.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        If CheckBoxHighways2.Visible = True And CheckBoxHighways2.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways2.Text) Then
                Return False
            Else
                Try
                    Dim TestValue As Double = TextBoxHighways2.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        If CheckBoxHighways3.Visible = True And CheckBoxHighways3.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways3.Text) Then
                Return False
            Else
                Try
                    Dim TestValue As Double = TextBoxHighways3.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        If CheckBoxHighways4.Visible = True And CheckBoxHighways4.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways4.Text) Then
                Return False
            Else
                Try
                    Dim TestValue As Double = TextBoxHighways4.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        If CheckBoxHighways5.Visible = True And CheckBoxHighways5.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways5.Text) Then
                Return False
            Else
                Try
                    Dim TestValue As Double = TextBoxHighways5.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        If CheckBoxHighways6.Visible = True And CheckBoxHighways6.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways6.Text) Then
                Return False
            Else
                Try
                    Dim TestValue As Double = TextBoxHighways6.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        If CheckBoxHighways7.Visible = True And CheckBoxHighways7.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways7.Text) Then
                Return False
            Else
                Try
                    Dim TestValue As Double = TextBoxHighways7.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        If CheckBoxHighways8.Visible = True And CheckBoxHighways8.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways8.Text) Then
                Return False
            Else
                Try
                    Dim TestValue As Double = TextBoxHighways8.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        If CheckBoxHighways9.Visible = True And CheckBoxHighways9.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways9.Text) Then
                Return False
            Else
                Try
                    Dim TestValue As Double = TextBoxHighways9.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        If CheckBoxHighways10.Visible = True And CheckBoxHighways10.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways10.Text) Then
                Return False
            Else
                Try
                    Dim TestValue As Double = TextBoxHighways10.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        If CheckBoxHighways11.Visible = True And CheckBoxHighways11.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways11.Text) Then
                Return False
            Else
                Try
                    Dim TestValue As Double = TextBoxHighways11.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

        If CheckBoxHighways12.Visible = True And CheckBoxHighways12.Checked = True Then
            If String.IsNullOrEmpty(TextBoxHighways12.Text) Then
                Return False
            Else
                Try
                    Dim TestValue As Double = TextBoxHighways12.Text
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If
        ' This is reached only when every visible, checked pair from 1 to 12 holds a numeric
        ' speed.
        Return True
    End Function

    ''' <summary>
    ''' Saves the current Highways flags and speeds under a name. The name is trimmed, then checked
    ''' for being empty, then checked against the name pattern, then the speeds are validated. Each
    ''' failure shows a message and saves nothing.
    ''' </summary>
    Private Sub ButtonSaveHighwaysConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveHighwaysConfiguration.Click
        Dim ConfigName As String = TextBoxHighwaysConfigurationName.Text.Trim
        If ConfigName = "" Then
            MsgBox("No name entered", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        ' The first character must be a word character (a letter, digit or underscore), and the
        ' rest may be word characters or spaces. For example, "Rural 40" passes but "Rural-40"
        ' fails. Because of the Trim above, the name can never start or end with a space.
        Dim Pattern As String = "^\w[\w ]*$"
        Dim Rgx As Regex = New Regex(Pattern)
        If Not Rgx.IsMatch(ConfigName) Then
            MsgBox("Configuration name not valid", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        ' The speed boxes are read again here as a final check before anything is written.
        If Not CheckHighwaysSpeedsOnForm() Then
            MsgBox("Not all speeds are valid", MsgBoxStyle.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        ' The speeds saved are those gvHighways already holds from the Leave handlers. The text
        ' boxes are not read into gvHighways at this point.
        gvHighways.SaveNamedExpression(ConfigName)

        ' The configuration combo is refreshed so the new name can be selected right away, and the
        ' name box is cleared for the next entry.
        gvHighways.UpdateSpeedComboList(ComboBoxHighwaysConfigurationName)
        TextBoxHighwaysConfigurationName.Text = ""
        ' Processes pending window messages so the refreshed combo and cleared text box repaint
        ' before the handler returns.
        System.Windows.Forms.Application.DoEvents()
    End Sub

End Class
