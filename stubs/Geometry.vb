' Stand-in for the AutoCAD geometry types the plug-in calls: plain double math, written from those calls.
Namespace Autodesk.AutoCAD.Geometry

    Public Structure Point3d
        Public ReadOnly X, Y, Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
        Public Function ToArray() As Double()
            Return {X, Y, Z}
        End Function
        Public Function TransformBy(m As Matrix3d) As Point3d
            Return m.Apply(X, Y, Z, 1)
        End Function
        Public Shared Operator -(a As Point3d, b As Point3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator
        ''' <summary>Reads "x,y" or "x,y,z" as typed on the command line or in a drawing file.</summary>
        Friend Shared Function Parse(s As String) As Point3d
            Dim c = s.Split(","c).Select(Function(t) Double.Parse(t, CultureInfo.InvariantCulture)).ToArray()
            If c.Length < 2 OrElse c.Length > 3 Then Throw New FormatException(s)
            Return New Point3d(c(0), c(1), If(c.Length = 3, c(2), 0))
        End Function
        Public Overrides Function ToString() As String
            Return "(" & Num(X) & "," & Num(Y) & "," & Num(Z) & ")"
        End Function
        ''' <summary>A number with up to 3 decimals, never "-0".</summary>
        Friend Shared Function Num(d As Double) As String
            Dim r = Math.Round(d, 3)
            Return If(r = 0, "0", r.ToString("0.###", CultureInfo.InvariantCulture))
        End Function
    End Structure

    Public Structure Vector3d
        Public ReadOnly X, Y, Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
        Friend Function Dot(v As Vector3d) As Double
            Return X * v.X + Y * v.Y + Z * v.Z
        End Function
        Friend Function Cross(v As Vector3d) As Vector3d
            Return New Vector3d(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X)
        End Function
        Friend Function Unit() As Vector3d
            Dim l = Math.Sqrt(Dot(Me))
            Return New Vector3d(X / l, Y / l, Z / l)
        End Function
        ''' <summary>The X axis that the arbitrary axis rule gives a plane with this normal.</summary>
        Friend Function ArbitraryXAxis() As Vector3d
            Dim n = Unit()
            If Math.Abs(n.X) < 1 / 64 AndAlso Math.Abs(n.Y) < 1 / 64 Then Return New Vector3d(0, 1, 0).Cross(n).Unit()
            Return New Vector3d(0, 0, 1).Cross(n).Unit()
        End Function
        Friend Function TransformBy(m As Matrix3d) As Vector3d
            Dim p = m.Apply(X, Y, Z, 0)
            Return New Vector3d(p.X, p.Y, p.Z)
        End Function
        ''' <summary>Angle of the projection on the plane, counter-clockwise about its normal from its X axis, in [0, 2π).</summary>
        Public Function AngleOnPlane(plane As Plane) As Double
            Dim xAxis = plane.Normal.ArbitraryXAxis()
            Dim a = Math.Atan2(Dot(plane.Normal.Unit().Cross(xAxis)), Dot(xAxis))
            Return If(a < 0, a + 2 * Math.PI, a)
        End Function
        Public Overrides Function ToString() As String
            Return New Point3d(X, Y, Z).ToString()
        End Function
    End Structure

    Public Structure Matrix3d
        Private ReadOnly m(,) As Double
        Private Sub New(values(,) As Double)
            m = values
        End Sub
        Friend Function Apply(x As Double, y As Double, z As Double, w As Double) As Point3d
            Return New Point3d(m(0, 0) * x + m(0, 1) * y + m(0, 2) * z + m(0, 3) * w,
                               m(1, 0) * x + m(1, 1) * y + m(1, 2) * z + m(1, 3) * w,
                               m(2, 0) * x + m(2, 1) * y + m(2, 2) * z + m(2, 3) * w)
        End Function
        Public Shared ReadOnly Property Identity As Matrix3d
            Get
                Return New Matrix3d(New Double(,) {{1, 0, 0, 0}, {0, 1, 0, 0}, {0, 0, 1, 0}, {0, 0, 0, 1}})
            End Get
        End Property
        Public Shared Function Displacement(v As Vector3d) As Matrix3d
            Return New Matrix3d(New Double(,) {{1, 0, 0, v.X}, {0, 1, 0, v.Y}, {0, 0, 1, v.Z}, {0, 0, 0, 1}})
        End Function
        ''' <summary>Rotation by angle (counter-clockwise, right-hand rule) about the axis through center.</summary>
        Public Shared Function Rotation(angle As Double, axis As Vector3d, center As Point3d) As Matrix3d
            Dim u = axis.Unit(), c = Math.Cos(angle), s = Math.Sin(angle), t = 1 - c
            Dim r As New Matrix3d(New Double(,) {
                {t * u.X * u.X + c, t * u.X * u.Y - s * u.Z, t * u.X * u.Z + s * u.Y, 0},
                {t * u.X * u.Y + s * u.Z, t * u.Y * u.Y + c, t * u.Y * u.Z - s * u.X, 0},
                {t * u.X * u.Z - s * u.Y, t * u.Y * u.Z + s * u.X, t * u.Z * u.Z + c, 0},
                {0, 0, 0, 1}})
            Dim moved = center.TransformBy(r)
            Return Displacement(center - moved) * r
        End Function
        ''' <summary>The coordinate system of a plane with this normal (the arbitrary axis rule), as a matrix.</summary>
        Friend Shared Function PlaneToWorld(normal As Vector3d) As Matrix3d
            Dim z = normal.Unit(), x = normal.ArbitraryXAxis(), y = z.Cross(x)
            Return New Matrix3d(New Double(,) {{x.X, y.X, z.X, 0}, {x.Y, y.Y, z.Y, 0}, {x.Z, y.Z, z.Z, 0}, {0, 0, 0, 1}})
        End Function
        Public ReadOnly Property CoordinateSystem3d As CoordinateSystem3d
            Get
                ' Only the Z axis is set here, taken from the third column, whereas AutoCAD's
                ' CoordinateSystem3d also gives the origin and the X and Y axes.
                Return New CoordinateSystem3d(New Vector3d(m(0, 2), m(1, 2), m(2, 2)))
            End Get
        End Property
        Public Shared Operator *(a As Matrix3d, b As Matrix3d) As Matrix3d
            Dim r(3, 3) As Double
            For i = 0 To 3
                For j = 0 To 3
                    For k = 0 To 3
                        r(i, j) += a.m(i, k) * b.m(k, j)
                    Next
                Next
            Next
            Return New Matrix3d(r)
        End Operator
        ''' <summary>Gauss-Jordan elimination with partial pivoting.</summary>
        Public Function Inverse() As Matrix3d
            Dim a = CType(m.Clone(), Double(,)), r = Identity.m
            For col = 0 To 3
                Dim p = col
                For row = col + 1 To 3
                    If Math.Abs(a(row, col)) > Math.Abs(a(p, col)) Then p = row
                Next
                If a(p, col) = 0 Then Throw New Autodesk.AutoCAD.Runtime.Exception("eNotInvertible")
                For k = 0 To 3
                    Dim t = a(col, k) : a(col, k) = a(p, k) : a(p, k) = t
                    t = r(col, k) : r(col, k) = r(p, k) : r(p, k) = t
                Next
                Dim d = a(col, col)
                For k = 0 To 3
                    a(col, k) /= d : r(col, k) /= d
                Next
                For row = 0 To 3
                    If row = col Then Continue For
                    Dim f = a(row, col)
                    For k = 0 To 3
                        a(row, k) -= f * a(col, k) : r(row, k) -= f * r(col, k)
                    Next
                Next
            Next
            Return New Matrix3d(r)
        End Function
    End Structure

    Public Structure CoordinateSystem3d
        Public ReadOnly Zaxis As Vector3d
        Public Sub New(zAxis As Vector3d)
            Me.Zaxis = zAxis
        End Sub
    End Structure

    Public Class Plane
        Public ReadOnly Property Origin As Point3d
        Public ReadOnly Property Normal As Vector3d
        Public Sub New(origin As Point3d, normal As Vector3d)
            Me.Origin = origin : Me.Normal = normal
        End Sub
    End Class

    Public Class LineSegment3d
        Private ReadOnly a, b As Point3d
        Public Sub New(a As Point3d, b As Point3d)
            Me.a = a : Me.b = b
        End Sub
        Public ReadOnly Property Length As Double
            Get
                Dim v = b - a
                Return Math.Sqrt(v.Dot(v))
            End Get
        End Property
    End Class

    Public Structure Extents3d
        Public ReadOnly MinPoint, MaxPoint As Point3d
        Friend Sub New(points As IEnumerable(Of Point3d))
            MinPoint = New Point3d(points.Min(Function(p) p.X), points.Min(Function(p) p.Y), points.Min(Function(p) p.Z))
            MaxPoint = New Point3d(points.Max(Function(p) p.X), points.Max(Function(p) p.Y), points.Max(Function(p) p.Z))
        End Sub
    End Structure
End Namespace
