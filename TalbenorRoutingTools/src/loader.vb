' Registers a "Routing Tools" ribbon group in the host application and sends each button click to
' a form, passing the desktop from the click arguments and disposing that desktop once the form
' closes. The Measure, Find Nearest and Directions dialogs receive this loader and report back
' through routeCost and ShowDirections, which their handlers read after the dialog closes. From
' those values the handlers show a message or open a directions window on a newly taken-over
' desktop. Extra diagnostic buttons are added only on one particular host machine.
Imports Talbenor.SIS.GisLink.Library
Imports System.Drawing
Imports System.Net

<GisLinkProgramAttribute("Routing Tools")> _
Public Class loader

    ''' <summary>
    ''' Kept so later handlers can take over a fresh desktop or hand the application to a modeless
    ''' form after the click desktop has been disposed.
    ''' </summary>
    Private _SISApplication As SisApplication
    ''' <summary>
    ''' Each dialog field is replaced by a new instance on every click of its button.
    ''' </summary>
    Private formSettings As frmSettings
    Private formMeasure As frmMeasure
    Private formIsochrones As frmIsochrones
    Private formLinkPoints As frmLinkSinglePoint
    Private formMatchPoints As frmPointToPoint
    Private formDirections As frmRouteDirections
    Private formNearest As frmFindNearest
    ''' <summary>
    ''' Each button fetches its description and help from this object by its own index, e.g.
    ''' Settings uses 9 and Itinerary 10.
    ''' </summary>
    Private helpText As New uiHelpText

    ''' <summary>
    ''' Result text written back by dialogs that were given this loader; an empty value means there
    ''' is nothing to report once the dialog closes.
    ''' </summary>
    Private _routeCost As String = ""
    ''' <summary>
    ''' Set by the Find Nearest and Directions dialogs to ask for a directions window, and cleared
    ''' here when a desktop cannot be taken over.
    ''' </summary>
    Private _showDirections As Boolean = False

    Private ReadOnly Property SISApplication As SisApplication
        Get
            Return _SISApplication
        End Get
    End Property

    Property routeCost As String
        Get
            Return _routeCost
        End Get
        Set(value As String)
            _routeCost = value
        End Set
    End Property

    Property ShowDirections As Boolean
        Get
            Return _showDirections
        End Get
        Set(value As Boolean)
            _showDirections = value
        End Set
    End Property

    ''' <summary>
    ''' Declares the native GDI function, so the runtime binds this empty body to gdi32.dll at call
    ''' time.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("gdi32.dll")>
    Public Shared Function GetDeviceCaps(hDC As IntPtr, nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Builds the ribbon in order: the group header, a Settings button placed directly in the
    ''' group, then the Routes and Points buttons whose SubItems hold the actual tools.
    ''' </summary>
    Sub New(SISApplication As SisApplication)

        _SISApplication = SISApplication

        Dim NewGroup As SisRibbonGroup

        NewGroup = _SISApplication.RibbonGroup
        'Change the header text
        NewGroup.Text = "Routing Tools"
        'Change the header icon
        NewGroup.Icon = My.Resources.Settings

        'Add a ribbon button to the group
        Dim btnSettings As New SisRibbonButton("Settings", AddressOf buttonSettingsClick)
        'Set the Help text
        btnSettings.Description = helpText.GetHelpText(9)
        btnSettings.Help = helpText.GetHelpDescription(9)
        'Set the icon for the button
        btnSettings.Icon = My.Resources.Settings
        btnSettings.LargeImage = True
        NewGroup.Controls.Add(btnSettings)

        ' Has no click handler; it only acts as a container for the route tools added to its
        ' SubItems.
        Dim btnRoutes As New SisRibbonButton("Routes")
        'Set the icon for the button
        btnRoutes.Icon = My.Resources.MeasureRoute
        btnRoutes.LargeImage = True
        NewGroup.Controls.Add(btnRoutes)

        'quick measure button megablock
        Dim btnMeasure As New SisRibbonButton("Measure Route", AddressOf buttonMeasureClick)
        btnMeasure.Description = helpText.GetHelpText(5)
        btnMeasure.Help = helpText.GetHelpDescription(5)
        btnMeasure.Icon = My.Resources.MeasureRoute
        btnMeasure.LargeImage = True
        btnRoutes.SubItems.Add(btnMeasure)

        'multipoint routing button megablock
        Dim btnMultiPoint As New SisRibbonButton("Multi-Point Routing", AddressOf buttonMultiPointAeroClickNew)
        ' These properties set when the host enables the button; Isochrones is the one tool with
        ' MinSelection 1, and its Class is "Point".
        btnMultiPoint.MinSelection = 0
        btnMultiPoint.MaxSelection = -1
        btnMultiPoint.MinStatus = SisControlEnableStatus.Desktop
        btnMultiPoint.Description = helpText.GetHelpText(6)
        btnMultiPoint.Help = helpText.GetHelpDescription(6)
        btnMultiPoint.LargeImage = True
        btnMultiPoint.Icon = My.Resources.MultiPointRouting
        btnRoutes.SubItems.Add(btnMultiPoint)

        'major mega block - isochrone
        Dim btnIsochrones As New SisRibbonButton("Create Isochrones", AddressOf buttonIsochronesClick)
        btnIsochrones.LargeImage = True
        btnIsochrones.Class = "Point"
        btnIsochrones.MinSelection = 1
        btnIsochrones.MaxSelection = -1
        btnIsochrones.MinStatus = SisControlEnableStatus.Desktop
        btnIsochrones.Description = helpText.GetHelpText(2)
        btnIsochrones.Help = helpText.GetHelpDescription(2)
        btnIsochrones.Icon = My.Resources.CreateIsochrones
        btnIsochrones.LargeImage = True
        btnRoutes.SubItems.Add(btnIsochrones)

        'directions button mega block
        Dim btnDirections As New SisRibbonButton("Directions", AddressOf buttonDirectionsClick)
        btnDirections.MinSelection = 0
        btnDirections.MaxSelection = -1
        btnDirections.MinStatus = SisControlEnableStatus.Desktop
        btnDirections.Description = helpText.GetHelpText(0)
        btnDirections.Help = helpText.GetHelpDescription(0)
        btnDirections.Icon = My.Resources.Directions
        btnDirections.LargeImage = True
        btnRoutes.SubItems.Add(btnDirections)

        'itinerary mega block
        Dim btnItinerary As New SisRibbonButton("Itinerary", AddressOf buttonItineraryClick)
        btnItinerary.MinSelection = 0
        btnItinerary.MaxSelection = -1
        btnItinerary.MinStatus = SisControlEnableStatus.Desktop
        btnItinerary.Description = helpText.GetHelpText(10)
        btnItinerary.Help = helpText.GetHelpDescription(10)
        btnItinerary.Icon = My.Resources.Itinerary
        btnItinerary.LargeImage = True
        btnRoutes.SubItems.Add(btnItinerary)

        Dim btnPoints As New SisRibbonButton("Points")
        'Set the icon for the button
        btnPoints.Icon = My.Resources.LinkPoints
        btnPoints.LargeImage = True
        NewGroup.Controls.Add(btnPoints)

        'point mega block - link point
        Dim btnLinkPoints As New SisRibbonButton("Link Points", AddressOf buttonLinkPointsClick)
        btnLinkPoints.Class = "Point"
        btnLinkPoints.MinSelection = 0
        btnLinkPoints.MaxSelection = -1
        btnLinkPoints.MinStatus = SisControlEnableStatus.Desktop
        btnLinkPoints.Description = helpText.GetHelpText(3)
        btnLinkPoints.Help = helpText.GetHelpDescription(3)
        btnLinkPoints.LargeImage = True
        btnLinkPoints.Icon = My.Resources.LinkPoints
        btnPoints.SubItems.Add(btnLinkPoints)

        'point mega block - match point
        Dim btnMatchPoints As New SisRibbonButton("Match Points", AddressOf buttonMatchPointsClick)
        btnMatchPoints.Class = "Point"
        btnMatchPoints.MinSelection = 0
        btnMatchPoints.MaxSelection = -1
        btnMatchPoints.MinStatus = SisControlEnableStatus.Desktop
        btnMatchPoints.Description = helpText.GetHelpText(4)
        btnMatchPoints.Help = helpText.GetHelpDescription(4)
        btnMatchPoints.Icon = My.Resources.MatchPoints
        btnMatchPoints.LargeImage = True
        btnPoints.SubItems.Add(btnMatchPoints)

        'point mega block - nearest sites
        Dim btnFindNearest As New SisRibbonButton("Find My Nearest", AddressOf buttonFindNearestClick)
        btnFindNearest.MinSelection = 0
        btnFindNearest.MaxSelection = -1
        btnFindNearest.MinStatus = SisControlEnableStatus.Desktop
        btnFindNearest.Description = helpText.GetHelpText(1)
        btnFindNearest.Help = helpText.GetHelpDescription(1)
        btnFindNearest.Icon = My.Resources.FindMyNearest
        btnFindNearest.LargeImage = True
        btnPoints.SubItems.Add(btnFindNearest)

        ' The Snap, Debugger and Font buttons appear only when the machine's DNS host name matches
        ' this exact value.
        If Dns.GetHostName() = "devhost.example" Then
            Dim btnDebugSetUp As New SisRibbonButton("Debugger", AddressOf buttonDebugSetUpClick)
            btnDebugSetUp.LargeImage = False

            Dim btnSnapCheck As New SisRibbonButton("Snap", AddressOf buttonSnapCheckClick)
            btnSnapCheck.LargeImage = False

            btnSnapCheck.Icon = My.Resources.AComSnapX

            Dim btnFont As New SisRibbonButton("Font", AddressOf buttonFontsizeClick)
            btnFont.LargeImage = False

            ' The separator keeps the diagnostic buttons apart from the regular point tools in the
            ' same drop-down.
            Dim btnSeparator As New SisRibbonSeparator
            btnPoints.SubItems.Add(btnSeparator)
            btnPoints.SubItems.Add(btnSnapCheck)
            btnPoints.SubItems.Add(btnDebugSetUp)
            btnPoints.SubItems.Add(btnFont)
        End If


    End Sub


    ''' <summary>
    ''' The desktop is disposed only after ShowDialog returns, because the form works with it while
    ''' open; routeCost is read afterwards because the dialog fills it in.
    ''' </summary>
    Private Sub buttonMeasureClick(sender As Object, e As SisClickArgs)

        formMeasure = New frmMeasure(e.Desktop, Me)
        formMeasure.StartPosition = FormStartPosition.CenterScreen
        formMeasure.ShowDialog()
        e.Desktop.Dispose()

        If Not routeCost = "" Then
            TopMostMsgBox(routeCost, MessageBoxButtons.OK, MessageBoxIcon.Information, gvMsgBoxTitle)
        End If

    End Sub

    Private Sub buttonSettingsClick(sender As Object, e As SisClickArgs)

        formSettings = New frmSettings(e.Desktop)
        formSettings.StartPosition = FormStartPosition.CenterScreen
        formSettings.ShowDialog()
        e.Desktop.Dispose()
    End Sub

    Private Sub buttonIsochronesClick(sender As Object, e As SisClickArgs)

        formIsochrones = New frmIsochrones(e.Desktop)
        formIsochrones.StartPosition = FormStartPosition.CenterScreen
        formIsochrones.ShowDialog()
        e.Desktop.Dispose()
    End Sub

    Private Sub buttonLinkPointsClick(sender As Object, e As SisClickArgs)

        formLinkPoints = New frmLinkSinglePoint(e.Desktop)
        formLinkPoints.StartPosition = FormStartPosition.CenterScreen
        formLinkPoints.ShowDialog()
        e.Desktop.Dispose()
    End Sub

    Private Sub buttonMatchPointsClick(sender As Object, e As SisClickArgs)

        formMatchPoints = New frmPointToPoint(e.Desktop)
        formMatchPoints.StartPosition = FormStartPosition.CenterScreen
        formMatchPoints.ShowDialog()
        e.Desktop.Dispose()

    End Sub

    ''' <summary>
    ''' The form is held in a local rather than a field, unlike the other dialogs.
    ''' </summary>
    Private Sub buttonMultiPointAeroClickNew(sender As Object, e As SisClickArgs)

        Dim frm As New FormMultiPointRoutingAero(e.Desktop)
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()

        e.Desktop.Dispose()

    End Sub

    ''' <summary>
    ''' The Itinerary form is shown modeless, so this handler returns while it stays open; it gets
    ''' the application instead of the click desktop, which is released first.
    ''' </summary>
    Private Sub buttonItineraryClick(sender As Object, e As SisClickArgs)

        e.Desktop.Dispose()

        Dim newChildForm As New FormItinerary(_SISApplication)
        newChildForm.Show()
    End Sub

    ''' <summary>
    ''' If the dialog left a non-blank routeCost, either just shows it or, when ShowDirections is
    ''' set, offers directions and builds them on a separately taken-over desktop.
    ''' </summary>
    Private Sub buttonFindNearestClick(sender As Object, e As SisClickArgs)

        formNearest = New frmFindNearest(e.Desktop, Me)
        formNearest.StartPosition = FormStartPosition.CenterScreen
        formNearest.ShowDialog()
        e.Desktop.Dispose()

        If String.IsNullOrWhiteSpace(_routeCost) = False Then
            If ShowDirections Then
                Dim answer = TopMostMsgBox(routeCost & vbCrLf & "Would you like directions", MessageBoxButtons.YesNo, MessageBoxIcon.Question, gvMsgBoxTitle)
                If answer = MsgBoxResult.Yes Then

                    Dim d As Desktop = Nothing
                    Try
                        ' If the takeover throws, the user is told and ShowDirections is cleared,
                        ' so the block below is skipped and d, still Nothing, is never used.
                        d = _SISApplication.TakeoverDesktop
                    Catch ex As Exception
                        TopMostMsgBox(gvCantTakeOverMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                        ShowDirections = False
                    End Try

                    If ShowDirections Then

                        ' Directions are built only when SingleLineItem returns true for the
                        ' taken-over desktop; otherwise the user sees "Route not found".
                        If SingleLineItem(d) Then
                            Dim theList As ArrayList = New ArrayList
                            Dim metrObj As String = ""
                            ' True when the profile value is missing (the default is "KM") or
                            ' equals "KM"; any other stored value makes it False.
                            Dim KM As Boolean = (d.GetProfileStr("RoutingTools::DistanceFormat$", "KM") = "KM")
                            ' BuildDirectionList fills theList; GetStringFromDirectionsList then
                            ' turns theList and metrObj into the text shown in the window.
                            BuildDirectionList(d, theList, metrObj, KM)
                            Dim newChildForm As New frmRouteNew(d)     'setting the parent form 
                            newChildForm.txtDirections.Text = GetStringFromDirectionsList(theList, metrObj)
                            ' Select gives the box focus, and Select(0, 0) then puts the caret at
                            ' the start with nothing highlighted, so the text opens at the top
                            ' without being fully selected.
                            newChildForm.txtDirections.Select()
                            newChildForm.txtDirections.Select(0, 0)
                            'show the new child form 
                            newChildForm.ShowDialog()
                        Else
                            TopMostMsgBox("Route not found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                        End If
                        ' Disposed only after the directions window closes, since that window was
                        ' built on d.
                        d.Dispose()
                    End If
                End If
            Else
                TopMostMsgBox(routeCost, MessageBoxButtons.OK, MessageBoxIcon.Information, gvMsgBoxTitle)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like Find Nearest but without the routeCost message; here a failed SingleLineItem check
    ''' closes quietly with no message.
    ''' </summary>
    Private Sub buttonDirectionsClick(sender As Object, e As SisClickArgs)

        formDirections = New frmRouteDirections(e.Desktop, Me)
        formDirections.StartPosition = FormStartPosition.CenterScreen
        formDirections.ShowDialog()
        e.Desktop.Dispose()

        If ShowDirections Then
            Dim d As Desktop = Nothing
            Try
                d = _SISApplication.TakeoverDesktop
            Catch ex As Exception
                TopMostMsgBox(gvCantTakeOverMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, gvMsgBoxTitle)
                ' d stays Nothing after a failed takeover, so the IsNothing check below skips the
                ' directions work.
                ShowDirections = False
            End Try

            If Not IsNothing(d) Then
                If SingleLineItem(d) Then
                    Dim theList As ArrayList = New ArrayList
                    Dim metrObj As String = ""
                    Dim KM As Boolean = (d.GetProfileStr("RoutingTools::DistanceFormat$", "KM") = "KM")
                    BuildDirectionList(d, theList, metrObj, KM)
                    Dim newChildForm As New frmRouteNew(d)
                    newChildForm.txtDirections.Text = GetStringFromDirectionsList(theList, metrObj)
                    newChildForm.txtDirections.Select()
                    newChildForm.txtDirections.Select(0, 0)
                    'show the new child form 
                    newChildForm.ShowDialog()
                End If
                d.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Launch asks to attach a debugger to the host process.
    ''' </summary>
    Private Sub buttonDebugSetUpClick(sender As Object, e As SisClickArgs)
        Debugger.Launch()
        e.Desktop.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the snap-check form on the click desktop, which is disposed once the form closes.
    ''' </summary>
    Private Sub buttonSnapCheckClick(sender As Object, e As SisClickArgs)
        Dim frm As New FormSnapCheck(e.Desktop)
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
        e.Desktop.Dispose()
    End Sub

    ''' <summary>
    ''' Graphics.FromHwnd with a zero handle gives a screen graphics object, whose DpiX is shown
    ''' next to the system icon-title font; {0} is the line break, giving e.g. "Size: 9.00" and
    ''' "Dpi: 96.00" on separate lines.
    ''' </summary>
    Private Sub buttonFontsizeClick(sender As Object, e As SisClickArgs)

        'Set up the reference for proper dpi calc on this form.
        Using screenReference As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            'Send the current font family, size and dpi to screen.
            MsgBox(String.Format("Family: {1}{0}Size: {2:0.00}{0}Dpi: {3:0.00}",
                                 vbCrLf,
                                 SystemFonts.IconTitleFont.FontFamily.Name,
                                 SystemFonts.IconTitleFont.Size,
                                 screenReference.DpiX), MsgBoxStyle.Information, gvMsgBoxTitle)
        End Using
        ' The click desktop is still disposed here even though this handler never uses it.
        e.Desktop.Dispose()
    End Sub
End Class
