Option Explicit On
Option Strict On

Module Maths

	''' <summary>
	''' PointF is a structure passed ByVal, so changing pt1 here never alters the caller's point.
	''' </summary>
	Public Function SubtractPoint(ByVal pt1 As PointF, ByVal pt2 As PointF) As PointF
		pt1.X = pt1.X - pt2.X
		pt1.Y = pt1.Y - pt2.Y

		Return pt1
	End Function

	Public Function AddPoint(ByVal pt1 As PointF, ByVal pt2 As PointF) As PointF
		pt1.X = pt1.X + pt2.X
		pt1.Y = pt1.Y + pt2.Y

		Return pt1
	End Function

	Public Function MultiplyPoint(ByVal pt As PointF, ByVal value As Single) As PointF
		pt.X = pt.X * value
		pt.Y = pt.Y * value

		Return pt
	End Function

	Public Function MultiplyPoint(ByVal pt1 As PointF, ByVal pt2 As PointF) As PointF
		pt1.X = pt1.X * pt2.X
		pt1.Y = pt1.Y * pt2.Y

		Return pt1
	End Function

	Function PointSize(ByVal pt As PointF) As Single
		' Euclidean length, e.g. (3, 4) gives 5.
		Return CSng(Math.Sqrt(pt.X ^ 2 + pt.Y ^ 2))
	End Function

	Function NormalizePoint(ByVal pt As PointF) As PointF
		' A zero-length point gives size 0, and 0 / 0 makes both components NaN.
		Dim size As Single = PointSize(pt)
		pt.X = pt.X / size
		pt.Y = pt.Y / size

		Return pt
	End Function

	'Transform the y-axis by (xx, xy) and the x-axis by (yy, yx)
	Public Function TransformPoint(ByVal pt As PointF, ByVal xx As Single, ByVal yy As Single, ByVal xy As Single, ByVal yx As Single) As PointF
		' With xx = 2, yy = 1 and xy = yx = 0, (2, 3) becomes (4, 3); xx = yy = 1 with xy = yx = 0
		' returns pt unchanged.
		Dim newPt As New PointF
		newPt.X = pt.X * xx + pt.Y * xy
		newPt.Y = pt.Y * yy + pt.X * yx

		Return newPt
	End Function

	''' <summary>
	''' Treats points as complex numbers and returns a / b. Dividing by a direction puts a in that
	''' direction's frame: (0, 1) / (0, 1) = (1, 0). A zero b divides by zero.
	''' </summary>
	Public Function ComplexDiv(ByVal a As PointF, ByVal b As PointF) As PointF
		Return New PointF((a.X * b.X + a.Y * b.Y) / (b.X * b.X + b.Y * b.Y), (a.Y * b.X - a.X * b.Y) / (b.X * b.X + b.Y * b.Y))
	End Function

	Public Function Mod2(ByVal x As Integer, ByVal divisor As Integer) As Integer
		'In VB, the mod operator is buggy for negative values. This function corrects the problem. 
		If x >= 0 Then
			Return x Mod divisor
		Else
			' The result stays in 0 to divisor - 1 for a positive divisor: Mod2(-1, 4) = 0 + 4 - 1
			' = 3, and Mod2(-4, 4) = -3 + 3 = 0.
			Return (x + 1) Mod divisor + divisor - 1
		End If
	End Function

	'Comparing doubles seems to play havoc with the inaccuracy of double, so we want a margin
	Public Function Eq(ByVal x As Double, ByVal y As Double) As Boolean
		' The margin is absolute, so it is loose for tiny values and strict for large ones.
		Return System.Math.Abs(x - y) < 0.0001
	End Function

    Public Function Lerp(ByVal a As Single, ByVal b As Single, ByVal pos As Single) As Single
        ' pos 0 gives a and pos 1 gives b; values outside 0 to 1 extrapolate. Lerp(2, 10, 0.25) =
        ' 4.
        Return b * pos + a * (1 - pos)
    End Function

	Public Function Lerp(ByVal a As PointF, ByVal b As PointF, ByVal pos As Single) As PointF
        a.X = b.X * pos + a.X * (1 - pos)
        a.Y = b.Y * pos + a.Y * (1 - pos)

        Return a
    End Function

    ''' <summary>
    ''' Both end points come first, then handle1 belonging to pt1 and handle2 belonging to pt2. pos
    ''' 0 returns pt1 and pos 1 returns pt2.
    ''' </summary>
    Public Function Bezier(ByVal pt1 As PointF, ByVal pt2 As PointF, ByVal handle1 As PointF, ByVal handle2 As PointF, ByVal pos As Single) As PointF
        Dim P1 As PointF = Lerp(pt1, handle1, pos)
        Dim P2 As PointF = Lerp(handle1, handle2, pos)
        Dim P3 As PointF = Lerp(handle2, pt2, pos)

        Dim Q1 As PointF = Lerp(P1, P2, pos)
        Dim Q2 As PointF = Lerp(P2, P3, pos)

        Return Lerp(Q1, Q2, pos)
    End Function

	'If you place a line segment horizontally in your view, 1 pixel high for 1 pixel wide and has extends infinitely in each direction, then Behind
	'says whether the "behind" side of the line is the top or the bottom.
	Public Function Behind(ByVal lineA As PointF, ByVal lineB As PointF, ByVal pt As PointF) As Boolean
		lineB.X = lineB.X - lineA.X
		lineB.Y = lineB.Y - lineA.Y

		pt.X = pt.X - lineA.X
		pt.Y = pt.Y - lineA.Y

		' The numerator is the cross product of AB and A-to-pt; dividing by the squared length
		' keeps its sign. Line (0,0)-(1,0) with pt (0,-1) gives -1, so True. Points on the line
		' give False, and A = B gives 0 / 0, which is also False.
		Return ((pt.Y * lineB.X - pt.X * lineB.Y) / (lineB.X * lineB.X + lineB.Y * lineB.Y)) < 0
	End Function

	Public Function Intersects(ByVal A As PointF, ByVal B As PointF, ByVal C As PointF, ByVal D As PointF) As Boolean
		'Check if line AB intersects line CD. Also returns false if they collide (Meaning they start/end at the same point)
		D = SubtractPoint(D, A)
		B = SubtractPoint(B, A)
		C = SubtractPoint(C, A)

		D = ComplexDiv(D, B)
		C = ComplexDiv(C, B)

		'If it is inverse, then they can't intersect
		If C.Y * D.Y > 0 Then
			Return False
		ElseIf Eq(C.Y, 0) And Eq(D.Y, 0) Then
			'Handle special case where lines are parallel to AB
			If D.X >= 0 And C.X <= 1 Then
				'CD starts on the left of AB and finishes on the right
				Return True
			ElseIf C.X >= 0 And D.X <= 1 Then
				'CD starts on the right of AB and finishes on the left
				Return True
			Else
				'CD starts and finishes outside of AB
				Return False
			End If
		Else
			'Find the intersection point on AB
			Dim xintersect As Single
			' Here C.Y and D.Y always differ, so the division is defined. The result is where CD
			' crosses the x-axis: C = (0.5, -1) and D = (0.5, 1) give 0.5.
			xintersect = D.X - D.Y * (D.X - C.X) / (D.Y - C.Y)

			Return (xintersect >= 0 And xintersect <= 1)
		End If
	End Function

	Public Class ProcessedPolygon
		Public Verts As List(Of ProcessedVert)

		Public Function GetVert(ByVal index As Integer) As ProcessedVert
			'Wraps
			Return Me.Verts.Item(Wrap(index))
		End Function

		Public Function Wrap(ByVal index As Integer) As Integer
			' An empty polygon makes this an Integer Mod by zero, which throws
			' DivideByZeroException.
			Return Mod2(index, Me.Verts.Count)
		End Function

		Public Function IntersectsWithAny(ByVal lineA As PointF, ByVal lineB As PointF) As Boolean
            For i = 0 To Me.Verts.Count - 1
                'Note: When 1 of the points in the collision check is the start or the end of the poly edge (If stuff weaves together's
                'start or end is the same as a corridor start/end for example), then you have issues. Ignore this.
                If lineA <> Me.GetVert(i).Vert And lineA <> Me.GetVert(i + 1).Vert And lineB <> Me.GetVert(i).Vert And lineB <> Me.GetVert(i + 1).Vert Then
                    ' Endpoint equality is exact, so an edge sharing a vertex with the line is
                    ' never tested. Because i + 1 wraps, the closing edge is checked too.
                    If Intersects(lineA, lineB, Me.GetVert(i).Vert, Me.GetVert(i + 1).Vert) Then
                        Return True
                    End If
                End If
            Next

            Return False
        End Function

		Public Sub New()
			Me.Verts = New List(Of ProcessedVert)
		End Sub

		Public Sub New(ByVal pts As List(Of PointF))
            Me.Verts = New List(Of ProcessedVert)

            For i = 0 To pts.Count - 1
                ' Each point goes through the widening CType below, so every vertex starts with
                ' both flags False.
                Me.Verts.Add(pts.Item(i))
            Next
        End Sub
    End Class

    Public Class ProcessedVert
		Public Vert As PointF
		Public ConcaveVert As Boolean
		Public InnerEdge As Boolean

		Public Function Clone() As ProcessedVert
			' All fields are value types, so the shallow copy is independent; flags set later on
			' the source do not reach the clone.
			Return CType(MemberwiseClone(), ProcessedVert)
		End Function

		Public Shared Widening Operator CType(ByVal input As PointF) As ProcessedVert
			Dim pVert As New ProcessedVert
			pVert.Vert = input

			Return pVert
		End Operator
	End Class

	'ConcaveToConvex is designed to find the concave vertices on a polygon, then form them into convex polygons. It also mutally marks inner edges.
	'It actually is an algorithm for finding generic simple polygons, but it solves our problem in an acceptable time.
	Public Function ConcaveToConvex(ByVal pts As List(Of PointF)) As List(Of ProcessedPolygon)
		'Outputs a list of polygons with the following properties:
		'* The union of all polygons is identical to the polygon in "pts"
		'* None of the polygons contain concave points
		'* All convex polygons are separated from each other with an inner edge and They intersect only against the edge (Which
		'	is identical to the inner edge of the other polygon).

		'In several areas we assume only one concave vertex can be featured along a "farthest concave vertex". We assume that beyond
		'the 1 concave vertex on the farthest point, the rest of the other vertices will run parallel to the vertices every 180 degrees.
		'This is true for the current algorithm, but may not be in future updates that allow for hexagonal corridors and such.

		'By splitting the polygon into 180 degree vertices, we keep to at least 1 pixel the accuracy of filling the polygon interior.
		'Pretty useful for detecting collisions in the corridor if you want connected lines, and possibly for filling concave polygons.
		'If we need more accuracy we can adapt this algorithm to keep generating convex polygons along the line until we reach the set accuracy.

        '************** How The Algorithm Works *******************
        'We create a list of polygons, ready to add to it. The first (Which possibly may be the only) polygon is the actual polygon from pts.
		'For each concave vertex A (Clockwise), we consider the line on the left of it A-1. We duplicate each vertex point starting
		'with A and going clockwise to the first point where:
			'* A-1 is no longer behind a line (There are bends in the line)
			'* Line extended to the original A vertex hits any lines that aren't the extended line or A-1
			'* If you move the original A vertex to B-x, later you can draw a line A-... from A to B-1 that does not intersect
			'		with any lines on the polygon (Either extended A-... or otherwise)
		'On the first two moves you may run into a new concave vertex. This will not block you from continuing. Line A-... will also
		'extend to look for further vertices, so in effect, if the original A-1 line extends past multiple concave vertices, each will
		'be accounted for later when line A-... moves past them.
			'* Create a first new polygon as the inside of the polygon inside the two edges, including both edges in the new polygon,
			'	in the correct orientation
			'* In the original list, delete all points inside the two edges
		'For each concave vertex A (Clockwise), we consider the line on the right of it A-1. We do as above but in the opposite direction.

		'In some cases the A-1 line can extend past the B-x line, and create an equally valid polygon. Note that sometimes if an edge is
		'1 pixel wide, two concave vertices can share the same space, meaning the B vertex runs parallel to the line extended from the A vertex.

		'Begin
		Dim remainder As New ProcessedPolygon(pts)
		' Collects the cut-off pieces in order; the convex remainder is appended last.
		Dim survivors As New List(Of ProcessedPolygon)

		Dim count As Integer = 0

		' Each pass cuts off at most one piece and then restarts, since removing vertices shifts
		' every index.
		Do
			'Loop until we run out of concave vertices

			'For each vertex not on an inner edge, create a new ProcessedVert
			For x = 0 To remainder.Verts.Count - 1
				' Concavity depends on the current neighbours, so it is recomputed after every
				' cut.
				remainder.Verts(x).ConcaveVert = Behind(remainder.GetVert(x - 1).Vert, remainder.GetVert(x).Vert, remainder.GetVert(x + 1).Vert)
			Next

			'The index of the farthest vertex
			Dim masterfar As Integer = -1

			'Whether further vertices have concave vertices
			Dim foundVertex As Boolean = False

			For x = 0 To remainder.Verts.Count - 1
				If remainder.GetVert(x).ConcaveVert Then
					'If this vert is concave
					foundVertex = True

					'We will discount the vertex if the line next to it is concave.
					Dim delta As Integer = 0
					Dim tryLeft As Boolean = Not remainder.GetVert(x - 1).ConcaveVert
					Dim tryRight As Boolean = Not remainder.GetVert(x + 1).ConcaveVert
RetryDirection:
					If tryLeft Then
						delta = -1
					ElseIf tryRight Then
						delta = 1
					End If


					' Both neighbours concave leaves delta at 0 and skips this vertex. If every
					' concave vertex is skipped, masterfar stays -1 and the function returns
					' Nothing below.
					If delta <> 0 Then
						'At this point the concave vertex is already selected
						'Now we find the outer concave vertex
						'Continue along until:
						'Any line intersects with AB
						'Or a concave vertex is found
						'Or the last crossing point is found
						masterfar = x

						' The immediate neighbour already shares an edge with masterfar, so the
						' search starts two steps away.
						Dim secondary As Integer = masterfar + 2 * delta
						Dim foundStop As Boolean = False

						Dim count2 As Integer = 0

						'Find next far
						Do
							' Xor inverts the side test when walking forward, because the
							' reference edge then runs against the vertex order.
							If Behind(remainder.GetVert(masterfar + delta).Vert, remainder.GetVert(masterfar).Vert, remainder.GetVert(secondary).Vert) Xor delta = 1 Then
								' Step back to the last vertex that passed the tests.
								secondary += -delta
								foundStop = True
							ElseIf remainder.IntersectsWithAny(remainder.GetVert(masterfar).Vert, remainder.GetVert(secondary).Vert) Then
								secondary += -delta
								foundStop = True
							ElseIf remainder.GetVert(secondary).ConcaveVert Then
								'Is  concave, so stop
								foundStop = True
							Else
								'The algorithm has a flaw where, in some cases, you will never find a stop vertex. A resevoir that opens and closes again
								'will loop infinitely.  Using some timing code, for medium level complexity the algorithm occasionally reaches 4k loops where it
								'completes the Visual Basic code around 3-5ms in release mode. To prevent this we'll be lenient and cap the number of loops
								'at 10k. 
								secondary += delta
								count2 += 1
								' Callers must handle Nothing here and at the other exits.
								If count2 > 10000 Then
									MessageBox.Show("ConcaveToConvex: Infinite loop in inner loop.")
									Return Nothing
								End If
							End If

							If foundStop Then
								' An adjacent stop leaves nothing to cut. Only the left side
								' retries to the right; otherwise the next concave vertex is
								' tried.
								If secondary = masterfar + delta Then
									'The stop is right next to the vertex, so there is nothing to cut off on this side
									If delta = -1 And tryRight Then
										tryLeft = False
										GoTo RetryDirection
									End If
									masterfar = -1
									Continue For
								End If
								Exit Do
							End If
						Loop

						'Create the new polygon
						Dim preserve As New ProcessedPolygon()
						If delta = -1 Then
							' Index ranges may run past either end and rely on GetVert wrapping:
							' with 6 vertices, masterfar 1 and secondary -2 copy vertices 4, 5, 0
							' and 1.
							For n = secondary To masterfar
								preserve.Verts.Add(remainder.GetVert(n).Clone)
							Next
						Else
							For n = masterfar To secondary
								preserve.Verts.Add(remainder.GetVert(n).Clone)
							Next
						End If

						'Set the last vertex to be an inner edge
						preserve.Verts.Item(preserve.Verts.Count - 1).InnerEdge = True
						survivors.Add(preserve)

						'Set the first point be an inner edge
						remainder.GetVert(If(delta = -1, secondary, masterfar)).InnerEdge = True

						'Get between b and AB, except edge
						Dim arrDeletes() As Boolean
						' The flags use wrapped indices; in the example above, n runs from -1 to 0
						' and marks vertices 5 and 0.
						ReDim arrDeletes(0 To (remainder.Verts.Count - 1))
						If delta = -1 Then
							For n = secondary + 1 To masterfar - 1
								arrDeletes(remainder.Wrap(n)) = True
							Next
						Else
							For n = masterfar + 1 To secondary - 1
								arrDeletes(remainder.Wrap(n)) = True
							Next
						End If

						'Remove List Elements
						Utils.RemoveListElements(arrDeletes, remainder.Verts)

						' Vertex indices are stale after the removal, so the pass ends here.
						Exit For
					End If
				End If
			Next

			' No concave vertex is left, so remainder itself is convex.
			If foundVertex = False Then
				'Reached the end of the polygon
				'Add the leftover polygons to the polygon
				survivors.Add(remainder)
				Return survivors
			End If

			' Concave vertices exist but none could be cut.
			If masterfar = -1 Then
				'Bad shape
				MessageBox.Show("Bad shape: Maybe bad vertex order.")
				Return Nothing
			End If

			'Prevent infinite loops
			count += 1
			If count > 10000 Then
				MessageBox.Show("ConcaveToConvex: Infinite loop in outer loop.")
				Return Nothing
			End If
		Loop
	End Function

	Public Function PointTouchesLine(ByVal line1 As PointF, ByVal line2 As PointF, ByVal pt As PointF, ByVal width As Single) As Boolean
		line2 = SubtractPoint(line2, line1)
		pt = SubtractPoint(pt, line1)
		' This puts pt in the line's frame: X is the distance along the line from line1, Y the
		' perpendicular distance.
		pt = ComplexDiv(pt, NormalizePoint(line2))

		Dim linelength As Single = PointSize(line2)

		' The touch area is a rectangle with no rounded ends. Line (0,0)-(10,0), pt (5,2) and
		' width 3 give True. A zero-length line gives NaN, so the result is False.
		Return pt.X >= 0 And pt.X <= linelength And Math.Abs(pt.Y) <= width
	End Function

	Public Function PointTouchesPoint(ByVal pt1 As PointF, ByVal pt2 As PointF, ByVal radius As Single) As Boolean
		' The boundary counts: a distance equal to radius touches.
		Return PointSize(SubtractPoint(pt1, pt2)) <= radius
	End Function


End Module
