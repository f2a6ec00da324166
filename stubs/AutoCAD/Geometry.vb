' Stand-in for AutoCAD's managed geometry types (Autodesk.AutoCAD.Geometry): only the members the
' plug-in calls, computed as AutoCAD defines them. Not AutoCAD; see README.md.
Namespace Autodesk.AutoCAD.Geometry

    Public Structure Point2d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public Sub New(x As Double, y As Double)
            Me.X = x
            Me.Y = y
        End Sub
    End Structure

    Public Structure Point3d
        ' AutoCAD's default tolerance for equal points.
        Friend Const EqualPoint As Double = 0.0000000001
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public ReadOnly Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
        Public Shared ReadOnly Property Origin As Point3d
            Get
                Return New Point3d(0, 0, 0)
            End Get
        End Property
        Public Function DistanceTo(p As Point3d) As Double
            Return (p - Me).Length
        End Function
        Public Overloads Function Equals(p As Point3d) As Boolean
            Return DistanceTo(p) <= EqualPoint
        End Function
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is Point3d AndAlso Equals(CType(obj, Point3d))
        End Function
        Public Overrides Function GetHashCode() As Integer
            ' Every point hashes to 0 here, unlike AutoCAD, whose hash varies with the
            ' coordinates; points that are equal within tolerance still hash alike, but hashed
            ' collections fall back to comparing entries one by one.
            Return 0
        End Function
        Public Shared Operator =(a As Point3d, b As Point3d) As Boolean
            Return a.Equals(b)
        End Operator
        Public Shared Operator <>(a As Point3d, b As Point3d) As Boolean
            Return Not a.Equals(b)
        End Operator
        Public Shared Operator +(p As Point3d, v As Vector3d) As Point3d
            Return New Point3d(p.X + v.X, p.Y + v.Y, p.Z + v.Z)
        End Operator
        Public Shared Operator -(p As Point3d, v As Vector3d) As Point3d
            Return New Point3d(p.X - v.X, p.Y - v.Y, p.Z - v.Z)
        End Operator
        Public Shared Operator -(a As Point3d, b As Point3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator
    End Structure

    Public Structure Vector3d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public ReadOnly Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
        Public Shared ReadOnly XAxis As New Vector3d(1, 0, 0)
        Public Shared ReadOnly YAxis As New Vector3d(0, 1, 0)
        Public Shared ReadOnly ZAxis As New Vector3d(0, 0, 1)
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y + Z * Z)
            End Get
        End Property
        Public Function GetNormal() As Vector3d
            ' A zero-length vector gives NaN components here (1 / 0 times 0), whereas AutoCAD
            ' leaves a zero vector unchanged; callers such as offsetting a zero-length segment get
            ' NaN points.
            Return (1 / Length) * Me
        End Function
        Public Function DotProduct(v As Vector3d) As Double
            Return X * v.X + Y * v.Y + Z * v.Z
        End Function
        Public Function CrossProduct(v As Vector3d) As Vector3d
            Return New Vector3d(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X)
        End Function
        ''' <summary>Rotates about axis by the right-hand rule (Rodrigues' formula).</summary>
        Public Function RotateBy(angle As Double, axis As Vector3d) As Vector3d
            Dim k As Vector3d = axis.GetNormal()
            Return Math.Cos(angle) * Me + Math.Sin(angle) * k.CrossProduct(Me) + (k.DotProduct(Me) * (1 - Math.Cos(angle))) * k
        End Function
        ''' <summary>The angle between the two vectors, 0 to π.</summary>
        Public Function GetAngleTo(v As Vector3d) As Double
            Return Math.Atan2(CrossProduct(v).Length, DotProduct(v))
        End Function
        ''' <summary>The angle from this vector to v, counter-clockwise about reference, 0 to 2π.</summary>
        Public Function GetAngleTo(v As Vector3d, reference As Vector3d) As Double
            Dim a As Double = GetAngleTo(v)
            If reference.DotProduct(CrossProduct(v)) >= 0 Then Return a
            Return 2 * Math.PI - a
        End Function
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is Vector3d AndAlso (CType(obj, Vector3d) - Me).Length <= Point3d.EqualPoint
        End Function
        Public Overrides Function GetHashCode() As Integer
            ' As with Point3d, every vector hashes to 0 here rather than to a value that depends
            ' on its components.
            Return 0
        End Function
        Public Shared Operator =(a As Vector3d, b As Vector3d) As Boolean
            Return a.Equals(b)
        End Operator
        Public Shared Operator <>(a As Vector3d, b As Vector3d) As Boolean
            Return Not a.Equals(b)
        End Operator
        Public Shared Operator -(v As Vector3d) As Vector3d
            Return New Vector3d(-v.X, -v.Y, -v.Z)
        End Operator
        Public Shared Operator +(a As Vector3d, b As Vector3d) As Vector3d
            Return New Vector3d(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator
        Public Shared Operator -(a As Vector3d, b As Vector3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator
        Public Shared Operator *(s As Double, v As Vector3d) As Vector3d
            Return New Vector3d(s * v.X, s * v.Y, s * v.Z)
        End Operator
    End Structure

    ''' <summary>Only displacements are made by the plug-in, so only the translation is kept.</summary>
    Public Structure Matrix3d
        Friend ReadOnly Translation As Vector3d
        Private Sub New(v As Vector3d)
            Translation = v
        End Sub
        Public Shared Function Displacement(v As Vector3d) As Matrix3d
            Return New Matrix3d(v)
        End Function
    End Structure

    Public Structure Scale3d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public ReadOnly Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
    End Structure

    Public Class Point2dCollection
        Inherits List(Of Point2d)
    End Class

    Public Class Point3dCollection
        Inherits List(Of Point3d)
    End Class

    Public Class CircularArc2d
        Public ReadOnly Property Center As Point2d
        Public ReadOnly Property Radius As Double
        Public Sub New(center As Point2d, radius As Double)
            Me.Center = center
            Me.Radius = radius
        End Sub
    End Class

End Namespace
