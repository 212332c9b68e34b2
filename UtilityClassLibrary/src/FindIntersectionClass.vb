''' <summary>
''' Every method takes each figure as a point plus a direction vector. Each call builds a new
''' IntersectionResults, which also replaces the one held in mResults. Its ID is the integer value
''' of one of the nested enums below, so its meaning depends on which method produced it.
''' </summary>
Public Class FindIntersectionClass

#Region "   Class variable declaration"

    '----------------------------------------------------------
    'Intersection result class object
    '----------------------------------------------------------
    Private mResults As IntersectionResults

    '----------------------------------------------------------
    'Returnid Flags Enum Type... This is a nested Enum within 
    'the IntersectionResultsID Class... This complies with .Net
    '----------------------------------------------------------
    Private Shared mResultsID As New IntersectionResultsID

#End Region

#Region "   LineAndLine(OverLoad 1)"

    ''' <summary>
    ''' Solves P0 + s*d0 = P1 + t*d1 with 2D cross products. Both tolerance tests compare squared
    ''' quantities against products of squared lengths, so they do not depend on scale: doubling
    ''' every coordinate or every direction vector gives the same ID.
    ''' </summary>
    Public Function LineAndLine( _
        ByVal P0 As CoordsClass, _
        ByVal d0 As CoordsClass, _
        ByVal P1 As CoordsClass, _
        ByVal d1 As CoordsClass _
        ) As IntersectionResults
        '-----------------------------------------------------------
        'This method finds if any intersection exists between two 
        '(2D) lines. You have to give (at least) two lines as input. 
        'Each line is defined by two parameters: (1) any point on 
        'the line and (2) a direction vector parallel to the line. 
        'Therefore, you have to provide four input parameters:
        ' P0 - a point on first line (Easting,Northing)
        ' d0 - direction vector of first line (dx,dy)
        ' P1 - a point on second line (Easting,Northing)
        ' d1 - direction vector of second line (dx,dy)
        '
        'The inputs of this method must be of type CoordsClass.
        '
        'You could also refer to this method as Line & Line overload 1.
        '
        'The outputs of this method are:
        '   1. PI...an object of type CoordsClass = the location 
        '      of any detected intersection point... but obviously
        '      no intersection point exists if the lines are parallel
        '      i.e. id = 0. In this case, the returned "PI" output
        '      is meaningless (=0,0)
        '
        '   2. id...an object of type Integer (just an enumeration)
        '      = the flag which indicates the intersection condition.
        '      -- If id = 0, the lines are parallel and you will
        '      never find any intersection point.
        '      -- If id = 1, the lines are not parallel and a
        '      unique intersection point exists.
        '      -- If id = 2, the lines lie on each other such that
        '      they do not have only one but an infinite number of
        '      intersection points.
        '
        'Use:
        '   Dim b as DWGDesignClass
        '   Dim Results as FindIntersectionClass.IntersectionResults
        '   Results = b.FindIntersection.LineAndLine(P0,d0,P1,d1)
        '   Dim PI as CoordsClass = Results.PI
        '   Dim id as Integer = Results.ID
        '-----------------------------------------------------------
        Dim a As Double, _
            b As Double, _
            c As Double, _
            c2 As Double, _
            S As Double, _
            S2 As Double, _
            S3 As Double, _
            t As Double
        ' A fresh point is made on every call, so results from earlier calls never share it. It is
        ' left as constructed unless the lines cross.
        Dim PI As New CoordsClass
        '
        'Length of the segment connected by lines P0 and P1
        a = P1.x - P0.x
        ' (a, b) is the vector from P0 to P1.
        b = P1.y - P0.y
        'Denominator of solution equations for the lines
        c = d0.x * d1.y - d0.y * d1.x
        ' c is the cross product d0 x d1, equal to |d0||d1| times the sine of the angle between
        ' them, so c2/(S*S2) is that sine squared.
        c2 = c ^ 2
        'Squared Length of d0
        S = d0.x ^ 2 + d0.y ^ 2
        'Squared Length of d1
        S2 = d1.x ^ 2 + d1.y ^ 2
        'Check if lines P0 and P1 are parallel...... This is a 
        'dangerous check here...nevertheles a protection against 
        'very small c values is added.
        Dim IntID As Integer
        ' The lines count as not parallel when the sine squared exceeds 0.0001, that is |sin| >
        ' 0.01, about 0.57 degrees. Lines closer to parallel than that take the parallel branch
        ' even if they do meet. A zero d0 makes c2 and S*S2 both zero, fails both tests and yields
        ' SameLine.
        If c2 > 0.0001 * S * S2 Then
            '---Lines are NOT parallel you can perform intersection analysis. 
            't is the parameter of the line... Valid t values may range
            'form -Inf to Inf.
            t = (a * d0.y - b * d0.x) / c
            'PI is the coordinate of the found intersection point (PI value).
            PI.x = P1.x + t * d1.x
            ' t is measured along d1 from P1, in units of |d1|. Example: P0=(0,0), d0=(1,0),
            ' P1=(2,-1), d1=(0,1) give a=2, b=-1, c=1, t=1, PI=(2,0).
            PI.y = P1.y + t * d1.y
            '   Notes:
            'PI and t values are meaningful only if c is nonzero.
            IntID = mResultsID.LineAndLine.Intersect
        Else
            '---Lines are parallel. They could be the same or different.
            'In case of parallel, c2 and c goes to zero regardless of
            'h, a and b values. To find if the lines are the same or
            'different, the distance of one point from the other line
            'may be measured or and projection onto the lines can be 
            'made to see if lines have the same slope... Here a second
            'call to the c2 values is made based on only "a" and "b"
            'independent of "h".
            S3 = a ^ 2 + b ^ 2
            ' c is now the cross product of (a, b) with d0; its absolute value divided by |d0| is
            ' the distance of P1 from the first line.
            c = a * d0.y - b * d0.x
            c2 = c ^ 2
            ' The same 0.0001 ratio is applied, now to the angle between d0 and the direction from
            ' P0 to P1. If P1 equals P0, S3 and c are zero and the result is SameLine. Because the
            ' ratio is angular, the allowed gap grows with |P1 - P0|: at 1000 units apart, a gap
            ' of almost 10 units still counts as SameLine.
            If c2 > 0.0001 * S * S3 Then
                'Lines are parallel, and different... you have 
                'Zero intersection point.
                IntID = mResultsID.LineAndLine.Parallel
            Else
                'Lines lie on top of each other, so you have 
                'an infinite number of intersection points.
                IntID = mResultsID.LineAndLine.SameLine
            End If
        End If
        '
        'Here all variables of this function are set up for output.
        'Use:
        '   Dim b as DWGDesignClass
        '   Dim Results as FindIntersectionClass.IntersectionResults
        '   Results = b.FindIntersection.LineAndLine(P0,d0,P1,d1)
        '   Dim PI as CoordsClass = Results.PI
        '   Dim id as Integer = Results.ID
        '
        mResults = New IntersectionResults
        ' ID holds the enum's integer value, set by declaration order: Parallel = 0, Intersect =
        ' 1, SameLine = 2.
        mResults.PI = (PI)
        mResults.ID = (IntID)
        Return mResults
        '
    End Function


#End Region

#Region "   LineAndSegment(OverLoad 2)"

    ''' <summary>
    ''' Solves the same system as LineAndLine, but t is tested against the segment from P1 to P1 +
    ''' d1. The parallel tolerance is tighter here (eps).
    ''' </summary>
    Overloads Function LineAndSegment( _
        ByVal P0 As CoordsClass, _
        ByVal d0 As CoordsClass, _
        ByVal P1 As CoordsClass, _
        ByVal d1 As CoordsClass _
        ) As IntersectionResults
        '-----------------------------------------------------------
        'This method finds intersection between a line and a line 
        'segment... The proper ways that this method can be used
        'is to answer the question of does a given segment being 
        'intersected by a given line or not. For this method to
        'work, you provide a line and a line segment as the inputs 
        'and the intersection will be found or any problem will be
        'detected.
        '
        'This method expects TWO lines as inputs and automatically
        'converts the second line (because it is a segment) into
        'a line... you have to give (at least) two lines as inputs. 
        'Each line is defined by two parameters: (1) any point on 
        'the line and (2) a direction vector parallel to the line. 
        'Therefore, you have to provide the inputs as follows:
        ' P0 - a point on first line (Easting,Northing)
        ' d0 - direction vector of first line (dx,dy) 
        ' P1 - the startig point of second segment
        ' d1 - its direction vector from start to end point (dx,dy)
        '
        'The inputs of this method must be of type CoordsClass.
        '
        'You could also refer to this method as Line & Segment 
        'overload 2 (or Line & Line overload 2).
        '
        'The outputs of this method are:
        '   1. PI...an object of type CoordsClass = the location
        '      of any detected intersection point... but obviously
        '      no intersection point exists if the lines are parallel
        '      i.e. id = 2 or id = 3. In this case, the returned 
        '      "PI" output is meaningless (=0,0)
        '
        '   2. id...an object of type Integer (just an enumeration)
        '      = the flag which indicates the intersection condition.
        '      -- If id = 0, the line and segment are NOT parallel,
        '      but the PI is NOT on the segment.
        '      -- If id = 1, the line and segment are NOT parallel,
        '      and the PI is on the segment.
        '      -- If id = 2, the line and segment ARE parallel, but
        '      the PI is not on the segment (parallel and independent)
        '      -- If id = 3, the line and segment are the SAME... so
        '      they do intersect at an infinite number of locations.
        '
        'Use:
        '   Dim b as DWGDesignClass
        '   Dim Results as FindIntersectionClass.IntersectionResults
        '   Results = b.FindIntersection.LineAndSegment(P0,d0,P1,d1)
        '   Dim PI as CoordsClass = Results.PI
        '   Dim id as Integer = Results.ID
        '-----------------------------------------------------------
        Dim a As Double, _
            b As Double, _
            c As Double, _
            c2 As Double, _
            S As Double, _
            S2 As Double, _
            S3 As Double, _
            eps As Double, _
            t As Double
        Dim PI As New CoordsClass
        '
        'Length of the segment connected by lines P0 and P1
        a = P1.x - P0.x
        b = P1.y - P0.y
        'Denominator of solution equations for the lines
        c = d0.x * d1.y - d0.y * d1.x
        ' With eps = 0.000001 the pair counts as not parallel only when |sin| > 0.001, about 0.057
        ' degrees.
        c2 = c ^ 2
        'Squared Length of d0
        S = d0.x ^ 2 + d0.y ^ 2
        'Squared Length of d1
        S2 = d1.x ^ 2 + d1.y ^ 2
        '
        'Set the minimum relative tolerance for the parallel checks.
        eps = 0.000001
        'Check if lines P0 and P1 are parallel...... This is a 
        'dangerous check here...nevertheles a protection against 
        'very small c values is added.
        Dim IntID As Integer = mResultsID.LineAndSegment.PINotOnSeg
        'This PINotOnSeg value is the default value... it stays when
        'the line and segment are not parallel but the PI is not on
        'the segment.
        If c2 > eps * S * S2 Then
            '---Line and segment(line segment) are NOT parallel you can 
            'perform intersection analysis. t is the parameter of
            'the segment. Valid t values may range form -Inf to Inf
            'per definition, but t must be greater than zero and less
            'than one for parts of the segment to be intersected.
            t = (a * d0.y - b * d0.x) / c
            'PI is the coordinate of the found intersection point (PI value)
            PI.x = P1.x + t * d1.x
            ' PI is computed before the range test and kept when t falls outside [0, 1], so a
            ' PINotOnSeg result still carries the point on the extended segment. Both ends are
            ' inclusive: t = 0 gives P1 and t = 1 gives P1 + d1.
            PI.y = P1.y + t * d1.y
            'Notes:
            'PI and t values are meaningful only if c is nonzero.
            '
            'The segment only intersects in its real parts, no extentions
            'to the other side of the initial and end points should be 
            'interfared into the definition of segment.
            '
            '-For the segment to be intersected, t must be greater than
            ' zero ALSO t must be less than one.
            '-Since zero and one locate at the starting and the end
            ' points of the segment respectively... t values greater 
            ' than zero but smaller than one make parts of the segment 
            ' to be intersected. Again keep in mind this is valid only 
            ' if the c is nonzero, as it is for this condition...
            '-If t is NOT "in between" zero and one, the segment is
            ' not being intersected any where at all...any PI location 
            ' claimed by the software is no real... it is just an 
            ' extention of the segment to the other side of the real
            ' initial or end points. Those locations make no real
            ' sense at all...So do nothing...except inform about it.
            If (t >= 0 And t <= 1) Then
                '---Here we found the intersection exits and detected on the
                'segment...
                'Return PI location
                IntID = mResultsID.LineAndLine.Intersect
            End If
        Else
            '---Line and segment are parallel to each other you cannot perform
            'intersection analysis, on the others hand, the may be the 
            'same... so you have infinite number of intersection points
            'or they could be different and you still have zero point 
            'intersection. No intersection point exists and the PI 
            'location is meaningless, so return zero for that and 
            'the flag for that condition.
            'In this case both c and c2 goes to zero while h, a and b 
            'values could be any value. To find if the line and the
            'segment are the same, the distance of the start point of
            'the segment from the line is measured.
            'So to find the projection here a second call to the c2 
            'values is made based on only "a" and "b" independent of 
            '"h".
            S3 = a ^ 2 + b ^ 2
            'c must be equivalent to    |h|.|d0|   The distance between
            'the start point of the segment and the line. Therefore, h 
            'can be measured by h = c/|d0| and c becomes equal to h.|d0|
            c = a * d0.y - b * d0.x
            c2 = c ^ 2
            ' P1 must lie within |P1 - P0| * 0.001 of the line to count as ParallelAndSameLine. P1
            ' equal to P0 always gives ParallelAndSameLine.
            If c2 > eps * S * S3 Then
                'these lines are parallel, and different... you have 
                'Zero intersection point.
                IntID = mResultsID.LineAndSegment.ParallelAndIndependent
            Else
                'these lines lie on top of each other, so you have 
                'an infinite number of intersection points.
                IntID = mResultsID.LineAndSegment.ParallelAndSameLine
            End If
        End If
        '
        'Here all variables of this function are set up for output.
        'Use:
        '   Dim b as DWGDesignClass
        '   Dim Results as FindIntersectionClass.IntersectionResults
        '   Results = b.FindIntersection.LineAndSegment(P0,d0,P1,d1)
        '   Dim PI as CoordsClass = Results.PI
        '   Dim id as Integer = Results.ID
        '
        mResults = New IntersectionResults
        mResults.PI = (PI)
        ' A hit stores LineAndLine.Intersect (1), which matches LineAndSegment.PIOnSeg only while
        ' both enums keep their declaration order.
        mResults.ID = (IntID)
        Return mResults
        '
    End Function

#End Region

#Region "    RayAndSegment(OverLoad 3)"

    ''' <summary>
    ''' Solves the same system as the methods above. Here t is the parameter along d0 from P0 and
    ''' sVal the parameter along d1 from P1, as the PI formula P0 + t*d0 shows. Parallel pairs are
    ''' not split into same-line and independent cases.
    ''' </summary>
    Overloads Function RayAndSegment( _
        ByVal P0 As CoordsClass, _
        ByVal d0 As CoordsClass, _
        ByVal P1 As CoordsClass, _
        ByVal d1 As CoordsClass _
        ) As IntersectionResults
        '-----------------------------------------------------------
        'This method finds intersection between a ray and a line 
        'segment... The proper ways that this method can be used
        'is to answer the question of does a given segment being 
        'intersected by a given ray or not. For this method to
        'work, you provide a ray and a line segment as the inputs 
        'and the intersection will be found or any problem will be
        'detected.
        '
        'Each line is defined by two parameters: (1) any point on 
        'the line and (2) a direction vector parallel to the line. 
        'Therefore, you have to provide the inputs as follows:
        ' P0 - the head point of the ray (Easting,Northing)
        ' d0 - direction vector of the ray (dx,dy) 
        ' P1 - the startig point of the segment
        ' d1 - its direction vector from start to end point (dx,dy)
        '
        'The inputs of this method must be of type CoordsClass.
        'You could also refer to this method as Ray & Segment 
        'overload 3 (or Line & Line overload 3).
        '
        'The outputs of this method are:
        '   1. PI...an object of type CoordsClass = the location
        '      of any detected intersection point... but obviously
        '      no intersection point exists if the lines are parallel
        '      i.e. id = 2. In this case, the returned   "PI" output
        '      is meaningless (=0,0)
        '
        '   2. id...an object of type Integer (just an extended 
        '      enumeration type) = the flag which indicates the 
        '      intersection condition.
        '      -- If id = 0, the ray and segment are NOT parallel,
        '      but the PI is NOT on the segment.
        '      -- If id = 1, the ray and segment are NOT parallel,
        '      and the PI is on the segment.
        '      -- If id = 2, the ray and segment are parallel
        '
        'Use:
        '   Dim b as DWGDesignClass
        '   Dim Results as FindIntersectionClass.IntersectionResults
        '   Results = b.FindIntersection.RayAndSegment(P0,d0,P1,d1)
        '   Dim PI as CoordsClass = Results.PI
        '   Dim id as Integer = Results.ID
        'Hope this is useful for you...
        '-----------------------------------------------------------
        Dim a As Double, _
            b As Double, _
            c As Double, _
            c2 As Double, _
            S As Double, _
            S2 As Double, _
            sVal As Double, _
            t As Double
        Dim PI As New CoordsClass
        '
        'Length of the segment connected by lines P0 and P1
        a = P1.x - P0.x
        b = P1.y - P0.y
        'Denominator of solution equations for the lines
        c = d0.x * d1.y - d0.y * d1.x
        c2 = c ^ 2
        'Squared Length of d0
        S = d0.x ^ 2 + d0.y ^ 2
        'Squared Length of d1
        S2 = d1.x ^ 2 + d1.y ^ 2
        '
        'Check if a ray and a segment are parallel... This check is
        'a dangerous check here...nevertheles a protection against 
        'very small c values is considered. Intersection analysis
        'can be performed only if the given ray and the segment are 
        'NOT parallel.
        Dim IntID As Integer
        ' This is the loosest tolerance in the class: not parallel only when |sin| > sqrt(0.001),
        ' about 0.0316, roughly 1.8 degrees.
        If c2 > 0.001 * S * S2 Then
            '---NOT parallel... perform intersection analysis. 
            't and s are the two parameters of the intersection.
            'Valid s values must be in between zero and one, and t 
            'is meaningful only if t >= 0.
            t = (a * d1.y - b * d1.x) / c
            ' t is in units of |d0|. The snap below is absolute in those units: any |t|
            ' under 0.01, e.g. -0.005, becomes 0 and passes the t >= 0 test.
            sVal = (a * d0.y - b * d0.x) / c
            'there must a check here to avoid extermely small errors.
            If Math.Abs(t) < 0.01 Then t = 0
            'Notes:
            'PI, t and s values are meaningful only if c is nonzero.
            'The segment only intersects in its real parts, no extentions
            'to the other side of the initial and end points should be 
            'interfared into the definition of segment.
            'For the segment to be intersected by the ray... s must be 
            'in between 0 and 1 AND t must not be less than zero... 
            'therefore the t = 0 is included.
            If sVal < 0 Or sVal > 1 Or t < 0 Then
                'ray and segment are NOT parallel and NO intersection
                'point exists either. So no intersection point exists
                'in here. PI = 0... so do nothing else here except 
                'printing the flag for identifying the condition.
                IntID = mResultsID.RayAndSegment.PINotOnSeg
            Else
                'PI is the coordinate of the found intersection point...
                PI.x = P0.x + t * d0.x
                ' PI is set only on a hit; for PINotOnSeg and Parallel it stays as constructed.
                PI.y = P0.y + t * d0.y
                IntID = mResultsID.RayAndSegment.PIOnSeg
            End If
        Else
            'Lines are parallel, no intersection point exists in 
            'here... the PI and t, s values are meaningless... so
            'simply do nothing except changing proper variables 
            'according to condition of parallelism.
            'PI = 0.
            IntID = mResultsID.RayAndSegment.Parallel
        End If
        '
        'Here all variables of this function are set up for output.
        'Use:
        '   Dim b as DWGDesignClass
        '   Dim Results as FindIntersectionClass.IntersectionResults
        '   Results = b.FindIntersection.RayAndSegment(P0,d0,P1,d1)
        '   Dim PI as CoordsClass = Results.PI
        '   Dim id as Integer = Results.ID
        '
        mResults = New IntersectionResults
        mResults.PI = (PI)
        ' IDs by declaration order: PINotOnSeg = 0, PIOnSeg = 1, Parallel = 2.
        mResults.ID = (IntID)
        Return mResults
        '
    End Function

#End Region

#Region "   SegmentAndSegment(OverLoad 4)"

    ''' <summary>
    ''' t runs along d0 from P0 (the first segment) and sVal along d1 from P1 (the second). Both
    ''' ranges are inclusive, so segments that only touch at an end point count as crossing.
    ''' </summary>
    Overloads Function SegmentAndSegment( _
        ByVal P0 As CoordsClass, _
        ByVal d0 As CoordsClass, _
        ByVal P1 As CoordsClass, _
        ByVal d1 As CoordsClass _
        ) As IntersectionResults
        '-----------------------------------------------------------
        'This method finds intersection between two line segments.
        'The proper and most common way for intersect function to
        'work is to provide two line segments as the two inputs 
        'and have the functions in this class look for and return
        'the intersection point... if exists.
        '
        'A segment in this class is represented by 1 point and 
        '1 vector (P0,d0). The theory here is that if two segments 
        'intersect, the intersection point of the two lines lies 
        'within the defined parts of both segments. See the 
        'DWGEntities.txt document for more information.
        '
        'The inputs of this method must be of type CoordsClass.
        'You could also refer to this method as Segment & Segment 
        'overload 4 (or Line & Line overload 4).
        '
        'The outputs of this method are:
        '   1. PI...an object of type CoordsClass = the location
        '      of any detected intersection point... but obviously
        '      no intersection point exists if the lines are parallel
        '      i.e. id = 4 or id = 5. In this case, the returned "PI"
        '      output is meaningless (=0,0)
        '
        '   2. id...an object of type Integer (just an extended 
        '      enumeration type) = the flag which indicates the 
        '      intersection condition.
        '      -- If id = 0, NOT parallel and PI NOT on either of the
        '      two segments.
        '      -- If id = 1, NOT parallel and PI on first segment.
        '      -- If id = 2, NOT parallel and PI on second segment.
        '      -- If id = 3, NOT parallel and PI on both segments
        '      -- If id = 4, parallel and NO PI... they are 
        '      parallel to each other
        '      -- If id = 5, parallel and of course the PI location 
        '      doesn't exist... These segments intersect at an 
        '      infinite number of points
        '      (because they lie on top of each other)
        '
        'Use:
        '   Dim b as DWGDesignClass
        '   Dim Results as FindIntersectionClass.IntersectionResults
        '   Results = b.FindIntersection.SegmentAndSegment(P0,d0,P1,d1)
        '   Dim PI as CoordsClass = Results.PI
        '   Dim id as Integer = Results.ID
        '-----------------------------------------------------------
        Dim a As Double, _
            b As Double, _
            c As Double, _
            c2 As Double, _
            S As Double, _
            S2 As Double, _
            S3 As Double, _
            t As Double, _
            sVal As Double, _
            eps As Double
        Dim PI As New CoordsClass
        '
        'Length of the segment connected by lines P0 and P1
        a = P1.x - P0.x
        b = P1.y - P0.y
        'Denominator of solution equations for the lines
        c = d0.x * d1.y - d0.y * d1.x
        c2 = c ^ 2
        'Squared Length of d0
        S = d0.x ^ 2 + d0.y ^ 2
        'Squared Length of d1
        S2 = d1.x ^ 2 + d1.y ^ 2
        '
        'Set the minimum relative tolerance for the parallel checks.
        eps = 0.000001
        ' IntID starts at 0, which is PINotOnEitherSeg. The final Else of the range tests relies
        ' on that default and leaves PI as constructed.
        Dim IntID As Integer
        ' Same eps as LineAndSegment: not parallel only when |sin| of the angle between d0 and d1
        ' exceeds 0.001.
        If c2 > eps * S * S2 Then
            '---Segment and segment are NOT parallel, intersection analysis 
            'can be performed. t is the parameter of first segment and s 
            'is the parameter of second segment.
            'Valid t and s values may range form -Inf to Inf per definition
            'but they must be greater than zero and less than one for parts
            'of the segments to be intersected.
            't and s may be of any sign, zero or other values because
            'they are independent of each other and they do not know
            'about each other. This is where one should be careful.
            t = (a * d1.y - b * d1.x) / c
            ' Example: P0=(0,0), d0=(4,0), P1=(1,-1), d1=(0,2) give a=1, b=-1, c=8, t=0.25,
            ' sVal=0.5. Both lie in [0, 1], and PI=(1,0) from either segment.
            sVal = (a * d0.y - b * d0.x) / c
            'Notes:
            'PI, t and s values are meaningful only if c is nonzero.
            'Three conditions are possible for segments.
            '-For both the segments to be intersected...(1)T and (2)S
            ' must be greater than zero AND (3)less than one.
            '-Since zero and one locate at the starting and the end
            ' points of the segment respectively... both t and s 
            ' values greater than zero but smaller than one make 
            ' parts of both segments to be intersected. Again keep 
            ' in mind this is valid only if the c is nonzero, as
            ' it is for this condition...
            '-If both t and s are NOT "in between" zero and one, 
            '   -If ONLY one is in between, the part of that segment 
            '    only intersect the other in that condition... less
            '    likely but possible to have t in between zero and 
            '    one while s is not.
            '   -If NONE of the t and s values is "in between" zero
            '    and one, there is NO intersection between these 
            '    segments... the reason to record ID values of 1, 2 
            '    and 3 for segment-segment intersection is to 
            '    precisely define the relations between two segments
            '    in case of solving problems in intersection.
            If (t >= 0 And t <= 1) And (sVal >= 0 And sVal <= 1) Then
                '---Here we found the intersection exits and detected on both 
                'segments...
                'Return the PI location
                IntID = mResultsID.SegmentAndSegment.PIOnBothSegs
                ' On both segments PI is taken from the second segment's parameter; the first
                ' would give the same point within rounding.
                PI.x = P1.x + sVal * d1.x
                PI.y = P1.y + sVal * d1.y
            ElseIf sVal >= 0 And sVal <= 1 Then
                '---Here we found the intersection exits and detected only
                'on the second segment (3rd and 4th input)
                'Return PI location
                IntID = mResultsID.SegmentAndSegment.PIOnSeg1
                ' PIOnSeg1 (2) means the hit lies on the second segment only: sVal is in [0, 1]
                ' and t is outside it.
                PI.x = P1.x + sVal * d1.x
                PI.y = P1.y + sVal * d1.y
            ElseIf t >= 0 And t <= 1 Then
                '---Here we found the intersection exits and detected only
                'on the first segment (1st and 2nd input)
                'Return PI location
                IntID = mResultsID.SegmentAndSegment.PIOnSeg0
                ' PIOnSeg0 (1) means the hit lies on the first segment only, so PI is taken from t
                ' along d0.
                PI.x = P0.x + t * d0.x
                PI.y = P0.y + t * d0.y
            Else
                '---No point exists in either of the segments... but those
                'two segments would intersect if they were extended.
                'No location to return...
            End If
        Else
            '--- Segment 1 and Segment 2 are parallel, no intersection 
            'point exists in here... the PI and t, s values are 
            '(always) meaningless... so simply do nothing except 
            'changing proper variables according to condition of
            'parallelism.
            'In this case both c and c2 goes to zero while h, a and b 
            'values could be any value. To find if the segments lie on
            'the same line, the distance of the start point of the 
            'second segment from the line of the first one is measured.
            'So to find the projection here a second call to the c2 
            'values is made based on only "a" and "b" independent of 
            '"h".
            S3 = a ^ 2 + b ^ 2
            'c must be equivalent to    |h|.|d0|   The distance between
            'the start point of the second segment and the line of the 
            'first one. Therefore, h can be measured by h = c/|d0| and 
            'c becomes equal to h.|d0|
            c = a * d0.y - b * d0.x
            c2 = c ^ 2
            ' Only collinearity is tested, by the distance of P1 from the first segment's line.
            ' Collinear segments that do not overlap also get ParallelAndSameLine, and P1 equal to
            ' P0 always does.
            If c2 > eps * S * S3 Then
                'these lines are parallel, and different... you have 
                'Zero intersection point.
                IntID = mResultsID.SegmentAndSegment.ParallelAndIndependent
            Else
                'these lines lie on top of each other, so you have 
                'an infinite number of intersection points.
                IntID = mResultsID.SegmentAndSegment.ParallelAndSameLine
            End If
        End If
        '
        'Here all variables of this function are set up for output.
        'Use:
        '   Dim b as DWGDesignClass
        '   Dim Results as FindIntersectionClass.IntersectionResults
        '   Results = b.FindIntersection.SegmentAndSegment(P0,d0,P1,d1)
        '   Dim PI as CoordsClass = Results.PI
        '   Dim id as Integer = Results.ID
        '
        mResults = New IntersectionResults
        mResults.PI = (PI)
        ' IDs by declaration order: PINotOnEitherSeg 0, PIOnSeg0 1, PIOnSeg1 2, PIOnBothSegs 3,
        ' ParallelAndIndependent 4, ParallelAndSameLine 5.
        mResults.ID = (IntID)
        Return mResults
        '
    End Function

#End Region

#Region " Results as Properties "

    '----------------------------------------------------------
    'The Results are exposed as a ReadOnly property, so they 
    'can be read but not modified from outside this class.
    '----------------------------------------------------------
    Public ReadOnly Property Results() As IntersectionResults
        Get
            ' Returns the object built by the most recent call on this instance, or Nothing before
            ' any call. That object's properties can still be set by the caller.
            Return mResults
        End Get
    End Property

    '----------------------------------------------------------
    'Bringing Enum Type As Read Only Property...
    '----------------------------------------------------------
    Public Shared ReadOnly Property ResultID() As IntersectionResultsID
        Get
            ' One shared instance serves all callers. The class has no instance members; it only
            ' gives a path to the nested enums.
            Return mResultsID
        End Get
    End Property

#End Region

#Region "   IntersectionResults Class"

    Public Class IntersectionResults

        Dim mPI As CoordsClass
        Dim mID As Integer

        Public Property PI() As CoordsClass
            Get
                Return mPI
            End Get
            Set(ByVal Value As CoordsClass)
                mPI = Value
            End Set
        End Property

        Public Property ID() As Integer
            Get
                Return mID
            End Get
            Set(ByVal Value As Integer)
                mID = Value
            End Set
        End Property

    End Class

#End Region

#Region "   Intersection Result ID Class"

    ''' <summary>
    ''' Callers compare ID with these members, so declaration order fixes the integer values listed
    ''' in each method header. Reordering or inserting a member changes the IDs.
    ''' </summary>
    Public Class IntersectionResultsID

        '-----------------------------------
        'Nested enums holding the result
        'flags of each intersection method.
        Enum LineAndLine
            Parallel
            Intersect
            SameLine
        End Enum
        Enum LineAndSegment
            PINotOnSeg
            PIOnSeg
            ParallelAndIndependent
            ParallelAndSameLine
        End Enum
        Enum RayAndSegment
            PINotOnSeg
            PIOnSeg
            Parallel
        End Enum
        Enum SegmentAndSegment
            PINotOnEitherSeg
            PIOnSeg0
            PIOnSeg1
            PIOnBothSegs
            ParallelAndIndependent
            ParallelAndSameLine
        End Enum

    End Class

#End Region

End Class
