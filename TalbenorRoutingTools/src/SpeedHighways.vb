Option Explicit On

Imports Talbenor.SIS.GisLink.Library


''' <summary>
''' Holds the average speed in mph for every category of three road schemes, plus the list of
''' categories enabled per scheme. It reads and writes these through the desktop's profile settings,
''' builds a travel-time expression for the current scheme, and manages named speed configurations
''' stored as one serialised setting.
''' </summary>
Public Class SpeedHighways

    ''' <summary>
    ''' All settings go through this desktop object, which is given once in the constructor.
    ''' </summary>
    Private _sis As Desktop = Nothing

    ''' <summary>
    ''' Only the desktop is stored here and nothing is read, so ReadSpeedsFromOptionsDatabase must
    ''' run before any other member is used. Until then the scheme, every speed, every flag list and
    ''' SchemeSpeeds are Nothing, and the Contains helpers, UpdateFlag and the write methods all use
    ''' the flag lists directly.
    ''' </summary>
    Sub New(Desktop As Desktop)
        _sis = Desktop
    End Sub

    ''' <summary>
    ''' Names the active scheme: "RoadClassification", "RouteHierarchy" or "FormOfWay".
    ''' GetSchemeSpeeds, GenerateRoutingExpression and SaveNamedExpression choose their branch from
    ''' it, and each of them throws for any other value. UpdateSpeed and UpdateFlag ignore it and
    ''' take the scheme as an argument instead.
    ''' </summary>
    Private _Scheme As String = Nothing
    ''' <summary>
    ''' Each speed field holds mph as text, exactly as read from its setting or passed to a setter
    ''' or UpdateSpeed. GenerateRoutingExpression inserts this text into the expression without
    ''' converting it, so "70" is emitted as the characters 70.
    ''' </summary>
    Private _RouteHierarchy_Motorway As String = Nothing
    Private _RouteHierarchy_ARoadPrimary As String = Nothing
    Private _RouteHierarchy_ARoad As String = Nothing
    Private _RouteHierarchy_BRoad As String = Nothing
    Private _RouteHierarchy_BRoadPrimary As String = Nothing
    Private _RouteHierarchy_MinorRoad As String = Nothing
    Private _RouteHierarchy_LocalRoad As String = Nothing
    Private _RouteHierarchy_LocalAccessRoad As String = Nothing
    Private _RouteHierarchy_RestrictedLocalAccessRoad As String = Nothing
    Private _RouteHierarchy_SecondaryAccessRoad As String = Nothing
    ''' <summary>
    ''' The field name is spelled as it stands, while the public property, the flag key and the
    ''' setting key all use "RestrictedSecondaryAccessRoad".
    ''' </summary>
    Private _RouteHierarchy_ResttrictedSecondaryAccessRoad As String = Nothing
    ''' <summary>
    ''' Holds the enabled RouteHierarchy keys in the order they were read or added. That order only
    ''' decides how the comma list is written back; the WHEN order in the expression is fixed by
    ''' GenerateRoutingExpression.
    ''' </summary>
    Private _RouteHierarchyFlags As List(Of String) = Nothing

    ''' <summary>
    ''' RoadClassification speeds, one per category, stored separately from the RouteHierarchy
    ''' fields of the same name. Setting the Motorway speed for one scheme leaves the other scheme's
    ''' Motorway speed unchanged.
    ''' </summary>
    Private _RoadClassification_Motorway As String = Nothing
    Private _RoadClassification_ARoad As String = Nothing
    Private _RoadClassification_BRoad As String = Nothing
    Private _RoadClassification_ClassifiedUnnumbered As String = Nothing
    Private _RoadClassification_Unclassified As String = Nothing
    Private _RoadClassification_NotClassified As String = Nothing
    Private _RoadClassification_Unknown As String = Nothing
    ''' <summary>
    ''' Enabled RoadClassification keys. A category left out of this list keeps its speed field but
    ''' produces no WHEN line and no saved entry.
    ''' </summary>
    Private _RoadClassificationFlags As List(Of String) = Nothing

    ''' <summary>
    ''' FormOfWay speeds. Some of these fields feed more than one WHEN branch in
    ''' GenerateRoutingExpression: TrafficIslandLink feeds two and EntranceOrExitWay feeds three.
    ''' </summary>
    Private _FormOfWay_SingleCarriageway As String = Nothing
    Private _FormOfWay_DualCarriageway As String = Nothing
    Private _FormOfWay_Roundabout As String = Nothing
    Private _FormOfWay_SlipRoad As String = Nothing
    Private _FormOfWay_ServiceRoad As String = Nothing
    Private _FormOfWay_EnclosedTrafficArea As String = Nothing
    Private _FormOfWay_TrafficIslandLink As String = Nothing
    Private _FormOfWay_EntranceOrExitWay As String = Nothing
    Private _FormOfWay_Track As String = Nothing
    Private _FormOfWay_GuidedBusway As String = Nothing
    Private _FormOfWay_SharedUseCarriageway As String = Nothing
    ''' <summary>
    ''' Enabled FormOfWay keys. By default this list omits GuidedBusway, unlike the other two
    ''' schemes, whose default lists name every category.
    ''' </summary>
    Private _FormOfWayFlags As List(Of String) = Nothing

    ''' <summary>
    ''' Rebuilt from scratch by each ReadSpeedsFromOptionsDatabase. It has two string columns: the
    ''' category label and its mph. It is not refreshed by UpdateSpeed or
    ''' RecallSpeedsFromSavedConfig.
    ''' </summary>
    Public SchemeSpeeds As DataTable = Nothing

#Region "Profile Strings"

    ''' <summary>
    ''' The scheme defaults to RouteHierarchy when none is stored. All three schemes are read, so
    ''' switching schemes later needs no re-read.
    ''' </summary>
    Sub ReadSpeedsFromOptionsDatabase()
        ' If GetSchemeSpeeds throws below, the three reads have already run and _Scheme keeps the
        ' unknown name. UpdateSpeed, UpdateFlag and the write methods still work on the loaded
        ' values, while GenerateRoutingExpression and SaveNamedExpression throw for that scheme.
        _Scheme = _sis.GetProfileStr("RoutingTools::Highways::Schema$", "RouteHierarchy")
        ReadRoadClassificationSpeedsFromOptionsDatabase()
        ReadRouteHierarchySpeedsFromOptionsDatabase()
        ReadFormOfWaySpeedsFromOptionsDatabase()
        ' This must run after the three reads, because it copies the speed fields just loaded into
        ' the table. It throws if the stored scheme is not one of the three names.
        GetSchemeSpeeds()
    End Sub

    ''' <summary>
    ''' Assigns a new DataTable instead of clearing the old one. Anything still holding the previous
    ''' SchemeSpeeds object keeps seeing the old rows until it takes the new reference.
    ''' </summary>
    Private Sub GetSchemeSpeeds()
        SchemeSpeeds = New DataTable()
        ' Because the column is named after the scheme, e.g. "FormOfWay", code that reads by
        ' column name must use the current scheme name. Both columns are typed String, so sorting
        ' on MPH orders text, e.g. "5" after "30".
        Dim column1 As DataColumn = New DataColumn(_Scheme, GetType(String))
        Dim column2 As DataColumn = New DataColumn("MPH", GetType(String))

        SchemeSpeeds.Columns.Add(column1)
        SchemeSpeeds.Columns.Add(column2)

        ' The first column's name is the scheme name itself, and every speed is held as a string.
        ' Row labels are display text ("A Road"), not the flag keys ("ARoad") that UpdateSpeed
        ' expects.
        Select Case _Scheme
            Case "RoadClassification"
                ' Rows.Add fills the columns in order, label then mph text. The row order here is
                ' the display order and does not follow the WHEN order of
                ' GenerateRoutingExpression.
                SchemeSpeeds.Rows.Add("Motorway", _RoadClassification_Motorway)
                SchemeSpeeds.Rows.Add("A Road", _RoadClassification_ARoad)
                SchemeSpeeds.Rows.Add("B Road", _RoadClassification_BRoad)
                SchemeSpeeds.Rows.Add("Classified Unnumbered", _RoadClassification_ClassifiedUnnumbered)
                SchemeSpeeds.Rows.Add("Unclassified", _RoadClassification_Unclassified)
                SchemeSpeeds.Rows.Add("Not Classified", _RoadClassification_NotClassified)
                SchemeSpeeds.Rows.Add("Unknown", _RoadClassification_Unknown)

                ' Each branch returns once its rows are added, so the table only ever holds one
                ' scheme's categories.
                Return

            ' Eleven rows, one per RouteHierarchy speed field. The last row reads the field
            ' spelled ResttrictedSecondaryAccessRoad.
            Case "RouteHierarchy"
                SchemeSpeeds.Rows.Add("Motorway", _RouteHierarchy_Motorway)
                SchemeSpeeds.Rows.Add("A Road Primary", _RouteHierarchy_ARoadPrimary)
                SchemeSpeeds.Rows.Add("A Road", _RouteHierarchy_ARoad)
                SchemeSpeeds.Rows.Add("B Road Primary", _RouteHierarchy_BRoadPrimary)
                SchemeSpeeds.Rows.Add("B Road", _RouteHierarchy_BRoad)
                SchemeSpeeds.Rows.Add("Minor Road", _RouteHierarchy_MinorRoad)
                SchemeSpeeds.Rows.Add("Local Road", _RouteHierarchy_LocalRoad)
                SchemeSpeeds.Rows.Add("Local Access Road", _RouteHierarchy_LocalAccessRoad)
                SchemeSpeeds.Rows.Add("Restricted Local Access Road", _RouteHierarchy_RestrictedLocalAccessRoad)
                SchemeSpeeds.Rows.Add("Secondary Access Road", _RouteHierarchy_SecondaryAccessRoad)
                SchemeSpeeds.Rows.Add("Restricted Secondary Access Road", _RouteHierarchy_ResttrictedSecondaryAccessRoad)

                Return

            Case "FormOfWay"
                ' In this scheme, Dual Carriageway is listed before Single Carriageway, unlike the
                ' read order, so row position follows this list.
                SchemeSpeeds.Rows.Add("Dual Carriageway", _FormOfWay_DualCarriageway)
                SchemeSpeeds.Rows.Add("Single Carriageway", _FormOfWay_SingleCarriageway)
                SchemeSpeeds.Rows.Add("Roundabout", _FormOfWay_Roundabout)
                SchemeSpeeds.Rows.Add("Slip Road", _FormOfWay_SlipRoad)
                SchemeSpeeds.Rows.Add("Service Road", _FormOfWay_ServiceRoad)
                SchemeSpeeds.Rows.Add("Enclosed Traffic Area", _FormOfWay_EnclosedTrafficArea)
                SchemeSpeeds.Rows.Add("Traffic Island Link", _FormOfWay_TrafficIslandLink)
                SchemeSpeeds.Rows.Add("Entrance Or Exit Way", _FormOfWay_EntranceOrExitWay)
                SchemeSpeeds.Rows.Add("Track", _FormOfWay_Track)
                SchemeSpeeds.Rows.Add("Guided Busway", _FormOfWay_GuidedBusway)
                SchemeSpeeds.Rows.Add("Shared Use Carriageway", _FormOfWay_SharedUseCarriageway)

                Return

            ' Only the three scheme names are accepted. Any other stored value leaves SchemeSpeeds
            ' with columns but no rows when this throws.
            Case Else
                Throw New Exception(String.Format("Routing scheme '{0}' not recognised", _Scheme))
        End Select

    End Sub

    ''' <summary>
    ''' The second argument of each call is the mph used when no value is stored.
    ''' </summary>
    Private Sub ReadRoadClassificationSpeedsFromOptionsDatabase()
        ' Defaults are 70 for Motorway and A Road, 60 for B Road, 30 for Classified Unnumbered,
        ' and 20 for Unclassified, Not Classified and Unknown.
        _RoadClassification_Motorway = _sis.GetProfileStr("RoutingTools::Highways::RoadClassification::Motorway$", "70")
        _RoadClassification_ARoad = _sis.GetProfileStr("RoutingTools::Highways::RoadClassification::ARoad$", "70")
        _RoadClassification_BRoad = _sis.GetProfileStr("RoutingTools::Highways::RoadClassification::BRoad$", "60")
        _RoadClassification_ClassifiedUnnumbered = _sis.GetProfileStr("RoutingTools::Highways::RoadClassification::ClassifiedUnnumbered$", "30")
        _RoadClassification_Unclassified = _sis.GetProfileStr("RoutingTools::Highways::RoadClassification::Unclassified$", "20")
        _RoadClassification_NotClassified = _sis.GetProfileStr("RoutingTools::Highways::RoadClassification::NotClassified$", "20")
        _RoadClassification_Unknown = _sis.GetProfileStr("RoutingTools::Highways::RoadClassification::Unknown$", "20")

        ' The flags are comma-separated keys with no spaces. They must match the names tested with
        ' Contains in GenerateRoutingExpression and SaveNamedExpression exactly.
        Dim usageFlags As String = _sis.GetProfileStr("RoutingTools::Highways::RoadClassification::UsageFlags$", "Motorway,ARoad,BRoad,ClassifiedUnnumbered,Unclassified,NotClassified,Unknown")

        ' If the stored value is an empty string, Split returns one empty entry, so the list is
        ' never empty straight after a read.
        _RoadClassificationFlags = usageFlags.Split(","c).Select(Function(val) val).ToList()
    End Sub

    ''' <summary>
    ''' The default speeds are in mph and fall from 70 on motorways to 5 on restricted and secondary
    ''' access roads.
    ''' </summary>
    Private Sub ReadRouteHierarchySpeedsFromOptionsDatabase()
        ' Each key is the scheme prefix plus the flag key, for example
        ' "RoutingTools::Highways::RouteHierarchy::MinorRoad$". The write method uses the same
        ' keys, so a value written there is the one read back here.
        _RouteHierarchy_Motorway = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::Motorway$", "70")
        _RouteHierarchy_ARoadPrimary = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::ARoadPrimary$", "70")
        _RouteHierarchy_ARoad = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::ARoad$", "70")
        _RouteHierarchy_BRoadPrimary = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::BRoadPrimary$", "60")
        _RouteHierarchy_BRoad = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::BRoad$", "60")
        _RouteHierarchy_MinorRoad = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::MinorRoad$", "30")
        _RouteHierarchy_LocalRoad = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::LocalRoad$", "20")
        _RouteHierarchy_LocalAccessRoad = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::LocalAccessRoad$", "20")
        _RouteHierarchy_RestrictedLocalAccessRoad = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::RestrictedLocalAccessRoad$", "5")
        _RouteHierarchy_SecondaryAccessRoad = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::SecondaryAccessRoad$", "5")
        _RouteHierarchy_ResttrictedSecondaryAccessRoad = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::RestrictedSecondaryAccessRoad$", "5")

        ' Each key here must equal a Case label in UpdateSpeed and a Contains test in
        ' GenerateRoutingExpression. Otherwise the category can be enabled but never emitted.
        Dim usageFlags As String = _sis.GetProfileStr("RoutingTools::Highways::RouteHierarchy::UsageFlags$", "Motorway,ARoadPrimary,ARoad,BRoadPrimary,BRoad,MinorRoad,LocalRoad,LocalAccessRoad,RestrictedLocalAccessRoad,SecondaryAccessRoad,RestrictedSecondaryAccessRoad")

        ' Split keeps every piece as it is, with no trimming and no dropping of blanks, and the
        ' Select just passes each piece through. A stored list such as "ARoad, BRoad" therefore
        ' yields " BRoad" with a leading space, which matches no key anywhere in this class.
        _RouteHierarchyFlags = usageFlags.Split(","c).Select(Function(val) val).ToList()
    End Sub

    ''' <summary>
    ''' Reads in the same key layout as the other two schemes, under the FormOfWay prefix.
    ''' </summary>
    Private Sub ReadFormOfWaySpeedsFromOptionsDatabase()
        ' The reads run in a different order from the declarations and from the SchemeSpeeds rows.
        ' Each key is independent, so the order of these calls has no effect.
        _FormOfWay_SingleCarriageway = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::SingleCarriageway$", "60")
        _FormOfWay_DualCarriageway = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::DualCarriageway$", "70")
        _FormOfWay_SlipRoad = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::SlipRoad$", "30")
        _FormOfWay_ServiceRoad = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::ServiceRoad$", "20")
        _FormOfWay_Roundabout = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::Roundabout$", "20")
        _FormOfWay_EnclosedTrafficArea = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::EnclosedTrafficArea$", "15")
        _FormOfWay_TrafficIslandLink = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::TrafficIslandLink$", "20")
        _FormOfWay_EntranceOrExitWay = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::EntranceOrExitWay$", "10")
        _FormOfWay_Track = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::Track$", "10")
        _FormOfWay_GuidedBusway = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::GuidedBusway$", "30")
        _FormOfWay_SharedUseCarriageway = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::SharedUseCarriageway$", "5")

        ' The default flag list leaves out GuidedBusway, so that category is not used in the
        ' expression until it is turned on with UpdateFlag.
        Dim usageFlags As String = _sis.GetProfileStr("RoutingTools::Highways::FormOfWay::UsageFlags$", "SingleCarriageway,DualCarriageway,Roundabout,SlipRoad,ServiceRoad,EnclosedTrafficArea,TrafficIslandLink,EntranceOrExitWay,Track,SharedUseCarriageway")

        ' The GuidedBusway speed is still read and written while its flag is off. A speed set for
        ' it therefore survives and takes effect as soon as the flag is enabled.
        _FormOfWayFlags = usageFlags.Split(","c).Select(Function(val) val).ToList()
    End Sub

    ''' <summary>
    ''' All three schemes' speeds and flag lists are written, whichever scheme is current, so
    ''' switching schemes does not lose the others' settings.
    ''' </summary>
    Sub WriteSpeedsToOptionsDatabase()
        ' Each SetProfileStr is a separate write. If one fails partway through, the keys written
        ' before it keep their new values while later ones keep their old.
        _sis.SetProfileStr("RoutingTools::Highways::Schema$", _Scheme)
        WriteRoadClassificationSpeedsToOptionsDatabase()
        WriteRouteHierarchySpeedsToOptionsDatabase()
        WriteFormOfWaySpeedsToOptionsDatabase()
    End Sub

    ''' <summary>
    ''' Precondition: the flag list must have been loaded, because its Count is read below. After a
    ''' read, every speed field holds at least its default.
    ''' </summary>
    Private Sub WriteRoadClassificationSpeedsToOptionsDatabase()
        _sis.SetProfileStr("RoutingTools::Highways::RoadClassification::Motorway$", _RoadClassification_Motorway)
        _sis.SetProfileStr("RoutingTools::Highways::RoadClassification::ARoad$", _RoadClassification_ARoad)
        _sis.SetProfileStr("RoutingTools::Highways::RoadClassification::BRoad$", _RoadClassification_BRoad)
        _sis.SetProfileStr("RoutingTools::Highways::RoadClassification::ClassifiedUnnumbered$", _RoadClassification_ClassifiedUnnumbered)
        _sis.SetProfileStr("RoutingTools::Highways::RoadClassification::Unclassified$", _RoadClassification_Unclassified)
        _sis.SetProfileStr("RoutingTools::Highways::RoadClassification::NotClassified$", _RoadClassification_NotClassified)
        _sis.SetProfileStr("RoutingTools::Highways::RoadClassification::Unknown$", _RoadClassification_Unknown)

        ' val starts empty so that an empty list is still written, replacing any longer list
        ' stored earlier.
        Dim val As String = ""
        ' An empty list is stored as an empty string. On the next read, Split turns that into one
        ' empty entry, not the default list.
        If _RoadClassificationFlags.Count > 0 Then
            ' A two-entry list ["Motorway", "ARoad"] is written as "Motorway,ARoad", the same
            ' comma form that Split in the read method turns back into the same two entries.
            val = String.Join(",", _RoadClassificationFlags.ToList())
        End If
        _sis.SetProfileStr("RoutingTools::Highways::RoadClassification::UsageFlags$", val)
    End Sub

    Private Sub WriteRouteHierarchySpeedsToOptionsDatabase()
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::Motorway$", _RouteHierarchy_Motorway)
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::ARoadPrimary$", _RouteHierarchy_ARoadPrimary)
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::ARoad$", _RouteHierarchy_ARoad)
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::BRoadPrimary$", _RouteHierarchy_BRoadPrimary)
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::BRoad$", _RouteHierarchy_BRoad)
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::MinorRoad$", _RouteHierarchy_MinorRoad)
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::LocalRoad$", _RouteHierarchy_LocalRoad)
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::LocalAccessRoad$", _RouteHierarchy_LocalAccessRoad)
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::RestrictedLocalAccessRoad$", _RouteHierarchy_RestrictedLocalAccessRoad)
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::SecondaryAccessRoad$", _RouteHierarchy_SecondaryAccessRoad)
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::RestrictedSecondaryAccessRoad$", _RouteHierarchy_ResttrictedSecondaryAccessRoad)

        Dim val As String = ""
        ' Same join as the RoadClassification writer. Duplicate entries, if any were loaded from
        ' settings, are written back as they stand.
        If _RouteHierarchyFlags.Count > 0 Then
            val = String.Join(",", _RouteHierarchyFlags.ToList())
        End If
        _sis.SetProfileStr("RoutingTools::Highways::RouteHierarchy::UsageFlags$", val)
    End Sub

    Private Sub WriteFormOfWaySpeedsToOptionsDatabase()
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::SingleCarriageway$", _FormOfWay_SingleCarriageway)
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::DualCarriageway$", _FormOfWay_DualCarriageway)
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::SlipRoad$", _FormOfWay_SlipRoad)
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::ServiceRoad$", _FormOfWay_ServiceRoad)
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::Roundabout$", _FormOfWay_Roundabout)
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::EnclosedTrafficArea$", _FormOfWay_EnclosedTrafficArea)
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::TrafficIslandLink$", _FormOfWay_TrafficIslandLink)
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::EntranceOrExitWay$", _FormOfWay_EntranceOrExitWay)
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::Track$", _FormOfWay_Track)
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::GuidedBusway$", _FormOfWay_GuidedBusway)
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::SharedUseCarriageway$", _FormOfWay_SharedUseCarriageway)

        Dim val As String = ""
        ' Same join for FormOfWay. A list with GuidedBusway removed, or never added, is stored
        ' without it, and the next read keeps it out.
        If _FormOfWayFlags.Count > 0 Then
            val = String.Join(",", _FormOfWayFlags.ToList())
        End If
        _sis.SetProfileStr("RoutingTools::Highways::FormOfWay::UsageFlags$", val)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Unlike the speed properties, setting the scheme writes the setting straight away as well as
    ''' changing the in-memory value.
    ''' </summary>
    Public Property Scheme As String
        Set(value As String)
            ' The value is not checked against the three scheme names. An unknown name is stored
            ' in memory and in settings, and later calls to GetSchemeSpeeds or
            ' GenerateRoutingExpression throw on it. SchemeSpeeds is not rebuilt here, so it still
            ' shows the previous scheme until the next ReadSpeedsFromOptionsDatabase.
            _Scheme = value
            _sis.SetProfileStr("RoutingTools::Highways::Schema$", _Scheme)
        End Set
        Get
            Return _Scheme
        End Get
    End Property

    ''' <summary>
    ''' Exact match on the stored flag key. The search stops at the first hit.
    ''' </summary>
    Public Function RoadClassificationFlagsContains(ByVal value As String) As Boolean
        ' Used by UpdateFlag to keep each flag once. With an empty list, for example after every
        ' flag has been removed, the loop never runs and the result is False.
        Dim contains As Boolean = False
        For Each itm As String In _RoadClassificationFlags
            If itm = value Then
                contains = True
                Exit For
            End If
        Next
        Return contains
    End Function

    ''' <summary>
    ''' Same scan as RoadClassificationFlagsContains, over the RouteHierarchy list.
    ''' </summary>
    Public Function RouteHierarchyFlagsContains(ByVal value As String) As Boolean
        Dim contains As Boolean = False
        For Each itm As String In _RouteHierarchyFlags
            If itm = value Then
                contains = True
                Exit For
            End If
        Next
        Return contains
    End Function

    ''' <summary>
    ''' Same scan over the FormOfWay list. A flag key is matched only in its exact stored form, e.g.
    ''' "SlipRoad", not the label "Slip Road".
    ''' </summary>
    Public Function FormOfWayFlagsContains(ByVal value As String) As Boolean
        Dim contains As Boolean = False
        For Each itm As String In _FormOfWayFlags
            If itm = value Then
                contains = True
                Exit For
            End If
        Next
        Return contains
    End Function

    ''' <summary>
    ''' Changes only the in-memory value. Nothing is persisted until WriteSpeedsToOptionsDatabase.
    ''' An empty or whitespace flag, an unknown scheme or an unknown flag is silently ignored. Speed
    ''' is stored without any numeric check.
    ''' </summary>
    Public Sub UpdateSpeed(ByVal Scheme As String, ByVal Flag As String, ByVal Speed As String)
        ' Flag must be the key form used in the flag lists, not the spaced label shown in
        ' SchemeSpeeds. UpdateSpeed("RoadClassification", "A Road", "50") matches no Case and does
        ' nothing, while "ARoad" sets the speed. SchemeSpeeds keeps its old text either way.
        If String.IsNullOrWhiteSpace(Flag) = False Then
            ' Scheme here is the parameter, which hides the property of the same name inside this
            ' method. The branch follows the caller's argument, not _Scheme, so speeds of a scheme
            ' that is not current can be changed.
            Select Case Scheme
                Case "RoadClassification"
                    Select Case Flag
                        Case "Motorway"
                            ' For example, UpdateSpeed("RoadClassification", "Motorway", "65")
                            ' changes only this field. The RouteHierarchy Motorway speed keeps its
                            ' own value.
                            _RoadClassification_Motorway = Speed
                        Case "ARoad"
                            _RoadClassification_ARoad = Speed
                        Case "BRoad"
                            _RoadClassification_BRoad = Speed
                        Case "ClassifiedUnnumbered"
                            _RoadClassification_ClassifiedUnnumbered = Speed
                        Case "Unclassified"
                            _RoadClassification_Unclassified = Speed
                        Case "NotClassified"
                            _RoadClassification_NotClassified = Speed
                        Case "Unknown"
                            _RoadClassification_Unknown = Speed
                    End Select

                Case "RouteHierarchy"
                    Select Case Flag
                        Case "Motorway"
                            _RouteHierarchy_Motorway = Speed
                        Case "ARoadPrimary"
                            _RouteHierarchy_ARoadPrimary = Speed
                        Case "ARoad"
                            _RouteHierarchy_ARoad = Speed
                        Case "BRoadPrimary"
                            _RouteHierarchy_BRoadPrimary = Speed
                        Case "BRoad"
                            _RouteHierarchy_BRoad = Speed
                        Case "MinorRoad"
                            _RouteHierarchy_MinorRoad = Speed
                        Case "LocalRoad"
                            _RouteHierarchy_LocalRoad = Speed
                        Case "LocalAccessRoad"
                            _RouteHierarchy_LocalAccessRoad = Speed
                        Case "RestrictedLocalAccessRoad"
                            _RouteHierarchy_RestrictedLocalAccessRoad = Speed
                        Case "SecondaryAccessRoad"
                            _RouteHierarchy_SecondaryAccessRoad = Speed
                        Case "RestrictedSecondaryAccessRoad"
                            _RouteHierarchy_ResttrictedSecondaryAccessRoad = Speed
                    End Select

                Case "FormOfWay"
                    Select Case Flag
                        ' The Case labels are all distinct keys, so their order differs from the
                        ' read order without changing which field a flag updates.
                        Case "DualCarriageway"
                            _FormOfWay_DualCarriageway = Speed
                        Case "SingleCarriageway"
                            _FormOfWay_SingleCarriageway = Speed
                        Case "SlipRoad"
                            _FormOfWay_SlipRoad = Speed
                        Case "ServiceRoad"
                            _FormOfWay_ServiceRoad = Speed
                        Case "Roundabout"
                            _FormOfWay_Roundabout = Speed
                        Case "EnclosedTrafficArea"
                            _FormOfWay_EnclosedTrafficArea = Speed
                        Case "TrafficIslandLink"
                            _FormOfWay_TrafficIslandLink = Speed
                        Case "EntranceOrExitWay"
                            _FormOfWay_EntranceOrExitWay = Speed
                        Case "Track"
                            _FormOfWay_Track = Speed
                        Case "GuidedBusway"
                            _FormOfWay_GuidedBusway = Speed
                        Case "SharedUseCarriageway"
                            _FormOfWay_SharedUseCarriageway = Speed
                    End Select

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Enables or disables a category in the list that controls which WHEN branches and saved flags
    ''' are produced. Removing a flag that is not present does nothing. Adding one already present
    ''' returns early, so each flag appears at most once.
    ''' </summary>
    Sub UpdateFlag(ByVal Scheme As String, ByVal Flag As String, ByVal UseInExpression As Boolean)
        ' Like UpdateSpeed, this works on the list named by the Scheme argument, whatever _Scheme
        ' is. A key that matches no category is still added and later written to settings. No WHEN
        ' line or saved entry ever uses it, though it does count toward LoopCount in
        ' GenerateRoutingExpression.
        If String.IsNullOrWhiteSpace(Flag) = False Then
            Select Case Scheme
                Case "RoadClassification"
                    If UseInExpression = False Then
                        ' Remove deletes only the first matching entry. If the stored setting held
                        ' the same key twice, one call leaves the other, and the category stays
                        ' enabled.
                        _RoadClassificationFlags.Remove(Flag)
                    Else
                        ' Without this check, repeated calls would add duplicates, and each
                        ' duplicate would be written back into the comma-separated setting.
                        If RoadClassificationFlagsContains(Flag) Then
                            Return
                        End If
                        ' New flags go at the end. Removing and re-adding "Motorway" moves it last
                        ' in the stored comma list, but the expression's branch order does not
                        ' change.
                        _RoadClassificationFlags.Add(Flag)
                    End If

                Case "RouteHierarchy"
                    If UseInExpression = False Then
                        _RouteHierarchyFlags.Remove(Flag)
                    Else
                        If RouteHierarchyFlagsContains(Flag) Then
                            Return
                        End If
                        _RouteHierarchyFlags.Add(Flag)
                    End If

                Case "FormOfWay"
                    If UseInExpression = False Then
                        _FormOfWayFlags.Remove(Flag)
                    Else
                        If FormOfWayFlagsContains(Flag) Then
                            Return
                        End If
                        _FormOfWayFlags.Add(Flag)
                    End If

            End Select
        End If
    End Sub

#End Region

#Region "Route Hierarchy Routing Classification"

    ''' <summary>
    ''' The properties below change only the in-memory speeds. WriteSpeedsToOptionsDatabase is
    ''' needed to persist them.
    ''' </summary>
    Public Property RouteHierarchy_Motorway As String
        Set(value As String)
            _RouteHierarchy_Motorway = value
        End Set
        Get
            Return _RouteHierarchy_Motorway
        End Get
    End Property

    ''' <summary>
    ''' Like the other speed properties, this one sets only the field. SchemeSpeeds is not refreshed
    ''' and settings are not written.
    ''' </summary>
    Public Property RouteHierarchy_ARoadPrimary As String
        Set(value As String)
            _RouteHierarchy_ARoadPrimary = value
        End Set
        Get
            Return _RouteHierarchy_ARoadPrimary
        End Get
    End Property

    Public Property RouteHierarchy_ARoad As String
        Set(value As String)
            _RouteHierarchy_ARoad = value
        End Set
        Get
            Return _RouteHierarchy_ARoad
        End Get
    End Property

    Public Property RouteHierarchy_BRoadPrimary As String
        Set(value As String)
            _RouteHierarchy_BRoadPrimary = value
        End Set
        Get
            Return _RouteHierarchy_BRoadPrimary
        End Get
    End Property

    Public Property RouteHierarchy_BRoad As String
        Set(value As String)
            _RouteHierarchy_BRoad = value
        End Set
        Get
            Return _RouteHierarchy_BRoad
        End Get
    End Property

    Public Property RouteHierarchy_MinorRoad As String
        Set(value As String)
            _RouteHierarchy_MinorRoad = value
        End Set
        Get
            Return _RouteHierarchy_MinorRoad
        End Get
    End Property

    Public Property RouteHierarchy_LocalRoad As String
        Set(value As String)
            _RouteHierarchy_LocalRoad = value
        End Set
        Get
            Return _RouteHierarchy_LocalRoad
        End Get
    End Property

    Public Property RouteHierarchy_LocalAccessRoad As String
        Set(value As String)
            _RouteHierarchy_LocalAccessRoad = value
        End Set
        Get
            Return _RouteHierarchy_LocalAccessRoad
        End Get
    End Property

    Public Property RouteHierarchy_RestrictedLocalAccessRoad As String
        Set(value As String)
            _RouteHierarchy_RestrictedLocalAccessRoad = value
        End Set
        Get
            Return _RouteHierarchy_RestrictedLocalAccessRoad
        End Get
    End Property

    Public Property RouteHierarchy_SecondaryAccessRoad As String
        Set(value As String)
            _RouteHierarchy_SecondaryAccessRoad = value
        End Set
        Get
            Return _RouteHierarchy_SecondaryAccessRoad
        End Get
    End Property

    ''' <summary>
    ''' The public name uses the single-t spelling, while the field behind it uses the double-t
    ''' spelling.
    ''' </summary>
    Public Property RouteHierarchy_RestrictedSecondaryAccessRoad As String
        Set(value As String)
            _RouteHierarchy_ResttrictedSecondaryAccessRoad = value
        End Set
        Get
            Return _RouteHierarchy_ResttrictedSecondaryAccessRoad
        End Get
    End Property

#End Region

#Region "Road Classification Routing Classification"

    ''' <summary>
    ''' These setters also leave SchemeSpeeds untouched. A table built earlier keeps showing the old
    ''' text until the next ReadSpeedsFromOptionsDatabase.
    ''' </summary>
    Public Property RoadClassification_Motorway As String
        Set(value As String)
            _RoadClassification_Motorway = value
        End Set
        Get
            Return _RoadClassification_Motorway
        End Get
    End Property

    Public Property RoadClassification_ARoad As String
        Set(value As String)
            _RoadClassification_ARoad = value
        End Set
        Get
            Return _RoadClassification_ARoad
        End Get
    End Property

    Public Property RoadClassification_BRoad As String
        Set(value As String)
            _RoadClassification_BRoad = value
        End Set
        Get
            Return _RoadClassification_BRoad
        End Get
    End Property

    Public Property RoadClassification_ClassifiedUnnumbered As String
        Set(value As String)
            _RoadClassification_ClassifiedUnnumbered = value
        End Set
        Get
            Return _RoadClassification_ClassifiedUnnumbered
        End Get
    End Property

    Public Property RoadClassification_Unclassified As String
        Set(value As String)
            _RoadClassification_Unclassified = value
        End Set
        Get
            Return _RoadClassification_Unclassified
        End Get
    End Property

    Public Property RoadClassification_NotClassified As String
        Set(value As String)
            _RoadClassification_NotClassified = value
        End Set
        Get
            Return _RoadClassification_NotClassified
        End Get
    End Property

    Public Property RoadClassification_Unknown As String
        Set(value As String)
            _RoadClassification_Unknown = value
        End Set
        Get
            Return _RoadClassification_Unknown
        End Get
    End Property

#End Region

#Region "Form Of Way Routing Classification"

    ''' <summary>
    ''' FormOfWay setters work whether or not the category's flag is enabled. A speed given to a
    ''' disabled category, such as GuidedBusway by default, is written to settings but kept out of
    ''' the expression.
    ''' </summary>
    Public Property FormOfWay_SingleCarriageway As String
        Set(value As String)
            _FormOfWay_SingleCarriageway = value
        End Set
        Get
            Return _FormOfWay_SingleCarriageway
        End Get
    End Property

    Public Property FormOfWay_DualCarriageway As String
        Set(value As String)
            _FormOfWay_DualCarriageway = value
        End Set
        Get
            Return _FormOfWay_DualCarriageway
        End Get
    End Property

    Public Property FormOfWay_Roundabout As String
        Set(value As String)
            _FormOfWay_Roundabout = value
        End Set
        Get
            Return _FormOfWay_Roundabout
        End Get
    End Property

    Public Property FormOfWay_SlipRoad As String
        Set(value As String)
            _FormOfWay_SlipRoad = value
        End Set
        Get
            Return _FormOfWay_SlipRoad
        End Get
    End Property

    Public Property FormOfWay_ServiceRoad As String
        Set(value As String)
            _FormOfWay_ServiceRoad = value
        End Set
        Get
            Return _FormOfWay_ServiceRoad
        End Get
    End Property

    Public Property FormOfWay_EnclosedTrafficArea As String
        Set(value As String)
            _FormOfWay_EnclosedTrafficArea = value
        End Set
        Get
            Return _FormOfWay_EnclosedTrafficArea
        End Get
    End Property

    Public Property FormOfWay_TrafficIslandLink As String
        Set(value As String)
            _FormOfWay_TrafficIslandLink = value
        End Set
        Get
            Return _FormOfWay_TrafficIslandLink
        End Get
    End Property

    Public Property FormOfWay_EntranceOrExitWay As String
        Set(value As String)
            _FormOfWay_EntranceOrExitWay = value
        End Set
        Get
            Return _FormOfWay_EntranceOrExitWay
        End Get
    End Property

    Public Property FormOfWay_Track As String
        Set(value As String)
            _FormOfWay_Track = value
        End Set
        Get
            Return _FormOfWay_Track
        End Get
    End Property

    ''' <summary>
    ''' The value set here reaches the expression only when "GuidedBusway" is in the FormOfWay flag
    ''' list, which by default it is not.
    ''' </summary>
    Public Property FormOfWay_GuidedBusway As String
        Set(value As String)
            _FormOfWay_GuidedBusway = value
        End Set
        Get
            Return _FormOfWay_GuidedBusway
        End Get
    End Property

    Public Property FormOfWay_SharedUseCarriageway As String
        Set(value As String)
            _FormOfWay_SharedUseCarriageway = value
        End Set
        Get
            Return _FormOfWay_SharedUseCarriageway
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Works from memory only, using the current _Scheme's flags and speeds, so unsaved changes
    ''' from UpdateSpeed, UpdateFlag and the setters are included. It returns the full expression
    ''' text, or an empty string after showing a warning, and it throws for an unknown scheme.
    ''' </summary>
    Function GenerateRoutingExpression() As String
        Dim expression As String = ""
        ' LoopCount records the size of the active flag list for the final check. The WHEN lines
        ' themselves are counted nowhere.
        Dim LoopCount As Integer = 0
        ' The expression is built as "( _length# / CASE", then one WHEN line per enabled category,
        ' then " END ) * ( 60 / 1609.344)". The speed strings are inserted exactly as stored, so
        ' each must already be a number the expression engine accepts.
        Dim sb As New System.Text.StringBuilder("( _length# / CASE ")

        ' This switches on the _Scheme field. The Case Else message reads the Scheme property,
        ' which returns the same field.
        Select Case _Scheme
            Case "RoadClassification"
                LoopCount = _RoadClassificationFlags.Count

                ' Each branch is emitted only when its flag is enabled. Disabled categories get no
                ' WHEN line. Each compared value is a distinct attribute string, so the branch
                ' order does not change which speed a segment gets.
                If _RoadClassificationFlags.Contains("Unclassified") Then
                    ' The {1} slot puts vbCrLf before each WHEN so every branch starts on a new
                    ' line, and {0} takes the speed text. With the default of 20 this appends a
                    ' line break followed by " WHEN RoadClassification$ ='Unclassified' THEN 20".
                    ' The quoted attribute values use spaced text such as 'B Road', not the flag
                    ' keys.
                    sb.AppendFormat("{1} WHEN RoadClassification$ ='Unclassified' THEN {0}", _RoadClassification_Unclassified, vbCrLf)
                End If

                If _RoadClassificationFlags.Contains("BRoad") Then
                    sb.AppendFormat("{1} WHEN RoadClassification$ ='B Road' THEN {0}", _RoadClassification_BRoad, vbCrLf)
                End If

                If _RoadClassificationFlags.Contains("ARoad") Then
                    sb.AppendFormat("{1} WHEN RoadClassification$ ='A Road' THEN {0}", _RoadClassification_ARoad, vbCrLf)
                End If

                If _RoadClassificationFlags.Contains("Motorway") Then
                    sb.AppendFormat("{1} WHEN RoadClassification$ ='Motorway' THEN {0}", _RoadClassification_Motorway, vbCrLf)
                End If

                If _RoadClassificationFlags.Contains("ClassifiedUnnumbered") Then
                    sb.AppendFormat("{1} WHEN RoadClassification$ ='Classified Unnumbered' THEN {0}", _RoadClassification_ClassifiedUnnumbered, vbCrLf)
                End If

                If _RoadClassificationFlags.Contains("NotClassified") Then
                    sb.AppendFormat("{1} WHEN RoadClassification$ ='Not Classified' THEN {0}", _RoadClassification_NotClassified, vbCrLf)
                End If

                If _RoadClassificationFlags.Contains("Unknown") Then
                    sb.AppendFormat("{1} WHEN RoadClassification$ ='Unknown' THEN {0}", _RoadClassification_Unknown, vbCrLf)
                End If

            Case "RouteHierarchy"
                LoopCount = _RouteHierarchyFlags.Count

                ' RouteHierarchy branches are written in this fixed order, the same order
                ' SaveNamedExpression uses for its entries. The read order and the SchemeSpeeds
                ' rows follow a different order.
                If _RouteHierarchyFlags.Contains("LocalRoad") Then
                    sb.AppendFormat("{1} WHEN RouteHierarchy$ ='Local Road' THEN {0}", _RouteHierarchy_LocalRoad, vbCrLf)
                End If

                If _RouteHierarchyFlags.Contains("MinorRoad") Then
                    sb.AppendFormat("{1} WHEN RouteHierarchy$ ='Minor Road' THEN {0}", _RouteHierarchy_MinorRoad, vbCrLf)
                End If

                If _RouteHierarchyFlags.Contains("BRoad") Then
                    sb.AppendFormat("{1} WHEN RouteHierarchy$ ='B Road' THEN {0}", _RouteHierarchy_BRoad, vbCrLf)
                End If

                If _RouteHierarchyFlags.Contains("ARoad") Then
                    sb.AppendFormat("{1} WHEN RouteHierarchy$ ='A Road' THEN {0}", _RouteHierarchy_ARoad, vbCrLf)
                End If

                If _RouteHierarchyFlags.Contains("ARoadPrimary") Then
                    sb.AppendFormat("{1} WHEN RouteHierarchy$ ='A Road Primary' THEN {0}", _RouteHierarchy_ARoadPrimary, vbCrLf)
                End If

                If _RouteHierarchyFlags.Contains("BRoadPrimary") Then
                    sb.AppendFormat("{1} WHEN RouteHierarchy$ ='B Road Primary' THEN {0}", _RouteHierarchy_BRoadPrimary, vbCrLf)
                End If

                If _RouteHierarchyFlags.Contains("Motorway") Then
                    sb.AppendFormat("{1} WHEN RouteHierarchy$ ='Motorway' THEN {0}", _RouteHierarchy_Motorway, vbCrLf)
                End If

                If _RouteHierarchyFlags.Contains("LocalAccessRoad") Then
                    sb.AppendFormat("{1} WHEN RouteHierarchy$ ='Local Access Road' THEN {0}", _RouteHierarchy_LocalAccessRoad, vbCrLf)
                End If

                If _RouteHierarchyFlags.Contains("RestrictedLocalAccessRoad") Then
                    sb.AppendFormat("{1} WHEN RouteHierarchy$ ='Restricted Local Access Road' THEN {0}", _RouteHierarchy_RestrictedLocalAccessRoad, vbCrLf)
                End If

                If _RouteHierarchyFlags.Contains("SecondaryAccessRoad") Then
                    sb.AppendFormat("{1} WHEN RouteHierarchy$ ='Secondary Access Road' THEN {0}", _RouteHierarchy_SecondaryAccessRoad, vbCrLf)
                End If

                If _RouteHierarchyFlags.Contains("RestrictedSecondaryAccessRoad") Then
                    sb.AppendFormat("{1} WHEN RouteHierarchy$ ='Restricted Secondary Access Road' THEN {0}", _RouteHierarchy_ResttrictedSecondaryAccessRoad, vbCrLf)
                End If

            Case "FormOfWay"
                LoopCount = _FormOfWayFlags.Count

                ' In FormOfWay, one flag can produce several WHEN lines. The number of WHEN lines
                ' can therefore be larger than the number of enabled flags.
                If _FormOfWayFlags.Contains("SingleCarriageway") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Single Carriageway' THEN {0}", _FormOfWay_SingleCarriageway, vbCrLf)
                End If

                If _FormOfWayFlags.Contains("DualCarriageway") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Dual Carriageway' THEN {0}", _FormOfWay_DualCarriageway, vbCrLf)
                End If

                If _FormOfWayFlags.Contains("SlipRoad") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Slip Road' THEN {0}", _FormOfWay_SlipRoad, vbCrLf)
                End If

                If _FormOfWayFlags.Contains("Roundabout") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Roundabout' THEN {0}", _FormOfWay_Roundabout, vbCrLf)
                End If

                If _FormOfWayFlags.Contains("ServiceRoad") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Service Road' THEN {0}", _FormOfWay_ServiceRoad, vbCrLf)
                End If

                If _FormOfWayFlags.Contains("EnclosedTrafficArea") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Enclosed Traffic Area' THEN {0}", _FormOfWay_EnclosedTrafficArea, vbCrLf)
                End If

                If _FormOfWayFlags.Contains("TrafficIslandLink") Then
                    ' Both the plain and the "At Junction" values share the one Traffic Island
                    ' Link speed, so both branches are emitted together under a single flag.
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Traffic Island Link' THEN {0}", _FormOfWay_TrafficIslandLink, vbCrLf)
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Traffic Island Link At Junction' THEN {0}", _FormOfWay_TrafficIslandLink, vbCrLf)
                End If

                If _FormOfWayFlags.Contains("EntranceOrExitWay") Then
                    ' Three FormOfWay values, entrance, exit and combined, all use the single
                    ' EntranceOrExitWay speed. Adding or removing one of these branches changes
                    ' which segments get that speed.
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Entrance Way' THEN {0}", _FormOfWay_EntranceOrExitWay, vbCrLf)
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Entrance Or Exit Way' THEN {0}", _FormOfWay_EntranceOrExitWay, vbCrLf)
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Exit Way' THEN {0}", _FormOfWay_EntranceOrExitWay, vbCrLf)
                End If

                If _FormOfWayFlags.Contains("Track") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Track' THEN {0}", _FormOfWay_Track, vbCrLf)
                End If

                ' GuidedBusway is off in the default flag list. This branch appears only after
                ' UpdateFlag adds it, or when a stored or recalled list already includes it.
                If _FormOfWayFlags.Contains("GuidedBusway") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Guided Busway' THEN {0}", _FormOfWay_GuidedBusway, vbCrLf)
                End If

                If _FormOfWayFlags.Contains("SharedUseCarriageway") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Shared Use Carriageway' THEN {0}", _FormOfWay_SharedUseCarriageway, vbCrLf)
                End If

            Case Else
                ' An unknown scheme raises an exception before any message box appears, so callers
                ' get an exception for it rather than an empty string.
                Throw New Exception(String.Format("Routing scheme '{0}' not recognised", Scheme))
        End Select


        ' This final line break puts END on its own line after the last WHEN branch, or straight
        ' after CASE when there is none.
        sb.Append(vbCrLf)
        ' The CASE yields the speed in miles per hour for the segment, so _length# divided by it
        ' is in metres per mph, and 60 / 1609.344 (1609.344 metres per mile, 60 minutes per hour)
        ' turns that into minutes. For example, a 3218.688 m segment at 30 mph gives 3218.688 / 30
        ' * 60 / 1609.344 = 4 minutes.
        sb.Append(" END ) * ( 60 / 1609.344)")

        ' LoopCount is the number of entries in the active flag list, not the number of WHEN lines
        ' written. When no WHEN line is written, the user is warned and an empty string is returned, so
        ' callers must treat "" as "no expression".
        If LoopCount > 0 AndAlso sb.ToString().Contains(" WHEN ") Then
            ' Every branch writes vbCrLf followed by " WHEN ", so the test passes whenever at
            ' least one branch was written. For example, a list holding only an unknown key such
            ' as "Foo" gives LoopCount 1 and no WHEN line, so the warning is shown.
            expression = sb.ToString()
        Else
            ' The warning is shown from inside this method. A caller that also reports the empty
            ' result would show a second message.
            Dim msg As New TopMostMessageBox("No routing categories selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "Routing Expression")
            msg.show()
        End If

        Return expression
    End Function

#Region "Speed Configurations"

    ''' <summary>
    ''' Saves the current scheme with only its enabled flags and their speeds, under Name. An
    ''' existing configuration with the same name is replaced.
    ''' </summary>
    Sub SaveNamedExpression(Name As String)
        ' The saved list is read again from settings on every call and rewritten in full, so this
        ' entry is merged into whatever is stored at that moment.
        Dim serialised As String = _sis.GetProfileStr("RoutingTools::Highways::SavedSpeedConfigurations$", "")
        Dim savedExpressions As New SavedExpressions(serialised)
        Dim delete As Expression

        ' Names are compared with =, so only an entry with exactly the same name, as this
        ' comparison defines it, is replaced. Any other spelling adds a second configuration.
        For Each e In savedExpressions.Expressions
            If e.Name = Name Then
                delete = e
                ' Exit For must follow the Remove, because continuing to enumerate a List after
                ' changing it throws. Names are kept unique, so at most one entry needs removing.
                savedExpressions.Expressions.Remove(delete)
                Exit For
            End If
        Next

        ' A configuration stores only the current scheme. The other two schemes' speeds and flags
        ' are not part of it and are not changed when it is recalled.
        Dim expression = New Expression()
        expression.Name = Name
        ' The scheme is stored so that RecallSpeedsFromSavedConfig can switch _Scheme back to it
        ' and pick the matching list and speed fields.
        expression.Scheme = _Scheme

        ' The flags are added in the same order as the WHEN branches of GenerateRoutingExpression.
        Select Case _Scheme
            Case "RoadClassification"
                ' A disabled category's speed is left out of the saved entry entirely. On recall,
                ' that category keeps whatever speed is then in memory.
                If _RoadClassificationFlags.Contains("Unclassified") Then
                    expression.Flags.Add(New FlagAndSpeed("Unclassified", _RoadClassification_Unclassified))
                End If

                If _RoadClassificationFlags.Contains("BRoad") Then
                    expression.Flags.Add(New FlagAndSpeed("BRoad", _RoadClassification_BRoad))
                End If

                If _RoadClassificationFlags.Contains("ARoad") Then
                    expression.Flags.Add(New FlagAndSpeed("ARoad", _RoadClassification_ARoad))
                End If

                If _RoadClassificationFlags.Contains("Motorway") Then
                    expression.Flags.Add(New FlagAndSpeed("Motorway", _RoadClassification_Motorway))
                End If

                If _RoadClassificationFlags.Contains("ClassifiedUnnumbered") Then
                    expression.Flags.Add(New FlagAndSpeed("ClassifiedUnnumbered", _RoadClassification_ClassifiedUnnumbered))
                End If

                If _RoadClassificationFlags.Contains("NotClassified") Then
                    expression.Flags.Add(New FlagAndSpeed("NotClassified", _RoadClassification_NotClassified))
                End If

                If _RoadClassificationFlags.Contains("Unknown") Then
                    expression.Flags.Add(New FlagAndSpeed("Unknown", _RoadClassification_Unknown))
                End If


            Case "RouteHierarchy"
                If _RouteHierarchyFlags.Contains("LocalRoad") Then
                    expression.Flags.Add(New FlagAndSpeed("LocalRoad", _RouteHierarchy_LocalRoad))
                End If

                If _RouteHierarchyFlags.Contains("MinorRoad") Then
                    expression.Flags.Add(New FlagAndSpeed("MinorRoad", _RouteHierarchy_MinorRoad))
                End If

                If _RouteHierarchyFlags.Contains("BRoad") Then
                    expression.Flags.Add(New FlagAndSpeed("BRoad", _RouteHierarchy_BRoad))
                End If

                If _RouteHierarchyFlags.Contains("ARoad") Then
                    expression.Flags.Add(New FlagAndSpeed("ARoad", _RouteHierarchy_ARoad))
                End If

                If _RouteHierarchyFlags.Contains("ARoadPrimary") Then
                    expression.Flags.Add(New FlagAndSpeed("ARoadPrimary", _RouteHierarchy_ARoadPrimary))
                End If

                If _RouteHierarchyFlags.Contains("BRoadPrimary") Then
                    expression.Flags.Add(New FlagAndSpeed("BRoadPrimary", _RouteHierarchy_BRoadPrimary))
                End If

                If _RouteHierarchyFlags.Contains("Motorway") Then
                    expression.Flags.Add(New FlagAndSpeed("Motorway", _RouteHierarchy_Motorway))
                End If

                If _RouteHierarchyFlags.Contains("LocalAccessRoad") Then
                    expression.Flags.Add(New FlagAndSpeed("LocalAccessRoad", _RouteHierarchy_LocalAccessRoad))
                End If

                If _RouteHierarchyFlags.Contains("RestrictedLocalAccessRoad") Then
                    expression.Flags.Add(New FlagAndSpeed("RestrictedLocalAccessRoad", _RouteHierarchy_RestrictedLocalAccessRoad))
                End If

                If _RouteHierarchyFlags.Contains("SecondaryAccessRoad") Then
                    expression.Flags.Add(New FlagAndSpeed("SecondaryAccessRoad", _RouteHierarchy_SecondaryAccessRoad))
                End If

                If _RouteHierarchyFlags.Contains("RestrictedSecondaryAccessRoad") Then
                    expression.Flags.Add(New FlagAndSpeed("RestrictedSecondaryAccessRoad", _RouteHierarchy_ResttrictedSecondaryAccessRoad))
                End If

            Case "FormOfWay"
                If _FormOfWayFlags.Contains("SingleCarriageway") Then
                    expression.Flags.Add(New FlagAndSpeed("SingleCarriageway", _FormOfWay_SingleCarriageway))
                End If

                If _FormOfWayFlags.Contains("DualCarriageway") Then
                    expression.Flags.Add(New FlagAndSpeed("DualCarriageway", _FormOfWay_DualCarriageway))
                End If

                If _FormOfWayFlags.Contains("SlipRoad") Then
                    expression.Flags.Add(New FlagAndSpeed("SlipRoad", _FormOfWay_SlipRoad))
                End If

                If _FormOfWayFlags.Contains("Roundabout") Then
                    expression.Flags.Add(New FlagAndSpeed("Roundabout", _FormOfWay_Roundabout))
                End If

                If _FormOfWayFlags.Contains("ServiceRoad") Then
                    expression.Flags.Add(New FlagAndSpeed("ServiceRoad", _FormOfWay_ServiceRoad))
                End If

                If _FormOfWayFlags.Contains("EnclosedTrafficArea") Then
                    expression.Flags.Add(New FlagAndSpeed("EnclosedTrafficArea", _FormOfWay_EnclosedTrafficArea))
                End If

                ' The one TrafficIslandLink entry stands for both FormOfWay values that
                ' GenerateRoutingExpression emits for it. Only the key and its speed are stored,
                ' not the WHEN lines.
                If _FormOfWayFlags.Contains("TrafficIslandLink") Then
                    expression.Flags.Add(New FlagAndSpeed("TrafficIslandLink", _FormOfWay_TrafficIslandLink))
                End If

                ' One EntranceOrExitWay entry likewise covers the three WHEN lines that share its
                ' speed.
                If _FormOfWayFlags.Contains("EntranceOrExitWay") Then
                    expression.Flags.Add(New FlagAndSpeed("EntranceOrExitWay", _FormOfWay_EntranceOrExitWay))
                End If

                If _FormOfWayFlags.Contains("Track") Then
                    expression.Flags.Add(New FlagAndSpeed("Track", _FormOfWay_Track))
                End If

                If _FormOfWayFlags.Contains("GuidedBusway") Then
                    expression.Flags.Add(New FlagAndSpeed("GuidedBusway", _FormOfWay_GuidedBusway))
                End If

                If _FormOfWayFlags.Contains("SharedUseCarriageway") Then
                    expression.Flags.Add(New FlagAndSpeed("SharedUseCarriageway", _FormOfWay_SharedUseCarriageway))
                End If

            ' Throwing here happens before the setting is written, so the stored configurations
            ' stay unchanged.
            Case Else
                Throw New Exception(String.Format("Routing scheme '{0}' not recognised", Scheme))
        End Select

        ' The new or replaced entry is always appended, so re-saving an existing name moves it to
        ' the end of the stored list and of the combo box.
        savedExpressions.Expressions.Add(expression)

        ' Serialise turns the whole list into one string, which replaces the stored configurations
        ' in a single SetProfileStr call. The combo box is not touched here, so
        ' UpdateSpeedComboList has to run again for the change to show.
        Dim serialised2 As String = savedExpressions.Serialise()
        _sis.SetProfileStr("RoutingTools::Highways::SavedSpeedConfigurations$", serialised2)
    End Sub

    ''' <summary>
    ''' Lists the names in stored order. Any existing items are cleared first.
    ''' </summary>
    Sub UpdateSpeedComboList(cb As ComboBox)
        cb.Items.Clear()
        Dim serialised As String = _sis.GetProfileStr("RoutingTools::Highways::SavedSpeedConfigurations$", "")
        Dim savedExpressions As New SavedExpressions(serialised)
        ' Each name is added as plain item text. RecallSpeedsFromSavedConfig takes an Object, so a
        ' selected item from this list can be passed to it without conversion.
        For Each e In savedExpressions.Expressions
            cb.Items.Add(e.Name)
        Next
    End Sub

    ''' <summary>
    ''' Applies a saved configuration to memory only. The scheme, flags and speeds are neither
    ''' persisted nor copied into SchemeSpeeds here. An unknown name changes nothing.
    ''' </summary>
    Sub RecallSpeedsFromSavedConfig(ConfigName As Object)
        ' The configurations are read again from settings, so one saved by SaveNamedExpression
        ' moments earlier is found.
        Dim serialised As String = _sis.GetProfileStr("RoutingTools::Highways::SavedSpeedConfigurations$", "")
        Dim savedExpressions As New SavedExpressions(serialised)

        For Each e In savedExpressions.Expressions
            ' ConfigName is an Object, so this comparison is late-bound. There is no Exit For, so
            ' every entry with a matching name is applied in turn. SaveNamedExpression keeps names
            ' unique, so normally only one matches.
            If (e.Name = ConfigName) Then
                ' _Scheme changes in memory without writing the Schema setting, unlike the Scheme
                ' property. WriteSpeedsToOptionsDatabase or the Scheme setter is needed to persist
                ' it, and GetSchemeSpeeds is needed to refresh the table.
                _Scheme = e.Scheme

                Select Case _Scheme
                    Case "RoadClassification"
                        ' The enabled list is replaced by the saved flags. Speeds of categories
                        ' absent from the saved configuration keep their current values rather
                        ' than being reset.
                        _RoadClassificationFlags.Clear()

                        ' Each saved entry is added back to the enabled list, and then every If
                        ' below is tested. At most one matches the key and sets its speed. A key
                        ' matching none of them is still added to the list but sets no speed.
                        For Each f In e.Flags
                            _RoadClassificationFlags.Add(CType(f.Flag, String))

                            If f.Flag = "Unclassified" Then
                                _RoadClassification_Unclassified = f.Speed
                            End If

                            If f.Flag = "BRoad" Then
                                _RoadClassification_BRoad = f.Speed
                            End If

                            If f.Flag = "ARoad" Then
                                _RoadClassification_ARoad = f.Speed
                            End If

                            If f.Flag = "Motorway" Then
                                _RoadClassification_Motorway = f.Speed
                            End If

                            If f.Flag = "ClassifiedUnnumbered" Then
                                _RoadClassification_ClassifiedUnnumbered = f.Speed
                            End If

                            If f.Flag = "NotClassified" Then
                                _RoadClassification_NotClassified = f.Speed
                            End If

                            If f.Flag = "Unknown" Then
                                _RoadClassification_Unknown = f.Speed
                            End If
                        Next

                    Case "RouteHierarchy"
                        ' Same clear-then-rebuild as the RoadClassification branch. Only this
                        ' scheme's list and fields change, and the other two schemes are left as
                        ' they were.
                        _RouteHierarchyFlags.Clear()

                        For Each f In e.Flags
                            _RouteHierarchyFlags.Add(CType(f.Flag, String))

                            If f.Flag = "LocalRoad" Then
                                _RouteHierarchy_LocalRoad = f.Speed
                            End If

                            If f.Flag = "MinorRoad" Then
                                _RouteHierarchy_MinorRoad = f.Speed
                            End If

                            If f.Flag = "BRoad" Then
                                _RouteHierarchy_BRoad = f.Speed
                            End If

                            If f.Flag = "ARoad" Then
                                _RouteHierarchy_ARoad = f.Speed
                            End If

                            If f.Flag = "ARoadPrimary" Then
                                _RouteHierarchy_ARoadPrimary = f.Speed
                            End If

                            If f.Flag = "BRoadPrimary" Then
                                _RouteHierarchy_BRoadPrimary = f.Speed
                            End If

                            If f.Flag = "Motorway" Then
                                _RouteHierarchy_Motorway = f.Speed
                            End If

                            If f.Flag = "LocalAccessRoad" Then
                                _RouteHierarchy_LocalAccessRoad = f.Speed
                            End If

                            If f.Flag = "RestrictedLocalAccessRoad" Then
                                _RouteHierarchy_RestrictedLocalAccessRoad = f.Speed
                            End If

                            If f.Flag = "SecondaryAccessRoad" Then
                                _RouteHierarchy_SecondaryAccessRoad = f.Speed
                            End If

                            If f.Flag = "RestrictedSecondaryAccessRoad" Then
                                _RouteHierarchy_ResttrictedSecondaryAccessRoad = f.Speed
                            End If
                        Next
                    Case "FormOfWay"
                        ' Same clear-then-rebuild for FormOfWay. A recalled configuration that
                        ' includes GuidedBusway enables it even though the default list omits it.
                        _FormOfWayFlags.Clear()

                        For Each f In e.Flags
                            _FormOfWayFlags.Add(CType(f.Flag, String))

                            If f.Flag = "SingleCarriageway" Then
                                _FormOfWay_SingleCarriageway = f.Speed
                            End If

                            If f.Flag = "DualCarriageway" Then
                                _FormOfWay_DualCarriageway = f.Speed
                            End If

                            If f.Flag = "SlipRoad" Then
                                _FormOfWay_SlipRoad = f.Speed
                            End If

                            If f.Flag = "Roundabout" Then
                                _FormOfWay_Roundabout = f.Speed
                            End If

                            If f.Flag = "ServiceRoad" Then
                                _FormOfWay_ServiceRoad = f.Speed
                            End If

                            If f.Flag = "EnclosedTrafficArea" Then
                                _FormOfWay_EnclosedTrafficArea = f.Speed
                            End If

                            If f.Flag = "TrafficIslandLink" Then
                                _FormOfWay_TrafficIslandLink = f.Speed
                            End If

                            If f.Flag = "EntranceOrExitWay" Then
                                _FormOfWay_EntranceOrExitWay = f.Speed
                            End If

                            If f.Flag = "Track" Then
                                _FormOfWay_Track = f.Speed
                            End If

                            If f.Flag = "GuidedBusway" Then
                                _FormOfWay_GuidedBusway = f.Speed
                            End If

                            If f.Flag = "SharedUseCarriageway" Then
                                _FormOfWay_SharedUseCarriageway = f.Speed
                            End If
                        Next

                    ' An unrecognised saved scheme still becomes _Scheme, but no list or speed
                    ' changes. A later GetSchemeSpeeds or GenerateRoutingExpression then throws.
                    Case Else

                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' An unknown name still rewrites the setting, with the list unchanged.
    ''' </summary>
    Sub DeleteNamedExpression(Name As String)
        ' Uses the same lookup as SaveNamedExpression, so only the first entry whose name matches
        ' is removed.
        Dim serialised As String = _sis.GetProfileStr("RoutingTools::Highways::SavedSpeedConfigurations$", "")
        Dim savedExpressions As New SavedExpressions(serialised)
        Dim delete As Expression

        For Each e In savedExpressions.Expressions
            If e.Name = Name Then
                delete = e
                ' As in SaveNamedExpression, the loop is left immediately after the Remove, before
                ' the enumeration can continue.
                savedExpressions.Expressions.Remove(delete)
                Exit For
            End If
        Next

        ' The setting is written even when nothing was removed. The combo box is not refreshed, so
        ' the deleted name stays listed until UpdateSpeedComboList runs again.
        Dim serialised2 As String = savedExpressions.Serialise()
        _sis.SetProfileStr("RoutingTools::Highways::SavedSpeedConfigurations$", serialised2)
    End Sub

#End Region

End Class
