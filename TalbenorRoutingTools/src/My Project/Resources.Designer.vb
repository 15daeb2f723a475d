Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Talbenor.Routing.Tools.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Settings() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Settings"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MeasureRoute() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MeasureRoute"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MultiPointRouting() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MultiPointRouting"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CreateIsochrones() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CreateIsochrones"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Directions() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Directions"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Itinerary() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Itinerary"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LinkPoints() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LinkPoints"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MatchPoints() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MatchPoints"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FindMyNearest() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FindMyNearest"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property AComSnapX() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AComSnapX"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cursor() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cursor"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property info() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("info"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property warning() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("warning"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
