''' <summary>
''' Plain container for ten values: each public property reads and writes its own private field with
''' no validation, rounding or computation, so a caller gets back exactly what it stored. No setter
''' checks or updates any other property, so any relation between MuMax and Mu1, Mu2 and Mu, or
''' between XMax and X1 and X2, must be kept by whatever code fills the object.
''' </summary>
Public Class BarCapacitySegment

    ''' <summary>
    ''' Each Double field starts at 0 until its property is set, so an unset value reads the same as
    ''' a stored zero.
    ''' </summary>
    Private mAst As Double
    Private mX1 As Double
    Private mX2 As Double
    Private mPhiMn As Double
    Private mMu1 As Double
    Private mMu2 As Double
    Private mMu As Double
    Private mMuMax As Double
    Private mXMax As Double
    ''' <summary>
    ''' Starts as Nothing rather than an empty string until BarList is assigned.
    ''' </summary>
    Private mBarList As String

    Public Property Ast As Double
        Get
            Return mAst
        End Get
        Set(value As Double)
            mAst = value
        End Set
    End Property
    Public Property X1 As Double
        Get
            Return mX1
        End Get
        Set(value As Double)
            mX1 = value
        End Set
    End Property
    Public Property X2 As Double
        Get
            Return mX2
        End Get
        Set(value As Double)
            mX2 = value
        End Set
    End Property
    Public Property PhiMn As Double
        Get
            Return mPhiMn
        End Get
        Set(value As Double)
            mPhiMn = value
        End Set
    End Property
    Public Property BarList As String
        Get
            Return mBarList
        End Get
        Set(value As String)
            mBarList = value
        End Set
    End Property
    Public Property Mu1 As Double
        Get
            Return mMu1
        End Get
        Set(value As Double)
            mMu1 = value
        End Set
    End Property
    Public Property Mu2 As Double
        Get
            Return mMu2
        End Get
        Set(value As Double)
            mMu2 = value
        End Set
    End Property
    Public Property Mu As Double
        Get
            Return mMu
        End Get
        Set(value As Double)
            mMu = value
        End Set
    End Property
    Public Property MuMax As Double
        Get
            Return mMuMax
        End Get
        Set(value As Double)
            mMuMax = value
        End Set
    End Property
    Public Property XMax As Double
        Get
            Return mXMax
        End Get
        Set(value As Double)
            mXMax = value
        End Set
    End Property
End Class
