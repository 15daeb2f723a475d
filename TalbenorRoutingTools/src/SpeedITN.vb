' Stores a travel speed for each ITN road and path type and turns the enabled ones into a cost
' expression for routing. ReadSpeedsFromOptionsDatabase fills the speed fields and the usage-flag
' string from the desktop profile. It also builds SchemeSpeeds, a two-column table covering the
' nine road types. GenerateRoutingExpression then reads the flag letters and writes one CASE
' branch per enabled type, using the stored speed text as the divisor for segment length. Until
' the method runs or ItnUsageFlags is set, the flags are empty, so the generated expression is an
' empty string.
Imports System.IO
Imports Talbenor.SIS.GisLink.Library
Imports System.Text
Imports AeroWizard
Imports System.Data.SQLite
Imports System.Web.Script.Serialization
Imports Talbenor.Windows.Controls

Public Class SpeedITN
    ''' <summary>
    ''' Desktop session that supplies the profile lookups; the constructor sets it and
    ''' ReadSpeedsFromOptionsDatabase dereferences it.
    ''' </summary>
    Dim _sis As Desktop = Nothing

    ''' <summary>
    ''' Speeds are kept as text, not numbers, because GenerateRoutingExpression copies them verbatim
    ''' into the expression. Each value must therefore already be a literal the expression can
    ''' parse, such as "1.4". All of them stay Nothing until loaded or assigned.
    ''' </summary>
    Dim _MotorwaySpeed As String = Nothing
    Dim _AlleySpeed As String = Nothing
    Dim _ARoadSpeed As String = Nothing
    Dim _BRoadSpeed As String = Nothing
    Dim _LocalStreetSpeed As String = Nothing
    Dim _FerrySpeed As String = Nothing
    Dim _MinorRoadSpeed As String = Nothing
    Dim _OtherRoadSpeed As String = Nothing
    Dim _PedestrianisedStreetSpeed As String = Nothing
    Dim _PrivateRoadPubliclyAccessibleSpeed As String = Nothing
    Dim _PrivateRoadRestrictedAccessSpeed As String = Nothing
    Dim _FootPathSpeed As String = Nothing
    Dim _BridlewaySpeed As String = Nothing
    Dim _CanalPathSpeed As String = Nothing
    Dim _CyclePathSpeed As String = Nothing
    Dim _FootBridgeSpeed As String = Nothing
    Dim _GateSpeed As String = Nothing
    Dim _PedestrianCrossingSpeed As String = Nothing
    Dim _PedestrianSpeed As String = Nothing
    Dim _SharedUseSpeed As String = Nothing
    Dim _StepSpeed As String = Nothing
    Dim _SubwaySpeed As String = Nothing
    ''' <summary>
    ''' Enabled-type letters, one per descriptive term, matched case-sensitively. The empty starting
    ''' value enables nothing.
    ''' </summary>
    Dim _itnUsageFlags As String = ""
    ''' <summary>
    ''' The nine letters M, A, B, m, L, S, a, P, p enable exactly the nine road types that
    ''' ReadSpeedsFromOptionsDatabase puts into SchemeSpeeds. No footpath or ferry letters are
    ''' included.
    ''' </summary>
    Dim _itnUsageFlagsDefault As String = "MABmLSaPp"

    ''' <summary>
    ''' Replaced with a new table on every call to ReadSpeedsFromOptionsDatabase; it stays Nothing
    ''' until that first call.
    ''' </summary>
    Public SchemeSpeeds As DataTable = Nothing
    ''' <summary>
    ''' Only stores the session; no profile values are read here, so callers must load or assign
    ''' speeds before generating an expression.
    ''' </summary>
    Public Sub New(Sis As Desktop)
        _sis = Sis
    End Sub

    Public Property MotorwaySpeed() As String
        Get
            Return (_MotorwaySpeed)
        End Get
        Set
            _MotorwaySpeed = Value
        End Set
    End Property
    Public Property AlleySpeed() As String
        Get
            Return (_AlleySpeed)
        End Get
        Set
            _AlleySpeed = Value
        End Set
    End Property
    Public Property ARoadSpeed() As String
        Get
            Return (_ARoadSpeed)
        End Get
        Set
            _ARoadSpeed = Value
        End Set
    End Property
    Public Property BRoadSpeed() As String
        Get
            Return (_BRoadSpeed)
        End Get
        Set
            _BRoadSpeed = Value
        End Set
    End Property
    Public Property LocalStreetSpeed() As String
        Get
            Return (_LocalStreetSpeed)
        End Get
        Set
            _LocalStreetSpeed = Value
        End Set
    End Property
    Public Property FerrySpeed() As String
        Get
            Return (_FerrySpeed)
        End Get
        Set
            _FerrySpeed = Value
        End Set
    End Property
    Public Property MinorRoadSpeed() As String
        Get
            Return (_MinorRoadSpeed)
        End Get
        Set
            _MinorRoadSpeed = Value
        End Set
    End Property
    Public Property OtherRoadSpeed() As String
        Get
            Return (_OtherRoadSpeed)
        End Get
        Set
            _OtherRoadSpeed = Value
        End Set
    End Property
    Public Property PedestrianisedStreetSpeed() As String
        Get
            Return (_PedestrianisedStreetSpeed)
        End Get
        Set
            _PedestrianisedStreetSpeed = Value
        End Set
    End Property
    Public Property PrivateRoadPubliclyAccessibleSpeed() As String
        Get
            Return (_PrivateRoadPubliclyAccessibleSpeed)
        End Get
        Set
            _PrivateRoadPubliclyAccessibleSpeed = Value
        End Set
    End Property
    Public Property PrivateRoadRestrictedAccessSpeed() As String
        Get
            Return (_PrivateRoadRestrictedAccessSpeed)
        End Get
        Set
            _PrivateRoadRestrictedAccessSpeed = Value
        End Set
    End Property
    Public Property FootPathSpeed() As String
        Get
            Return (_FootPathSpeed)
        End Get
        Set
            _FootPathSpeed = Value
        End Set
    End Property
    Public Property BridlewaySpeed() As String
        Get
            Return (_BridlewaySpeed)
        End Get
        Set
            _BridlewaySpeed = Value
        End Set
    End Property
    Public Property CanalPathSpeed() As String
        Get
            Return (_CanalPathSpeed)
        End Get
        Set
            _CanalPathSpeed = Value
        End Set
    End Property
    Public Property CyclePathSpeed() As String
        Get
            Return (_CyclePathSpeed)
        End Get
        Set
            _CyclePathSpeed = Value
        End Set
    End Property
    Public Property FootBridgeSpeed() As String
        Get
            Return (_FootBridgeSpeed)
        End Get
        Set
            _FootBridgeSpeed = Value
        End Set
    End Property
    Public Property GateSpeed() As String
        Get
            Return (_GateSpeed)
        End Get
        Set
            _GateSpeed = Value
        End Set
    End Property
    Public Property PedestrianCrossingSpeed() As String
        Get
            Return (_PedestrianCrossingSpeed)
        End Get
        Set
            _PedestrianCrossingSpeed = Value
        End Set
    End Property
    Public Property PedestrianSpeed() As String
        Get
            Return (_PedestrianSpeed)
        End Get
        Set
            _PedestrianSpeed = Value
        End Set
    End Property
    Public Property SharedUseSpeed() As String
        Get
            Return (_SharedUseSpeed)
        End Get
        Set
            _SharedUseSpeed = Value
        End Set
    End Property
    Public Property StepSpeed() As String
        Get
            Return (_StepSpeed)
        End Get
        Set
            _StepSpeed = Value
        End Set
    End Property
    Public Property SubwaySpeed() As String
        Get
            Return (_SubwaySpeed)
        End Get
        Set
            _SubwaySpeed = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this replaces the loaded flags outright. GenerateRoutingExpression reads it on each
    ''' call, so changes take effect the next time an expression is built.
    ''' </summary>
    Public Property ItnUsageFlags() As String
        Get
            Return (_itnUsageFlags)
        End Get
        Set
            _itnUsageFlags = Value
        End Set
    End Property
    Public ReadOnly Property ItnUsageFlagsDefault() As String
        Get
            Return (_itnUsageFlagsDefault)
        End Get
    End Property

    ''' <summary>
    ''' Each speed is read from the profile by its key, with a literal fallback: 60 for motorway, 50
    ''' for A road, 1.4 for the path-like types. The flags fall back to ItnUsageFlagsDefault.
    ''' Calling the method again overwrites every field, discarding any values set through the
    ''' properties.
    ''' </summary>
    Public Sub ReadSpeedsFromOptionsDatabase()

        _MotorwaySpeed = _sis.GetProfileStr("RoutingTools::Speed_Motorway$", "60")
        _AlleySpeed = _sis.GetProfileStr("RoutingTools::Speed_Alley$", "5")
        _ARoadSpeed = _sis.GetProfileStr("RoutingTools::Speed_ARoad$", "50")
        _BRoadSpeed = _sis.GetProfileStr("RoutingTools::Speed_BRoad$", "25")
        _LocalStreetSpeed = _sis.GetProfileStr("RoutingTools::Speed_LocalStreet$", "20")
        _FerrySpeed = _sis.GetProfileStr("RoutingTools::Speed_Ferry$", "2")
        _MinorRoadSpeed = _sis.GetProfileStr("RoutingTools::Speed_MinorRoad$", "20")
        _OtherRoadSpeed = _sis.GetProfileStr("RoutingTools::Speed_OtherRoad$", "20")
        _PedestrianisedStreetSpeed = _sis.GetProfileStr("RoutingTools::Speed_PedestrianisedStreet$", "5")
        _PrivateRoadPubliclyAccessibleSpeed = _sis.GetProfileStr("RoutingTools::Speed_PrivateRoadPubliclyAccessible$", "20")
        _PrivateRoadRestrictedAccessSpeed = _sis.GetProfileStr("RoutingTools::Speed_PrivateRoadRestrictedAccess$", "20")
        _FootPathSpeed = _sis.GetProfileStr("RoutingTools::Speed_Footpath$", "1.4")
        _BridlewaySpeed = _sis.GetProfileStr("RoutingTools::Speed_Bridleway$", "1.4")
        _CanalPathSpeed = _sis.GetProfileStr("RoutingTools::Speed_CanalPath$", "1.4")
        _CyclePathSpeed = _sis.GetProfileStr("RoutingTools::Speed_CyclePath$", "1.4")
        _FootBridgeSpeed = _sis.GetProfileStr("RoutingTools::Speed_FootBridge$", "1.4")
        _GateSpeed = _sis.GetProfileStr("RoutingTools::Speed_Gate$", "1.4")
        _PedestrianCrossingSpeed = _sis.GetProfileStr("RoutingTools::Speed_PedestrianCrossing$", "1.4")
        _PedestrianSpeed = _sis.GetProfileStr("RoutingTools::Speed_Pedestrian$", "1.4")
        _SharedUseSpeed = _sis.GetProfileStr("RoutingTools::Speed_SharedUse$", "1.4")
        _StepSpeed = _sis.GetProfileStr("RoutingTools::Speed_Step$", "1.4")
        _SubwaySpeed = _sis.GetProfileStr("RoutingTools::Speed_Subway$", "1.4")
        ' The flags share the same key prefix as the speeds, so they are saved and loaded
        ' alongside them.
        _itnUsageFlags = _sis.GetProfileStr("RoutingTools::Speed_UsageFlags$", _itnUsageFlagsDefault)



        ' A fresh table is built on each call, so any earlier reference held by a caller keeps the
        ' old rows.
        SchemeSpeeds = New DataTable()
        Dim c1 As New DataColumn("DescriptiveTerms", GetType(String))
        ' The speed column holds strings, the same text stored in the fields, so edits made
        ' through the table do not reach the fields by themselves.
        Dim c2 As New DataColumn("MPH", GetType(String))
        SchemeSpeeds.Columns.Add(c1)
        SchemeSpeeds.Columns.Add(c2)

        ' Only the nine road types get rows; ferry and the path-like types are loaded into fields
        ' but never appear in this table.
        SchemeSpeeds.Rows.Add("Motorway", _MotorwaySpeed)
        SchemeSpeeds.Rows.Add("A Road", _ARoadSpeed)
        SchemeSpeeds.Rows.Add("B Road", _BRoadSpeed)
        SchemeSpeeds.Rows.Add("Minor Road", _MinorRoadSpeed)
        SchemeSpeeds.Rows.Add("Local Street", _LocalStreetSpeed)
        SchemeSpeeds.Rows.Add("Pedestrianised Street", _PedestrianisedStreetSpeed)
        SchemeSpeeds.Rows.Add("Alley", _AlleySpeed)
        SchemeSpeeds.Rows.Add("Private Road Restricted Access", _PrivateRoadRestrictedAccessSpeed)
        SchemeSpeeds.Rows.Add("Private Road Publicly Accessible", _PrivateRoadPubliclyAccessibleSpeed)


    End Sub

    ''' <summary>
    ''' Builds "( _length# / CASE ... END ) * ( 60 / 1609.344)". There is one WHEN branch per
    ''' enabled flag letter, each matching DescriptiveTerms$ to its speed. As a worked case, with a
    ''' length of 1609.344 and a motorway speed of 60, the result is 1609.344 / 60 * 60 / 1609.344 =
    ''' 1. If the length is in metres and speeds are in miles per hour, the value is therefore
    ''' minutes.
    ''' </summary>
    Public Function GenerateRoutingExpression() As String

        Dim sbg As StringBuilder = New StringBuilder()
        ' Counts the branches written, so the method can tell afterwards whether the CASE has any
        ' WHEN at all.
        Dim count = 0
        ' The opening text is written before knowing whether any branch follows. It is cleared
        ' later if none does.
        sbg.Append("( _length# / CASE ")
        ' String.Contains is case-sensitive, so "m" (minor road) and "M" (motorway) are separate
        ' switches. A repeated letter still adds only one branch, and letters with no matching
        ' test are ignored.
        If (_itnUsageFlags.Contains("m")) Then
            ' Placeholder {1} puts a line break before each WHEN and {0} inserts the speed text
            ' unchanged. A speed left as Nothing therefore produces an empty THEN value.
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Minor Road' THEN {0}", MinorRoadSpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("L")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Local Street' THEN {0}", LocalStreetSpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("B")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='B Road' THEN {0}", BRoadSpeed, vbCrLf)
            count = count + 1
        End If


        If (_itnUsageFlags.Contains("A")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='A Road' THEN {0}", ARoadSpeed, vbCrLf)
            count = count + 1
        End If

        ' Branches are emitted in this fixed order, not in the order the letters appear in the
        ' flag string. As an example, the flags "Mm" still write Minor Road before Motorway.
        If (_itnUsageFlags.Contains("M")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Motorway' THEN {0}", MotorwaySpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("S")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Pedestrianised Street' THEN {0}", PedestrianisedStreetSpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("a")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Alley' THEN {0}", AlleySpeed, vbCrLf)
            count = count + 1
        End If

        ' Uppercase P and lowercase p select the restricted-access and publicly accessible private
        ' roads respectively. Here the terms are written with a hyphen, unlike the SchemeSpeeds
        ' row labels.
        If (_itnUsageFlags.Contains("P")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Private Road - Restricted Access' THEN {0}", PrivateRoadRestrictedAccessSpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("p")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Private Road - Publicly Accessible' THEN {0}", PrivateRoadPubliclyAccessibleSpeed, vbCrLf)
            count = count + 1
        End If

        ' F and the path-like letters below are absent from ItnUsageFlagsDefault, so these
        ' branches only appear when the flags are set or loaded to include them.
        If (_itnUsageFlags.Contains("F")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Ferry' THEN {0}", FerrySpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("U")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Footpath' THEN {0}", FootPathSpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("b")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Bridleway' THEN {0}", BridlewaySpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("c")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Canal Path' THEN {0}", CanalPathSpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("y")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Cycle Path' THEN {0}", CyclePathSpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("r")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Footbridge' THEN {0}", FootBridgeSpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("g")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Gate' THEN {0}", GateSpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("x")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Pedestrian Crossing' THEN {0}", PedestrianCrossingSpeed, vbCrLf)
            count = count + 1
        End If

        ' "d" selects the plain Pedestrian term, while "x" above selects Pedestrian Crossing and
        ' "S" selects Pedestrianised Street.
        If (_itnUsageFlags.Contains("d")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Pedestrian' THEN {0}", PedestrianSpeed, vbCrLf)
            count = count + 1
        End If


        If (_itnUsageFlags.Contains("s")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Shared Use' THEN {0}", SharedUseSpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("t")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Step' THEN {0}", StepSpeed, vbCrLf)
            count = count + 1
        End If

        If (_itnUsageFlags.Contains("w")) Then
            sbg.AppendFormat("{1} WHEN DescriptiveTerms$='Subway' THEN {0}", SubwaySpeed, vbCrLf)
            count = count + 1
        End If
        ' With no enabled type, the partial "( _length# / CASE " is discarded and an empty string
        ' is returned instead of an unterminated expression.
        If (count = 0) Then
            sbg.Clear()
        Else
            sbg.Append(vbCrLf)

            ' Closes the parenthesised division and scales it by 60 / 1609.344. For a length of
            ' 3218.688 at 30, that gives 3218.688 / 30 * 60 / 1609.344 = 4.
            sbg.Append(" END ) * ( 60 / 1609.344)")
        End If
        Dim expression As String = sbg.ToString()

        Return (expression)

    End Function

End Class
