''' <summary>
''' Fits the single polynomial of degree n-1 through all n points. Values outside the data range are
''' extrapolated by that same polynomial.
''' </summary>
Public Class NewtonPolynomialClass
    '-----------------------------------------------------------
    'This class is a programming implementation of the Newton’s 
    'polynomial for interpolation. This algorithm can be 
    'uesd to find a polynomial that passes exactly through any 
    'given number of data points.
    'It can also be used to fit a polynomial to a set of given 
    'data points and then estimate the value of the ordinate for
    'any given value of the abscissa.
    'A polynomial is smooth in its domain of definition. Therefore,
    'it also has meaningful derivatives at points in its domain of 
    'definition. As the result, when we fit a polynomial to any 
    'given data set in any given order, its slope at any arbitrary
    'point will be defined. In this class, the slope at any given
    'point is estimated by numerical differentiation.
    '-----------------------------------------------------------
    'Note:
    'This class takes two List(Of Double) arguments as the two input
    'data sets for abscissa and ordinate of given data points.
    '
    'Here is a 4 point XYData input as List objects:
    '   ' Dim XValues As New List(Of Double)
    '   ' Dim YValues As New List(Of Double)
    '   '
    '   ' XValues.Add(1.1045) : YValues.Add(2.5)
    '   ' XValues.Add(1.1235) : YValues.Add(2.2635)
    '   ' XValues.Add(1.2568) : YValues.Add(2.3215)
    '   ' XValues.Add(1.3022) : YValues.Add(2.4545)
    '-----------------------------------------------------------

#Region "   Local variable declaration "

    'Class object declarations
    Dim mIntrpltdValue As Double
    Dim mxValues As New List(Of Double)
    Dim myValues As New List(Of Double)
    Dim mPolyCoeffs As New List(Of Double)

#End Region

#Region "   Class Instantiation Method"

    ''' <summary>
    ''' Both lists are only read. The ordinate list must have at least as many items as the abscissa
    ''' list; extra ordinates are ignored. Abscissas must be distinct: a repeated value makes a
    ''' divided-difference denominator zero, giving Infinity or NaN rather than an exception.
    ''' </summary>
    Public Sub New(ByVal AbscissaValues As List(Of Double), _
                   ByVal OrdinateValues As List(Of Double))
        '-----------------------------------------------------------
        'This is Class Instatiation Method and it takes two lists
        'as the input values of X (Abscissa values) and Y (Ordinate
        'values) of given data points and then computes Newton 
        'polynomial coefficients, to be used by subsequent methods
        'inside this class.
        '-----------------------------------------------------------
        Dim j As Integer, i As Integer, n As Integer
        Dim xValues As New List(Of Double)
        Dim yValues As New List(Of Double)
        'Following assignments just look at the local variables...
        'just for more clearness...
        xValues = AbscissaValues
        yValues = OrdinateValues
        '
        'Adding Zero values to the begining of all lists, so the 
        'given data points are stored from index 1 on and the 0th
        'location is ignored.
        mxValues.Add(0) : myValues.Add(0) : mPolyCoeffs.Add(0)
        '
        'Count the given data points
        n = xValues.Count()
        'Read and save the input data points
        For i = 0 To n - 1
            'xy pairs for known points (Input to this code)
            mPolyCoeffs.Add(yValues(i))
            mxValues.Add(xValues(i))
            myValues.Add(yValues(i))
        Next
        ' n is the number of data points; index 0 is the placeholder.
        n = mPolyCoeffs.Count() - 1
        'Compute the finite (divided) differences, which are the
        'Newton polynomial coefficients.
        For j = 1 To n - 1
            ' i runs downward so mPolyCoeffs(i - 1) still holds the previous order's difference
            ' when mPolyCoeffs(i) is updated. For (1,2), (2,4), (4,10) the list goes [0,2,4,10],
            ' then [0,2,2,3], then [0,2,2,1/3], giving p(x) = 2 + 2(x-1) + (x-1)(x-2)/3.
            For i = n To j + 1 Step -1
                mPolyCoeffs(i) = (mPolyCoeffs(i) - mPolyCoeffs(i - 1)) / (mxValues(i) - mxValues(i - j))
            Next
        Next
    End Sub

#End Region

#Region "   Interpolated Value Method"

    'This method takes the value of the independent variable(x) and 
    'polynomial coefficients which were computed in the Instantiation 
    'method of this class and returns the value of the dependent 
    'variable(y).

    Public Function IntrpltdOrdinate(ByVal Abscissa As Double) As Object
        Dim i As Integer, t As Double, u As Integer
        t = Abscissa
        u = mPolyCoeffs.Count() - 1
        mIntrpltdValue = mPolyCoeffs(u)
        ' This is the Horner form, run from the highest coefficient down to index 1. For the
        ' example above at x = 4: 1/3*2+2 = 8/3, then 8/3*3+2 = 10. With no data points the result
        ' is always 0.
        For i = u - 1 To 1 Step -1
            'The 0th elements are ignored, so the data is just defined
            'after the 0th point.
            mIntrpltdValue = mIntrpltdValue * (t - mxValues(i)) + mPolyCoeffs(i)
        Next
        Return mIntrpltdValue
    End Function

#End Region

#Region "   Interpolated Slope Method"

    'This method takes the value of the independent variable(x), 
    'the step "h" and the polynomial coefficients which were computed
    'in the Instantiation method of this class and returns the slope
    'of the ordinate at location of the independent variable(x).

    Public Function IntrpltdSlope(ByVal Abscissa As Double, ByVal h As Double) As Double
        Dim dYdx As Double, x0 As Double, x1 As Double, x2 As Double, n As Integer
        n = mxValues.Count()
        ' The sign of the caller's h is ignored. h = 0 makes all three samples equal and the final
        ' division 0/0, giving NaN.
        h = Math.Abs(h)
        ' The three-point formula has error of order h squared. Within 2h of the last data point,
        ' the slope is taken at that point itself, not at Abscissa, sampling back toward the data.
        If Math.Abs(Abscissa - mxValues(n - 1)) <= 2 * h Then
            'if x is almost end_point check the order of points (,) and 
            'shift by backward difference... if needed...
            If mxValues(n - 2) > mxValues(n - 1) Then h = h * -1
            x0 = mxValues(n - 1)
            ' With increasing abscissas and h = 0.1, this samples xn, xn - 0.1 and xn - 0.2, then
            ' divides by -0.2 after the sign flip.
            x1 = mxValues(n - 1) - h
            x2 = mxValues(n - 1) - 2 * h
            'd[x0]/dx = (-3.f(x0)+ 4.f(x1)- f(x2)) / (2.h)
            h = h * -1
        ElseIf Math.Abs(Abscissa - mxValues(1)) <= 2 * h Then
            'if x is almost start_point, check the order of given data 
            'points and shift by forward difference... if needed...
            If mxValues(1) > mxValues(2) Then h = h * -1
            x0 = mxValues(1)
            x1 = mxValues(1) + h
            x2 = mxValues(1) + 2 * h
            'd[x0]/dx = (-3.f(x0)+ 4.f(x1) - f(x2))/(2.h)
        Else
            ' Elsewhere the forward three-point formula is used at Abscissa itself, sampling up to
            ' Abscissa + 2h.
            x0 = Abscissa : x1 = Abscissa + h : x2 = Abscissa + 2 * h
            'If your x is not in the immidiate vicinety of end or start 
            'point then the forward difference from x0 is used.
            '-------------------------------------------------
            'Other difference formulas for reference:
            'd[x0]/dx = (f1-f0)/h  'forward difference
            'd[x0]/dx = (f0-f-1)/h 'backward
            'd[x0]/dx = (f1-f-1)/2.h'centered
            'd[x0]/dx = (-1.f-2 + 4.f-1 - 3.f0)/2.h 'backward
            'd[x0]/dx = (3.f0 - 4.f1 + 1.f2)/2.h 'forward
        End If
        dYdx = -3 * IntrpltdOrdinate(x0)
        dYdx = dYdx + 4 * IntrpltdOrdinate(x1)
        dYdx = dYdx - IntrpltdOrdinate(x2)
        dYdx = dYdx / (2 * h)
        Return dYdx
    End Function

#End Region

End Class
