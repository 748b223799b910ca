Namespace GoogleAPI
Public Class GEOStep
    Private _mstart_location As GEOLocation
    ''' <summary>
    ''' mstart_location and start_location read and write the same backing field, so setting either
    ''' one changes both; the GEOLocation reference is shared, not copied.
    ''' </summary>
    Public Property mstart_location As GEOLocation
        Get
            Return Me._mstart_location
        End Get
        Set(ByVal value As GEOLocation)
            Me._mstart_location = value
        End Set
    End Property
    Public Property start_location As GEOLocation
        Get
            Return mstart_location
        End Get
        Set(ByVal value As GEOLocation)
            mstart_location = value
        End Set
    End Property
    Private _mend_location As GEOLocation
    Public Property mend_location As GEOLocation
        Get
            Return Me._mend_location
        End Get
        Set(ByVal value As GEOLocation)
            Me._mend_location = value
        End Set
    End Property
    ''' <summary>
    ''' end_location forwards to mend_location, so both names expose _mend_location and either one
    ''' may be used to set or read the end point.
    ''' </summary>
    Public Property end_location As GEOLocation
        Get
            Return mend_location
        End Get
        Set(ByVal value As GEOLocation)
            mend_location = value
        End Set
    End Property
End Class
End Namespace
