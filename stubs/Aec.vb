' Stand-in for the AutoCAD Architecture objects the plug-in calls: profiles, mass elements, their styles
' and property set definitions, written from those calls.
Imports System.Collections.Specialized
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.Aec.Geometry
    ''' <summary>A closed outline, copied from an entity.</summary>
    Public Class Profile
        Friend Vertices As Point3d()
        Public Shared Function CreateFromEntity(entity As Entity, transform As Matrix3d) As Profile
            Return New Profile With {.Vertices = CType(entity, Polyline).Vertices.Select(Function(p) p.TransformBy(transform)).ToArray()}
        End Function
    End Class
End Namespace

Namespace Autodesk.Aec.DatabaseServices
    Public Enum ShapeType
        Extrusion
    End Enum

    Public Class DictionaryRecord
        Inherits DBObject
        Public Property Name As String
    End Class

    Public Class MassElementStyle
        Inherits DictionaryRecord
    End Class

    Public Class DictionaryMassElementStyle
        Private ReadOnly db As Database
        Public Sub New(db As Database)
            Me.db = db
        End Sub
        ''' <summary>The styles in the dictionary's order, by name.</summary>
        Public ReadOnly Property Records As ObjectIdCollection
            Get
                Return New ObjectIdCollection(db.MassElementStyles.Values)
            End Get
        End Property
    End Class

    ''' <summary>An extrusion of its profile: Height along Normal, placed at Location with its X axis.</summary>
    Public Class MassElement
        Inherits Entity
        Friend Profile As Autodesk.Aec.Geometry.Profile
        Friend XAxis As Vector3d
        Friend PropertySets As String() = {}
        Private _normal As Vector3d
        Public Property Location As Point3d
        Public Property Height As Double
        Public Property StyleId As ObjectId
        Public Shared Function Create(shape As ShapeType, profile As Autodesk.Aec.Geometry.Profile) As MassElement
            ' The shape argument is ignored in this stub, which builds every element the same way
            ' with a Z normal, unlike the real Create, which makes the shape the argument names.
            Return New MassElement With {.Profile = profile, .Normal = New Vector3d(0, 0, 1)}
        End Function
        ''' <summary>Setting the normal gives the element the X axis of the arbitrary axis rule.</summary>
        Public Property Normal As Vector3d
            Get
                Return _normal
            End Get
            Set(value As Vector3d)
                _normal = value.Unit() : XAxis = value.ArbitraryXAxis()
            End Set
        End Property
        Public Sub TransformBy(m As Matrix3d)
            Location = Location.TransformBy(m)
            _normal = _normal.TransformBy(m).Unit() : XAxis = XAxis.TransformBy(m).Unit()
        End Sub
        Friend Overrides Function Describe() As String
            Dim size = New Extents3d(Profile.Vertices), d = size.MaxPoint - size.MinPoint
            Return MyBase.Describe() & " style " & CType(StyleId.Obj, DictionaryRecord).Name & " location " & Location.ToString() &
                " normal " & Normal.ToString() & " xaxis " & XAxis.ToString() & " height " & Point3d.Num(Height) &
                " profile " & Point3d.Num(d.X) & "x" & Point3d.Num(d.Y) & If(PropertySets.Any(), " propsets " & String.Join(",", PropertySets), "")
        End Function
    End Class
End Namespace

Namespace Autodesk.Aec.PropertyData.DatabaseServices
    Public Class PropertySetDefinition
        Inherits Autodesk.Aec.DatabaseServices.DictionaryRecord
        Public ReadOnly Property AppliesToFilter As New StringCollection()
    End Class

    Public Class DictionaryPropertySetDefinitions
        Private ReadOnly db As Database
        Public Sub New(db As Database)
            Me.db = db
        End Sub
        Public ReadOnly Property Records As ObjectIdCollection
            Get
                Return New ObjectIdCollection(db.PropertySetDefinitions.Values)
            End Get
        End Property
    End Class

    Public NotInheritable Class PropertyDataServices
        ''' <summary>Attaches the definition's property set to the object.</summary>
        Public Shared Sub AddPropertySet(obj As DBObject, definitionId As ObjectId)
            ' This stub accepts only a MassElement, and the cast throws for any other object,
            ' whereas the real method takes any DBObject the property set can attach to.
            Dim element = CType(obj, Autodesk.Aec.DatabaseServices.MassElement)
            element.PropertySets = element.PropertySets.Concat({CType(definitionId.Obj, PropertySetDefinition).Name}).ToArray()
        End Sub
    End Class
End Namespace
