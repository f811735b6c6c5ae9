' Provides 3D vector arithmetic, 2D point and segment tests, and small numeric helpers. The 2D
' tests copy points into Vector with Z left at zero and call DotVector on them. They then read the
' sign of the resulting normal's Z to tell which side of a line a point lies on. LineIntersect,
' TriangleHit and LineHit are built on that side test. VectorRotate is the only Shared member, so
' every other method needs a Vectors instance, though none of them keeps state.
Namespace Math
	Public Class Vectors

		''' <summary>
		''' The 2D helpers fill only X and Y, so Z stays zero and cross products of such vectors
		''' point purely along Z.
		''' </summary>
		Structure Vector

			Dim X As Double

			Dim Y As Double

			Dim Z As Double

		End Structure

		Structure Point2D

			Dim X As Double

			Dim Y As Double

		End Structure


		Structure Line2D

			Dim A As Point2D

			Dim B As Point2D

		End Structure

		''' <summary>
		''' Color fills each channel with one byte of a packed Integer, so every field lies in
		''' 0..255.
		''' </summary>
		Structure RgbQuad

			Dim Blue As Integer

			Dim Green As Integer

			Dim Red As Integer

			Dim Alpha As Integer

		End Structure

		''' <summary>
		''' Atn2 and Relation use this in place of a zero divisor, so they return a very large value
		''' instead of failing on division by zero.
		''' </summary>
		Const NearZero As Double = 0.000000001

		'===========================================================================================================================
		' PURPOSE:
		'           Rotates the Vector InputVector by angle Angle around X/Y axis of screen
		' INPUTS:
		'           x,y,z   values of the vector
		'           xA      Clockwise around a horizontal axis pointing from you to the screen
		'           yA      Clockwise around a vertical axis pointing up from your desk
		'           zA      Clockwise around a horizontal axis pointing from left to right across the screen
		' OUTPUTS:
		'           Vector3D
		'===========================================================================================================================
		Public Shared Function VectorRotate(ByVal InputVector As Vector, _
		ByVal xA As Double, _
		ByVal yA As Double, _
		ByVal zA As Double) As Vectors.Vector

			Dim cosxA As Double
			Dim sinxA As Double

			Dim cosyA As Double
			Dim sinyA As Double

			Dim coszA As Double
			Dim sinzA As Double

			Dim outx As Double
			Dim outy As Double
			Dim outz As Double

			Dim outxA As Double
			Dim outxB As Double
			Dim outyA As Double
			Dim outyB As Double
			Dim outzA As Double
			Dim outzB As Double


			' Angles are radians, as System.Math.Cos and Sin expect. The three rotations run in
			' sequence, each on the previous step's output, so their order changes the result.
			cosxA = System.Math.Cos(xA)
			cosyA = System.Math.Cos(yA)
			coszA = System.Math.Cos(zA)

			sinxA = System.Math.Sin(xA)
			sinyA = System.Math.Sin(yA)
			sinzA = System.Math.Sin(zA)

			outx = InputVector.X
			outy = InputVector.Y
			outz = InputVector.Z


			' Step one rotates X and Y by xA. For example, input (1,0,0) with xA = π/2 gives outxA
			' = 0 and outxB = -1.
			outxA = outx * cosxA + outy * sinxA
			outxB = outy * cosxA - outx * sinxA

			' Step two rotates the pair (outxA, Z) by yA.
			outyA = outxA * cosyA + outz * sinyA
			outyB = outz * cosyA - outxA * sinyA

			' Step three rotates the pair (outxB, outyB) by zA. With yA = zA = 0, the example
			' above ends as (0,-1,0).
			outzA = outxB * coszA - outyB * sinzA
			outzB = outyB * coszA + outxB * sinzA


			Dim Result As Vector

			' Each output axis takes the last value computed for it, which is why outyA becomes X
			' and the step-three pair becomes Y and Z.
			Result.X = outyA
			Result.Y = outzA
			Result.Z = outzB

			Return Result

		End Function

		'===========================================================================================================================
		' PURPOSE:
		'           Multiplies two vectors component by component
		'===========================================================================================================================
		Public Function VectorMultiplication(ByVal VectorA As Vectors.Vector, ByVal VectorB As Vectors.Vector) As Vectors.Vector

			Dim Result As Vector

			Result.X = VectorA.X * VectorB.X
			Result.Y = VectorA.Y * VectorB.Y
			Result.Z = VectorA.Z * VectorB.Z

			Return Result

		End Function

		Public Function Atn2(ByVal X As Double, ByVal Y As Double) As Double

			' A zero Y would divide by zero below. NearZero makes Abs(X)/Abs(Y) huge, so Atan
			' approaches π/2, and Sign(Y) becomes 1.
			If (Y = 0) Then
				Y = Vectors.NearZero
			End If

			' The angle is built from Atan of |X|/|Y|, with the signs reapplied and a rounded π/2
			' offset subtracted. For example, X=1, Y=1 gives -0.7854, X=1, Y=-1 gives 0.7854, and
			' X=0, Y=1 gives -1.570796.
			Atn2 = (System.Math.Atan(System.Math.Abs(X) / System.Math.Abs(Y)) * System.Math.Sign(X) - 1.570796) * System.Math.Sign(Y)

		End Function

		Public Sub Sort(ByRef Val1 As Double, ByRef Val2 As Double)

			Dim Temp As Double

			' Leaves the pair in ascending order and leaves equal values untouched. Clamp and
			' Between rely on this, so their bounds may be passed in either order.
			If (Val1 > Val2) Then

				Temp = Val1
				Val1 = Val2
				Val2 = Temp

			End If

		End Sub

		Public Function Length(ByVal L As Line2D) As Double

			' For example, (0,0)-(3,4) gives 5.
			Return System.Math.Sqrt(System.Math.Pow(L.A.X - L.B.X, 2) + System.Math.Pow(L.A.Y - L.B.Y, 2))

		End Function

		Public Function Distance3D(ByVal VectorA As Vectors.Vector, ByVal VectorB As Vectors.Vector) As Double

			Return System.Math.Sqrt(System.Math.Pow(VectorA.X - VectorB.X, 2) + System.Math.Pow(VectorA.Y - VectorB.Y, 2) + System.Math.Pow(VectorA.Z - VectorB.Z, 2))

		End Function

		Public Function VectorSubstract(ByVal VectorA As Vectors.Vector, ByVal VectorB As Vectors.Vector) As Vectors.Vector

			Dim Result As Vector

			Result.X = VectorA.X - VectorB.X
			Result.Y = VectorA.Y - VectorB.Y
			Result.Z = VectorA.Z - VectorB.Z

			Return Result

		End Function

		Public Function VectorAdd(ByVal VectorA As Vectors.Vector, ByVal VectorB As Vectors.Vector) As Vectors.Vector

			Dim Result As Vector

			Result.X = VectorA.X + VectorB.X
			Result.Y = VectorA.Y + VectorB.Y
			Result.Z = VectorA.Z + VectorB.Z

			Return Result

		End Function

		Public Function CrossVector(ByVal VectorA As Vectors.Vector, ByVal VectorB As Vectors.Vector) As Vectors.Vector

			Dim Result As Vector

			Result.X = VectorA.Y * VectorB.Z - VectorA.Z * VectorB.Y
			Result.Y = VectorA.Z * VectorB.X - VectorA.X * VectorB.Z
			Result.Z = VectorA.X * VectorB.Y - VectorA.Y * VectorB.X

			Return Result

		End Function

		Public Function DotVector(ByVal VectorA As Vectors.Vector, ByVal VectorB As Vectors.Vector, ByVal VectorC As Vectors.Vector) As Vectors.Vector

			' Returns the unit cross product of the edges A−B and C−B. For example, A=(1,0,0),
			' B=(0,0,0), C=(0,1,0) gives (0,0,1). Collinear or coincident points give the zero
			' vector through Normalize.
			Return Normalize(CrossVector(VectorSubstract(VectorA, VectorB), VectorSubstract(VectorC, VectorB)))

		End Function

		Public Function Normalize(ByVal InputVector As Vectors.Vector) As Vectors.Vector

			Dim Temp As Double
			Dim Result As Vector

			Temp = System.Math.Sqrt(System.Math.Pow(InputVector.X, 2) + System.Math.Pow(InputVector.Y, 2) + System.Math.Pow(InputVector.Z, 2))

			' A zero length returns the zero vector rather than dividing by zero, so callers that
			' test Z > 0 get False.
			If (Temp = 0) Then

				Result.X = 0
				Result.Y = 0
				Result.Z = 0

			Else

				Result.X = InputVector.X / Temp
				Result.Y = InputVector.Y / Temp
				Result.Z = InputVector.Z / Temp

			End If

			Return Result

		End Function

		Public Function Relation(ByVal Val1 As Double, ByVal Val2 As Double) As Double

			' A zero Val1 is replaced by NearZero, so Relation(0, 2) yields 2e9.
			If (Val1 = 0) Then

				Val1 = Vectors.NearZero

			End If

			Relation = Val2 / Val1

		End Function

		Public Function LineLeft(ByVal InputLine2D As Vectors.Line2D, ByVal InputPoint2D As Vectors.Point2D) As Boolean

			Dim Vector3DA As Vector
			Dim Vector3DB As Vector
			Dim Point3D As Vector
			Dim Normal As Vector
			Dim Result As Boolean

			Vector3DA.X = InputLine2D.A.X
			Vector3DA.Y = InputLine2D.A.Y

			Vector3DB.X = InputLine2D.B.X
			Vector3DB.Y = InputLine2D.B.Y

			Point3D.X = InputPoint2D.X
			Point3D.Y = InputPoint2D.Y

			' All three Z values are zero, so Normal is (0,0,±1) or zero. For example, A=(1,0),
			' B=(0,0), P=(0,1) gives Z = 1 and True. A point on the line gives False.
			Normal = DotVector(Vector3DA, Vector3DB, Point3D)

			If (Normal.Z > 0) Then

				Result = True

			End If

			Return Result

		End Function

		Public Function PlaneIntersect(ByVal InputLine2D As Vectors.Line2D, ByVal InputPlane As Vectors.Line2D) As Boolean

			Dim Side1 As Boolean
			Dim Side2 As Boolean
			Dim Result As Boolean
			Dim Point2D As Vectors.Point2D


			' Uses the full infinite line through InputPlane, not just its segment. An endpoint
			' lying on that line reads as False, like any point on the non-positive side.
			Point2D.X = InputLine2D.A.X
			Point2D.Y = InputLine2D.A.Y
			Side1 = LineLeft(InputPlane, Point2D)

			Point2D.X = InputLine2D.B.X
			Point2D.Y = InputLine2D.B.Y
			Side2 = LineLeft(InputPlane, Point2D)

			If (Not (Side1 = Side2)) Then ' Endpoints lie on different sides of the line

				Result = True

			End If

			Return Result

		End Function

		Public Function LineIntersect(ByVal InputLineA As Vectors.Line2D, ByVal InputLineB As Vectors.Line2D) As Boolean

			Dim HitA As Boolean
			Dim HitB As Boolean
			Dim Result As Boolean

			' Segments cross only when each one straddles the other's line. One check alone would
			' also accept a crossing beyond the other segment's ends.
			HitA = PlaneIntersect(InputLineA, InputLineB)
			HitB = PlaneIntersect(InputLineB, InputLineA)

			If (HitA And HitB) Then

				Result = True

			End If

			Return Result

		End Function

		Public Function TriangleHit(ByVal PointA As Vectors.Point2D, ByVal PointB As Vectors.Point2D, ByVal PointC As Vectors.Point2D, ByVal TestPoint As Vectors.Point2D) As Boolean

			Dim LineA As Vectors.Line2D
			Dim HitA As Boolean
			Dim HitB As Boolean
			Dim HitC As Boolean

			Dim Result As Boolean
			Dim Temp As Boolean


			' The winding found here is the side the test point must match on all three edges.
			' This lets the test work whether the corners are given in one order or the other.
			Temp = CWTriangle(PointA, PointB, PointC)

			LineA.A = PointA
			LineA.B = PointB
			HitA = LineLeft(LineA, TestPoint)

			LineA.A = PointB
			LineA.B = PointC
			HitB = LineLeft(LineA, TestPoint)

			LineA.A = PointC
			LineA.B = PointA
			HitC = LineLeft(LineA, TestPoint)

			If ((HitA = Temp) And (HitB = Temp) And (HitC = Temp)) Then

				Result = True

			End If

			Return Result

		End Function

		Public Function CWTriangle(ByVal PointA As Vectors.Point2D, ByVal PointB As Vectors.Point2D, ByVal PointC As Vectors.Point2D) As Boolean

			Dim Vector3DA As Vectors.Vector
			Dim Vector3DB As Vectors.Vector
			Dim Vector3DC As Vectors.Vector
			Dim Normal As Vectors.Vector
			Dim Result As Boolean


			Vector3DA.X = PointA.X
			Vector3DA.Y = PointA.Y

			Vector3DB.X = PointB.X
			Vector3DB.Y = PointB.Y

			Vector3DC.X = PointC.X
			Vector3DC.Y = PointC.Y

			' Uses the same Z-sign test as LineLeft, with C as the test point. For example,
			' A=(1,0), B=(0,0), C=(0,1) gives True.
			Normal = DotVector(Vector3DA, Vector3DB, Vector3DC)

			If (Normal.Z > 0) Then

				Result = True

			End If

			Return Result

		End Function

		Public Sub Swap(ByRef Val1 As Object, ByRef Val2 As Object)
			Dim Temp As Object

			' Exchanges the two Object references through Temp.
			Temp = Val2
			Val2 = Val1
			Val1 = Temp

		End Sub

		Public Function LineHit(ByVal L As Vectors.Line2D, ByVal P As Vectors.Point2D, Optional ByVal Radius As Double = 3) As Boolean

			Dim LineA As Line2D
			Dim HitA As Boolean
			Dim HitB As Boolean
			Dim Result As Boolean


			' Builds a horizontal arm of length 2·Radius through P, then a vertical one, and
			' counts crossing either as a hit. For example, P=(10,10) with Radius 3 gives the arms
			' (13,10)-(7,10) and (10,7)-(10,13).
			LineA.A.X = P.X + Radius
			LineA.A.Y = P.Y
			LineA.B.X = P.X - Radius
			LineA.B.Y = P.Y

			HitA = LineIntersect(LineA, L)

			LineA.A.X = P.X
			LineA.A.Y = P.Y - Radius
			LineA.B.X = P.X
			LineA.B.Y = P.Y + Radius

			HitB = LineIntersect(L, LineA)

			If (HitA Or HitB) Then

				Result = True

			End If

			Return Result

		End Function

		Public Sub Clamp(ByRef Value As Double, ByVal Min As Double, ByVal Max As Double)

			' Reversed bounds are accepted, so Clamp of 15 with Min 10 and Max 0 yields 10.
			Sort(Min, Max)

			If (Value < Min) Then

				Value = Min

			End If

			If (Value > Max) Then

				Value = Max

			End If

		End Sub

		Public Function Between(ByVal Value As Double, ByVal Min As Double, ByVal Max As Double) As Boolean

			Dim Result As Boolean

			' Both ends count as inside, and reversed bounds are accepted, so Between(5, 10, 0) is
			' True.
			Sort(Min, Max)

			If (Value < Min) Then

				Result = False

			ElseIf (Value > Max) Then

				Result = False

			Else ' Inclusive

				Result = True

			End If

			Return Result

		End Function

		Public Function LineAngle(ByVal L As Vectors.Line2D) As Double

			' Passes dx and dy to Atn2, so the segment (0,0)-(1,1) gives -0.7854.
			Return Atn2(L.B.X - L.A.X, L.B.Y - L.A.Y)

		End Function

		Public Function Increment(ByVal Var As Double) As Double

			' Var is ByVal, so the caller's variable is unchanged and only the returned value is
			' one larger.
			Var += 1

			Return Var

		End Function

		Public Function Decrement(ByVal Var As Double) As Double

			Var -= 1

			Return Var

		End Function

		Public Function Color(ByVal Value As Integer) As Vectors.RgbQuad

			Dim RgbQuad As Vectors.RgbQuad

			' The low byte goes to Red, then Green, Blue, and the top byte to Alpha. For example,
			' &H11223344 gives Red &H44, Green &H33, Blue &H22 and Alpha &H11. Masking with 255
			' keeps Alpha in 0..255 even for negative values, where >> shifts in sign bits.
			RgbQuad.Red = Value And 255
			RgbQuad.Green = (Value >> 8) And 255
			RgbQuad.Blue = (Value >> 16) And 255
			RgbQuad.Alpha = (Value >> 24) And 255

			Return RgbQuad

		End Function

	End Class
End Namespace
