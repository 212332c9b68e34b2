''' <summary>
''' Plain result record for one point worked out on an alignment: x, y, z coordinates, a station,
''' two slopes and an error text. Each value sits in a private field, and the setters do no
''' checking.
''' </summary>
Friend Class GeometryAnalysisResults
    Private m_x As Double
    Private m_y As Double
    Private m_z As Double
    Private mSta As Double
    Private mSlope As Double
    Private mXslope As Double
    Private mError As String


    Public Property x() As Double
        Get
            Return m_x
        End Get
        Set(value As Double)
            m_x = value
        End Set

    End Property

    Public Property y() As Double
        Get
            Return m_y
        End Get
        Set(value As Double)
            m_y = value
        End Set

    End Property

    Public Property z() As Double
        Get
            Return m_z
        End Get
        Set(value As Double)
            m_z = value
        End Set
    End Property

    Public Property Sta() As Double
        Get
            Return mSta
        End Get
        Set(value As Double)
            mSta = value
        End Set
    End Property

    ''' <summary>
    ''' Slope and Xslope are independent stored values; neither is derived from the coordinates in
    ''' this class.
    ''' </summary>
    Public Property Slope As Double
        Get
            Return mSlope
        End Get
        Set(value As Double)
            mSlope = value
        End Set
    End Property

    Public Property Xslope As Double
        Get
            Return mXslope
        End Get
        Set(value As Double)
            mXslope = value
        End Set
    End Property

    ''' <summary>
    ''' Err holds error text as a String and is Nothing until assigned.
    ''' </summary>
    Public Property Err As String
        Get
            Return mError
        End Get
        Set(value As String)
            mError = value
        End Set
    End Property
End Class
