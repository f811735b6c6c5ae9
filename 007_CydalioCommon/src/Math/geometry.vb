' Provides shared 2D and 3D geometry helpers: plain coordinate and line structures, angle unit
' conversions, rotation, distances, point-on-line and point-in-polygon classification, segment
' intersection, the angle at a shared vertex, midpoints, and simple area and volume formulas.
' Every method is Shared and works only on its arguments, so no state is kept between calls.
' LineAngleCoordinates calls IsLineAngle to find which end points two Line2D values share, then
' orders them as outer end, shared vertex, outer end, which is the argument layout LineAngle uses.
' PointInsidePolygon writes the first vertex into the slot after the last one, so callers must
' size its coordinate arrays one element past the vertex count.
Namespace Math

    ''' <summary>
    ''' Holds only nested value types, enums and Shared functions; nothing here needs an instance.
    ''' </summary>
    Public Class Geometry

        Public Structure Coordinate2D
            Public X, Y As Double
        End Structure

        Public Structure Coordinate3D
            Public X, Y, Z As Double
        End Structure

        ''' <summary>
        ''' X1, Y1 is the start and X2, Y2 the end; IsLineAngle and LineAngleCoordinates treat the
        ''' two ends differently, so swapping them changes the codes and output order they produce.
        ''' </summary>
        Public Structure Line2D
            Public X1, Y1, X2, Y2 As Double
        End Structure

        Public Structure Line3D
            Public X1, Y1, Z1, X2, Y2, Z2 As Double
        End Structure

        ''' <summary>
        ''' Result of PointOnLine relative to the segment from the first point to the second:
        ''' LeftRay means the point lies on the line beyond the first point, RightRay beyond the
        ''' second, Inside between or on them.
        ''' </summary>
        Public Enum LineTestEnum
            PointNotOnLine = 0
            PointOnLeftRay = 1
            PointInside = 2
            PointOnRightRay = 3
        End Enum

        ''' <summary>
        ''' Reported through the ByRef Status argument of PointInsidePolygon; the checks run in the
        ''' order vertex, then edge, then inside or outside, so a vertex hit is never reported as an
        ''' edge hit.
        ''' </summary>
        Public Enum PolygonTestEnum
            InsufficientVertices = 0
            PointOutsidePolygon = 1
            PointOnPolygonVertex = 2
            PointOnPolygonEdge = 3
            PointInsidePolygon = 4
        End Enum

        ''' <summary>
        ''' Multiplies by pi/180, so 180 gives about 3.14159265 and 90 gives about 1.5707963.
        ''' </summary>
        Public Shared Function DegreesToRadians(ByVal Degrees As Double) As Double
            Dim Radians As Double
            Radians = 0.017453292519943295 * Degrees
            Return Radians
        End Function

        ''' <summary>
        ''' Radians is passed ByRef but only read, so the caller's variable is never changed. The
        ''' factor is a rounded 180/pi, so pi comes back slightly above 180, off in the sixth
        ''' decimal place.
        ''' </summary>
        Public Shared Function RadiansToDegrees(ByRef Radians As Double) As Double
            Dim Degrees As Double
            Degrees = Radians * 57.29578
            Return Degrees
        End Function

        ''' <summary>
        ''' Degrees is an Integer, so only whole-degree turns are possible. Rotating (1, 0) by 90
        ''' gives roughly (0, 1); the X part is a tiny rounding value from Cos rather than exact
        ''' zero.
        ''' </summary>
        Public Shared Function RotatePoint2D(ByVal Point2D As Coordinate2D, ByVal Degrees As Integer) As Coordinate2D
            'ROTATES A POINT ANTI-CLOCKWISE ABOUT THE ORIGIN (0, 0)
            Dim NewPoint As Coordinate2D
            Dim CosDegrees, SinDegrees, NewX, NewY As Double

            ' Zero returns the input exactly, with no trig rounding; 360 and other full turns
            ' still go through Sin and Cos and can come back off by a tiny amount.
            If Degrees = 0 Then
                NewPoint = Point2D 'NO ROTATION REQUIRED
            Else
                ' Sin and Cos each convert the angle separately, so both use the same radian
                ' value.
                SinDegrees = System.Math.Sin(DegreesToRadians(Degrees)) : CosDegrees = System.Math.Cos(DegreesToRadians(Degrees))
                ' Standard anti-clockwise rotation matrix: X' = X cos - Y sin and Y' = X sin + Y
                ' cos, both taken from the original X and Y.
                NewX = CosDegrees * Point2D.X - SinDegrees * Point2D.Y
                NewY = SinDegrees * Point2D.X + CosDegrees * Point2D.Y
                NewPoint.X = NewX
                NewPoint.Y = NewY
            End If

            RotatePoint2D = NewPoint
        End Function

        ''' <summary>
        ''' Euclidean distance; Abs before squaring does not change the result. For (0, 0) and (3,
        ''' 4) it returns 5.
        ''' </summary>
        Public Shared Function PointDistance(ByVal Point1 As Coordinate2D, ByVal Point2 As Coordinate2D) As Double
            PointDistance = System.Math.Sqrt((System.Math.Abs(Point1.X - Point2.X) ^ 2) + (System.Math.Abs(Point1.Y - Point2.Y) ^ 2))
        End Function

        ''' <summary>
        ''' Same formula with a Z term; (0, 0, 0) to (1, 2, 2) gives 3.
        ''' </summary>
        Public Shared Function PointDistance(ByVal Point1 As Coordinate3D, ByVal Point2 As Coordinate3D) As Double
            PointDistance = System.Math.Sqrt((System.Math.Abs(Point1.X - Point2.X) ^ 2) + (System.Math.Abs(Point1.Y - Point2.Y) ^ 2) + (System.Math.Abs(Point1.Z - Point2.Z) ^ 2))
        End Function

        ''' <summary>
        ''' Raw-coordinate form of the 2D overload; gives the same result for the same points.
        ''' </summary>
        Public Shared Function PointDistance(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double) As Double
            PointDistance = System.Math.Sqrt((System.Math.Abs(X1 - X2) ^ 2) + (System.Math.Abs(Y1 - Y2) ^ 2))
        End Function

        ''' <summary>
        ''' Raw-coordinate form of the 3D overload.
        ''' </summary>
        Public Shared Function PointDistance(ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal Z2 As Double) As Double
            PointDistance = System.Math.Sqrt((System.Math.Abs(X1 - X2) ^ 2) + (System.Math.Abs(Y1 - Y2) ^ 2) + (System.Math.Abs(Z1 - Z2) ^ 2))
        End Function

        ''' <summary>
        ''' The cross product below equals the point's perpendicular distance from the line times
        ''' the segment length, and it is compared with the larger of the segment's X and Y spans. A
        ''' point is therefore off the line once that distance reaches somewhere between about 0.71
        ''' and 1 unit, depending on the slope. For the segment (0, 0)-(10, 0), the point (5, 0.5)
        ''' gives 5 &lt; 10 and counts as Inside. A zero-length segment gives 0 &gt;= 0, so it
        ''' always reports PointNotOnLine.
        ''' </summary>
        Public Shared Function PointOnLine(ByVal Point1 As Coordinate2D, ByVal Point2 As Coordinate2D, ByVal PointToTest As Coordinate2D) As LineTestEnum
            'TEST IF A POINT LIES ON A 2D LINE
            Dim FlagBool As Boolean

            'SEE IF THE POINT IS TOO FAR FROM THE LINE
            FlagBool = (System.Math.Abs((Point2.Y - Point1.Y) * (PointToTest.X - Point1.X) - (PointToTest.Y - Point1.Y) * (Point2.X - Point1.X)) >= System.Math.Max(System.Math.Abs(Point2.X - Point1.X), System.Math.Abs(Point2.Y - Point1.Y)))

            ' Once the point counts as on the line, the ray checks decide which side of each end
            ' it falls. With a segment from (0, 0) to (10, 0), the point (-3, 0) matches the
            ' second LeftRay test and (12, 0) matches the first RightRay test.
            If FlagBool = True Then
                PointOnLine = LineTestEnum.PointNotOnLine
            ElseIf ((Point2.X < Point1.X And Point1.X < PointToTest.X) Or (Point2.Y < Point1.Y And Point1.Y < PointToTest.Y)) Then
                PointOnLine = LineTestEnum.PointOnLeftRay
            ElseIf ((PointToTest.X < Point1.X And Point1.X < Point2.X) Or (PointToTest.Y < Point1.Y And Point1.Y < Point2.Y)) Then
                PointOnLine = LineTestEnum.PointOnLeftRay
            ElseIf ((Point1.X < Point2.X And Point2.X < PointToTest.X) Or (Point1.Y < Point2.Y And Point2.Y < PointToTest.Y)) Then
                PointOnLine = LineTestEnum.PointOnRightRay
            ElseIf ((PointToTest.X < Point2.X And Point2.X < Point1.X) Or (PointToTest.Y < Point2.Y And Point2.Y < Point1.Y)) Then
                PointOnLine = LineTestEnum.PointOnRightRay
            Else
                ' No strict betweenness held on either axis, so the point is between the ends or
                ' exactly on one of them.
                PointOnLine = LineTestEnum.PointInside
            End If
        End Function

        ''' <summary>
        ''' Same test as the Coordinate2D overload, with X1, Y1 and X2, Y2 as the segment ends and
        ''' X3, Y3 as the point being tested.
        ''' </summary>
        Public Shared Function PointOnLine(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal X3 As Double, ByVal Y3 As Double) As LineTestEnum
            Dim FlagBool As Boolean

            'SEE IF THE POINT IS TOO FAR FROM THE LINE
            FlagBool = (System.Math.Abs((Y2 - Y1) * (X3 - X1) - (Y3 - Y1) * (X2 - X1)) >= System.Math.Max(System.Math.Abs(X2 - X1), System.Math.Abs(Y2 - Y1)))

            If FlagBool = True Then
                PointOnLine = LineTestEnum.PointNotOnLine
            ElseIf ((X2 < X1 And X1 < X3) Or (Y2 < Y1 And Y1 < Y3)) Then
                PointOnLine = LineTestEnum.PointOnLeftRay
            ElseIf ((X3 < X1 And X1 < X2) Or (Y3 < Y1 And Y1 < Y2)) Then
                PointOnLine = LineTestEnum.PointOnLeftRay
            ElseIf ((X1 < X2 And X2 < X3) Or (Y1 < Y2 And Y2 < Y3)) Then
                PointOnLine = LineTestEnum.PointOnRightRay
            ElseIf ((X3 < X2 And X2 < X1) Or (Y3 < Y2 And Y2 < Y1)) Then
                PointOnLine = LineTestEnum.PointOnRightRay
            Else
                PointOnLine = LineTestEnum.PointInside
            End If
        End Function

        ''' <summary>
        ''' Winding-angle test. From the test point, it sums the signed angle that each edge sweeps.
        ''' The total is near plus or minus 2 pi when the point is enclosed and near 0 when it is
        ''' outside. Status is only assigned on the paths below; if the total lands between 0.0001
        ''' and pi, Status keeps whatever value the caller passed in.
        ''' </summary>
        Public Shared Sub PointInsidePolygon(ByVal PolygonPointsX() As Double, ByVal PolygonPointsY() As Double, ByVal PolygonVertices As Integer, ByVal PointToTest As Geometry.Coordinate2D, ByRef Status As PolygonTestEnum)
            Dim AngleTotal, Theta1, RotatedX, RotatedY, DTheta, TestPrec As Double
            Dim Index As Integer
            Dim FlagBool As Boolean

            'INITIALISE THINGS
            TestPrec = 4 * System.Math.Atan(1.0R)

            'CHECK TO SEE THAT YOU HAVE AT LEAST 3 VERTICES
            If PolygonVertices < 3 Then
                ' Fewer than three vertices cannot enclose an area, so the method returns before
                ' touching the arrays.
                Status = PolygonTestEnum.InsufficientVertices : Exit Sub
            End If

            'SEE IF POINT IS COINCIDENT WITH ONE OF THE VERTICES
            For Index = 0 To PolygonVertices - 1
                ' Exact equality on both coordinates, so a point that differs from a vertex only
                ' by rounding falls through to the angle loop.
                FlagBool = (PointToTest.X = PolygonPointsX(Index)) And (PointToTest.Y = PolygonPointsY(Index))
                If FlagBool = True Then
                    Status = PolygonTestEnum.PointOnPolygonVertex : Exit Sub
                End If
            Next

            'CLOSE OFF THE POLYGON
            PolygonPointsX(PolygonVertices) = PolygonPointsX(0)
            ' Both arrays need at least PolygonVertices + 1 elements. The extra slot gets a copy
            ' of vertex 0 so the loop can read Index + 1 on the last edge. Arrays are reference
            ' types, so the caller's arrays keep this write after the call returns.
            PolygonPointsY(PolygonVertices) = PolygonPointsY(0)

            AngleTotal = 0.0R

            'LOOP THROUGH EACH OF THE EDGES
            For Index = 0 To PolygonVertices - 1

                'CALCULATE THE ANGLE BETWEEN THE POINT AND AN EDGE
                Theta1 = System.Math.Atan2(PolygonPointsY(Index) - PointToTest.Y, PolygonPointsX(Index) - PointToTest.X)
                ' Rotates the next vertex by minus Theta1 around the test point, which puts the
                ' current vertex on the positive X axis. The Atan2 of the rotated offset is then
                ' the signed turn from the current vertex to the next, in the range minus pi to
                ' pi.
                RotatedX = (PolygonPointsX(Index + 1) - PointToTest.X) * System.Math.Cos(Theta1) + (PolygonPointsY(Index + 1) - PointToTest.Y) * System.Math.Sin(Theta1)
                RotatedY = (PolygonPointsY(Index + 1) - PointToTest.Y) * System.Math.Cos(Theta1) - (PolygonPointsX(Index + 1) - PointToTest.X) * System.Math.Sin(Theta1)
                ' For the unit square (0,0), (1,0), (1,1), (0,1) and the point (0.5, 0.5), each
                ' edge gives plus pi/2, so the total is 2 pi.
                DTheta = System.Math.Atan2(RotatedY, RotatedX)

                'SEE IF POINT IS ON POLYGON EDGE
                FlagBool = (System.Math.Abs(System.Math.Abs(DTheta) - TestPrec) < 0.0001)
                ' Atan2 returns plus or minus pi, within rounding, only when the two vertices lie on
                ' opposite sides of the point along one straight line, which is the point sitting on that edge.
                If FlagBool = True Then
                    Status = PolygonTestEnum.PointOnPolygonEdge : Exit Sub
                End If

                'KEEP A RUNNING SUM OF THE ANGLES
                AngleTotal = AngleTotal + DTheta
            Next

            'TEST THE TOTAL ANGLE
            If System.Math.Abs(AngleTotal) < 0.0001 Then
                ' A total near zero means the edges wound away and back; for the square above, the
                ' point (2, 0.5) sums to about 0.
                Status = PolygonTestEnum.PointOutsidePolygon
            ElseIf System.Math.Abs(AngleTotal) > TestPrec Then
                ' TestPrec is pi, set from 4 * Atan(1); a magnitude above it is treated as one
                ' full turn of about 2 pi.
                Status = PolygonTestEnum.PointInsidePolygon
            End If
        End Sub

        ''' <summary>
        ''' Same algorithm as the Coordinate2D overload, with X1, Y1 as the test point. It has the
        ''' same array sizing rule and leaves Status unchanged in the same in-between case.
        ''' </summary>
        Public Shared Sub PointInsidePolygon(ByVal PolygonPointsX() As Double, ByVal PolygonPointsY() As Double, ByVal PolygonVertices As Integer, ByVal X1 As Double, ByVal Y1 As Double, ByRef Status As PolygonTestEnum)
            Dim AngleTotal, Theta1, RotatedX, RotatedY, DTheta, TestPrec As Double
            Dim Index As Integer
            Dim FlagBool As Boolean

            'INITIALISE THINGS
            TestPrec = 4 * System.Math.Atan(1.0R)

            'CHECK TO SEE THAT YOU HAVE AT LEAST 3 VERTICES
            If PolygonVertices < 3 Then
                Status = PolygonTestEnum.InsufficientVertices : Exit Sub
            End If

            'SEE IF POINT IS COINCIDENT WITH ONE OF THE VERTICES
            For Index = 0 To PolygonVertices - 1
                FlagBool = (X1 = PolygonPointsX(Index)) And (Y1 = PolygonPointsY(Index))
                If FlagBool = True Then
                    Status = PolygonTestEnum.PointOnPolygonVertex : Exit Sub
                End If
            Next

            'CLOSE OFF THE POLYGON
            PolygonPointsX(PolygonVertices) = PolygonPointsX(0)
            PolygonPointsY(PolygonVertices) = PolygonPointsY(0)

            AngleTotal = 0.0R

            'LOOP THROUGH EACH OF THE EDGES
            For Index = 0 To PolygonVertices - 1

                'CALCULATE THE ANGLE BETWEEN THE POINT AND AN EDGE
                Theta1 = System.Math.Atan2(PolygonPointsY(Index) - Y1, PolygonPointsX(Index) - X1)
                RotatedX = (PolygonPointsX(Index + 1) - X1) * System.Math.Cos(Theta1) + (PolygonPointsY(Index + 1) - Y1) * System.Math.Sin(Theta1)
                RotatedY = (PolygonPointsY(Index + 1) - Y1) * System.Math.Cos(Theta1) - (PolygonPointsX(Index + 1) - X1) * System.Math.Sin(Theta1)
                DTheta = System.Math.Atan2(RotatedY, RotatedX)

                'SEE IF POINT IS ON POLYGON EDGE
                FlagBool = (System.Math.Abs(System.Math.Abs(DTheta) - TestPrec) < 0.0001)
                If FlagBool = True Then
                    Status = PolygonTestEnum.PointOnPolygonEdge : Exit Sub
                End If

                'KEEP A RUNNING SUM OF THE ANGLES
                AngleTotal = AngleTotal + DTheta
            Next

            'TEST THE TOTAL ANGLE
            If System.Math.Abs(AngleTotal) < 0.0001 Then
                Status = PolygonTestEnum.PointOutsidePolygon
            ElseIf System.Math.Abs(AngleTotal) > TestPrec Then
                Status = PolygonTestEnum.PointInsidePolygon
            End If
        End Sub

        ''' <summary>
        ''' Parametric segment intersection on the A and B end points of each line. rA is the
        ''' fraction along LineA and rB the fraction along LineB where the two infinite lines cross.
        ''' For A (0,0)-(2,2) and B (0,2)-(2,0), denom is -8 and both fractions are 0.5, giving (1,
        ''' 1). intersectX and intersectY are only written when intersected is True.
        ''' </summary>
        Public Shared Sub Line2DIntersect(ByVal LineA As Vectors.Line2D, ByVal LineB As Vectors.Line2D, ByRef intersected As Boolean, ByRef intersectX As Double, ByRef intersectY As Double)
            Dim denom, rA, rB As Double

            ' Zero when the lines are parallel or collinear, including when either line has zero
            ' length.
            denom = (LineB.B.Y - LineB.A.Y) * (LineA.B.X - LineA.A.X) - (LineB.B.X - LineB.A.X) * (LineA.B.Y - LineA.A.Y)

            'CHECK THE 2 LINES ARE NOT PARALLEL
            If (denom <> 0) Then
                ' When denom is zero these are skipped, so rA and rB keep their default 0 and the
                ' strict test below reports no intersection.
                rA = ((LineB.B.X - LineB.A.X) * (LineA.A.Y - LineB.A.Y) - (LineB.B.Y - LineB.A.Y) * (LineA.A.X - LineB.A.X)) / denom
                rB = ((LineA.B.X - LineA.A.X) * (LineA.A.Y - LineB.A.Y) - (LineA.B.Y - LineA.A.Y) * (LineA.A.X - LineB.A.X)) / denom
            End If

            ' The strict bounds mean that meeting exactly at an end point, or touching at an end,
            ' counts as not intersecting.
            If (rA > 0) And (rA < 1) And (rB > 0) And (rB < 1) Then
                'FIND OUT THE INTERSECTION
                intersectX = LineA.A.X + rA * (LineA.B.X - LineA.A.X)
                intersectY = LineA.A.Y + rA * (LineA.B.Y - LineA.A.Y)
                intersected = True
            Else
                intersected = False
            End If

        End Sub

        ''' <summary>
        ''' Returns the angle in degrees, from 0 to 180, at the middle point between the arms to
        ''' (X1, Y1) and (X2, Y2). It first handles arms that lie along the axes, then uses slopes
        ''' and a quadrant-based combination. For arms to (1, 1) and (1, -1) from (0, 0), Angle1 is
        ''' 45 and Angle2 is -45, and the both-right branch adds their magnitudes to get 90. If none
        ''' of the final branches matches, the function returns 0, the default for Double.
        ''' </summary>
        Public Shared Function LineAngle(ByVal X1 As Long, ByVal Y1 As Long, ByVal XMiddle As Long, ByVal YMiddle As Long, ByVal X2 As Long, ByVal Y2 As Long) As Double
            Dim Angle1, Angle2, Temp As Double
            Dim FlagBool As Boolean

            'BOTH ARMS ON THE SAME VERTICAL OR HORIZONTAL RAY
            FlagBool = (X1 - XMiddle) = 0 And (X2 - XMiddle) = 0 And (Y2 - YMiddle) >= 0 And (Y1 - YMiddle) >= 0
            ' Both arms point straight up from the middle on the same vertical, so the angle is
            ' zero; the next check does the same for straight down.
            If FlagBool = True Then
                LineAngle = 0 : Exit Function
            End If

            FlagBool = (X1 - XMiddle) = 0 And (X2 - XMiddle) = 0 And (Y2 - YMiddle) <= 0 And (Y1 - YMiddle) <= 0
            If FlagBool = True Then
                LineAngle = 0 : Exit Function
            End If

            ' Same check for both arms along the horizontal through the middle on the same side,
            ' first to the right and then to the left.
            FlagBool = (Y1 - YMiddle) = 0 And (Y2 - YMiddle) = 0 And (X2 - XMiddle) >= 0 And (X1 - XMiddle) >= 0
            If FlagBool = True Then
                LineAngle = 0 : Exit Function
            End If

            FlagBool = (Y1 - YMiddle) = 0 And (Y2 - YMiddle) = 0 And (X2 - XMiddle) <= 0 And (X1 - XMiddle) <= 0
            If FlagBool = True Then
                LineAngle = 0 : Exit Function
            End If

            'STRAIGHT LINE
            FlagBool = ((XMiddle - X1) = 0 And (XMiddle - X2) = 0) Or ((YMiddle - Y1) = 0 And (YMiddle - Y2) = 0)
            ' Same-direction cases have already returned, so two arms on one vertical or one
            ' horizontal must point opposite ways.
            If FlagBool = True Then
                LineAngle = 180 : Exit Function
            End If

            'RIGHT ANGLE
            FlagBool = ((XMiddle - X1) = 0 And (YMiddle - Y2) = 0) Or ((XMiddle - X2) = 0 And (YMiddle - Y1) = 0)
            ' One arm is vertical and the other horizontal.
            If FlagBool = True Then
                LineAngle = 90 : Exit Function
            End If

            'CALCULATE THE FIRST ANGLE
            If (XMiddle - X1) = 0 And (XMiddle - X2) > 0 And (YMiddle - Y2) > 0 And (Y1 - YMiddle) < 0 Then
                ' These branches fix Angle1 when the first arm is vertical, because the slope
                ' division would divide by zero.
                Angle1 = 90
            ElseIf (XMiddle - X1) = 0 And (XMiddle - X2) > 0 And (YMiddle - Y2) > 0 And (Y1 - YMiddle) > 0 Then
                Angle1 = -90
            ElseIf (XMiddle - X1) = 0 And (XMiddle - X2) < 0 Then
                Angle1 = -90
            ElseIf (XMiddle - X1) = 0 And (XMiddle - X2) > 0 And (YMiddle - Y2) < 0 And (Y1 - YMiddle) < 0 Then
                Angle1 = 90
            ElseIf (XMiddle - X1) = 0 And (XMiddle - X2) > 0 And (YMiddle - Y2) < 0 And (Y1 - YMiddle) > 0 Then
                Angle1 = -90
            Else
                ' Slope angle of the first arm in degrees, in the range -90 to 90; Atan loses
                ' which side of the middle the arm is on, so the combining steps below recover it
                ' from the signs of the offsets.
                Angle1 = System.Math.Atan((Y1 - YMiddle) / (X1 - XMiddle)) * 57.29577951308232
            End If

            'CALCULATE THE SECOND ANGLE
            If (XMiddle - X2) = 0 And (XMiddle - X1) > 0 And (YMiddle - Y1) > 0 And (Y1 - YMiddle) < 0 Then
                Angle2 = -90
            ElseIf (XMiddle - X2) = 0 And (XMiddle - X1) > 0 And (YMiddle - Y1) > 0 And (Y1 - YMiddle) > 0 Then
                Angle2 = -90
            ElseIf (XMiddle - X2) = 0 And (XMiddle - X1) < 0 Then
                Angle2 = -90
            ElseIf (XMiddle - X2) = 0 And (XMiddle - X1) > 0 And (YMiddle - Y1) < 0 And (Y1 - YMiddle) < 0 Then
                Angle2 = 90
            ElseIf (XMiddle - X2) = 0 And (XMiddle - X1) > 0 And (YMiddle - Y1) < 0 And (Y1 - YMiddle) > 0 Then
                Angle2 = -90
            Else
                ' The slope uses the middle minus the end, which gives the same ratio as end minus
                ' middle.
                Angle2 = System.Math.Atan((YMiddle - Y2) / (XMiddle - X2)) * 57.29577951308232
            End If

            'COMBINE THE TWO ANGLES
            FlagBool = (X1 - XMiddle) <= 0 And (X2 - XMiddle) < 0
            ' Each combining test checks which side of the middle each arm lies on, and returns on
            ' the first one that matches.
            If FlagBool = True Then
                LineAngle = System.Math.Abs(Angle1 - Angle2) : Exit Function
            End If

            FlagBool = (X1 - XMiddle) <= 0 And (X2 - XMiddle) = 0 And (YMiddle - Y2) > 0
            If FlagBool = True Then
                LineAngle = System.Math.Abs(Angle1 + Angle2) : Exit Function
            End If

            FlagBool = (X1 - XMiddle) <= 0 And (X2 - XMiddle) = 0 And (YMiddle - Y2) < 0
            If FlagBool = True Then
                LineAngle = System.Math.Abs(Angle1 - Angle2) : Exit Function
            End If

            FlagBool = (X1 - XMiddle) >= 0 And (X2 - XMiddle) >= 0
            If FlagBool = True Then
                If ((Y1 - YMiddle) >= 0 And (Y2 - YMiddle) <= 0) Or ((Y2 - YMiddle) >= 0 And (Y1 - YMiddle) <= 0) Then
                    ' Both arms are to the right, with one above and one below the middle (either
                    ' may sit level with it), so their magnitudes add. With both below, the
                    ' difference of the slope angles is used instead.
                    LineAngle = System.Math.Abs(Angle1) + System.Math.Abs(Angle2) : Exit Function
                ElseIf (Y1 - YMiddle) < 0 And (Y2 - YMiddle) < 0 Then
                    LineAngle = System.Math.Abs(Angle1 - Angle2) : Exit Function
                End If
            End If

            FlagBool = ((X1 - XMiddle) <= 0 And (X2 - XMiddle) >= 0) Or ((X1 - XMiddle) >= 0 And (X2 - XMiddle) <= 0)
            If FlagBool = True Then
                If (Y1 - YMiddle) <= 0 And (Y2 - YMiddle) < 0 Then
                    If (X1 - XMiddle) <= 0 Then
                        ' The arms are on opposite horizontal sides, so the slopes are measured
                        ' from opposite directions and 180 is brought in to align them.
                        LineAngle = System.Math.Abs(180 - Angle1 + Angle2) : Exit Function
                    ElseIf (X1 - XMiddle) > 0 Then
                        LineAngle = System.Math.Abs(180 + Angle1 - Angle2) : Exit Function
                    End If
                End If

                If (Y1 - YMiddle) > 0 And (Y2 - YMiddle) > 0 Then
                    If (X1 - XMiddle) <= 0 Then
                        LineAngle = System.Math.Abs(180 + Angle1 - Angle2) : Exit Function
                    ElseIf (X1 - XMiddle) > 0 Then
                        LineAngle = System.Math.Abs(180 - Angle1 + Angle2) : Exit Function
                    End If
                End If
            End If

            If (X1 - XMiddle) < 0 And (X2 - XMiddle) > 0 Then
                Temp = System.Math.Abs(180 - Angle1 + Angle2)
                ' Results above 180 are folded to 360 minus the value, so the smaller angle
                ' between the arms is returned.
                If Temp > 180 Then
                    LineAngle = 360 - Temp
                Else
                    LineAngle = Temp
                End If
            ElseIf (X1 - XMiddle) > 0 And (X2 - XMiddle) < 0 Then
                Temp = System.Math.Abs(180 - Angle1 + Angle2)
                If Temp > 180 Then
                    LineAngle = 360 - Temp
                Else
                    LineAngle = Temp
                End If
            ElseIf (XMiddle - X1) < 0 And (XMiddle - X2) < 0 And (YMiddle - Y1) < 0 And (YMiddle - Y2) < 0 Then
                LineAngle = System.Math.Abs(Angle1 - Angle2)
            End If
        End Function

        ''' <summary>
        ''' The output order is always the unshared end of Line1, the shared vertex, then the
        ''' unshared end of Line2. For case 1 (shared start points), Line1 from (0,0) to (5,0) and
        ''' Line2 from (0,0) to (0,3) give (5,0), (0,0), (0,3). When False is returned, the ByRef
        ''' outputs are left unchanged.
        ''' </summary>
        Public Shared Function LineAngleCoordinates(ByVal Line1 As Line2D, ByVal Line2 As Line2D, ByRef X1 As Double, ByRef Y1 As Double, ByRef X2 As Double, ByRef Y2 As Double, ByRef X3 As Double, ByRef Y3 As Double) As Boolean
            Dim LineRelation As Integer

            LineRelation = IsLineAngle(Line1, Line2)

            Select Case LineRelation

                Case 0 'NO CONNECTION AT ALL
                    LineAngleCoordinates = False : Exit Function

                Case 1
                    X1 = Line1.X2 : Y1 = Line1.Y2
                    X2 = Line1.X1 : Y2 = Line1.Y1
                    X3 = Line2.X2 : Y3 = Line2.Y2

                Case 2
                    X1 = Line1.X1 : Y1 = Line1.Y1
                    X2 = Line1.X2 : Y2 = Line1.Y2
                    X3 = Line2.X1 : Y3 = Line2.Y1

                Case 12
                    X1 = Line1.X2 : Y1 = Line1.Y2
                    X2 = Line1.X1 : Y2 = Line1.Y1
                    X3 = Line2.X1 : Y3 = Line2.Y1

                Case 21
                    X1 = Line1.X1 : Y1 = Line1.Y1
                    X2 = Line1.X2 : Y2 = Line1.Y2
                    X3 = Line2.X2 : Y3 = Line2.Y2
            End Select

            LineAngleCoordinates = True
        End Function

        ''' <summary>
        ''' Converts grads to degrees by dividing by a rounded 400/360, so 100 gives about 90 and
        ''' 400 about 360. The zero branch returns the same 0 the division would.
        ''' </summary>
        Public Shared Function TopographicToCartesian(ByVal Angle As Double) As Double
            '100 GRADS = 90 DEGREES

            If Angle <> 0 Then
                ' The divisor is truncated, so results are very slightly high; 100 gives a value
                ' just above 90.
                TopographicToCartesian = Angle / 1.11111111111111
            Else
                TopographicToCartesian = 0
            End If

        End Function

        ''' <summary>
        ''' Each branch computes the largest coordinate minus half the span, which equals the
        ''' average. For (2, 8) and (6, 4) that is X = 6 - 2 = 4 and Y = 8 - 2 = 6. The vertical and
        ''' horizontal branches copy the shared coordinate directly instead of recomputing it.
        ''' </summary>
        Public Shared Function LineMiddlePoint(ByVal Point1 As Coordinate2D, ByVal Point2 As Coordinate2D) As Geometry.Coordinate2D
            'USED TO DETERMINE THE COORDINATE OF THE LINE (DEAD CENTRE)
            Dim Deltax1, Distx1, Distx2 As Double
            Dim Deltay1, Disty1, Disty2 As Double
            Dim MidPoint1 As Coordinate2D

            If Point1.X = Point2.X Then
                'VERTICAL LINE
                Disty2 = System.Math.Max(Point1.Y, Point2.Y) - System.Math.Abs(Point1.Y - Point2.Y) * 0.5
                MidPoint1.X = Point2.X
                MidPoint1.Y = Disty2
            ElseIf Point1.Y = Point2.Y Then
                'HORIZONTAL LINE
                Distx2 = System.Math.Max(Point1.X, Point2.X) - System.Math.Abs(Point1.X - Point2.X) * 0.5
                MidPoint1.X = Distx2
                MidPoint1.Y = Point2.Y
            Else
                Deltax1 = System.Math.Min(Point1.X, Point2.X)
                Deltay1 = System.Math.Min(Point1.Y, Point2.Y)
                Distx1 = System.Math.Max(Point1.X, Point2.X)
                Disty1 = System.Math.Max(Point1.Y, Point2.Y)

                'RESULTS MIDDLE POINT
                MidPoint1.X = Distx1 - (Distx1 - Deltax1) * 0.5
                MidPoint1.Y = Disty1 - (Disty1 - Deltay1) * 0.5
            End If

            Return MidPoint1
        End Function

        ''' <summary>
        ''' Checks run in a fixed order and the first match wins: 1 for start-start, 12 for Line1
        ''' start to Line2 end, 21 for Line1 end to Line2 start, and 2 for end-end. Two identical
        ''' segments therefore report 1, and a reversed copy reports 12.
        ''' </summary>
        Public Shared Function IsLineAngle(ByVal Line1 As Line2D, ByVal Line2 As Line2D) As Integer
            Dim Adjacent, IsPoint As Boolean

            'RETURNS 0 IF THE LINES DO NOT SHARE AN END POINT,
            'OTHERWISE A CODE FOR THE END POINTS THAT MEET
            IsPoint = Line1.X1 = Line1.X2 And Line1.Y1 = Line1.Y2 Or Line2.X1 = Line2.X2 And Line2.Y1 = Line2.Y2

            ' And binds tighter than Or, so this is true when either line has zero length; such a
            ' line has no direction, so it reports no shared vertex.
            If IsPoint Then
                IsLineAngle = 0 : Exit Function
            End If

            Adjacent = Line1.X1 = Line2.X1 And Line1.Y1 = Line2.Y1
            If Adjacent Then
                IsLineAngle = 1 : Exit Function
            End If
            Adjacent = Line1.X1 = Line2.X2 And Line1.Y1 = Line2.Y2
            If Adjacent Then
                IsLineAngle = 12 : Exit Function
            End If
            Adjacent = Line1.X2 = Line2.X1 And Line1.Y2 = Line2.Y1
            If Adjacent Then
                IsLineAngle = 21 : Exit Function
            End If
            Adjacent = Line1.X2 = Line2.X2 And Line1.Y2 = Line2.Y2
            If Adjacent Then
                IsLineAngle = 2 : Exit Function
            End If

            IsLineAngle = 0
        End Function


        ''' <summary>
        ''' Computes (Base1 + Base2) * Altitude / 2. Bases 3 and 5 with altitude 4 give 16, and
        ''' equal bases b give b times Altitude.
        ''' </summary>
        Public Shared Function ParallelogramArea(ByVal Base1 As Double, ByVal Base2 As Double, ByVal Altitude As Double) As Double
            Dim Area As Double

            Area = Base1 + Base2 '(1/2)(a+b)h
            Area = Area * Altitude
            Area = Area * 0.5
            ParallelogramArea = Area

        End Function

        ''' <summary>
        ''' Radius 1 gives about 6.2832.
        ''' </summary>
        Public Shared Function CircleCircumference(ByVal Radius As Double) As Double
            CircleCircumference = (6.283185307179586 * Radius) '2 * pi * r
        End Function

        Public Shared Function CircleArea(ByVal Radius As Double) As Double
            CircleArea = (3.141592653589793 * (Radius * Radius)) 'pi * r^2
        End Function

        ''' <summary>
        ''' Length 2 gives 8.
        ''' </summary>
        Public Shared Function CubeArea(ByVal Length As Double) As Double
            CubeArea = (Length * Length * Length) 'l^3
        End Function

        ''' <summary>
        ''' The plain product of the three arguments, so their order does not affect the result.
        ''' </summary>
        Public Shared Function CuboidArea(ByVal Length As Double, ByVal Height As Double, ByVal Depth As Double) As Double
            CuboidArea = (Length * Depth * Height) 'l*w*h
        End Function

        ''' <summary>
        ''' Radius 2 and height 3 give about 37.699.
        ''' </summary>
        Public Shared Function CylinderArea(ByVal Height As Double, ByVal Radius As Double) As Double
            CylinderArea = (3.141592653589793 * (Radius * Radius) * Height) 'pi r^2 h
        End Function

        ''' <summary>
        ''' Length is a Single, which is widened to Double before the multiplication, so any
        ''' precision it lacks is carried into the result.
        ''' </summary>
        Public Shared Function PrismArea(ByVal BaseArea As Double, ByVal Length As Single) As Double
            PrismArea = (BaseArea * Length) 'area of base * length of prism
        End Function

    End Class
End Namespace
