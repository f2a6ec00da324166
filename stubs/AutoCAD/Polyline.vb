' Stand-in for AutoCAD's lightweight polyline (Autodesk.AutoCAD.DatabaseServices.Polyline): vertices
' with bulges, the geometry computed as AutoCAD defines it. Parameter i is vertex i. Not AutoCAD; see
' README.md.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Class Polyline
        Inherits Curve
        Private Const OnCurve As Double = 0.000001
        Private points As New List(Of Point2d)
        Private bulges As New List(Of Double)

        Public Sub New()
        End Sub
        Public Sub New(vertices As Integer)
        End Sub
        Friend Overrides ReadOnly Property DxfName As String = "LWPOLYLINE"

        Public Sub AddVertexAt(index As Integer, pt As Point2d, bulge As Double, startWidth As Double, endWidth As Double)
            ' startWidth and endWidth are dropped here, so every segment has zero width, whereas
            ' AutoCAD stores both widths for each vertex.
            points.Insert(index, pt)
            bulges.Insert(index, bulge)
        End Sub
        Public ReadOnly Property NumberOfVertices As Integer
            Get
                Return points.Count
            End Get
        End Property
        Public Function GetPoint2dAt(index As Integer) As Point2d
            Return points(index)
        End Function
        Public Function GetPoint3dAt(index As Integer) As Point3d
            ' Z is always 0 here because the stub keeps no elevation or normal; AutoCAD returns
            ' the vertex at the polyline's elevation in its own plane.
            Return New Point3d(points(index).X, points(index).Y, 0)
        End Function
        Public Function GetBulgeAt(index As Integer) As Double
            Return bulges(index)
        End Function
        Public Sub SetBulgeAt(index As Integer, bulge As Double)
            bulges(index) = bulge
        End Sub
        Public ReadOnly Property StartPoint As Point3d
            Get
                Return GetPoint3dAt(0)
            End Get
        End Property
        Public ReadOnly Property EndPoint As Point3d
            Get
                Return GetPoint3dAt(points.Count - 1)
            End Get
        End Property

        ''' <summary>Segment i runs from vertex i to vertex i + 1; a bulge is tan(included angle / 4),
        ''' positive counter-clockwise.</summary>
        Private Class Segment
            Public P1, P2, Center As Point3d
            Public Radius, StartAngle, Sweep, Length As Double
            Public IsArc As Boolean

            Public Sub New(p1 As Point3d, p2 As Point3d, bulge As Double)
                Me.P1 = p1
                Me.P2 = p2
                Dim c As Double = p1.DistanceTo(p2)
                IsArc = bulge <> 0 And c > 0
                If Not IsArc Then
                    Length = c
                    Return
                End If
                Sweep = 4 * Math.Atan(bulge)
                Radius = c / (2 * Math.Abs(Math.Sin(Sweep / 2)))
                Dim u As Vector3d = (1 / c) * (p2 - p1)
                Dim left As New Vector3d(-u.Y, u.X, 0)
                Center = p1 + 0.5 * (p2 - p1) + (c / 2 * (1 - bulge * bulge) / (2 * bulge)) * left
                StartAngle = Math.Atan2(p1.Y - Center.Y, p1.X - Center.X)
                Length = Radius * Math.Abs(Sweep)
            End Sub

            Public Function PointAt(s As Double) As Point3d
                If Not IsArc Then Return If(Length = 0, P1, P1 + (s / Length) * (P2 - P1))
                Dim a As Double = StartAngle + Math.Sign(Sweep) * s / Radius
                Return Center + New Vector3d(Radius * Math.Cos(a), Radius * Math.Sin(a), 0)
            End Function

            ''' <summary>The derivative by parameter at s: the chord for a line, the unit tangent times
            ''' the arc length for an arc.</summary>
            Public Function DerivativeAt(s As Double) As Vector3d
                If Not IsArc Then Return P2 - P1
                Dim a As Double = StartAngle + Math.Sign(Sweep) * s / Radius
                Return (Math.Sign(Sweep) * Length) * New Vector3d(-Math.Sin(a), Math.Cos(a), 0)
            End Function

            ''' <summary>The distance along the segment of the point nearest p.</summary>
            Public Function ClosestAt(p As Point3d) As Double
                If Not IsArc Then
                    If Length = 0 Then Return 0
                    Return Math.Max(0, Math.Min(Length, (p - P1).DotProduct(P2 - P1) / Length))
                End If
                Dim t As Double = (Math.Sign(Sweep) * (Math.Atan2(p.Y - Center.Y, p.X - Center.X) - StartAngle)) Mod (2 * Math.PI)
                If t < 0 Then t += 2 * Math.PI
                If t <= Math.Abs(Sweep) Then Return t * Radius
                Return If(p.DistanceTo(P1) <= p.DistanceTo(P2), 0, Length)
            End Function

            ''' <summary>Where the line through q along d meets the segment, in order along it;
            ''' bounded says whether the line stops at q and q + d.</summary>
            Public Function Intersections(q As Point3d, d As Vector3d, bounded As Boolean) As List(Of Point3d)
                Dim found As New List(Of Point3d)
                Dim ts As New List(Of Double)
                If Not IsArc Then
                    Dim t, s As Double
                    If LineMeet(q, d, P1, P2 - P1, t) AndAlso LineMeet(P1, P2 - P1, q, d, s) AndAlso s >= -0.000000001 And s <= 1.000000001 Then ts.Add(t)
                Else
                    Dim w As Vector3d = q - Center
                    Dim a As Double = d.X * d.X + d.Y * d.Y
                    Dim b As Double = 2 * (w.X * d.X + w.Y * d.Y)
                    Dim c As Double = w.X * w.X + w.Y * w.Y - Radius * Radius
                    Dim disc As Double = b * b - 4 * a * c
                    If a = 0 Or disc < 0 Then Return found
                    For Each t As Double In {(-b - Math.Sqrt(disc)) / (2 * a), (-b + Math.Sqrt(disc)) / (2 * a)}
                        Dim p As Point3d = q + t * d
                        If PointAt(ClosestAt(p)).DistanceTo(p) <= OnCurve * (1 + Radius) Then ts.Add(t)
                    Next
                End If
                For Each t As Double In ts
                    If Not bounded OrElse (t >= -0.000000001 And t <= 1.000000001) Then
                        Dim p As Point3d = q + t * d
                        p = New Point3d(p.X, p.Y, 0)
                        If Not found.Exists(Function(f) f = p) Then found.Add(p)
                    End If
                Next
                found.Sort(Function(x, y) ClosestAt(x).CompareTo(ClosestAt(y)))
                Return found
            End Function
        End Class

        ''' <summary>Whether the lines a + t * da and b + u * db meet, and t where they do.</summary>
        Private Shared Function LineMeet(a As Point3d, da As Vector3d, b As Point3d, db As Vector3d, ByRef t As Double) As Boolean
            Dim den As Double = da.X * db.Y - da.Y * db.X
            If Math.Abs(den) < 0.000000000001 Then Return False
            t = ((b.X - a.X) * db.Y - (b.Y - a.Y) * db.X) / den
            Return True
        End Function

        Private Function Segments() As List(Of Segment)
            Dim list As New List(Of Segment)
            ' There is no Closed flag here, so the last vertex never joins the first, and Length,
            ' parameters and offsets cover the open run only; a closed AutoCAD polyline has that
            ' extra closing segment.
            For i As Integer = 0 To points.Count - 2
                list.Add(New Segment(GetPoint3dAt(i), GetPoint3dAt(i + 1), bulges(i)))
            Next
            Return list
        End Function

        Public ReadOnly Property Length As Double
            Get
                Return Segments().Sum(Function(s) s.Length)
            End Get
        End Property

        Public Function GetDistanceAtParameter(value As Double) As Double
            If value < 0 Or value > points.Count - 1 Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            Dim segs As List(Of Segment) = Segments()
            Dim d As Double = 0
            Dim i As Integer = 0
            While i < segs.Count And i + 1 <= value
                d += segs(i).Length
                i += 1
            End While
            If i < segs.Count Then d += (value - i) * segs(i).Length
            Return d
        End Function

        ''' <summary>The segment holding distance d and the distance into it; a vertex belongs to the
        ''' segment it starts.</summary>
        Private Function Locate(d As Double, ByRef s As Double) As Segment
            If points.Count < 2 OrElse d < -OnCurve Or d > Length + OnCurve Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            Dim segs As List(Of Segment) = Segments()
            For i As Integer = 0 To segs.Count - 1
                If d < segs(i).Length Or i = segs.Count - 1 Then
                    s = Math.Max(0, Math.Min(d, segs(i).Length))
                    Return segs(i)
                End If
                d -= segs(i).Length
            Next
            Return Nothing
        End Function

        Public Function GetPointAtDist(value As Double) As Point3d
            Dim s As Double
            Return Locate(value, s).PointAt(s)
        End Function

        ''' <summary>The distance along the curve to its point nearest p.</summary>
        Private Function ClosestDistance(p As Point3d, ByRef nearest As Point3d) As Double
            Dim best As Double = Double.MaxValue
            Dim dist As Double = 0
            Dim before As Double = 0
            p = New Point3d(p.X, p.Y, 0)
            For Each seg As Segment In Segments()
                Dim s As Double = seg.ClosestAt(p)
                Dim q As Point3d = seg.PointAt(s)
                If p.DistanceTo(q) < best Then
                    best = p.DistanceTo(q)
                    nearest = q
                    dist = before + s
                End If
                before += seg.Length
            Next
            Return dist
        End Function

        Public Function GetDistAtPoint(point As Point3d) As Double
            Dim nearest As Point3d
            Dim d As Double = ClosestDistance(point, nearest)
            If nearest.DistanceTo(New Point3d(point.X, point.Y, 0)) > OnCurve * (1 + Length) Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            Return d
        End Function

        Public Function GetFirstDerivative(point As Point3d) As Vector3d
            Dim s As Double
            Dim seg As Segment = Locate(GetDistAtPoint(point), s)
            Return seg.DerivativeAt(s)
        End Function

        ''' <summary>
        ''' extend is ignored here, so the result always lies on the drawn segments, whereas AutoCAD
        ''' with extend True also measures against the extended end segments.
        ''' </summary>
        Public Function GetClosestPointTo(givenPoint As Point3d, extend As Boolean) As Point3d
            Dim nearest As Point3d
            ClosestDistance(givenPoint, nearest)
            Return nearest
        End Function

        ''' <summary>The curve point nearest givenPoint on the line through it along direction; where
        ''' that line misses the curve, the vertex nearest the line.</summary>
        Public Function GetClosestPointTo(givenPoint As Point3d, direction As Vector3d, extend As Boolean) As Point3d
            Dim q As New Point3d(givenPoint.X, givenPoint.Y, 0)
            Dim found As New List(Of Point3d)
            For Each seg As Segment In Segments()
                found.AddRange(seg.Intersections(q, direction, False))
            Next
            If found.Count > 0 Then Return found.OrderBy(Function(p) p.DistanceTo(q)).First()
            Dim n As Vector3d = New Vector3d(-direction.Y, direction.X, 0).GetNormal()
            Dim vertex As Integer = 0
            For i As Integer = 1 To points.Count - 1
                If Math.Abs((GetPoint3dAt(i) - q).DotProduct(n)) < Math.Abs((GetPoint3dAt(vertex) - q).DotProduct(n)) Then vertex = i
            Next
            Return GetPoint3dAt(vertex)
        End Function

        Public Sub IntersectWith(entityPointer As Entity, intersectType As Intersect, points As Point3dCollection, thisGraphicSystemMarker As IntPtr, otherGraphicSystemMarker As IntPtr)
            ' Only a Line is accepted here, and any other entity throws InvalidCastException;
            ' AutoCAD intersects with any curve.
            Dim ln As Line = CType(entityPointer, Line)
            ' The polyline's own segments are never extended here, so ExtendThis gives the same
            ' points as ExtendArgument and ExtendBoth, and only OnBothOperands also bounds the
            ' line.
            Dim bounded As Boolean = intersectType = Intersect.OnBothOperands
            For Each seg As Segment In Segments()
                For Each p As Point3d In seg.Intersections(ln.StartPoint, ln.EndPoint - ln.StartPoint, bounded)
                    If points.Count = 0 OrElse points(points.Count - 1) <> p Then points.Add(p)
                Next
            Next
        End Sub

        ''' <summary>The area enclosed with the closing chord, arcs counted with their segments.</summary>
        Public ReadOnly Property Area As Double
            Get
                Dim a As Double = 0
                For i As Integer = 0 To points.Count - 1
                    Dim p1 As Point2d = points(i)
                    Dim p2 As Point2d = points((i + 1) Mod points.Count)
                    a += (p1.X * p2.Y - p2.X * p1.Y) / 2
                Next
                For Each seg As Segment In Segments()
                    If seg.IsArc Then a += seg.Radius ^ 2 / 2 * (seg.Sweep - Math.Sin(seg.Sweep))
                Next
                Return Math.Abs(a)
            End Get
        End Property

        ''' <summary>A positive distance offsets to the right of the direction of travel, a negative
        ''' one to the left; arcs keep their bulge and corners meet where the offset segments meet.</summary>
        Public Function GetOffsetCurves(offsetDist As Double) As DBObjectCollection
            Dim segs As List(Of Segment) = Segments()
            Dim result As New Polyline()
            For i As Integer = 0 To points.Count - 1
                Dim pt As Point3d
                If i = 0 Then
                    pt = OffsetAt(segs(0), 0, offsetDist)
                ElseIf i = points.Count - 1 Then
                    pt = OffsetAt(segs(i - 1), segs(i - 1).Length, offsetDist)
                Else
                    Dim e As Point3d = OffsetAt(segs(i - 1), segs(i - 1).Length, offsetDist)
                    Dim s As Double
                    Dim d As Vector3d = segs(i - 1).DerivativeAt(segs(i - 1).Length)
                    pt = If(LineMeet(e, d, OffsetAt(segs(i), 0, offsetDist), segs(i).DerivativeAt(0), s), e + s * d, e)
                End If
                result.AddVertexAt(i, New Point2d(pt.X, pt.Y), bulges(i), 0, 0)
            Next
            ' Exactly one polyline always comes back here, with the same vertex count and bulges
            ' as the source; AutoCAD may trim loops, add or drop vertices and return several
            ' curves.
            Return New DBObjectCollection From {result}
        End Function

        Private Shared Function OffsetAt(seg As Segment, s As Double, dist As Double) As Point3d
            Dim t As Vector3d = seg.DerivativeAt(s).GetNormal()
            Return seg.PointAt(s) + dist * New Vector3d(t.Y, -t.X, 0)
        End Function

        Public Function GetArcSegment2dAt(index As Integer) As CircularArc2d
            Dim seg As New Segment(GetPoint3dAt(index), GetPoint3dAt(index + 1), bulges(index))
            If Not seg.IsArc Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            Return New CircularArc2d(New Point2d(seg.Center.X, seg.Center.Y), seg.Radius)
        End Function

        Public Overrides Sub TransformBy(transform As Matrix3d)
            points = points.ConvertAll(Function(p) New Point2d(p.X + transform.Translation.X, p.Y + transform.Translation.Y))
        End Sub
        Public Overrides Function Clone() As Object
            Dim copy As Polyline = CType(MyBase.Clone(), Polyline)
            copy.points = New List(Of Point2d)(points)
            copy.bulges = New List(Of Double)(bulges)
            Return copy
        End Function
        Friend Overrides Function DistanceFrom(p As Point3d) As Double
            Return New Point3d(p.X, p.Y, 0).DistanceTo(GetClosestPointTo(p, False))
        End Function
    End Class

End Namespace
