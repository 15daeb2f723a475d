' Runs a wizard that builds a route itinerary in the host GIS, measures it, and can reorder it
' into the cheapest visiting order. The first page picks a start point, how locations are
' collected and the routing option. The second page collects positions into a grid and mirrors
' them as numbered points on an overlay tagged with a GUID. A further step can search every
' visiting order for the lowest cost, and the last page measures each leg and writes the results
' to the map and/or a CSV file. The grid row order is the itinerary order, and the profile keys
' under RoutingTools::Itinerary carry settings between runs. Almost every handler takes over a
' Desktop for its own work and disposes it afterwards; the snap trigger instead receives its
' desktop through the event arguments.
Imports Talbenor.SIS.GisLink.Library
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.IO

''' <summary>
''' One instance drives one wizard run. Its fields carry state across the pages: the chosen start,
''' the collected locations, the cost matrix and the progress of the permutation search.
''' </summary>
Public Class FormItinerary
    'private fields
    Private _sisApp As SisApplication = Nothing
    ''' <summary>
    ''' Desktop held only while the form loads or saves the measurement option; while it is set,
    ''' ComboBoxLocationsOverlay_SelectedIndexChanged borrows it instead of taking over the desktop
    ''' a second time.
    ''' </summary>
    Private _mmTemp As SIS.GisLink.Library.Desktop = Nothing
    ''' <summary>
    ''' Also acts as a marker: while LabelClickOnMap shows exactly this text, OkToGoWizPage1 treats
    ''' the click-on-map start as not yet chosen.
    ''' </summary>
    Private _noPositionSnappedMessage As String = "(no position snapped)"
    ''' <summary>
    ''' Search radius for snapToTopology, kept in step with NumericUpDownSnapRadius; the scan circle
    ''' itself is 10% wider, so 50 gives a 55 radius locus.
    ''' </summary>
    Private _snapRadius As Double = 0.0
    ''' <summary>
    ''' True while getSnapPos is registered with the host, so each removal matches one earlier
    ''' addition.
    ''' </summary>
    Private _triggerAdded As Boolean = False
    ''' <summary>
    ''' Value written into the itinerary$ property of the overlay this form draws on;
    ''' getLocationOverlay and deleteLocationOverlay find that overlay by comparing against it.
    ''' </summary>
    Private _overlayGuid As String = Nothing
    Private _itineraryOverlayName As String = "Itinerary locations"
    ''' <summary>
    ''' Accepts "X,Y" with an optional m after each number, e.g. "1234.5m, 678m" gives X 1234.5 and
    ''' Y 678; only unsigned digits with an optional decimal part match, and text after Y is ignored
    ''' because the pattern has no end anchor.
    ''' </summary>
    Private _patternCoord As String = "^\s*(?<X>\d+\.?\d*)m?\s*,\s*(?<Y>\d+\.?\d*)m?"
    ''' <summary>
    ''' Start position from ButtonClickOnMap after snapping to the network, reset to zero when no
    ''' position was picked.
    ''' </summary>
    Private _xMapClick As Double = 0.0
    Private _yMapClick As Double = 0.0
    ''' <summary>
    ''' Typed start coordinate, parsed by OkToGoWizPage1 and replaced by its snapped position when
    ''' page 1 is committed.
    ''' </summary>
    Private _xCoord As Double = 0.0
    Private _yCoord As Double = 0.0
    ''' <summary>
    ''' Origin of the single selected item read at load, replaced by its snapped position when page
    ''' 1 is committed.
    ''' </summary>
    Private _xSelectedItem As Double = 0.0
    Private _ySelectedItem As Double = 0.0
    ''' <summary>
    ''' Start position used by routing, copied from whichever start mode is chosen (or from grid row
    ''' 0) in WizardPage2_Commit and regenerateLocationOverlay.
    ''' </summary>
    Private _startX As Double = 0.0
    Private _startY As Double = 0.0
    ''' <summary>
    ''' Selection count taken at load: exactly 1 enables the selected-item start, more than 1 copies
    ''' the selection into _selectedItemList for ButtonAddSelectedLocations.
    ''' </summary>
    Private _numSelected As Integer = 0
    Private _selectedItemList As String = "itinerarySelectedItems"
    ''' <summary>
    ''' Set at the final commit; directions are gathered only when CSV output is on as well, because
    ''' they are written into the CSV.
    ''' </summary>
    Private _outputDirections As Boolean = True
    ''' <summary>
    ''' RouteInstruction objects from every leg in order; an entry with InstNo -1 marks where a new
    ''' leg begins.
    ''' </summary>
    Private _directions As New ArrayList
    ''' <summary>
    ''' Locations for the order optimisation, index 0 being the start; built in WizardPage2_Commit
    ''' with repeated positions kept once.
    ''' </summary>
    Private _uniqueLocations As List(Of LocationPoint) = Nothing
    Private _haveDuplicateLocations As Boolean = False
    ''' <summary>
    ''' Cost matrix indexed [from, to] by position in _uniqueLocations, resized in calcOptimumRoute;
    ''' the diagonal stays 0 because a location is never routed to itself.
    ''' </summary>
    Private _legCosts(1, 1) As Double
    ''' <summary>
    ''' Best total found so far and its order, written as space separated _uniqueLocations indexes
    ''' that leave out the start index 0.
    ''' </summary>
    Private _currentBestCost As Double = 0.0
    Private _currentBestPermutation As String = ""
    ''' <summary>
    ''' Set by ButtonStop and polled by the leg loops and PermuteString; calcOptimumRoute clears it
    ''' when it finishes.
    ''' </summary>
    Private _stopClicked As Boolean = False
    ''' <summary>
    ''' Number of permutations evaluated so far, compared against _nPermutations for the progress
    ''' percentage.
    ''' </summary>
    Private _counter As Long = 0
    Private _nPermutations As Long = 1
    ''' <summary>
    ''' Currently chosen measurement option: its Mode decides snapping, the CSV cost column and how
    ''' leg costs are computed, and its Expression is passed to every routing call; it is Nothing
    ''' until an option is selected.
    ''' </summary>
    Private _routingOption As RoutingOption = Nothing

    ''' <summary>
    ''' The constructor only stores the host; the desktop is first touched in FormItinerary_Load.
    ''' </summary>
    Public Sub New(sisApp As SisApplication)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sisApp = sisApp
    End Sub

    ''' <summary>
    ''' Unregisters the snap trigger on close so the host stops calling getSnapPos for a form that
    ''' no longer exists.
    ''' </summary>
    Private Sub FormItinerary_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If _triggerAdded Then
            Try
                _sisApp.RemoveTrigger("AComSelectSlide::Snap", AddressOf getSnapPos)
                _triggerAdded = False
            Catch ex As Exception
                TopMostMsgBox(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "Error removing trigger")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Restores the last used options from the profile, records the selection and snap radius, then
    ''' works out whether page 1 may proceed.
    ''' </summary>
    Private Sub FormItinerary_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        LabelClickOnMap.Text = _noPositionSnappedMessage
        ' The location list and the duplicate flag start empty for each run of the wizard.
        _uniqueLocations = New List(Of LocationPoint)
        _haveDuplicateLocations = False

        Try
            ' Kept in _mmTemp rather than a local so that overlay combo events raised while
            ' populating reuse this desktop.
            _mmTemp = _sisApp.TakeoverDesktop()
            'now startup values
            Call SetValuesAndFilters(_mmTemp, LabelNoGoArea)
            Call SetUpMeasurementOption(_mmTemp, ComboBoxMeasurementOption, RoutingCommand.Itinerary)

            ' Profile flags are stored as the strings "Yes" and "No"; the default given here
            ' decides the state when no value has been saved yet.
            CheckBoxTopMost.Checked = (_mmTemp.GetProfileStr("RoutingTools::Itinerary::KeepOnTop$", "Yes") = "Yes")
            _numSelected = _mmTemp.GetNumSel()
            ' The selected-item start is offered only when exactly one item is selected, whose
            ' origin becomes the candidate start.
            RadioButtonUseSelectedItem.Enabled = (_numSelected = 1)
            If _numSelected = 1 Then
                _mmTemp.OpenSel(0)
                _xSelectedItem = _mmTemp.GetFlt(0, 0, "_ox#")
                _ySelectedItem = _mmTemp.GetFlt(0, 0, "_oy#")
                _mmTemp.CloseItem()
            End If
            ' Several selected items are copied into a named list so ButtonAddSelectedLocations
            ' can walk them by index later.
            If _numSelected > 1 Then
                _mmTemp.CreateListFromSelection(_selectedItemList)
            End If

            ' An empty or unknown saved mode leaves every start option unchecked, so Next stays
            ' disabled until the user picks one; a saved selectedItem mode is restored only when
            ' that option is available.
            Select Case _mmTemp.GetProfileStr("RoutingTools::Itinerary::StartMode$", "")
                Case "selectedItem"
                    If RadioButtonUseSelectedItem.Enabled Then
                        RadioButtonUseSelectedItem.Checked = True
                    End If
                Case "coord"
                    RadioButtonCoordinate.Checked = True
                Case "click"
                    RadioButtonClickOnMap.Checked = True
                Case "first"
                    RadioButtonUseFirstLocation.Checked = True
            End Select

            Select Case _mmTemp.GetProfileStr("RoutingTools::Itinerary::LocationMode$", "")
                Case "click"
                    RadioButtonLocationsClick.Checked = True
                Case "list"
                    RadioButtonLocationsOverlay.Checked = True
            End Select
            ' Fills the overlay combo and preselects the overlay saved from the last run, which in
            ' turn loads its attributes.
            Call PopulateOverlayCombo(_mmTemp, ComboBoxLocationsOverlay, _mmTemp.GetProfileStr("RoutingTools::Itinerary::LocationsOverlay$", ""))
            ' A saved radius that cannot be converted, or that the control rejects as out of
            ' range, leaves the control at its current value.
            Try
                NumericUpDownSnapRadius.Value = CDbl(_mmTemp.GetProfileStr("RoutingTools::Itinerary::SnapRadius$", "50"))
            Catch ex As Exception
                'ignore any error
            End Try

            CheckBoxDisplayOnMap.Checked = (_mmTemp.GetProfileStr("RoutingTools::Itinerary::DisplayOnMap$", "Yes") = "Yes")
            CheckBoxOutputCsv.Checked = (_mmTemp.GetProfileStr("RoutingTools::Itinerary::OutputCsv$", "Yes") = "Yes")
            TextBoxCsvFilename.Text = _mmTemp.GetProfileStr("RoutingTools::Itinerary::LastCsvFile$", "")
            CheckBoxCloseRoute.Checked = (_mmTemp.GetProfileStr("RoutingTools::Itinerary::CloseRoute$", "No") = "Yes")
            CheckBoxIncludeDirections.Checked = (_mmTemp.GetProfileStr("RoutingTools::Itinerary::IncludeDirections$", "No") = "Yes")

            ' _mmTemp is cleared before leaving the Try so later overlay combo changes take over
            ' their own desktop.
            _mmTemp.Dispose()
            _mmTemp = Nothing

            ' Copied here as well as in NumericUpDownSnapRadius_ValueChanged, since the value may
            ' have been set before loading finished.
            _snapRadius = NumericUpDownSnapRadius.Value
            Me.Focus()
        Catch ex As Exception
            TopMostMsgBox(gvCantTakeOverMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
        End Try
        ' Releases the desktop when an exception skipped the normal disposal above.
        If Not IsNothing(_mmTemp) Then
            _mmTemp.Dispose()
            _mmTemp = Nothing
        End If

        ' Next on page 1 is recomputed once the restored options are in place.
        Me.WizardPage1.AllowNext = OkToGoWizPage1()
    End Sub

    ''' <summary>
    ''' Cancelling removes the itinerary overlay so no points drawn by the wizard remain;
    ''' getLocationOverlay yields the overlay number (making one if none exists) and it is then
    ''' removed. Errors are ignored so the form still closes.
    ''' </summary>
    Private Sub WizardControl1_Cancelling(sender As Object, e As CancelEventArgs) Handles WizardControl1.Cancelling
        Dim mm As Desktop = Nothing

        Try
            mm = _sisApp.TakeoverDesktop()
            'clear anything that has already been spat out
            Dim overlayNo As Integer = -1
            If getLocationOverlay(mm, overlayNo) Then
                mm.RemoveOverlay(overlayNo)
            End If
            If _numSelected > 1 Then
                mm.EmptyList(_selectedItemList)
            End If
        Catch ex As Exception
            'ignore the error
        End Try
        If Not IsNothing(mm) Then mm.Dispose()

        Me.Close()
    End Sub

    ''' <summary>
    ''' Every check must pass for Next on page 1; it also parses the typed coordinate into _xCoord
    ''' and _yCoord, which WizardPage1_Commit later snaps, so it has to run after the text changes.
    ''' </summary>
    Private Function OkToGoWizPage1() As Boolean
        'does all conditions for page 1 or the wizard being met?
        Dim result As Boolean = True

        ' A start mode must be chosen.
        If Not (RadioButtonUseSelectedItem.Checked Or
                RadioButtonCoordinate.Checked Or
                RadioButtonClickOnMap.Checked Or
                RadioButtonUseFirstLocation.Checked) Then
            result = False
        End If

        ' A location mode must be chosen.
        If Not (RadioButtonLocationsClick.Checked Or
                RadioButtonLocationsOverlay.Checked) Then
            result = False
        End If

        ' A measurement option must be chosen.
        If Me.ComboBoxMeasurementOption.SelectedIndex = -1 Then
            result = False
        End If

        ' Overlay mode needs both the overlay and the identifying attribute.
        If RadioButtonLocationsOverlay.Checked _
                And (Me.ComboBoxLocationsOverlay.SelectedIndex = -1 Or
                Me.ComboBoxLocationsAttribute.SelectedIndex = -1) Then
            result = False
        End If

        If RadioButtonClickOnMap.Checked Then
            ' Clicking on the map as the start needs a snapped position, recognised by the label
            ' no longer showing the marker text.
            If LabelClickOnMap.Text = _noPositionSnappedMessage Then
                result = False
            End If
        End If

        If RadioButtonCoordinate.Checked Then
            ' The coordinate text must match _patternCoord; on success both values are stored for
            ' the page commit.
            Dim myMatch As Match = Regex.Match(TextBoxCoordinate.Text, _patternCoord, RegexOptions.IgnoreCase)
            If myMatch.Success Then
                _xCoord = Double.Parse(myMatch.Groups("X").Value)
                _yCoord = Double.Parse(myMatch.Groups("Y").Value)
            Else
                result = False
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' With the first location as start, two rows are needed so at least one leg exists; with a
    ''' separate start, one row is enough.
    ''' </summary>
    Private Function OkToGoWizPage2() As Boolean
        Dim result As Boolean = False
        If Me.RadioButtonUseFirstLocation.Checked Then
            result = (Me.DataGridViewPositions.RowCount > 1)
        Else
            result = (Me.DataGridViewPositions.RowCount > 0)
        End If
        Return result
    End Function

    ''' <summary>
    ''' The snap trigger is live only on page 2, so map clicks add positions there and nowhere else;
    ''' moving to page 1 or page 4 unregisters it.
    ''' </summary>
    Private Sub WizardControl1_SelectedPageChanged(sender As Object, e As EventArgs) Handles WizardControl1.SelectedPageChanged
        Select Case Me.WizardControl1.SelectedPage.Name
            Case Me.WizardPage1.Name
                Me.WizardControl1.Title = "Itinerary"
                If _triggerAdded Then
                    Try
                        _sisApp.RemoveTrigger("AComSelectSlide::Snap", AddressOf getSnapPos)
                        _triggerAdded = False
                    Catch ex As Exception
                        TopMostMsgBox(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "Error removing trigger")
                    End Try
                End If

            Case Me.WizardPage2.Name
                Me.WizardControl1.Title = "Select route positions by clicking on the map"
                Try
                    ' Registers getSnapPos for the host snap event; each snap then adds one
                    ' position.
                    _sisApp.AddTrigger("AComSelectSlide::Snap", AddressOf getSnapPos)
                    _triggerAdded = True
                Catch ex As Exception
                    TopMostMsgBox(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "Error adding trigger")
                End Try

            Case "WizardPage3"
                Me.WizardControl1.Title = "Select route positions from ????"

            Case Me.WizardPage4.Name
                Me.WizardControl1.Title = "Calculate itinerary"
                If _triggerAdded Then
                    Try
                        _sisApp.RemoveTrigger("AComSelectSlide::Snap", AddressOf getSnapPos)
                        _triggerAdded = False
                    Catch ex As Exception
                        TopMostMsgBox(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "Error removing trigger")
                    End Try
                End If

            Case Else
                Me.WizardControl1.Title = "not set"

        End Select
    End Sub

    ''' <summary>
    ''' Snap callback: reads _SnapPos$ from the event's desktop and splits it into coordinates. In
    ''' overlay mode the click is moved to the nearest location and then onto the network; otherwise
    ''' it goes straight onto the network. The result is appended with addNewPoint, and the event
    ''' desktop is disposed when handling ends.
    ''' </summary>
    Private Sub getSnapPos(sender As Object, e As SisClickArgs)
        Dim pos As String = e.Desktop.GetStr(2, 0, "_SnapPos$")
        If Not String.IsNullOrWhiteSpace(pos) Then
            Dim xIn As Double = 0.0
            Dim yIn As Double = 0.0
            Dim zIn As Double = 0.0
            If sisSplitPos(e.Desktop, xIn, yIn, zIn, pos) Then
                Dim xOut As Double = 0.0
                Dim yOut As Double = 0.0

                If RadioButtonLocationsOverlay.Checked Then
                    'need to snap to a location
                    Dim xTemp As Double = 0.0
                    Dim yTemp As Double = 0.0
                    Dim location As String = ""

                    ' Two-stage snap: the grid row gets the network position while keeping the
                    ' location's attribute value as its name.
                    If snapToLocation(e.Desktop, xIn, yIn, xTemp, yTemp, location) Then
                        If snapToTopology(e.Desktop, xTemp, yTemp, xOut, yOut) Then
                            'found a location and a node so add it
                            addNewPoint(e.Desktop, xOut, yOut, "", location)
                        Else
                            TopMostMsgBox("No network found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                        End If
                    Else
                        TopMostMsgBox("No location found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                    End If
                Else
                    'just snap to a node
                    If snapToTopology(e.Desktop, xIn, yIn, xOut, yOut) Then
                        addNewPoint(e.Desktop, xOut, yOut)
                    Else
                        TopMostMsgBox("No network found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                    End If
                End If
            End If
        End If
        e.Desktop.Dispose()
    End Sub

    ''' <summary>
    ''' Reloads the attribute list for the newly chosen overlay and preselects the attribute saved
    ''' from the last run.
    ''' </summary>
    Private Sub ComboBoxLocationsOverlay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxLocationsOverlay.SelectedIndexChanged

        Dim mm As Desktop = Nothing
        Dim haveMe As Boolean = Not IsNothing(_mmTemp)
        Try
            ' Borrows the load-time desktop when present, otherwise takes over a new one.
            If haveMe Then : mm = _mmTemp : Else : mm = _sisApp.TakeoverDesktop() : End If

            Call LoadPropertyNames(mm, Me.ComboBoxLocationsOverlay.SelectedIndex, Me.ComboBoxLocationsAttribute, False, mm.GetProfileStr("RoutingTools::Itinerary::LocationsOverlayAttribute$", ""))

        Catch ex As Exception
            TopMostMsgBox(gvCantTakeOverMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
        End Try
        ' Only a desktop this handler took over itself is disposed here; a borrowed one is left to
        ' FormItinerary_Load.
        If Not haveMe Then
            If Not IsNothing(mm) Then mm.Dispose()
            Me.Focus()
        End If

        Me.WizardPage1.AllowNext = OkToGoWizPage1()
    End Sub

    ''' <summary>
    ''' Enables only the inputs that belong to the chosen start mode.
    ''' </summary>
    Private Sub RadioButtonStart_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonCoordinate.CheckedChanged, RadioButtonClickOnMap.CheckedChanged, RadioButtonUseSelectedItem.CheckedChanged, RadioButtonUseFirstLocation.CheckedChanged
        Me.TextBoxCoordinate.Enabled = Me.RadioButtonCoordinate.Checked
        Me.ButtonClickOnMap.Enabled = Me.RadioButtonClickOnMap.Checked
        Me.LabelClickOnMap.Enabled = Me.RadioButtonClickOnMap.Checked
        Me.WizardPage1.AllowNext = OkToGoWizPage1()
    End Sub

    ''' <summary>
    ''' Switching location mode clears the collected rows, so the grid only holds rows gathered
    ''' under one mode.
    ''' </summary>
    Private Sub RadioButtonLocations_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonLocationsClick.CheckedChanged, RadioButtonLocationsOverlay.CheckedChanged
        ComboBoxLocationsOverlay.Enabled = RadioButtonLocationsOverlay.Checked
        ComboBoxLocationsAttribute.Enabled = RadioButtonLocationsOverlay.Checked
        LabelLocationIdentifiedBy.Enabled = RadioButtonLocationsOverlay.Checked
        DataGridViewPositions.Rows.Clear()

        Me.WizardPage1.AllowNext = OkToGoWizPage1()
    End Sub

    ''' <summary>
    ''' Saves page 1 options to the profile, prepares page 2 for the chosen location mode, and
    ''' places the start point on a fresh itinerary overlay. Setting e.Cancel keeps the user on page
    ''' 1 when the start cannot be snapped.
    ''' </summary>
    Private Sub WizardPage1_Commit(sender As Object, e As AeroWizard.WizardPageConfirmEventArgs) Handles WizardPage1.Commit
        Dim mm As Desktop = Nothing
        Dim str As String = ""
        Try
            mm = _sisApp.TakeoverDesktop()
            'start mode
            str = ""
            ' Only one start option can be checked, so one of these assignments takes effect.
            If Me.RadioButtonUseSelectedItem.Checked Then str = "selectedItem"
            If Me.RadioButtonCoordinate.Checked Then str = "coord"
            If Me.RadioButtonClickOnMap.Checked Then str = "click"
            If Me.RadioButtonUseFirstLocation.Checked Then str = "first"
            mm.SetProfileStr("RoutingTools::Itinerary::StartMode$", str)

            'keep on top
            str = "No"
            If Me.CheckBoxTopMost.Checked Then str = "Yes"
            mm.SetProfileStr("RoutingTools::Itinerary::KeepOnTop$", str)

            'Location options
            str = ""
            ' Overlay mode shows the list buttons; adding selected locations is enabled only when
            ' more than one item was selected at load.
            If Me.RadioButtonLocationsClick.Checked Then str = "click" : Me.LabelInfo.Text = "Every click on the map will add a new point to the itinerary"
            If RadioButtonLocationsOverlay.Checked Then
                str = "list"
                Me.LabelInfo.Text = String.Format("Every click on the map will find the nearest item on {0}", Me.ComboBoxLocationsOverlay.SelectedItem)
                ButtonAddLocationFromList.Visible = True
                ButtonAddSelectedLocations.Visible = True
                ButtonAddSelectedLocations.Enabled = (_numSelected > 1)
            Else
                ButtonAddLocationFromList.Visible = False
                ButtonAddSelectedLocations.Visible = False
            End If
            mm.SetProfileStr("RoutingTools::Itinerary::LocationMode$", str)

            If Me.ComboBoxLocationsOverlay.SelectedIndex >= 0 Then
                mm.SetProfileStr("RoutingTools::Itinerary::LocationsOverlay$", CStr(Me.ComboBoxLocationsOverlay.SelectedItem))
            Else
                mm.SetProfileStr("RoutingTools::Itinerary::LocationsOverlay$", "")
            End If
            If Me.ComboBoxLocationsAttribute.SelectedIndex >= 0 Then
                mm.SetProfileStr("RoutingTools::Itinerary::LocationsOverlayAttribute$", CStr(Me.ComboBoxLocationsAttribute.SelectedItem))
            Else
                mm.SetProfileStr("RoutingTools::Itinerary::LocationsOverlayAttribute$", "")
            End If

            mm.SetProfileStr("RoutingTools::Itinerary::SnapRadius$", Me.NumericUpDownSnapRadius.Value.ToString)

            'check we have full assignment of start point and we can snap it to topology
            If Me.RadioButtonUseSelectedItem.Checked Then
                Dim xTemp As Double = 0.0
                Dim yTemp As Double = 0.0
                If snapToTopology(mm, _xSelectedItem, _ySelectedItem, xTemp, yTemp) Then
                    'update start points
                    _xSelectedItem = xTemp
                    _ySelectedItem = yTemp
                    'set the first location
                    Call deleteLocationOverlay(mm)
                    Call addNewPoint(mm, xTemp, yTemp, "Start")
                    LabelStartInfo.Text = String.Format("{0:0}m,{1:0}m,0m", xTemp, yTemp)
                Else
                    TopMostMsgBox("Origin of selected item cannot be snapped to topology",
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                    LabelStartInfo.Text = "Origin of selected item cannot be snapped to topology"
                    e.Cancel = True
                End If
            End If
            ' Typed coordinate start follows the same snap, clear and draw steps as the
            ' selected-item start.
            If Me.RadioButtonCoordinate.Checked Then
                Dim xTemp As Double = 0.0
                Dim yTemp As Double = 0.0
                If snapToTopology(mm, _xCoord, _yCoord, xTemp, yTemp) Then
                    'update start points
                    _xCoord = xTemp
                    _yCoord = yTemp
                    'set the first location
                    Call deleteLocationOverlay(mm)
                    Call addNewPoint(mm, xTemp, yTemp, "Start")
                    LabelStartInfo.Text = String.Format("{0:0}m,{1:0}m,0m", xTemp, yTemp)
                Else
                    TopMostMsgBox("Co-ordinate cannot be snapped to topology",
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                    LabelStartInfo.Text = "Co-ordinate cannot be snapped to topology"
                    e.Cancel = True
                End If
            End If

            'already snapped to topology
            If Me.RadioButtonClickOnMap.Checked Then
                ' The stored click position was snapped by ButtonClickOnMap, so it is drawn as is.
                LabelStartInfo.Text = String.Format("{0:0}m,{1:0}m,0m", _xMapClick, _yMapClick)
                Call deleteLocationOverlay(mm)
                Call addNewPoint(mm, _xMapClick, _yMapClick, "Start")
            End If
            ' With the first location as start, no start point is drawn; grid row 0 plays that
            ' part.
            If Me.RadioButtonUseFirstLocation.Checked Then
                LabelStartInfo.Text = String.Format("Location 1")
            End If

            ' Page 2 may already hold rows from an earlier pass, so its Next state is refreshed
            ' now.
            Me.WizardPage2.AllowNext = OkToGoWizPage2()

        Catch ex As Exception
            TopMostMsgBox(gvCantTakeOverMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
            e.Cancel = True
        End Try
        If Not IsNothing(mm) Then mm.Dispose()
    End Sub

    Private Sub ComboBoxLocationsAttribute_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxLocationsAttribute.SelectedIndexChanged
        Me.WizardPage1.AllowNext = OkToGoWizPage1()
    End Sub

    ''' <summary>
    ''' Finds the overlay whose itinerary$ equals _overlayGuid, sets its status and makes it the
    ''' default overlay so new points land on it. Overlays without itinerary$ evaluate to a
    ''' placeholder and do not match; overlays where the evaluation throws are skipped. When none
    ''' matches, a new tagged overlay is created, so with a non-null desktop a usable overlay number
    ''' comes back.
    ''' </summary>
    Private Function getLocationOverlay(mm As Desktop, ByRef overlayNo As Integer) As Boolean
        Dim result As Boolean = False
        overlayNo = -1

        If Not IsNothing(mm) Then
            Dim nOverlay As Integer = mm.GetInt(EditIntValue.Es3d, 0, "_nOverlay&")
            For i As Integer = 0 To nOverlay - 1
                'first check the locations overlay
                Try
                    If CStr(mm.Evaluate(EditIntValue.Overlay, i, "Iif(Exists('itinerary$'),itinerary$,'not an itinerary overlay')")) = _overlayGuid Then
                        'must be set to Library Status
                        Dim status As Integer = mm.GetInt(EditIntValue.Overlay, i, "_status&")
                        If Not status = 3 Then
                            mm.SetInt(EditIntValue.Overlay, i, "_status&", 3)
                        End If

                        ' Making it the default overlay is what directs later CreatePoint and line
                        ' calls onto this overlay.
                        mm.SetInt(EditIntValue.Es3d, 0, "_nDefaultOverlay&", i)
                        overlayNo = i
                        result = True
                        Exit For
                    End If
                Catch ex As Exception
                    'we are here as it is not a string overlay - so ignore the error
                End Try
            Next

            ' The new overlay is added after the existing ones at index nOverlay, tagged with a
            ' fresh GUID, and given the itinerary themes only where the host has them.
            If overlayNo = -1 Then
                'need to create a new itinerary overlay
                _overlayGuid = Guid.NewGuid.ToString
                mm.CreateInternalOverlay(_itineraryOverlayName, nOverlay)
                mm.SetStr(EditIntValue.Overlay, nOverlay, "itinerary$", _overlayGuid)
                mm.SetFlt(EditIntValue.Overlay, nOverlay, "_pointScaleOverride#", -50 / 100.0) '50% scale
                'try to apply the overlay theme called 'Routing Tools.Itinerary Order' and 'Routing Tools.Itinerary Locations'
                If ObjectAvailable(mm, "ATheme", "Routing Tools.Itinerary Order") Then
                    mm.InsertOverlayTheme(nOverlay, "Routing Tools.Itinerary Order", 0)
                End If
                If ObjectAvailable(mm, "ATheme", "Routing Tools.Itinerary Locations") Then
                    mm.InsertOverlayTheme(nOverlay, "Routing Tools.Itinerary Locations", 0)
                End If
                If ObjectAvailable(mm, "ATheme", "Routing Tools.Itinerary Route") Then
                    mm.InsertOverlayTheme(nOverlay, "Routing Tools.Itinerary Route", 0)
                End If
                If ObjectAvailable(mm, "ATheme", "Routing Tools.Itinerary Route Leg Costs") Then
                    mm.InsertOverlayTheme(nOverlay, "Routing Tools.Itinerary Route Leg Costs", 0)
                End If
                If ObjectAvailable(mm, "ATheme", "Routing Tools.Itinerary Optimum Order") Then
                    mm.InsertOverlayTheme(nOverlay, "Routing Tools.Itinerary Optimum Order", 0)
                End If

                mm.SetInt(EditIntValue.Es3d, 0, "_nDefaultOverlay&", nOverlay)
                overlayNo = nOverlay
                result = True
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Removes the overlay tagged with _overlayGuid; the next getLocationOverlay call then creates
    ''' a fresh overlay with a new GUID.
    ''' </summary>
    Private Sub deleteLocationOverlay(mm As Desktop)
        Dim overlayNo As Integer = -1

        If Not IsNothing(mm) Then
            'get the overlay number
            Dim nOverlay As Integer = mm.GetInt(EditIntValue.Es3d, 0, "_nOverlay&")
            For i As Integer = 0 To nOverlay - 1
                'first check the locations overlay
                Try
                    If CStr(mm.Evaluate(EditIntValue.Overlay, i, "Iif(Exists('itinerary$'),itinerary$,'not an itinerary overlay')")) = _overlayGuid Then
                        overlayNo = i
                        Exit For
                    End If
                Catch ex As Exception
                    'we are here as it is not a string overlay - so ignore the error
                End Try
            Next
            If Not overlayNo = -1 Then
                sisRemoveOverlay(mm, overlayNo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' With no annotation, draws a point labelled with the next row number and appends a grid row;
    ''' e.g. with two rows, a new click gets label and number "3". With an annotation, only the map
    ''' point is drawn, which lets the start and redraws add no rows.
    ''' </summary>
    Private Sub addNewPoint(sis As Desktop, x As Double, y As Double, Optional mapAnnotation As String = "", Optional routeLocation As String = "")
        'adds a new point to the itinerary display
        Dim overlayNo As Integer = -1
        If getLocationOverlay(sis, overlayNo) Then
            ' The property writes that follow address the point just created, and UpdateItem
            ' stores them.
            sis.CreatePoint(x, y, 0.0, "", 0.0, 1.0)
            If mapAnnotation = "" Then
                sis.SetStr(EditStrValue.Local, 0, "ItineraryOrder$", CStr(Me.DataGridViewPositions.RowCount + 1))
                Dim pointNo As Integer = Me.DataGridViewPositions.RowCount
                Dim mapRow As New DataGridViewRow()
                Me.DataGridViewPositions.Rows.Add(mapRow)
                Me.DataGridViewPositions.Rows(pointNo).Cells("pointNumber").Value = CStr(pointNo + 1)
                If routeLocation = "" Then
                    ' Without a location name the row shows the position as text, such as
                    ' "1235m,678m,0m".
                    Me.DataGridViewPositions.Rows(pointNo).Cells("routeLocation").Value = String.Format("{0:0}m,{1:0}m,0m", x, y)
                Else
                    Me.DataGridViewPositions.Rows(pointNo).Cells("routeLocation").Value = routeLocation
                End If
                ' Coordinates are kept rounded to whole units, e.g. 1234.6 becomes "1235";
                ' calcItinerary and WizardPage2_Commit parse these rounded strings back.
                Me.DataGridViewPositions.Rows(pointNo).Cells("pointX").Value = String.Format("{0:0}", x)
                Me.DataGridViewPositions.Rows(pointNo).Cells("pointY").Value = String.Format("{0:0}", y)
                ' Clearing the selection keeps the move and delete buttons disabled until the user
                ' picks a row.
                Me.DataGridViewPositions.ClearSelection()
            Else
                sis.SetStr(EditStrValue.Local, 0, "ItineraryOrder$", mapAnnotation)
            End If
            sis.UpdateItem()
        End If
    End Sub

    ''' <summary>
    ''' Moves a position onto the nearest network node or link point within the snap radius. Routing
    ''' modes that do not snap in the host return the input unchanged, and true.
    ''' </summary>
    Private Function snapToTopology(mapEdit As Desktop, xIn As Double, yIn As Double, ByRef xOut As Double, ByRef yOut As Double) As Boolean
        Dim result As Boolean = False

        ' pre-snapping - use the predefined no-go area or maxSnapDist, if larger, as search radius
        If SnapInSis() Then
            ' The filter limits the scan to links and nodes.
            mapEdit.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")
            Call mapEdit.CreateCircleLocus("RoutingTools.SeachLocus", xIn, yIn, (_snapRadius * 1.1))
            Call mapEdit.ChangeLocusTestMode("RoutingTools.SeachLocus", 2, 2)
            Dim nFound As Integer = mapEdit.Scan("FoundItems", "V", "TopologyFilter", "RoutingTools.SeachLocus")

            If nFound > 0 Then
                ' find closest node or link point
                Dim xClosest As Double = 0.0
                Dim yClosest As Double = 0.0
                ' The large starting distance lets the first candidate found become the nearest.
                Dim distMin As Double = 99999999.0
                For i As Integer = 0 To nFound - 1
                    mapEdit.OpenList("FoundItems", i)

                    Try
                        ' Nodes are measured at their origin; other items use their closest point
                        ' within _snapRadius.
                        If mapEdit.GetStr(0, 0, "_class$") = "Node" Then

                            Dim x As Double = mapEdit.GetFlt(0, 0, "_ox#")
                            Dim y As Double = mapEdit.GetFlt(0, 0, "_oy#")
                            Dim distance As Double = 0.0
                            distance = GetDistanceBetween2Points(mapEdit, xIn, yIn, x, y)
                            If (distance < distMin) Then
                                distMin = distance
                                xClosest = x
                                yClosest = y
                            End If
                        Else
                            Dim pos As String = mapEdit.GetClosestPt(xIn, yIn, _snapRadius)
                            If Not String.IsNullOrWhiteSpace(pos) Then
                                Dim x As Double = 0.0
                                Dim y As Double = 0.0
                                Dim z As Double = 0.0
                                Dim distance As Double = 0.0

                                mapEdit.SplitPos(x, y, z, pos)
                                distance = GetDistanceBetween2Points(mapEdit, xIn, yIn, x, y)
                                If (distance < distMin) Then
                                    distMin = distance
                                    xClosest = x
                                    yClosest = y
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        'ignore the errors 
                    End Try
                Next i
                ' Emptying the scan list keeps it from mixing with later scans of the same name.
                mapEdit.EmptyList("FoundItems")

                ' Success is judged by a positive closest X; when nothing was found, xClosest is
                ' still 0 and the outputs are left unchanged.
                If xClosest > 0 Then
                    xOut = xClosest
                    yOut = yClosest
                    result = True
                End If
            End If
        Else
            ' Non-snapping routing modes take the position exactly as given.
            xOut = xIn
            yOut = yIn
            result = True
        End If

        Return result
    End Function

    Private Function snapToLocation(sis As Desktop, xIn As Double, yIn As Double, ByRef xOut As Double, ByRef yOut As Double, ByRef location As String) As Boolean
        'snaps to nearest location in the list overlay
        Dim result As Boolean = False

        'first get the location overlay number
        Dim overlayNo As Integer
        ' Search radius is a tenth of the larger side of the display extent; a 2000 by 1500 view
        ' gives 200. Only items holding the chosen attribute are scanned, and the nearest gives
        ' both position and name.
        If getListOverlay(sis, overlayNo) Then
            'work out the display extent
            Dim dispExtent As String = sis.GetDisplayExtent
            Dim xMin As Double
            Dim yMin As Double
            Dim zMin As Double
            Dim xMax As Double
            Dim yMax As Double
            Dim zMax As Double
            Dim searchDistance As Double = 0.0

            sisSplitExtent(sis, xMin, yMin, zMin, xMax, yMax, zMax, dispExtent)
            If xMax - xMin > yMax - yMin Then
                searchDistance = (xMax - xMin) / 10.0
            Else
                searchDistance = (yMax - yMin) / 10.0
            End If
            sis.CreatePropertyFilter("itineraryPropertyFilter", String.Format("Exists('{0}')", Me.ComboBoxLocationsAttribute.SelectedItem))
            sis.CreateCircleLocus("itinerarySearchLocus", xIn, yIn, searchDistance)
            sis.ChangeLocusTestMode("itinerarySearchLocus", 2, 0)
            Dim numFound As Integer = sis.ScanOverlay("itinerarySearchResults", overlayNo, "itineraryPropertyFilter", "itinerarySearchLocus")
            If numFound > 0 Then
                Dim xClosest As Double = 0.0
                Dim yClosest As Double = 0.0
                Dim locationClosest As String = ""
                Dim distMin As Double = 99999999.0
                For i As Integer = 0 To numFound - 1
                    sis.OpenList("itinerarySearchResults", i)
                    Dim x As Double = sis.GetFlt(0, 0, "_ox#")
                    Dim y As Double = sis.GetFlt(0, 0, "_oy#")
                    Dim distance As Double = 0.0
                    distance = GetDistanceBetween2Points(sis, xIn, yIn, x, y)
                    If (distance < distMin) Then
                        distMin = distance
                        xClosest = x
                        yClosest = y
                        ' The attribute is evaluated only when a new nearest item is found, so
                        ' location ends up holding the value of the winning item.
                        locationClosest = sis.Evaluate(EditStrValue.Local, 0, CStr(Me.ComboBoxLocationsAttribute.SelectedItem))
                    End If
                Next i
                sis.EmptyList("itinerarySearchResults")

                ' Uses the same positive-X rule as snapToTopology; with no hit the ByRef outputs
                ' keep their caller values.
                If xClosest > 0 Then
                    xOut = xClosest
                    yOut = yClosest
                    location = locationClosest
                    result = True
                End If
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Final page: checks that some output is chosen and that CSV output has a filename, saves the
    ''' options, then runs calcItinerary. Success closes the form; failure cancels so the user stays
    ''' on the page.
    ''' </summary>
    Private Sub WizardPage4_Commit(sender As Object, e As AeroWizard.WizardPageConfirmEventArgs) Handles WizardPage4.Commit
        'now update tool options
        If Not CheckBoxDisplayOnMap.Checked And Not CheckBoxOutputCsv.Checked Then
            TopMostMsgBox("No output selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
            e.Cancel = True
        ElseIf CheckBoxOutputCsv.Checked And String.IsNullOrWhiteSpace(TextBoxCsvFilename.Text) Then
            TopMostMsgBox("No filename entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
            e.Cancel = True
        Else
            Dim mm As Desktop = Nothing
            Try
                ' If takeover fails, the page is cancelled before any profile value is written.
                mm = _sisApp.TakeoverDesktop()
            Catch ex As Exception
                TopMostMsgBox(gvCantTakeOverMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                e.Cancel = True
                Exit Sub
            End Try

            Dim str As String = "No"
            If CheckBoxDisplayOnMap.Checked Then str = "Yes"
            mm.SetProfileStr("RoutingTools::Itinerary::DisplayOnMap$", str)

            str = "No"
            If CheckBoxOutputCsv.Checked Then str = "Yes"
            mm.SetProfileStr("RoutingTools::Itinerary::OutputCsv$", str)

            mm.SetProfileStr("RoutingTools::Itinerary::LastCsvFile$", TextBoxCsvFilename.Text)

            str = "No"
            If CheckBoxCloseRoute.Checked Then str = "Yes"
            mm.SetProfileStr("RoutingTools::Itinerary::CloseRoute$", str)

            str = "No"
            If CheckBoxIncludeDirections.Checked Then str = "Yes"
            mm.SetProfileStr("RoutingTools::Itinerary::IncludeDirections$", str)

            str = "No"
            If CheckBoxTopMost.Checked Then str = "Yes"
            mm.SetProfileStr("RoutingTools::Itinerary::KeepOnTop$", str)

            'now do the itinerary
            _outputDirections = CheckBoxIncludeDirections.Checked And CheckBoxOutputCsv.Checked
            ' calcItinerary returns false when the CSV cannot be created or any leg fails to
            ' measure; the selection list is emptied only on success.
            If calcItinerary(mm) Then
                If _numSelected > 1 Then
                    sisEmptyList(mm, _selectedItemList)
                End If
                If Not IsNothing(mm) Then mm.Dispose()
                Me.Close()
            Else
                If Not IsNothing(mm) Then mm.Dispose()
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a start position on the map; a GetPosEx result of 3 is handled as a
    ''' picked position and any other result resets the start. The label shows the raw click while
    ''' the fields keep the snapped position.
    ''' </summary>
    Private Sub ButtonClickOnMap_Click(sender As Object, e As EventArgs) Handles ButtonClickOnMap.Click
        Dim mm As Desktop = Nothing
        Try
            mm = _sisApp.TakeoverDesktop()
            Dim x As Double = 0.0
            Dim y As Double = 0.0
            Dim z As Double = 0.0
            If mm.GetPosEx(x, y, z) = 3 Then
                'we have a position so snap to the nearest topological item 
                Dim xTemp As Double = 0.0
                Dim yTemp As Double = 0.0
                If snapToTopology(mm, x, y, xTemp, yTemp) Then
                    Me.LabelClickOnMap.Text = String.Format("{0:0}m,{1:0}m,0m", x, y)
                    _xMapClick = xTemp
                    _yMapClick = yTemp
                Else
                    TopMostMsgBox("No network found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                End If
            Else
                ' Restoring the marker text disables Next until a new position is picked.
                Me.LabelClickOnMap.Text = _noPositionSnappedMessage
                _xMapClick = 0.0
                _yMapClick = 0.0
            End If
        Catch ex As Exception
            TopMostMsgBox(gvCantTakeOverMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
        End Try
        If Not IsNothing(mm) Then mm.Dispose()

        Me.WizardPage1.AllowNext = OkToGoWizPage1()
    End Sub

    ''' <summary>
    ''' Adding or removing rows can change whether page 2 has enough positions.
    ''' </summary>
    Private Sub DataGridViewPositions_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DataGridViewPositions.RowsAdded
        Me.WizardPage2.AllowNext = OkToGoWizPage2()
    End Sub

    Private Sub DataGridViewPositions_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles DataGridViewPositions.RowsRemoved
        Me.WizardPage2.AllowNext = OkToGoWizPage2()
    End Sub

    ''' <summary>
    ''' Measures the itinerary in grid order, leg by leg: start to row 0 (unless row 0 is the
    ''' start), each row to the next, and back to the start when closed. Totals in the CSV are
    ''' cumulative, and a failed leg marks the result false but the remaining legs are still tried.
    ''' </summary>
    Private Function calcItinerary(sis As Desktop) As Boolean
        Dim totalCost As Double = 0.0
        Dim totalLength As Double = 0.0
        Dim legLength As Double = 0.0
        Dim legCost As Double = 0.0
        _directions.Clear()

        'are we outputting csv as well?
        Dim sw As System.IO.StreamWriter = Nothing
        ' The CSV is opened before anything is changed on the map, so a file error leaves the
        ' overlay as it was.
        If CheckBoxOutputCsv.Checked Then
            Try
                sw = System.IO.File.CreateText(TextBoxCsvFilename.Text)
                Call outputCsvHeader(sw)
            Catch ex As Exception
                TopMostMsgBox("Unable to create CVS file: " + ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                Return False
            End Try
        End If

        ' The filter named here is the one calcLeg hands to MeasureRoute.
        sis.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")
        Dim TransactionOK As Boolean = True
        '- get rid of lines (if outputtingXML)

        'get locations overlay
        Dim ItineraryOverlay As Integer = -1
        ' Removes lines already on the itinerary overlay, such as the order line drawn by
        ' calcOptimumRoute, before new legs are added.
        Call getLocationOverlay(sis, ItineraryOverlay)
        sis.CreateClassTreeFilter("LineFilter", "-Item +Line +MultiLine")
        If sis.ScanOverlay("itemsToDelete", ItineraryOverlay, "LineFilter", "") > 0 Then
            sis.Delete("itemsToDelete")
        End If
        '- add first leg between start and first point
        If Not Me.RadioButtonUseFirstLocation.Checked Then
            Call outputCsvLine(sw, 0, "Start", _startX, _startY, 0, 0)
            Dim StartX As Double = Double.Parse(Me.DataGridViewPositions.Rows(0).Cells("pointX").Value)
            Dim StartY As Double = Double.Parse(Me.DataGridViewPositions.Rows(0).Cells("pointY").Value)
            If calcLeg(sis, _startX, _startY, StartX, StartY, legCost, legLength) Then
                totalLength = totalLength + legLength
                totalCost = totalCost + legCost
                Call outputCsvLine(sw, 1, Me.DataGridViewPositions.Rows(0).Cells("routeLocation").Value, StartX, StartY, totalLength, totalCost)
            Else
                TransactionOK = False
            End If
        Else
            Call outputCsvLine(sw, 1, Me.DataGridViewPositions.Rows(0).Cells("routeLocation").Value, Double.Parse(Me.DataGridViewPositions.Rows(0).Cells("pointX").Value), Double.Parse(Me.DataGridViewPositions.Rows(0).Cells("pointY").Value), 0, 0)
        End If

        ' Row numbers continue from 2; e.g. three rows with a separate start and a closed route
        ' give CSV ids 0 to 4 and four legs.
        For i As Integer = 0 To Me.DataGridViewPositions.RowCount - 2
            '- add leg between point n and point n+1
            Dim EndX As Double = Double.Parse(Me.DataGridViewPositions.Rows(i + 1).Cells("pointX").Value)
            Dim EndY As Double = Double.Parse(Me.DataGridViewPositions.Rows(i + 1).Cells("pointY").Value)
            If calcLeg(sis, Double.Parse(Me.DataGridViewPositions.Rows(i).Cells("pointX").Value), Double.Parse(Me.DataGridViewPositions.Rows(i).Cells("pointY").Value), EndX, EndY, legCost, legLength) Then
                totalLength = totalLength + legLength
                totalCost = totalCost + legCost
                ' The CSV line is written only for a leg that measured, so a failed leg leaves its
                ' row out.
                Call outputCsvLine(sw, i + 2, Me.DataGridViewPositions.Rows(i + 1).Cells("routeLocation").Value, EndX, EndY, totalLength, totalCost)

            Else
                TransactionOK = False
            End If
        Next

        '- add last leg if closing loop
        If Me.CheckBoxCloseRoute.Checked Then
            ' The closing leg returns to _startX/_startY, which in first-location mode are row 0's
            ' coordinates; in overlay mode with that start the row 0 name is repeated instead of
            ' "Start".
            Dim p As Integer = Me.DataGridViewPositions.RowCount - 1
            If calcLeg(sis, Double.Parse(Me.DataGridViewPositions.Rows(p).Cells("pointX").Value), Double.Parse(Me.DataGridViewPositions.Rows(p).Cells("pointY").Value), _startX, _startY, legCost, legLength) Then
                totalLength = totalLength + legLength
                totalCost = totalCost + legCost
                Dim routeLocation As String = "Start"
                If Me.RadioButtonLocationsOverlay.Checked And Me.RadioButtonUseFirstLocation.Checked Then
                    routeLocation = Me.DataGridViewPositions.Rows(0).Cells("routeLocation").Value
                End If
                Call outputCsvLine(sw, Me.DataGridViewPositions.RowCount + 1, routeLocation, _startX, _startY, totalLength, totalCost)
            Else
                TransactionOK = False
            End If
        End If

        ' Directions go after the legs; each InstNo -1 marker begins a numbered "Leg n" heading
        ' and other entries are written as "number,instruction".
        If _outputDirections Then
            sw.WriteLine("")
            sw.WriteLine("Directions")
            Dim legNo As Integer = 0
            For Each instruction In _directions
                Dim direction As RouteInstruction = CType(instruction, RouteInstruction)
                If direction.InstNo = -1 Then
                    legNo = legNo + 1
                    sw.WriteLine(String.Format("Leg {0}", legNo))
                Else
                    sw.WriteLine(CStr(direction.InstNo) + "," + direction.Instruction)
                End If
            Next
        End If

        If Not IsNothing(sw) Then sw.Close()

        'total the legs
        If CheckBoxDisplayOnMap.Checked Then
            ' Adds routeLegCost# over the items in itineraryLegs, e.g. legs of 3.5 and 4.25 give
            ' 7.75; the current item after sisCreateBoolean then gets that sum as routeCost# and
            ' loses routeLegCost#.
            Dim n As Integer = sisGetListSize(sis, "itineraryLegs")
            Dim totalRouteCost As Double = 0.0
            For ii As Integer = 0 To n - 1
                totalRouteCost = totalRouteCost + sisGetListItemFlt(sis, "itineraryLegs", ii, "routeLegCost#")
            Next
            sisCreateBoolean(sis, "itineraryLegs", 2) 'so the first list is file
            sisSetFlt(sis, EditFltValue.Local, 0, "routeCost#", totalRouteCost)
            sisRemoveProperty(sis, EditFltValue.Local, 0, "routeLegCost#")
            sisUpdateItem(sis)
            sisEmptyList(sis, "itineraryLegs")
        End If

        'all done so we can remove the itineryy from the list drop downs in Itinerary->Itinerary edit options form
        If TransactionOK Then sis.RemoveProperty(EditStrValue.Overlay, ItineraryOverlay, "itinerary$")

        Return TransactionOK
    End Function

    ''' <summary>
    ''' The header columns depend on the location mode and the routing mode, e.g.
    ''' "#,Location,X,Y,Length (m),Time (minutes)" for overlay locations with time-based routing. A
    ''' Nothing writer writes nothing, so callers can pass it unchecked.
    ''' </summary>
    Private Sub outputCsvHeader(sw As StreamWriter)
        If Not IsNothing(sw) Then
            Dim sb As New System.Text.StringBuilder()
            If Me.RadioButtonLocationsClick.Checked Then
                sb.Append("#,X,Y,Length (m)")
            Else
                sb.Append("#,Location,X,Y,Length (m)")
            End If
            If IsTimeBasedRouting(_routingOption.Mode) Then
                sb.Append(",Time (minutes)")
            ElseIf _routingOption.Mode.StartsWith("OWN_EXPRESSION") Then
                sb.Append(",units")
            End If
            sw.WriteLine(sb.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Writes one CSV row with two-decimal numbers; in overlay mode a name holding a comma or quote
    ''' is quoted with quotes doubled, so North, "B" Yard becomes "North, ""B"" Yard".
    ''' </summary>
    Private Sub outputCsvLine(sw As StreamWriter, id As Integer, location As String, x As Double, y As Double, length As Double, cost As Double)
        If Not IsNothing(sw) Then
            Dim sb As New System.Text.StringBuilder()
            If Me.RadioButtonLocationsClick.Checked Then
                sb.AppendFormat("{0},{1:0.00},{2:0.00},{3:0.00}", id, x, y, length)
            Else
                If location IsNot Nothing AndAlso location.IndexOfAny(New Char() {","c, """"c}) >= 0 Then
                    location = """" & location.Replace("""", """""") & """"
                End If
                sb.AppendFormat("{0},{1},{2:0.00},{3:0.00},{4:0.00}", id, location, x, y, length)
            End If
            ' The cost column is written only where outputCsvHeader names one.
            If IsTimeBasedRouting(_routingOption.Mode) Or _routingOption.Mode.StartsWith("OWN_EXPRESSION") Then
                sb.AppendFormat(",{0:0.00}", cost)
            End If
            sw.WriteLine(sb.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Measures one leg with the current routing expression, the topology filter and the no-go
    ''' locus, then reads the route length from _length#. With map display the route item keeps its
    ''' leg cost and joins itineraryLegs, and directions are appended after a leg marker; otherwise
    ''' the route item is deleted. On an exception the cost and length stay 0 and false is returned.
    ''' </summary>
    Private Function calcLeg(sis As Desktop, fromX As Double, fromY As Double, toX As Double, toY As Double, ByRef legCost As Double, ByRef legLength As Double) As Boolean
        Dim result As Boolean = False
        legCost = 0
        legLength = 0
        Try
            legCost = sis.MeasureRoute(fromX, fromY, 0.0, toX, toY, 0.0, _routingOption.Expression, "TopologyFilter", gvNoGoLocusName, -1)
            legLength = sis.GetFlt(EditFltValue.Local, 0, "_length#") 'distance
            If CheckBoxDisplayOnMap.Checked Then
                sis.SetFlt(EditFltValue.Local, 0, "routeLegCost#", legCost)
                sis.UpdateItem()
                sis.AddToList("itineraryLegs")

                If _outputDirections Then
                    'add a dummy value into the directions to say do not number
                    Dim direction As RouteInstruction
                    direction = New RouteInstruction()
                    direction.InstNo = -1
                    direction.Instruction = "Start of itinerary leg"
                    _directions.Add(CType(direction, Object))

                    'now get the instructions
                    Dim route As String = ""
                    ' The DistanceFormat profile value decides whether direction distances are
                    ' given in kilometres.
                    Call BuildDirectionList(sis, _directions, route, (sis.GetProfileStr("RoutingTools::DistanceFormat$", "KM") = "KM"))
                End If
            Else
                sis.DeleteItem()
            End If
            result = True
        Catch ex As Exception
            TopMostMsgBox("MeasureRoute failed: " + ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
        End Try

        Return result
    End Function

    Private Sub TextBoxCoordinate_TextChanged(sender As Object, e As EventArgs) Handles TextBoxCoordinate.TextChanged
        Me.WizardPage1.AllowNext = OkToGoWizPage1()
    End Sub

    Private Sub ButtonRegerateItineryOverlay_Click(sender As Object, e As EventArgs) Handles ButtonRegerateItineryOverlay.Click
        regenerateLocationOverlay()
    End Sub

    ''' <summary>
    ''' Redraws the itinerary overlay from the grid without adding rows, because each row is redrawn
    ''' with its pointNumber as annotation. The start is refreshed from the chosen mode; in
    ''' first-location mode no separate start point is drawn.
    ''' </summary>
    Private Sub regenerateLocationOverlay()
        If Me.RadioButtonUseSelectedItem.Checked Then
            _startX = _xSelectedItem
            _startY = _ySelectedItem
        ElseIf Me.RadioButtonCoordinate.Checked Then
            _startX = _xCoord
            _startY = _yCoord
        ElseIf Me.RadioButtonClickOnMap.Checked Then
            _startX = _xMapClick
            _startY = _yMapClick
        End If

        Dim mm As SIS.GisLink.Library.Desktop = Nothing
        Try
            mm = _sisApp.TakeoverDesktop()

            'get rid of old itinerary items
            deleteLocationOverlay(mm)

            If Not Me.RadioButtonUseFirstLocation.Checked Then
                'set the first location
                Call addNewPoint(mm, _startX, _startY, "Start")
            End If

            'now add the sorted locations and number them
            For Each row As DataGridViewRow In Me.DataGridViewPositions.Rows
                Call addNewPoint(mm, Double.Parse(row.Cells("pointX").Value), Double.Parse(row.Cells("pointY").Value), CStr(row.Cells("pointNumber").Value))
            Next
        Catch ex As Exception
            TopMostMsgBox(gvCantTakeOverMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
        End Try
        If Not IsNothing(mm) Then mm.Dispose()

    End Sub

    ''' <summary>
    ''' Moves the selected row one place up.
    ''' </summary>
    Private Sub ButtonRowPromote_Click(sender As Object, e As EventArgs) Handles ButtonRowPromote.Click
        moveCurrentRowInGrid(-1)
    End Sub

    ''' <summary>
    ''' Moves the selected row one place down.
    ''' </summary>
    Private Sub ButtonRowDemote_Click(sender As Object, e As EventArgs) Handles ButtonRowDemote.Click
        moveCurrentRowInGrid(1)
    End Sub

    ''' <summary>
    ''' Removes the selected row, renumbers the remaining rows from 1 and redraws the map points to
    ''' match.
    ''' </summary>
    Private Sub ButtonRowDelete_Click(sender As Object, e As EventArgs) Handles ButtonRowDelete.Click
        'see if we have a row selected
        If Me.DataGridViewPositions.SelectedRows.Count = 0 Then
            TopMostMsgBox("No location selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        Me.DataGridViewPositions.Rows.Remove(Me.DataGridViewPositions.SelectedRows.Item(0))

        'now renumber
        For i As Integer = 0 To Me.DataGridViewPositions.RowCount - 1
            DataGridViewPositions.Rows(i).Cells("pointNumber").Value = CStr(CInt(i) + 1)
        Next

        Me.DataGridViewPositions.ClearSelection()

        regenerateLocationOverlay()
    End Sub

    ''' <summary>
    ''' Promote is enabled only when the selected row is not first and demote only when it is not
    ''' last; together these keep moveCurrentRowInGrid inside the grid.
    ''' </summary>
    Private Sub DataGridViewPositions_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewPositions.SelectionChanged
        Me.ButtonRowPromote.Enabled = False
        Me.ButtonRowDemote.Enabled = False
        Me.ButtonRowDelete.Enabled = False

        If Me.DataGridViewPositions.SelectedRows.Count = 1 Then
            'more than one locations
            If Me.DataGridViewPositions.RowCount > 1 Then
                If Me.DataGridViewPositions.SelectedCells.Item(0).RowIndex > 0 Then
                    Me.ButtonRowPromote.Enabled = True
                End If
                If Me.DataGridViewPositions.SelectedCells.Item(0).RowIndex < Me.DataGridViewPositions.RowCount - 1 Then
                    Me.ButtonRowDemote.Enabled = True
                End If
            End If

            Me.ButtonRowDelete.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Moves the selected row by the given offset: a copy with the cell values is made, the
    ''' original removed and the copy inserted at the new index. E.g. demoting index 2 inserts it at
    ''' index 3; the rows are then renumbered and the map redrawn.
    ''' </summary>
    Private Sub moveCurrentRowInGrid(movement As Integer)
        'see if we have a row selected
        If Me.DataGridViewPositions.SelectedRows.Count = 0 Then
            TopMostMsgBox("No location selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End If

        'get before and after rows
        Dim currentRow As Integer = Me.DataGridViewPositions.SelectedCells.Item(0).RowIndex

        Dim movingRow = DirectCast(Me.DataGridViewPositions.SelectedRows.Item(0).Clone(), DataGridViewRow)
        For iCol As Integer = 0 To Me.DataGridViewPositions.Rows(currentRow).Cells.Count - 1
            movingRow.Cells(iCol).Value = Me.DataGridViewPositions.Rows(currentRow).Cells(iCol).Value
        Next

        Me.DataGridViewPositions.Rows.Remove(Me.DataGridViewPositions.SelectedRows.Item(0))
        Me.DataGridViewPositions.Rows.Insert(currentRow + movement, movingRow)

        'now renumber
        For i As Integer = 0 To Me.DataGridViewPositions.RowCount - 1
            DataGridViewPositions.Rows(i).Cells("pointNumber").Value = CStr(CInt(i) + 1)
        Next

        'set selection to moving row
        Me.DataGridViewPositions.Rows(currentRow + movement).Selected = True

        regenerateLocationOverlay()
    End Sub

    ''' <summary>
    ''' Finds the overlay named in ComboBoxLocationsOverlay, first trying the combo index as an
    ''' overlay index and then scanning every overlay by name. A match gets its status set and
    ''' becomes the default overlay.
    ''' </summary>
    Private Function getListOverlay(mm As Desktop, ByRef overlayNo As Integer) As Boolean
        'collect overlayNo for itinerary locations overlay
        Dim result As Boolean = False
        overlayNo = -1
        If Not IsNothing(mm) Then
            Dim nOverlay As Integer = mm.GetInt(EditIntValue.Es3d, 0, "_nOverlay&")
            Dim selectedOverlay As Integer = Me.ComboBoxLocationsOverlay.SelectedIndex

            '1. check currently selected overlay in list first
            If selectedOverlay > -1 And selectedOverlay < nOverlay Then
                If mm.GetStr(EditStrValue.Overlay, selectedOverlay, "_name$") = Me.ComboBoxLocationsOverlay.SelectedItem Then
                    overlayNo = selectedOverlay
                    result = True
                End If
            End If

            '2. if that failed, check all other overlays to find if there is a matching name
            If overlayNo = -1 Then
                For i As Integer = 0 To nOverlay - 1
                    Try
                        If mm.GetStr(EditStrValue.Overlay, i, "_name$") = Me.ComboBoxLocationsOverlay.SelectedItem Then
                            overlayNo = i
                            result = True
                            Exit For
                        End If
                    Catch ex As Exception
                        'ignore the error
                    End Try
                Next
            End If
        End If

        'need to set Library status
        If Not overlayNo = -1 Then
            Dim status As Integer = mm.GetInt(EditIntValue.Overlay, overlayNo, "_status&")
            If Not status = 3 Then
                mm.SetInt(EditIntValue.Overlay, overlayNo, "_status&", 3)
            End If
            mm.SetInt(EditIntValue.Es3d, 0, "_nDefaultOverlay&", CInt(overlayNo))
        End If

        Return result
    End Function

    ''' <summary>
    ''' FormLocationList fills allLocations with the locations the user picks; each becomes a new
    ''' grid row carrying its location name.
    ''' </summary>
    Private Sub ButtonAddLocationFromList_Click(sender As Object, e As EventArgs) Handles ButtonAddLocationFromList.Click
        Dim mm As Desktop = Nothing
        Try
            mm = _sisApp.TakeoverDesktop()

            'open the list for user to pick locations
            Dim overlayNo As Integer = -1
            If getListOverlay(mm, overlayNo) Then
                'user can select items from the list
                Dim allLocations As New List(Of LocationPoint)
                Dim form As New FormLocationList(mm, overlayNo, CStr(ComboBoxLocationsAttribute.SelectedItem), allLocations)
                form.TopMost = True
                form.StartPosition = FormStartPosition.CenterParent
                Dim res As DialogResult = form.ShowDialog
                If res = System.Windows.Forms.DialogResult.OK Then
                    'now locations are selected so add them to the itinerary
                    For Each row As LocationPoint In allLocations
                        addNewPoint(mm, row.locationX, row.locationY, "", row.locationName)
                    Next
                End If
            End If

        Catch ex As Exception
            TopMostMsgBox(gvCantTakeOverMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
        End Try
        If Not IsNothing(mm) Then mm.Dispose()
    End Sub

    Private Sub ButtonAddSelectedLocations_Click(sender As Object, e As EventArgs) Handles ButtonAddSelectedLocations.Click
        Dim mm As Desktop = Nothing
        Try
            mm = _sisApp.TakeoverDesktop()
            'open the list for user to pick locations
            Dim overlayNo As Integer = -1
            If getListOverlay(mm, overlayNo) Then
                'now find items which are selected which are on the chosen overlay
                Dim locationsOverlay As Integer = mm.GetInt(EditIntValue.Overlay, overlayNo, "_nDataset&")
                Dim idField As String = Nothing
                ' Attributes ending in "$" are text, so a missing value gives ""; others give 0.
                ' Only items that have the attribute and whose value is not "" are added.
                If Me.ComboBoxLocationsAttribute.SelectedItem.ToString.EndsWith("$") Then
                    idField = String.Format("Iif(Exists('{0}'),{0},'')", Me.ComboBoxLocationsAttribute.SelectedItem)
                Else
                    idField = String.Format("Iif(Exists('{0}'),{0},0)", Me.ComboBoxLocationsAttribute.SelectedItem)
                End If

                'work through the selected items moving those which match the locations overlay onto the itinerary overlay
                For i As Integer = 0 To _numSelected - 1
                    Try
                        mm.OpenList(_selectedItemList, i)
                        If mm.GetDataset = locationsOverlay Then
                            Dim idValue As String = mm.Evaluate(EditStrValue.Local, 0, idField)
                            ' Exists yields -1 for true, so an item needs both a non-empty value
                            ' and the attribute to be added.
                            If Not idValue = "" AndAlso CInt(mm.Evaluate(EditStrValue.Local, 0, String.Format("Exists('{0}')", Me.ComboBoxLocationsAttribute.SelectedItem))) = -1 Then
                                Dim xPos As Double = mm.GetFlt(EditFltValue.Local, 0, "_ox#")
                                Dim yPos As Double = mm.GetFlt(EditFltValue.Local, 0, "_oy#")
                                addNewPoint(mm, xPos, yPos, "", idValue)
                            End If
                        End If
                    Catch ex As Exception
                        'do nothing if it is not a dataset
                    End Try
                Next
            End If
        Catch ex As Exception
            TopMostMsgBox(gvCantTakeOverMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
        End Try
        If Not IsNothing(mm) Then mm.Dispose()
    End Sub

    ''' <summary>
    ''' Only the chosen filename is stored; the file itself is created later by calcItinerary.
    ''' </summary>
    Private Sub ButtonBrowseCsv_Click(sender As Object, e As EventArgs) Handles ButtonBrowseCsv.Click
        Dim dlg As New System.Windows.Forms.SaveFileDialog()
        dlg.Title = "Create Routing Results File"
        dlg.OverwritePrompt = True
        dlg.Filter = "CSV|*.csv"
        dlg.FilterIndex = 0
        If dlg.ShowDialog() = DialogResult.OK Then
            Me.TextBoxCsvFilename.Text = dlg.FileName
        End If
    End Sub

    Private Sub ButtonPermutations_Click(sender As Object, e As EventArgs) Handles ButtonPermutations.Click
        calcOptimumRoute()
    End Sub

    ''' <summary>
    ''' The three keep-on-top boxes on different pages mirror each other and set TopMost. Assigning
    ''' an unchanged Checked value raises no further event, so the mirroring settles after one
    ''' round.
    ''' </summary>
    Private Sub CheckBoxTopMost_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxTopMost2.CheckedChanged, CheckBoxTopMost3.CheckedChanged, CheckBoxTopMost.CheckedChanged
        ' for some reason this will not compile in a select case statement
        Dim str As Object = sender.Name
        If (str = "CheckBoxTopMost") Then
            Me.TopMost = Me.CheckBoxTopMost.Checked
            Me.CheckBoxTopMost2.Checked = Me.CheckBoxTopMost.Checked
            Me.CheckBoxTopMost3.Checked = Me.CheckBoxTopMost.Checked

        ElseIf (str = "CheckBoxTopMost2") Then
            Me.TopMost = CheckBoxTopMost2.Checked
            Me.CheckBoxTopMost.Checked = Me.CheckBoxTopMost2.Checked
            Me.CheckBoxTopMost3.Checked = Me.CheckBoxTopMost2.Checked

        ElseIf (str = "CheckBoxTopMost3") Then
            Me.TopMost = CheckBoxTopMost3.Checked
            Me.CheckBoxTopMost.Checked = Me.CheckBoxTopMost3.Checked
            Me.CheckBoxTopMost2.Checked = Me.CheckBoxTopMost3.Checked
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The filename, browse button and directions option apply only when CSV output is on.
    ''' </summary>
    Private Sub CheckBoxOutputCsv_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxOutputCsv.CheckedChanged
        TextBoxCsvFilename.Enabled = CheckBoxOutputCsv.Checked
        ButtonBrowseCsv.Enabled = CheckBoxOutputCsv.Checked
        CheckBoxIncludeDirections.Enabled = CheckBoxOutputCsv.Checked
    End Sub

    ''' <summary>
    ''' Builds the leg cost matrix for _uniqueLocations, costs the current order, then searches
    ''' every order that keeps index 0 first. When a cheaper order is found, the grid and overlay
    ''' are rebuilt in that order and a line through it is drawn.
    ''' </summary>
    Private Sub calcOptimumRoute()
        Dim mm As Desktop = Nothing

        Try
            mm = _sisApp.TakeoverDesktop()
        Catch ex As Exception
            TopMostMsgBox(gvCantTakeOverMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
            Exit Sub
        End Try

        'clear anything that has already been spat out
        Dim overlayNo As Integer = -1
        ' Removes old lines from the itinerary overlay before anything new is drawn.
        Call getLocationOverlay(mm, overlayNo)
        mm.CreateClassTreeFilter("LineFilter", "-Item +Line +MultiLine")
        Dim n As Integer = mm.ScanOverlay("itemsToDelete", overlayNo, "LineFilter", "")
        If n > 0 Then
            mm.Delete("itemsToDelete")
        End If

        'need to find cost of travelling between each location
        Dim TransactionOK As Boolean = True
        ' The matrix is sized to the number of unique locations; four locations give indexes 0 to
        ' 3 in both directions.
        ReDim _legCosts(_uniqueLocations.Count - 1, _uniqueLocations.Count - 1)

        ' OSRM costs are measured pair by pair, n×(n−1) calls, so 4 locations need 12; a failed
        ' call leaves that cost at 0.
        If _routingOption.Mode = "SHORTEST_OSRM" Then
            '- add legs between point and other points
            LabelPermutationsIcon.Image = My.Resources.info
            LabelPermutationsIcon.Visible = True
            LabelProgress.Visible = True
            ButtonStop.Visible = True
            _counter = 0
            For i As Integer = 0 To _uniqueLocations.Count - 1
                LabelProgress.Text = String.Format("Calculating itinerary legs from {0}", _uniqueLocations(i).locationName)
                Application.DoEvents()

                If _stopClicked Then Exit For
                For j As Integer = 0 To (_uniqueLocations.Count - 1)
                    Dim legCost As Double = 0
                    'don't measure from a location to itself
                    If Not (i = j) Then
                        Try
                            legCost = mm.MeasureRoute(_uniqueLocations(i).locationX, _uniqueLocations(i).locationY, 0.0, _uniqueLocations(j).locationX, _uniqueLocations(j).locationY, 0.0, _routingOption.Expression, "", "", 0)
                        Catch ex As Exception
                            'do nothing (it will be zero)
                        End Try
                    End If
                    _legCosts(i, j) = legCost
                Next
            Next

        Else
            'we can do it all at once using the MultiRoute method
            Dim nOverlay As Integer = mm.GetInt(EditIntValue.Es3d, 0, "_nOverlay&")
            ' A temporary overlay holds one point per location, with itineraryIndex& giving its
            ' position in _uniqueLocations, all collected into itineraryMultiPoint.
            mm.CreateInternalOverlay("MultiRoute", nOverlay)
            mm.SetInt(EditIntValue.Es3d, 0, "_nDefaultOverlay&", nOverlay)
            For i As Integer = 0 To _uniqueLocations.Count - 1
                mm.CreatePoint(_uniqueLocations(i).locationX, _uniqueLocations(i).locationY, 0.0, "", 0.0, 1.0)
                mm.SetStr(EditStrValue.Local, 0, "locationName$", _uniqueLocations(i).locationName)
                mm.SetInt(EditIntValue.Local, 0, "itineraryIndex&", i)
                mm.UpdateItem()
                mm.AddToList("itineraryMultiPoint")
            Next
            mm.CreateClassTreeFilter("TopologyFilter", "-Item +Link +Node")

            LabelProgress.Visible = True
            ButtonStop.Visible = True
            _counter = 0
            LabelPermutationsIcon.Image = My.Resources.info
            LabelPermutationsIcon.Visible = True
            For i As Integer = 0 To _uniqueLocations.Count - 1
                LabelProgress.Text = String.Format("Calculating itinerary legs from {0}", _uniqueLocations(i).locationName)
                Application.DoEvents()
                If _stopClicked Then Exit For

                'we must set the overlay to default overlay otherwise SISMultiRoute fails
                Dim currentOverlay As Integer = mm.GetInt(EditIntValue.Es3d, 0, "_nDefaultOverlay&")
                Dim nOverlay2 As Integer = mm.GetInt(EditIntValue.Es3d, 0, "_nOverlay&")
                ' A scratch output overlay is made the default for each origin, then removed and
                ' the previous default restored.
                mm.CreateInternalOverlay("MultiRoute output", nOverlay2)
                mm.SetInt(EditIntValue.Es3d, 0, "_nDefaultOverlay&", nOverlay2)
                'copy itineraryMultiPoint to work list
                mm.CombineLists("tempList", "itineraryMultiPoint", "itineraryMultiPoint", 1)
                Dim ret As String = sisMultiRoute(mm, "tempList", i, _uniqueLocations.Count, 99999999.99, _snapRadius, _routingOption.Expression, "TopologyFilter", gvNoGoLocusName)
                mm.EmptyList("tempList")
                mm.RemoveOverlay(nOverlay2)
                mm.SetInt(EditIntValue.Es3d, 0, "_nDefaultOverlay&", currentOverlay)

                If _stopClicked Then Exit For

                ' Output starting with "(" counts as success; anything else is treated as a
                ' failure.
                If ret.StartsWith("(") Then
                    'itineraryMultiPoint has been populated with the costs 
                    ' syntax returned will be "(id,routeCost,routeLength)(id,routeCost,routeLength)(id,routeCost,routeLength)......
                    Dim pattern As New Regex("\((?<id>\d+),(?<cost>\d+\.?\d*),(?<distance>\d+\.?\d*)\)")
                    Dim allCosts As MatchCollection = pattern.Matches(ret)
                    For Each cost As Match In allCosts
                        Dim legCost As String = cost.Groups("cost").Value
                        Dim index As String = cost.Groups("id").Value
                        'now move to the correct item
                        sisOpenList(mm, "itineraryMultiPoint", CInt(index))
                        Dim itineraryIndex As Integer = mm.GetInt(EditIntValue.Local, 0, "itineraryIndex&")
                        _legCosts(i, itineraryIndex) = Double.Parse(legCost)
                    Next
                Else
                    ' One failed origin stops the loop and leaves TransactionOK false, so no
                    ' reordering follows.
                    LabelPermutationsIcon.Image = My.Resources.warning
                    LabelProgress.Text = String.Format("MultiRoute failed for {0}{1}(Maximum snap distance may be too small?)", _uniqueLocations(i).locationName, vbNewLine)
                    Application.DoEvents()
                    TransactionOK = False
                    Exit For
                End If
            Next
            ' The temporary list and point overlay are removed whichever way the loop ended.
            mm.EmptyList("itineraryMultiPoint")
            mm.RemoveOverlay(nOverlay)
        End If

        If TransactionOK Then
            'calculate the cost of the trip on the order defined in the itinerary
            Dim startCost As Double = 0.0
            ' Cost of the current order, e.g. 0→1 at 5, 1→2 at 3 and 2→3 at 4 give 12, plus 3→0
            ' when the route is closed.
            For i As Integer = 0 To _uniqueLocations.Count - 2
                startCost += _legCosts(i, i + 1)
            Next
            If CheckBoxCloseRoute.Checked Then
                startCost += _legCosts(_uniqueLocations.Count - 1, 0)
            End If
            LabelStartCostValue.Text = String.Format("{0:0.00}", startCost)
            LabelCurrentBestCostValue.Text = String.Format("{0:0.00}", startCost)
            LabelStartCost.Visible = True
            LabelCurrentBestCost.Visible = True
            LabelStartCostValue.Visible = True
            LabelCurrentBestCostValue.Visible = True

            'next build a string of the initial order (not including the start which is at zero
            Dim sb = New System.Text.StringBuilder()
            ' Four locations give "1 2 3"; index 0 is left out because the start stays fixed.
            For i As Integer = 1 To _uniqueLocations.Count - 1
                If sb.Length > 0 Then sb.Append(" ")
                sb.Append(CStr(i))
            Next
            Dim startPermutation As String = sb.ToString()

            'set the best result to be this one for now
            _currentBestCost = startCost
            _currentBestPermutation = startPermutation

            'now calculate all permutations
            'REM permuteString "1 2 3 4 5" to find all permutations of the numbers and store in stringArray
            'start with "" as base and it will produce all permutations.
            LabelProgress.Text = "Evaluating permutations"
            Application.DoEvents()
            If Not _stopClicked Then
                ' PermuteString updates the best fields as it goes; a stop during the search keeps
                ' the best order found up to that point.
                Call PermuteString(startPermutation)
                If Not _currentBestPermutation = startPermutation Then
                    'better route found so re-order itinerary
                    overlayNo = -1
                    getLocationOverlay(mm, overlayNo)
                    'REM copy the itinerary overlay to the itemsToDelete list and then delete the list
                    'REM don't just remove the overlay as this creates an artifact in a project
                    mm.CreateListFromOverlay(overlayNo, "itemsToDelete")
                    mm.Delete("itemsToDelete")

                    'REM refresh data grid with re-ordered locations
                    Me.DataGridViewPositions.Rows.Clear()

                    Dim bestOrder As String() = _currentBestPermutation.Split(CChar(" "))

                    ' Location 0 becomes grid row 1 when it is the first location, otherwise it is
                    ' drawn as "Start" without a row.
                    If Me.RadioButtonUseFirstLocation.Checked Then
                        addNewPoint(mm, _uniqueLocations.Item(0).locationX, _uniqueLocations.Item(0).locationY, "", _uniqueLocations.Item(0).locationName)
                    Else
                        addNewPoint(mm, _uniqueLocations.Item(0).locationX, _uniqueLocations.Item(0).locationY, "Start")
                    End If
                    For iBest As Integer = 0 To bestOrder.GetUpperBound(0)
                        addNewPoint(mm, _uniqueLocations.Item(CInt(bestOrder(iBest))).locationX, _uniqueLocations.Item(CInt(bestOrder(iBest))).locationY, "", _uniqueLocations.Item(CInt(bestOrder(iBest))).locationName)
                    Next

                    'REM add line to show user what has been done
                    mm.MoveTo(_uniqueLocations.Item(0).locationX, _uniqueLocations.Item(0).locationY, 0)

                    For iBestLine As Integer = 0 To bestOrder.GetUpperBound(0)
                        mm.LineTo(_uniqueLocations.Item(CInt(bestOrder(iBestLine))).locationX, _uniqueLocations.Item(CInt(bestOrder(iBestLine))).locationY, 0)
                    Next
                    If CheckBoxCloseRoute.Checked Then
                        mm.LineTo(_uniqueLocations.Item(0).locationX, _uniqueLocations.Item(0).locationY, 0)
                    End If
                    mm.StoreAsLine()
                    'REM and as we have re-ordered save as Csv and create route
                    mm.SetInt(EditIntValue.Local, 0, "calculatedRoute&", -1)

                    LabelProgress.Text = "Itinerary has been re-ordered"
                Else
                    LabelProgress.Text = "Itinerary is already in the optimum order"
                End If
            End If
        End If


        ' The stop flag is cleared so the next run starts fresh.
        If Not IsNothing(mm) Then mm.Dispose()
        _stopClicked = False
        ButtonStop.Visible = False
        LabelCounter.Visible = False

    End Sub

    ''' <summary>
    ''' Fixes the start position, builds _uniqueLocations from the grid and prepares the permutation
    ''' panel for the optional optimisation.
    ''' </summary>
    Private Sub WizardPage2_Commit(sender As Object, e As AeroWizard.WizardPageConfirmEventArgs) Handles WizardPage2.Commit
        'build up list of unquie coords
        If Me.RadioButtonUseSelectedItem.Checked Then
            _startX = _xSelectedItem
            _startY = _ySelectedItem
        ElseIf Me.RadioButtonCoordinate.Checked Then
            _startX = _xCoord
            _startY = _yCoord
        ElseIf Me.RadioButtonClickOnMap.Checked Then
            _startX = _xMapClick
            _startY = _yMapClick
        ElseIf Me.RadioButtonUseFirstLocation.Checked Then
            _startX = Double.Parse(Me.DataGridViewPositions.Rows(0).Cells("pointX").Value)
            _startY = Double.Parse(Me.DataGridViewPositions.Rows(0).Cells("pointY").Value)
        End If

        _uniqueLocations.Clear()
        _haveDuplicateLocations = False

        ' A separate start becomes index 0 named "Start"; in first-location mode grid row 0
        ' becomes index 0.
        If Not Me.RadioButtonUseFirstLocation.Checked Then
            'use the start location in the calculations
            Dim locationPoint As LocationPoint = New LocationPoint("Start", _startX, _startY)
            _uniqueLocations.Add(locationPoint)
        End If

        For i As Integer = 0 To Me.DataGridViewPositions.RowCount - 1
            Dim locationPoint As LocationPoint
            locationPoint = New LocationPoint(Me.DataGridViewPositions.Rows(i).Cells("routeLocation").Value,
                    Double.Parse(Me.DataGridViewPositions.Rows(i).Cells("pointX").Value),
                    Double.Parse(Me.DataGridViewPositions.Rows(i).Cells("pointY").Value))
            ' Contains decides repeats using LocationPoint's equality; a repeat is skipped and
            ' flagged.
            If _uniqueLocations.Contains(locationPoint) Then
                _haveDuplicateLocations = True
            Else
                _uniqueLocations.Add(locationPoint)
            End If
        Next

        'permutations next
        Me.LabelStartCost.Visible = False
        Me.LabelCurrentBestCost.Visible = False
        Me.LabelStartCostValue.Visible = False
        Me.LabelCurrentBestCostValue.Visible = False
        Me.ButtonStop.Visible = False
        Me.LabelCounter.Visible = False
        ' With the start fixed, two locations allow only one order, so optimisation is offered
        ' from three.
        If _uniqueLocations.Count > 2 Then
            'need more than two locations to re-calculate
            Dim n As Integer = _uniqueLocations.Count
            ' There are (n−1)! orders because the start stays fixed, e.g. 5 locations give 24; the
            ' limit of 21 keeps 20! = 2,432,902,008,176,640,000 inside the Long range, and larger
            ' itineraries hide the optimisation.
            If n <= 21 Then
                _nPermutations = 1
                For i As Integer = 1 To n - 1
                    _nPermutations *= i
                Next
                LabelPermutations.Text = String.Format("There are {0} potential routes", _nPermutations)
                GroupBoxPermutations.Visible = True
            Else
                GroupBoxPermutations.Visible = False
            End If
        Else
            GroupBoxPermutations.Visible = False
        End If

        ' The warning tells the user that repeated locations will be dropped from the optimised
        ' route.
        If _haveDuplicateLocations Then
            LabelPermutationsIcon.Image = My.Resources.warning
            LabelProgress.Text = "Duplicated locations in the itinerary will be removed in the optimal route calculation"
            LabelPermutationsIcon.Visible = True
            LabelProgress.Visible = True
        Else
            LabelPermutationsIcon.Image = My.Resources.info
            LabelProgress.Text = "Progress"
            LabelPermutationsIcon.Visible = False
            LabelProgress.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Recursively builds every order of the space separated indexes; each complete order is costed
    ''' with _legCosts and kept if it beats _currentBestCost. The joined string it returns is not
    ''' used by calcOptimumRoute, which only reads the best fields.
    ''' </summary>
    Public Function PermuteString(ByVal Ztring As String, Optional Base As String = "") As String
        Dim ArrayOfStrings() As String
        Dim ThisElement As Long
        Dim ReturnStr As String
        ReturnStr = ""

        ' A string without a space is the last index left, so Base plus it forms a complete order.
        If InStr(1, Ztring, " ", vbTextCompare) = 0 Then 'Last item in permutation
            ReturnStr = Base & " " & Ztring

            'need to convert ReturnStr to a leg cost
            Dim cost As Double = 0.0

            ' E.g. "2 1 3" costs [0,2]+[2,1]+[1,3], plus [3,0] when the route is closed.
            Dim ids() As String = (ReturnStr.Split(CChar(" ")))
            cost = _legCosts(0, CInt(ids(0)))
            For i As Integer = 0 To (ids.GetUpperBound(0) - 1)
                cost += _legCosts(CInt(ids(i)), CInt(ids(i + 1)))
            Next
            If CheckBoxCloseRoute.Checked Then
                cost += _legCosts(CInt(ids(ids.GetUpperBound(0))), 0)
            End If
            ' A strictly lower cost is needed, so on ties the order found first, starting with the
            ' current order, is kept.
            If cost < _currentBestCost Then
                _currentBestCost = cost
                _currentBestPermutation = ReturnStr
                LabelCurrentBestCostValue.Text = String.Format("{0:0.00}", _currentBestCost)
                Application.DoEvents()
            End If
            _counter += 1
            ' Progress is shown every 1000 orders, e.g. 3000 of 40320 (nine locations) shows 7.4%.
            If _counter Mod 1000 = 0 Then
                LabelCounter.Text = String.Format("{0}  ({1:0.0}%)", _counter, (CDbl(_counter) / CDbl(_nPermutations)) * 100.0)
                LabelCounter.Visible = True
                Application.DoEvents()
            End If
        Else
            ArrayOfStrings = Split(Ztring, " ", , vbTextCompare)
            ReturnStr = ""

            ' The stop flag is checked before each expansion, so a stop prunes the remaining
            ' branches.
            If Not _stopClicked Then
                ' The top level passes the element itself as Base so no leading space is added;
                ' e.g. "1 2 3" goes to base "1" with "2 3", then base "1 2" with "3", ending at "1
                ' 2 3".
                If (Base = "") Then
                    For ThisElement = LBound(ArrayOfStrings) To UBound(ArrayOfStrings)
                        ReturnStr = ReturnStr & PermuteString(ReturnAllBut(ArrayOfStrings, ThisElement), ArrayOfStrings(ThisElement))
                    Next
                Else
                    For ThisElement = LBound(ArrayOfStrings) To UBound(ArrayOfStrings)
                        ReturnStr = ReturnStr & " " & PermuteString(ReturnAllBut(ArrayOfStrings, ThisElement), Base & " " & ArrayOfStrings(ThisElement))
                    Next
                End If
            End If

        End If

        PermuteString = ReturnStr
    End Function

    ''' <summary>
    ''' Joins every element except the one at index But, e.g. {"1","2","3"} with But 1 gives "1 3";
    ''' RTrim removes the trailing space.
    ''' </summary>
    Public Function ReturnAllBut(ByRef Arrai() As String, But As Long) As String
        Dim ReturnStr As String
        Dim ThisElement As Long

        ReturnStr = ""
        For ThisElement = LBound(Arrai) To UBound(Arrai)
            If ThisElement <> But Then
                ReturnStr = ReturnStr & Arrai(ThisElement) & " "
            End If
        Next ThisElement

        ReturnAllBut = RTrim(ReturnStr)
    End Function

    ''' <summary>
    ''' The DoEvents calls inside the calculation loops let this click run while they are still
    ''' working.
    ''' </summary>
    Private Sub ButtonStop_Click(sender As Object, e As EventArgs) Handles ButtonStop.Click
        _stopClicked = True
        ButtonStop.Visible = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Stores the chosen RoutingOption, shows the snap radius only when snapping happens in the
    ''' host, and saves the choice through a briefly held _mmTemp.
    ''' </summary>
    Private Sub ComboBoxMeasurementOption_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxMeasurementOption.SelectedIndexChanged
        _routingOption = Me.ComboBoxMeasurementOption.SelectedItem

        LabelSnapRadius.Visible = SnapInSis()
        NumericUpDownSnapRadius.Visible = SnapInSis()

        Try
            _mmTemp = _sisApp.TakeoverDesktop()
            Call SaveMeasurementOption(_mmTemp, Me.ComboBoxMeasurementOption, LabelNoGoArea)
            _mmTemp.Dispose()
            _mmTemp = Nothing
        Catch ex As Exception
            'ignore any errors
        End Try
    End Sub
    ''' <summary>
    ''' Snapping happens in the host unless the mode is STRAIGHTLINE or SHORTEST_OSRM; with no
    ''' option chosen there is no snapping.
    ''' </summary>
    Private Function SnapInSis() As Boolean
        Dim result As Boolean = False
        If Not IsNothing(_routingOption) Then
            If Not (_routingOption.Mode = "STRAIGHTLINE" Or _routingOption.Mode = "SHORTEST_OSRM") Then
                result = True
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Keeps _snapRadius in step with the control for snapToTopology and sisMultiRoute.
    ''' </summary>
    Private Sub NumericUpDownSnapRadius_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDownSnapRadius.ValueChanged
        _snapRadius = Convert.ToDouble(Me.NumericUpDownSnapRadius.Value)
    End Sub
End Class
