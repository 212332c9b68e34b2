''' <summary>
''' Defines the curve types that the alignment check assigns to each PI from its Radius and
''' SpiralLth. It also defines ErrorReportClass, a holder of independent Boolean error flags plus a
''' HasError flag.
''' </summary>
Public Class CurveTypeEnum
    Enum CurveType
        Circular
        Spiral
        None

    End Enum
End Class
''' <summary>
''' HasError is stored separately, so setting any of the other three flags leaves it unchanged and
''' it must be set on its own. All flags start False.
''' </summary>
Public Class ErrorReportClass
    Private mStaNotOnAlign As Boolean
    Private mTangentLthViolation As Boolean
    Private mProjectPtNotOnAlign As Boolean
    Private mHasError As Boolean

    Public Property StaNotOnAlign As Boolean
        Get
            Return mStaNotOnAlign
        End Get
        Set(value As Boolean)
            mStaNotOnAlign = value
        End Set
    End Property
    Public Property TangentLthViolation As Boolean
        Get
            Return mTangentLthViolation
        End Get
        Set(value As Boolean)
            mTangentLthViolation = value
        End Set
    End Property
    Public Property ProjectPtNotOnAlign As Boolean
        Get
            Return mProjectPtNotOnAlign
        End Get
        Set(value As Boolean)
            mProjectPtNotOnAlign = value
        End Set
    End Property
    Public Property HasError As Boolean
        Get
            Return mHasError
        End Get
        Set(value As Boolean)
            mHasError = value
        End Set
    End Property
End Class
