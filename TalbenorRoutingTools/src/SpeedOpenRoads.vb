' Keeps one in-memory set of per-category speed texts and ticked-category flag lists for three
' schemes, named "RoadClassificationValue", "RoadFunctionValue" and "FormOfWayValue".
' ReadSpeedsFromOptionsDatabase must run first. It loads the active scheme, every speed and all
' three flag lists through the desktop profile calls, then builds SchemeSpeeds for display. Edits
' through UpdateSpeed, UpdateFlag and the properties stay in memory until
' WriteSpeedsToOptionsDatabase stores them under the same keys. GenerateRoutingExpression turns
' the active scheme's ticked categories into a CASE travel-cost expression. The
' named-configuration methods save, list, recall and delete snapshots kept in one serialised
' profile string.
Option Explicit On
Imports System.Text

Public Class SpeedOpenRoads
    ''' <summary>
    ''' Desktop link supplied to the constructor; every profile read and write in the class goes
    ''' through it.
    ''' </summary>
    Dim _sis As Talbenor.SIS.GisLink.Library.Desktop = Nothing

    ''' <summary>
    ''' Only stores the desktop and reads no settings, so the speed fields and flag lists stay
    ''' Nothing until ReadSpeedsFromOptionsDatabase runs.
    ''' </summary>
    Public Sub New(ByVal Desktop As Talbenor.SIS.GisLink.Library.Desktop)
        _sis = Desktop
    End Sub

    'Read and Write OpenRoads Speeds

    Dim _Scheme As String = Nothing

    ''' <summary>
    ''' Speeds for the RoadFunction scheme, one per category, held as the raw profile text.
    ''' GenerateRoutingExpression pastes them unquoted into its CASE, so whatever text they hold
    ''' appears there verbatim as the speed.
    ''' </summary>
    Dim _RoadFunction_Motorway As String = Nothing
    Dim _RoadFunction_ARoad As String = Nothing
    Dim _RoadFunction_BRoad As String = Nothing
    Dim _RoadFunction_MinorRoad As String = Nothing
    Dim _RoadFunction_LocalRoad As String = Nothing
    Dim _RoadFunction_LocalAccessRoad As String = Nothing
    Dim _RoadFunction_RestrictedLocalAccessRoad As String = Nothing
    Dim _RoadFunction_SecondaryAccessRoad As String = Nothing
    ''' <summary>
    ''' Ticked RoadFunction categories, held as compact keys such as "ARoad", not display text such
    ''' as "A Road". GenerateRoutingExpression and SaveNamedExpression include a category only when
    ''' its key is in this list.
    ''' </summary>
    Dim _RoadFunctionFlags As List(Of String) = Nothing

    ''' <summary>
    ''' Speeds for the RoadClassification scheme, kept and edited the same way as the RoadFunction
    ''' group.
    ''' </summary>
    Dim _RoadClassification_Motorway As String = Nothing
    Dim _RoadClassification_ARoad As String = Nothing
    Dim _RoadClassification_BRoad As String = Nothing
    Dim _RoadClassification_ClassifiedUnnumbered As String = Nothing
    Dim _RoadClassification_Unclassified As String = Nothing
    Dim _RoadClassification_NotClassified As String = Nothing
    Dim _RoadClassification_Unknown As String = Nothing
    ''' <summary>
    ''' Ticked RoadClassification keys. UpdateFlag never adds a key already present, but a stored
    ''' flag string can still bring in repeats.
    ''' </summary>
    Dim _RoadClassificationFlags As List(Of String) = Nothing

    ''' <summary>
    ''' Speeds for the FormOfWay scheme, kept and edited the same way as the other two groups.
    ''' </summary>
    Dim _FormOfWay_SingleCarriageway As String = Nothing
    Dim _FormOfWay_DualCarriageway As String = Nothing
    Dim _FormOfWay_SlipRoad As String = Nothing
    Dim _FormOfWay_Roundabout As String = Nothing
    Dim _FormOfWay_GuidedBusway As String = Nothing
    Dim _FormOfWay_SharedUseCarriageway As String = Nothing
    Dim _FormOfWayFlags As List(Of String) = Nothing

    'Other Variables
    Public SchemeSpeeds As DataTable = Nothing

    ''' <summary>
    ''' Loads everything the other members depend on: the active scheme name, all three speed groups
    ''' and flag lists, then the display table. Call it before any member that touches the flag
    ''' lists, because those lists are Nothing until the read methods create them.
    ''' </summary>
    Sub ReadSpeedsFromOptionsDatabase()
        ' Set active Routing Scheme and Speeds based on current Options Settings
        _Scheme = _sis.GetProfileStr("RoutingTools::OpenRoads::Schema$", "RoadFunctionValue")

        ' Read Speeds and Flags from Options for each Scheme
        ReadRoadClassificationSpeedsFromOptionsDatabase()
        ' All three groups load whichever scheme is active. Later changes to Scheme therefore find
        ' their speeds and flags already in memory without a reread.
        ReadRoadFunctionSpeedsFromOptionsDatabase()
        ReadFormOfWaySpeedsFromOptionsDatabase()

        ' Build the active Routing Scheme speeds datatable ready for display in PropertyGrid
        GetSchemeSpeeds()
    End Sub

    ''' <summary>
    ''' Replaces SchemeSpeeds with a new two-column table for the active scheme only. It adds one
    ''' row per category, pairing display text with the current speed text, whether or not that
    ''' category is ticked. Because the method is private and called only from
    ''' ReadSpeedsFromOptionsDatabase, later edits through UpdateSpeed or the properties do not show
    ''' until that read runs again.
    ''' </summary>
    Private Sub GetSchemeSpeeds()
        SchemeSpeeds = New DataTable

        ' Cuts the trailing five characters, so "RoadFunctionValue" (17 characters) becomes
        ' Substring(0, 12) = "RoadFunction". A scheme shorter than five characters makes Substring
        ' throw, and so does a Nothing scheme, before the Select below can report it.
        Dim keyName As String = _Scheme.Substring(0, _Scheme.Length - 5)

        Dim column1 As New DataColumn(keyName, GetType(System.String))
        Dim column2 As New DataColumn("MPH", GetType(System.String))

        SchemeSpeeds.Columns.Add(column1)
        SchemeSpeeds.Columns.Add(column2)

        ' Row order here is display order only; it differs from the order used for flags and
        ' expressions, and nothing else depends on it.
        Select Case _Scheme
            Case "RoadClassificationValue"
                SchemeSpeeds.Rows.Add("Motorway", _RoadClassification_Motorway)
                SchemeSpeeds.Rows.Add("A Road", _RoadClassification_ARoad)
                SchemeSpeeds.Rows.Add("B Road", _RoadClassification_BRoad)
                SchemeSpeeds.Rows.Add("Classified Unnumbered", _RoadClassification_ClassifiedUnnumbered)
                SchemeSpeeds.Rows.Add("Unclassified", _RoadClassification_Unclassified)
                SchemeSpeeds.Rows.Add("Not Classified", _RoadClassification_NotClassified)
                SchemeSpeeds.Rows.Add("Unknown", _RoadClassification_Unknown)

            Case "RoadFunctionValue"
                SchemeSpeeds.Rows.Add("Motorway", _RoadFunction_Motorway)
                SchemeSpeeds.Rows.Add("A Road", _RoadFunction_ARoad)
                SchemeSpeeds.Rows.Add("B Road", _RoadFunction_BRoad)
                SchemeSpeeds.Rows.Add("Minor Road", _RoadFunction_MinorRoad)
                SchemeSpeeds.Rows.Add("Local Road", _RoadFunction_LocalRoad)
                SchemeSpeeds.Rows.Add("Local Access Road", _RoadFunction_LocalAccessRoad)
                SchemeSpeeds.Rows.Add("Restricted Local Access Road", _RoadFunction_RestrictedLocalAccessRoad)
                SchemeSpeeds.Rows.Add("Secondary Access Road", _RoadFunction_SecondaryAccessRoad)

            Case "FormOfWayValue"
                SchemeSpeeds.Rows.Add("Dual Carriageway", _FormOfWay_DualCarriageway)
                SchemeSpeeds.Rows.Add("Single Carriageway", _FormOfWay_SingleCarriageway)
                SchemeSpeeds.Rows.Add("Roundabout", _FormOfWay_Roundabout)
                SchemeSpeeds.Rows.Add("Slip Road", _FormOfWay_SlipRoad)
                SchemeSpeeds.Rows.Add("Guided Busway", _FormOfWay_GuidedBusway)
                SchemeSpeeds.Rows.Add("Shared Use Carriageway", _FormOfWay_SharedUseCarriageway)

            ' By the time this throws, SchemeSpeeds has already been replaced, so it is left with
            ' its two columns and no rows.
            Case Else
                Throw New Exception(String.Format("Routing scheme '{0}' not recognised", _Scheme))
        End Select
    End Sub


    ''' <summary>
    ''' Reads each RoadClassification speed under its own key, passing a literal such as "70" as the
    ''' second argument. The values stay text and are not checked as numbers.
    ''' </summary>
    Private Sub ReadRoadClassificationSpeedsFromOptionsDatabase()
        _RoadClassification_Motorway = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadClassification::Motorway$", "70")
        _RoadClassification_ARoad = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadClassification::ARoad$", "70")
        _RoadClassification_BRoad = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadClassification::BRoad$", "60")
        _RoadClassification_ClassifiedUnnumbered = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadClassification::ClassifiedUnnumbered$", "30")
        _RoadClassification_Unclassified = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadClassification::Unclassified$", "20")
        _RoadClassification_NotClassified = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadClassification::NotClassified$", "20")
        _RoadClassification_Unknown = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadClassification::Unknown$", "20")

        ' Splits the flag string on commas into a new mutable list that UpdateFlag later edits in
        ' place. Split keeps empty pieces and does not trim. A stored empty string therefore gives
        ' a one-item list holding "", and "ARoad, BRoad" yields " BRoad", which matches no
        ' category.
        _RoadClassificationFlags = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadClassification::UsageFlags$", "Motorway,ARoad,BRoad,ClassifiedUnnumbered,Unclassified,NotClassified,Unknown").Split(","c).Select(Function(val) val).ToList()
    End Sub

    ''' <summary>
    ''' Same pattern as the RoadClassification read, for the eight RoadFunction categories.
    ''' </summary>
    Private Sub ReadRoadFunctionSpeedsFromOptionsDatabase()
        _RoadFunction_Motorway = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadFunction::Motorway$", "70")
        _RoadFunction_ARoad = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadFunction::ARoad$", "70")
        _RoadFunction_BRoad = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadFunction::BRoad$", "60")
        _RoadFunction_MinorRoad = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadFunction::MinorRoad$", "30")
        _RoadFunction_LocalRoad = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadFunction::LocalRoad$", "20")
        _RoadFunction_LocalAccessRoad = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadFunction::LocalAccessRoad$", "20")
        _RoadFunction_RestrictedLocalAccessRoad = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadFunction::RestrictedLocalAccessRoad$", "5")
        _RoadFunction_SecondaryAccessRoad = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadFunction::SecondaryAccessRoad$", "5")

        ' The Select returns each piece unchanged, so the list holds exactly the Split output,
        ' with the same empty-string and spacing behaviour as the RoadClassification flags.
        _RoadFunctionFlags = _sis.GetProfileStr("RoutingTools::OpenRoads::RoadFunction::UsageFlags$", "Motorway,ARoad,BRoad,MinorRoad,LocalRoad,LocalAccessRoad,RestrictedLocalAccessRoad,SecondaryAccessRoad").Split(","c).Select(Function(val) val).ToList()
    End Sub

    ''' <summary>
    ''' Same pattern again, for the six FormOfWay categories.
    ''' </summary>
    Private Sub ReadFormOfWaySpeedsFromOptionsDatabase()
        _FormOfWay_SingleCarriageway = _sis.GetProfileStr("RoutingTools::OpenRoads::FormOfWay::SingleCarriageway$", "60")
        _FormOfWay_DualCarriageway = _sis.GetProfileStr("RoutingTools::OpenRoads::FormOfWay::DualCarriageway$", "70")
        _FormOfWay_SlipRoad = _sis.GetProfileStr("RoutingTools::OpenRoads::FormOfWay::SlipRoad$", "30")
        _FormOfWay_Roundabout = _sis.GetProfileStr("RoutingTools::OpenRoads::FormOfWay::Roundabout$", "20")
        _FormOfWay_GuidedBusway = _sis.GetProfileStr("RoutingTools::OpenRoads::FormOfWay::GuidedBusway$", "30")
        _FormOfWay_SharedUseCarriageway = _sis.GetProfileStr("RoutingTools::OpenRoads::FormOfWay::SharedUseCarriageway$", "5")

        ' The literal passed with this key names five categories and leaves out GuidedBusway. The
        ' other two flag literals each name every category of their scheme.
        _FormOfWayFlags = _sis.GetProfileStr("RoutingTools::OpenRoads::FormOfWay::UsageFlags$", "SingleCarriageway,DualCarriageway,SlipRoad,Roundabout,SharedUseCarriageway").Split(","c).Select(Function(val) val).ToList()
    End Sub

    ''' <summary>
    ''' Stores the current scheme and all three groups, whichever scheme is active, so edits made to
    ''' an inactive scheme are kept too. It reads nothing back and does not rebuild SchemeSpeeds.
    ''' </summary>
    Sub WriteSpeedsToOptionsDatabase()
        _sis.SetProfileStr("RoutingTools::OpenRoads::Schema$", _Scheme)

        ' Write Speeds and Flags to Options for each Scheme
        WriteRoadClassificationSpeedsToOptionsDatabase()
        WriteRoadFunctionSpeedsToOptionsDatabase()
        WriteFormOfWaySpeedsToOptionsDatabase()
    End Sub

    ''' <summary>
    ''' Writes each RoadClassification speed back under the key it was read from. It then writes the
    ''' flag list as one comma-joined string, which the read method splits again on the next load.
    ''' </summary>
    Private Sub WriteRoadClassificationSpeedsToOptionsDatabase()
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadClassification::Motorway$", _RoadClassification_Motorway)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadClassification::ARoad$", _RoadClassification_ARoad)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadClassification::BRoad$", _RoadClassification_BRoad)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadClassification::ClassifiedUnnumbered$", _RoadClassification_ClassifiedUnnumbered)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadClassification::Unclassified$", _RoadClassification_Unclassified)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadClassification::NotClassified$", _RoadClassification_NotClassified)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadClassification::Unknown$", _RoadClassification_Unknown)

        ' An empty list is written as "". On the next read that comes back as a one-item list
        ' holding "", so the flag count after reloading is 1, not 0.
        Dim _rcUsageFlags As String = ""
        If _RoadClassificationFlags.Count > 0 Then
            _rcUsageFlags = String.Join(",", _RoadClassificationFlags.ToList())
        End If

        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadClassification::UsageFlags$", _rcUsageFlags)
    End Sub

    ''' <summary>
    ''' Mirror of the RoadClassification writer, for the RoadFunction keys and flag list.
    ''' </summary>
    Private Sub WriteRoadFunctionSpeedsToOptionsDatabase()
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadFunction::Motorway$", _RoadFunction_Motorway)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadFunction::ARoad$", _RoadFunction_ARoad)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadFunction::BRoad$", _RoadFunction_BRoad)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadFunction::MinorRoad$", _RoadFunction_MinorRoad)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadFunction::LocalRoad$", _RoadFunction_LocalRoad)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadFunction::LocalAccessRoad$", _RoadFunction_LocalAccessRoad)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadFunction::RestrictedLocalAccessRoad$", _RoadFunction_RestrictedLocalAccessRoad)
        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadFunction::SecondaryAccessRoad$", _RoadFunction_SecondaryAccessRoad)

        Dim _rfUsageFlags As String = ""
        If _RoadFunctionFlags.Count > 0 Then
            _rfUsageFlags = String.Join(",", _RoadFunctionFlags.ToList())
        End If

        _sis.SetProfileStr("RoutingTools::OpenRoads::RoadFunction::UsageFlags$", _rfUsageFlags)
    End Sub

    ''' <summary>
    ''' Mirror of the RoadClassification writer, for the FormOfWay keys and flag list.
    ''' </summary>
    Private Sub WriteFormOfWaySpeedsToOptionsDatabase()
        _sis.SetProfileStr("RoutingTools::OpenRoads::FormOfWay::SingleCarriageway$", _FormOfWay_SingleCarriageway)
        _sis.SetProfileStr("RoutingTools::OpenRoads::FormOfWay::DualCarriageway$", _FormOfWay_DualCarriageway)
        _sis.SetProfileStr("RoutingTools::OpenRoads::FormOfWay::SlipRoad$", _FormOfWay_SlipRoad)
        _sis.SetProfileStr("RoutingTools::OpenRoads::FormOfWay::Roundabout$", _FormOfWay_Roundabout)
        _sis.SetProfileStr("RoutingTools::OpenRoads::FormOfWay::GuidedBusway$", _FormOfWay_GuidedBusway)
        _sis.SetProfileStr("RoutingTools::OpenRoads::FormOfWay::SharedUseCarriageway$", _FormOfWay_SharedUseCarriageway)

        Dim _fowUsageFlags As String = ""
        If _FormOfWayFlags.Count > 0 Then
            _fowUsageFlags = String.Join(",", _FormOfWayFlags.ToList())
        End If

        _sis.SetProfileStr("RoutingTools::OpenRoads::FormOfWay::UsageFlags$", _fowUsageFlags)
    End Sub

    ''' <summary>
    ''' Unlike the speed properties, setting Scheme stores the value in the profile at once, so the
    ''' active scheme persists even if WriteSpeedsToOptionsDatabase is never called. SchemeSpeeds is
    ''' not rebuilt here.
    ''' </summary>
    Property Scheme As String
        Get
            Return _Scheme
        End Get
        Set(value As String)
            _Scheme = value
            _sis.SetProfileStr("RoutingTools::OpenRoads::Schema$", _Scheme)
        End Set
    End Property

    ''' <summary>
    ''' Linear search using VB's = string comparison over the ticked RoadClassification keys; it
    ''' stops at the first match. It throws if the read methods have not yet created the list.
    ''' </summary>
    Function RoadClassificationFlagsContains(value As String) As Boolean
        Dim found As Boolean = False
        For Each s As String In _RoadClassificationFlags
            If s = value Then
                found = True
                Exit For
            End If
        Next

        Return found
    End Function

    ''' <summary>
    ''' Same search over the RoadFunction keys.
    ''' </summary>
    Function RoadFunctionFlagsContains(value As String) As Boolean
        Dim found As Boolean = False
        For Each s As String In _RoadFunctionFlags
            If s = value Then
                found = True
                Exit For
            End If
        Next

        Return found
    End Function

    ''' <summary>
    ''' Same search over the FormOfWay keys.
    ''' </summary>
    Function FormOfWayFlagsContains(value As String) As Boolean
        Dim found As Boolean = False
        For Each s As String In _FormOfWayFlags
            If s = value Then
                found = True
                Exit For
            End If
        Next

        Return found
    End Function


    ''' <summary>
    ''' Sends a new speed text to the one field named by the scheme and flag keys, the same keys
    ''' used in the flag lists. A blank flag returns at once, and an unknown scheme or flag is
    ''' ignored without error. The value is stored as given, so text such as "abc" reaches the
    ''' expression unchanged. Only memory changes; the profile needs WriteSpeedsToOptionsDatabase
    ''' and the display table needs a reread.
    ''' </summary>
    Sub UpdateSpeed(Scheme As String, Flag As String, Speed As String)
        If String.IsNullOrWhiteSpace(Flag) = True Then Exit Sub

        ' This is the caller's Scheme argument, not the active _Scheme, so speeds of an inactive
        ' scheme can be edited too.
        Select Case Scheme
            Case "RoadClassificationValue"
                Select Case Flag
                    Case "Motorway"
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

            Case "RoadFunctionValue"
                Select Case Flag
                    Case "Motorway"
                        _RoadFunction_Motorway = Speed

                    Case "ARoad"
                        _RoadFunction_ARoad = Speed

                    Case "BRoad"
                        _RoadFunction_BRoad = Speed

                    Case "MinorRoad"
                        _RoadFunction_MinorRoad = Speed

                    Case "LocalRoad"
                        _RoadFunction_LocalRoad = Speed

                    Case "LocalAccessRoad"
                        _RoadFunction_LocalAccessRoad = Speed

                    Case "RestrictedLocalAccessRoad"
                        _RoadFunction_RestrictedLocalAccessRoad = Speed

                    Case "SecondaryAccessRoad"
                        _RoadFunction_SecondaryAccessRoad = Speed

                End Select

            Case "FormOfWayValue"
                Select Case Flag
                    Case "DualCarriageway"
                        _FormOfWay_DualCarriageway = Speed

                    Case "SingleCarriageway"
                        _FormOfWay_SingleCarriageway = Speed

                    Case "SlipRoad"
                        _FormOfWay_SlipRoad = Speed

                    Case "Roundabout"
                        _FormOfWay_Roundabout = Speed

                    Case "GuidedBusway"
                        _FormOfWay_GuidedBusway = Speed

                    Case "SharedUseCarriageway"
                        _FormOfWay_SharedUseCarriageway = Speed

                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Ticks or unticks one category key in the named scheme's list. Ticking adds the key only when
    ''' it is absent. Unticking removes the first matching entry and does nothing if the key is
    ''' missing. Keys are not checked against the known categories, so an unknown one is stored and
    ''' counted later but adds no WHEN clause. An unknown scheme changes nothing.
    ''' </summary>
    Sub UpdateFlag(Scheme As String, Flag As String, UseInExpression As Boolean)
        If String.IsNullOrWhiteSpace(Flag) = True Then Exit Sub

        Select Case Scheme
            Case "RoadClassificationValue"
                If UseInExpression = True Then
                    If RoadClassificationFlagsContains(Flag) = True Then
                        Exit Sub
                    Else
                        _RoadClassificationFlags.Add(Flag)
                    End If
                Else
                    _RoadClassificationFlags.Remove(Flag)
                End If

            Case "RoadFunctionValue"
                If UseInExpression = True Then
                    If RoadFunctionFlagsContains(Flag) = True Then
                        Exit Sub
                    Else
                        _RoadFunctionFlags.Add(Flag)
                    End If
                Else
                    _RoadFunctionFlags.Remove(Flag)
                End If

            Case "FormOfWayValue"
                If UseInExpression = True Then
                    If FormOfWayFlagsContains(Flag) = True Then
                        Exit Sub
                    Else
                        _FormOfWayFlags.Add(Flag)
                    End If
                Else
                    _FormOfWayFlags.Remove(Flag)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The speed properties only read and write their fields. Unlike Scheme they do not touch the
    ''' profile, and setting one does not refresh SchemeSpeeds.
    ''' </summary>
    Property RoadFunction_Motorway As String
        Get
            Return _RoadFunction_Motorway
        End Get
        Set(value As String)
            _RoadFunction_Motorway = value
        End Set
    End Property

    Property RoadFunction_ARoad As String
        Get
            Return _RoadFunction_ARoad
        End Get
        Set(value As String)
            _RoadFunction_ARoad = value
        End Set
    End Property

    Property RoadFunction_BRoad As String
        Get
            Return _RoadFunction_BRoad
        End Get
        Set(value As String)
            _RoadFunction_BRoad = value
        End Set
    End Property

    Property RoadFunction_MinorRoad As String
        Get
            Return _RoadFunction_MinorRoad
        End Get
        Set(value As String)
            _RoadFunction_MinorRoad = value
        End Set
    End Property

    Property RoadFunction_LocalRoad As String
        Get
            Return _RoadFunction_LocalRoad
        End Get
        Set(value As String)
            _RoadFunction_LocalRoad = value
        End Set
    End Property

    Property RoadFunction_LocalAccessRoad As String
        Get
            Return _RoadFunction_LocalAccessRoad
        End Get
        Set(value As String)
            _RoadFunction_LocalAccessRoad = value
        End Set
    End Property

    Property RoadFunction_RestrictedLocalAccessRoad As String
        Get
            Return _RoadFunction_RestrictedLocalAccessRoad
        End Get
        Set(value As String)
            _RoadFunction_RestrictedLocalAccessRoad = value
        End Set
    End Property

    Property RoadFunction_SecondaryAccessRoad As String
        Get
            Return _RoadFunction_SecondaryAccessRoad
        End Get
        Set(value As String)
            _RoadFunction_SecondaryAccessRoad = value
        End Set
    End Property

    ''' <summary>
    ''' RoadClassification speed accessors, with the same plain get and set as the RoadFunction
    ''' ones.
    ''' </summary>
    Property RoadClassification_Motorway As String
        Get
            Return _RoadClassification_Motorway
        End Get
        Set(value As String)
            _RoadClassification_Motorway = value
        End Set
    End Property

    Property RoadClassification_ARoad As String
        Get
            Return _RoadClassification_ARoad
        End Get
        Set(value As String)
            _RoadClassification_ARoad = value
        End Set
    End Property

    Property RoadClassification_BRoad As String
        Get
            Return _RoadClassification_BRoad
        End Get
        Set(value As String)
            _RoadClassification_BRoad = value
        End Set
    End Property

    Property RoadClassification_ClassifiedUnnumbered As String
        Get
            Return _RoadClassification_ClassifiedUnnumbered
        End Get
        Set(value As String)
            _RoadClassification_ClassifiedUnnumbered = value
        End Set
    End Property

    Property RoadClassification_Unclassified As String
        Get
            Return _RoadClassification_Unclassified
        End Get
        Set(value As String)
            _RoadClassification_Unclassified = value
        End Set
    End Property

    Property RoadClassification_NotClassified As String
        Get
            Return _RoadClassification_NotClassified
        End Get
        Set(value As String)
            _RoadClassification_NotClassified = value
        End Set
    End Property

    Property RoadClassification_Unknown As String
        Get
            Return _RoadClassification_Unknown
        End Get
        Set(value As String)
            _RoadClassification_Unknown = value
        End Set
    End Property

    ''' <summary>
    ''' FormOfWay speed accessors, with the same plain get and set.
    ''' </summary>
    Property FormOfWay_SingleCarriageway As String
        Get
            Return _FormOfWay_SingleCarriageway
        End Get
        Set(value As String)
            _FormOfWay_SingleCarriageway = value
        End Set
    End Property

    Property FormOfWay_DualCarriageway As String
        Get
            Return _FormOfWay_DualCarriageway
        End Get
        Set(value As String)
            _FormOfWay_DualCarriageway = value
        End Set
    End Property

    Property FormOfWay_SlipRoad As String
        Get
            Return _FormOfWay_SlipRoad
        End Get
        Set(value As String)
            _FormOfWay_SlipRoad = value
        End Set
    End Property

    Property FormOfWay_Roundabout As String
        Get
            Return _FormOfWay_Roundabout
        End Get
        Set(value As String)
            _FormOfWay_Roundabout = value
        End Set
    End Property

    Property FormOfWay_GuidedBusway As String
        Get
            Return _FormOfWay_GuidedBusway
        End Get
        Set(value As String)
            _FormOfWay_GuidedBusway = value
        End Set
    End Property

    Property FormOfWay_SharedUseCarriageway As String
        Get
            Return _FormOfWay_SharedUseCarriageway
        End Get
        Set(value As String)
            _FormOfWay_SharedUseCarriageway = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a cost expression for the active scheme: the length field divided by a CASE that
    ''' picks the speed for the segment's category, then scaled by 60 / 1609.344. Only ticked
    ''' categories get a WHEN clause. Each clause compares the attribute with display text such as
    ''' 'A Road', not with the flag key.
    ''' </summary>
    Function GenerateRoutingExpression() As String
        Dim expr As String = ""
        ' Counts ticked flags, recognised or not; it feeds only the final check.
        Dim _categoryCount As Integer = 0

        ' Opening text shared by every scheme; the closing END and the unit factor are added after
        ' the Select.
        Dim sb As StringBuilder = New StringBuilder("( _length# / CASE ")

        ' WHEN order differs between schemes, but within a scheme each clause tests a different
        ' literal. One value therefore matches at most one clause, and the order does not change
        ' the result.
        Select Case _Scheme
            Case "RoadClassificationValue"
                _categoryCount = _RoadClassificationFlags.Count()

                If _RoadClassificationFlags.Contains("Unclassified") Then
                    ' AppendFormat puts the line break ({1}) before each clause and the unquoted
                    ' speed text ({0}) at its end, so a speed of "70" gives a line ending in THEN
                    ' 70.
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

            Case "RoadFunctionValue"
                _categoryCount = _RoadFunctionFlags.Count()

                If _RoadFunctionFlags.Contains("LocalRoad") Then
                    sb.AppendFormat("{1} WHEN RoadFunction$ ='Local Road' THEN {0}", _RoadFunction_LocalRoad, vbCrLf)
                End If
                If _RoadFunctionFlags.Contains("MinorRoad") Then
                    sb.AppendFormat("{1} WHEN RoadFunction$ ='Minor Road' THEN {0}", _RoadFunction_MinorRoad, vbCrLf)
                End If
                If _RoadFunctionFlags.Contains("BRoad") Then
                    sb.AppendFormat("{1} WHEN RoadFunction$ ='B Road' THEN {0}", _RoadFunction_BRoad, vbCrLf)
                End If
                If _RoadFunctionFlags.Contains("ARoad") Then
                    sb.AppendFormat("{1} WHEN RoadFunction$ ='A Road' THEN {0}", _RoadFunction_ARoad, vbCrLf)
                End If
                If _RoadFunctionFlags.Contains("Motorway") Then
                    sb.AppendFormat("{1} WHEN RoadFunction$ ='Motorway' THEN {0}", _RoadFunction_Motorway, vbCrLf)
                End If
                If _RoadFunctionFlags.Contains("LocalAccessRoad") Then
                    sb.AppendFormat("{1} WHEN RoadFunction$ ='Local Access Road' THEN {0}", _RoadFunction_LocalAccessRoad, vbCrLf)
                End If
                If _RoadFunctionFlags.Contains("RestrictedLocalAccessRoad") Then
                    sb.AppendFormat("{1} WHEN RoadFunction$ ='Restricted Local Access Road' THEN {0}", _RoadFunction_RestrictedLocalAccessRoad, vbCrLf)
                End If
                If _RoadFunctionFlags.Contains("SecondaryAccessRoad") Then
                    sb.AppendFormat("{1} WHEN RoadFunction$ ='Secondary Access Road' THEN {0}", _RoadFunction_SecondaryAccessRoad, vbCrLf)
                End If

            Case "FormOfWayValue"
                _categoryCount = _FormOfWayFlags.Count()

                If _FormOfWayFlags.Contains("SingleCarriageway") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Single Carriageway' THEN {0}", _FormOfWay_SingleCarriageway, vbCrLf)
                End If
                If _FormOfWayFlags.Contains("DualCarriageway") Then
                    ' Ticking Dual Carriageway emits two clauses. The second covers the value
                    ' 'Collapsed Dual Carriageway' at the same speed, and no separate flag or
                    ' field exists for it.
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Dual Carriageway' THEN {0}", _FormOfWay_DualCarriageway, vbCrLf)
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Collapsed Dual Carriageway' THEN {0}", _FormOfWay_DualCarriageway, vbCrLf)
                End If
                If _FormOfWayFlags.Contains("SlipRoad") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Slip Road' THEN {0}", _FormOfWay_SlipRoad, vbCrLf)
                End If
                If _FormOfWayFlags.Contains("Roundabout") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Roundabout' THEN {0}", _FormOfWay_Roundabout, vbCrLf)
                End If
                If _FormOfWayFlags.Contains("GuidedBusway") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Guided Busway' THEN {0}", _FormOfWay_GuidedBusway, vbCrLf)
                End If
                If _FormOfWayFlags.Contains("SharedUseCarriageway") Then
                    sb.AppendFormat("{1} WHEN FormOfWay$ ='Shared Use Carriageway' THEN {0}", _FormOfWay_SharedUseCarriageway, vbCrLf)
                End If

            Case Else
                ' The Scheme property returns _Scheme, so the message names the same value the
                ' Select tested.
                Throw New Exception(String.Format("Routing scheme '{0}' not recognised", Scheme))
        End Select

        sb.Append(vbCrLf)
        ' If _length# holds metres and the CASE yields miles per hour, length / speed is metres
        ' per mph. Dividing by 1609.344 turns that into hours, and multiplying by 60 gives
        ' minutes. For example, 1609.344 m at 60 gives 1609.344 / 60 * 60 / 1609.344 = 1 minute.
        sb.Append(" END ) * ( 60 / 1609.344)")

        ' This checks the stored flag count and that at least one WHEN clause was appended above.
        ' Flag names the blocks do not recognise, such as an empty name, add no WHEN clause. With
        ' no clause the user sees a warning and the caller gets an empty string back, not an
        ' expression.
        If _categoryCount > 0 AndAlso sb.ToString().Contains(" WHEN ") Then
            expr = sb.ToString
        Else
            ' On this path the caller gets "" instead of an expression, so it must treat an empty
            ' result as no expression.
            Dim tm As TopMostMessageBox = New TopMostMessageBox("No routing categories selected", MessageBoxButtons.OK, MessageBoxIcon.Warning, "Routing Expression")
            tm.show()

        End If

        Return expr
    End Function

    ' Named Expressions

    Sub SaveNamedExpression(Name As String)
        ' Rebuilds a named snapshot of the active scheme and stores the whole list again. It
        ' parses the stored configurations, drops the first entry with the same name and appends a
        ' new entry built from the ticked flags. It then serialises the list back to the same key.
        ' Saving under an existing name therefore replaces that entry and moves it to the end.
        Dim _expr As SavedExpressions = Nothing
        Dim val As String = _sis.GetProfileStr("RoutingTools::OpenRoads::SavedSpeedConfigurations$", "")
        _expr = New SavedExpressions(val)

        ' Leaving the loop right after Remove stops enumeration over the changed collection; only
        ' the first entry with the name is removed.
        For Each e As Expression In _expr.Expressions
            If e.Name = Name Then
                _expr.Expressions.Remove(e)
                Exit For
            End If
        Next

        ' Only ticked categories are saved, each as its flag key with the current speed text.
        ' Unticked speeds are not kept, so a later recall leaves them at whatever values are then
        ' in memory.
        Dim _exp As Expression = New Expression()
        _exp.Name = Name
        _exp.Scheme = _Scheme

        Select Case _Scheme
            Case "RoadClassificationValue"
                If _RoadClassificationFlags.Contains("Unclassified") Then
                    _exp.Flags.Add(New FlagAndSpeed("Unclassified", _RoadClassification_Unclassified))
                End If
                If _RoadClassificationFlags.Contains("BRoad") Then
                    _exp.Flags.Add(New FlagAndSpeed("BRoad", _RoadClassification_BRoad))
                End If
                If _RoadClassificationFlags.Contains("ARoad") Then
                    _exp.Flags.Add(New FlagAndSpeed("ARoad", _RoadClassification_ARoad))
                End If
                If _RoadClassificationFlags.Contains("Motorway") Then
                    _exp.Flags.Add(New FlagAndSpeed("Motorway", _RoadClassification_Motorway))
                End If
                If _RoadClassificationFlags.Contains("ClassifiedUnnumbered") Then
                    _exp.Flags.Add(New FlagAndSpeed("ClassifiedUnnumbered", _RoadClassification_ClassifiedUnnumbered))
                End If
                If _RoadClassificationFlags.Contains("NotClassified") Then
                    _exp.Flags.Add(New FlagAndSpeed("NotClassified", _RoadClassification_NotClassified))
                End If
                If _RoadClassificationFlags.Contains("Unknown") Then
                    _exp.Flags.Add(New FlagAndSpeed("Unknown", _RoadClassification_Unknown))
                End If

            Case "RoadFunctionValue"

                If _RoadFunctionFlags.Contains("LocalRoad") Then
                    _exp.Flags.Add(New FlagAndSpeed("LocalRoad", _RoadFunction_LocalRoad))
                End If
                If _RoadFunctionFlags.Contains("MinorRoad") Then
                    _exp.Flags.Add(New FlagAndSpeed("MinorRoad", _RoadFunction_MinorRoad))
                End If
                If _RoadFunctionFlags.Contains("BRoad") Then
                    _exp.Flags.Add(New FlagAndSpeed("BRoad", _RoadFunction_BRoad))
                End If
                If _RoadFunctionFlags.Contains("ARoad") Then
                    _exp.Flags.Add(New FlagAndSpeed("ARoad", _RoadFunction_ARoad))
                End If
                If _RoadFunctionFlags.Contains("Motorway") Then
                    _exp.Flags.Add(New FlagAndSpeed("Motorway", _RoadFunction_Motorway))
                End If
                If _RoadFunctionFlags.Contains("LocalAccessRoad") Then
                    _exp.Flags.Add(New FlagAndSpeed("LocalAccessRoad", _RoadFunction_LocalAccessRoad))
                End If
                If _RoadFunctionFlags.Contains("RestrictedLocalAccessRoad") Then
                    _exp.Flags.Add(New FlagAndSpeed("RestrictedLocalAccessRoad", _RoadFunction_RestrictedLocalAccessRoad))
                End If
                If _RoadFunctionFlags.Contains("SecondaryAccessRoad") Then
                    _exp.Flags.Add(New FlagAndSpeed("SecondaryAccessRoad", _RoadFunction_SecondaryAccessRoad))
                End If

            Case "FormOfWayValue"
                If _FormOfWayFlags.Contains("SingleCarriageway") Then
                    _exp.Flags.Add(New FlagAndSpeed("SingleCarriageway", _FormOfWay_SingleCarriageway))
                End If
                If _FormOfWayFlags.Contains("DualCarriageway") Then
                    _exp.Flags.Add(New FlagAndSpeed("DualCarriageway", _FormOfWay_DualCarriageway))
                End If
                If _FormOfWayFlags.Contains("SlipRoad") Then
                    _exp.Flags.Add(New FlagAndSpeed("SlipRoad", _FormOfWay_SlipRoad))
                End If
                If _FormOfWayFlags.Contains("Roundabout") Then
                    _exp.Flags.Add(New FlagAndSpeed("Roundabout", _FormOfWay_Roundabout))
                End If
                If _FormOfWayFlags.Contains("GuidedBusway") Then
                    _exp.Flags.Add(New FlagAndSpeed("GuidedBusway", _FormOfWay_GuidedBusway))
                End If
                If _FormOfWayFlags.Contains("SharedUseCarriageway") Then
                    _exp.Flags.Add(New FlagAndSpeed("SharedUseCarriageway", _FormOfWay_SharedUseCarriageway))
                End If

            ' An unknown scheme throws before anything is written. The stored list stays as it
            ' was, even though the matching entry was already dropped from the parsed copy.
            Case Else
                Throw New Exception(String.Format("Routing scheme '{0}' not recognised", Scheme))
        End Select

        _expr.Expressions.Add(_exp)

        ' Serialise this
        Dim s As String = _expr.Serialise()

        ' Store this is Options
        _sis.SetProfileStr("RoutingTools::OpenRoads::SavedSpeedConfigurations$", s)
    End Sub

    ''' <summary>
    ''' Refills the combo box with the saved configuration names in stored order. It parses the
    ''' profile string afresh on each call and clears the old items first.
    ''' </summary>
    Sub UpdateSpeedComboList(cb As ComboBox)
        cb.Items.Clear()

        Dim lo As String = _sis.GetProfileStr("RoutingTools::OpenRoads::SavedSpeedConfigurations$", "")
        Dim _expr As SavedExpressions = New SavedExpressions(lo)

        For Each e As Expression In _expr.Expressions
            cb.Items.Add(e.Name)
        Next
    End Sub



    ''' <summary>
    ''' Applies a saved configuration to memory. The entry's scheme becomes active, and its flag
    ''' list is replaced by the saved keys in saved order. Each recognised key also sets its speed,
    ''' while speeds of categories not in the entry keep their current values. The other two schemes
    ''' are untouched, nothing is written to the profile and SchemeSpeeds is not rebuilt.
    ''' </summary>
    Sub RecallSpeedsFromSavedConfig(ConfigName As Object)
        Dim val As String = _sis.GetProfileStr("RoutingTools::OpenRoads::SavedSpeedConfigurations$", "")
        Dim savedExpressions As SavedExpressions = New SavedExpressions(val)

        For Each expr As Expression In savedExpressions.Expressions
            ' ConfigName is an Object, so this = is a late-bound comparison. The loop does not
            ' stop on a match: if several entries share a name, each is applied in turn and the
            ' last wins. No match leaves everything unchanged.
            If expr.Name = ConfigName Then
                _Scheme = expr.Scheme
                ' An entry whose scheme is none of the three still replaces _Scheme, but no flags
                ' or speeds change.
                Select Case _Scheme

                    Case "RoadClassificationValue"
                        _RoadClassificationFlags.Clear()

                        For Each flagAndSpeed As FlagAndSpeed In expr.Flags
                            ' Every saved key is re-ticked, even one matching no category below.
                            ' Such a key counts toward _categoryCount later but adds no WHEN
                            ' clause.
                            _RoadClassificationFlags.Add(CStr(flagAndSpeed.Flag))
                            If flagAndSpeed.Flag = "Unclassified" Then
                                _RoadClassification_Unclassified = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "BRoad" Then
                                _RoadClassification_BRoad = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "ARoad" Then
                                _RoadClassification_ARoad = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "Motorway" Then
                                _RoadClassification_Motorway = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "ClassifiedUnnumbered" Then
                                _RoadClassification_ClassifiedUnnumbered = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "NotClassified" Then
                                _RoadClassification_NotClassified = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "Unknown" Then
                                _RoadClassification_Unknown = flagAndSpeed.Speed
                            End If
                        Next
                    Case "RoadFunctionValue"
                        _RoadFunctionFlags.Clear()

                        For Each flagAndSpeed As FlagAndSpeed In expr.Flags
                            _RoadFunctionFlags.Add(CStr(flagAndSpeed.Flag))

                            If flagAndSpeed.Flag = "LocalRoad" Then
                                _RoadFunction_LocalRoad = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "MinorRoad" Then
                                _RoadFunction_MinorRoad = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "BRoad" Then
                                _RoadFunction_BRoad = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "ARoad" Then
                                _RoadFunction_ARoad = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "Motorway" Then
                                _RoadFunction_Motorway = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "LocalAccessRoad" Then
                                _RoadFunction_LocalAccessRoad = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "RestrictedLocalAccessRoad" Then
                                _RoadFunction_RestrictedLocalAccessRoad = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "SecondaryAccessRoad" Then
                                _RoadFunction_SecondaryAccessRoad = flagAndSpeed.Speed
                            End If
                        Next
                    Case "FormOfWayValue"
                        _FormOfWayFlags.Clear()

                        For Each flagAndSpeed As FlagAndSpeed In expr.Flags
                            _FormOfWayFlags.Add(CStr(flagAndSpeed.Flag))

                            If flagAndSpeed.Flag = "SingleCarriageway" Then
                                _FormOfWay_SingleCarriageway = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "DualCarriageway" Then
                                _FormOfWay_DualCarriageway = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "SlipRoad" Then
                                _FormOfWay_SlipRoad = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "Roundabout" Then
                                _FormOfWay_Roundabout = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "GuidedBusway" Then
                                _FormOfWay_GuidedBusway = flagAndSpeed.Speed
                            End If
                            If flagAndSpeed.Flag = "SharedUseCarriageway" Then
                                _FormOfWay_SharedUseCarriageway = flagAndSpeed.Speed
                            End If
                        Next
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Parses the stored configurations, drops the first entry with the given name and writes the
    ''' rest back under the same key. A name with no match still rewrites the list, serialised from
    ''' the parsed copy.
    ''' </summary>
    Sub DeleteNamedExpression(Name As String)
        Dim val As String = _sis.GetProfileStr("RoutingTools::OpenRoads::SavedSpeedConfigurations$", "")
        Dim expr As SavedExpressions = New SavedExpressions(val)

        For Each e As Expression In expr.Expressions
            If e.Name = Name Then
                expr.Expressions.Remove(e)
                Exit For
            End If
        Next

        Dim _val As String = expr.Serialise()

        ' Store this is Options
        _sis.SetProfileStr("RoutingTools::OpenRoads::SavedSpeedConfigurations$", _val)
    End Sub

End Class
