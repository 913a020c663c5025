' Stand-in for the AutoCAD database the plug-in calls: objects live in the database and change at once;
' a transaction remembers what it did so that Abort can undo it.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead
        ForWrite
    End Enum

    Public Enum DxfCode
        Start = 0
    End Enum

    Public Enum UnitsValue
        Undefined = 0
        Inches = 1
        Feet = 2
        Millimeters = 4
        Centimeters = 5
        Meters = 6
    End Enum

    Public Structure TypedValue
        Public ReadOnly Property TypeCode As Short
        Public ReadOnly Property Value As Object
        Public Sub New(typeCode As Short, value As Object)
            Me.TypeCode = typeCode : Me.Value = value
        End Sub
    End Structure

    Public Structure ObjectId
        Friend ReadOnly Obj As DBObject
        Friend Sub New(obj As DBObject)
            Me.Obj = obj
        End Sub
        Public ReadOnly Property IsNull As Boolean
            Get
                Return Obj Is Nothing
            End Get
        End Property
        Public ReadOnly Property IsErased As Boolean
            Get
                Return Obj IsNot Nothing AndAlso Obj.IsErased
            End Get
        End Property
    End Structure

    Public Class ObjectIdCollection
        Inherits List(Of ObjectId)
        Public Sub New()
        End Sub
        Friend Sub New(ids As IEnumerable(Of ObjectId))
            MyBase.New(ids)
        End Sub
    End Class

    Public Class DBObject
        Implements IDisposable
        Friend Database As Database
        Friend Handle As Long
        Public ReadOnly Property IsErased As Boolean
        Public ReadOnly Property Id As ObjectId
            Get
                Return New ObjectId(Me)
            End Get
        End Property
        Public Sub [Erase]()
            _IsErased = True
        End Sub
        ''' <summary>Takes a copy of the fields and returns the action that writes them back.</summary>
        Friend Function Snapshot() As Action
            Dim copy = MemberwiseClone()
            Return Sub()
                       Dim t = Me.GetType()
                       Do While t IsNot GetType(Object)
                           For Each f In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                               f.SetValue(Me, f.GetValue(copy))
                           Next
                           t = t.BaseType
                       Loop
                   End Sub
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Entity
        Inherits DBObject
        Public Property Layer As String
        ''' <summary>The entity as the host lists it at the end.</summary>
        Friend Overridable Function Describe() As String
            Return Me.GetType().Name & " layer " & Layer
        End Function
    End Class

    Public Class Polyline
        Inherits Entity
        Friend Vertices As Point3d()
        Friend Highlighted As Boolean
        Public Property Closed As Boolean
        Public Property Normal As Vector3d = New Vector3d(0, 0, 1)
        Public ReadOnly Property Ecs As Matrix3d
            Get
                Return Matrix3d.PlaneToWorld(Normal)
            End Get
        End Property
        Public ReadOnly Property GeometricExtents As Extents3d
            Get
                Return New Extents3d(Vertices)
            End Get
        End Property
        Public Function GetPlane() As Plane
            Return New Plane(Vertices(0), Normal)
        End Function
        Public Function GetPoint3dAt(index As Integer) As Point3d
            If index < 0 OrElse index >= Vertices.Length Then Throw New Autodesk.AutoCAD.Runtime.Exception("eInvalidIndex")
            Return Vertices(index)
        End Function
        Public Sub TransformBy(m As Matrix3d)
            Vertices = Vertices.Select(Function(p) p.TransformBy(m)).ToArray()
            Normal = Normal.TransformBy(m).Unit()
        End Sub
        Public Sub Highlight()
            Highlighted = True
        End Sub
        Public Sub Unhighlight()
            Highlighted = False
        End Sub
        Friend Overrides Function Describe() As String
            Return MyBase.Describe() & If(Closed, " closed ", " open ") & String.Join(" ", Vertices)
        End Function
    End Class

    Public Class LayerTableRecord
        Inherits DBObject
        Public Property Name As String
    End Class

    Public Class LayerTable
        Inherits DBObject
        Implements IEnumerable(Of ObjectId)
        Friend ReadOnly Records As New List(Of ObjectId)
        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return Records.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class BlockTable
        Inherits DBObject
        Default Public ReadOnly Property Item(name As String) As ObjectId
            Get
                ' Only model space can be looked up in this stub; any other name throws
                ' eKeyNotFound, whereas AutoCAD's block table also holds paper space and block
                ' definitions.
                If name <> BlockTableRecord.ModelSpace Then Throw New Autodesk.AutoCAD.Runtime.Exception("eKeyNotFound")
                Return Database.ModelSpace.Id
            End Get
        End Property
    End Class

    ''' <summary>Model space; every entity of the stand-in's drawing lives there.</summary>
    Public Class BlockTableRecord
        Inherits DBObject
        Public Const ModelSpace As String = "*Model_Space"
        Public Function AppendEntity(entity As Entity) As ObjectId
            Return Database.Add(entity)
        End Function
    End Class

    Public Class Database
        Friend ReadOnly Objects As New List(Of DBObject)
        Friend ReadOnly Layers As New LayerTable()
        Friend ReadOnly Blocks As New BlockTable()
        Friend ReadOnly ModelSpace As New BlockTableRecord()
        Friend ReadOnly MassElementStyles As New SortedList(Of String, ObjectId)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly PropertySetDefinitions As New SortedList(Of String, ObjectId)(StringComparer.OrdinalIgnoreCase)
        Private lastHandle As Long
        Public ReadOnly Property TransactionManager As New TransactionManager()
        Public Property Clayer As ObjectId
        Public Property Insunits As UnitsValue
        Public Sub New()
            Layers.Database = Me : Blocks.Database = Me : ModelSpace.Database = Me
        End Sub
        Public ReadOnly Property LayerTableId As ObjectId
            Get
                Return Layers.Id
            End Get
        End Property
        Public ReadOnly Property BlockTableId As ObjectId
            Get
                Return Blocks.Id
            End Get
        End Property
        ''' <summary>Puts the object into the drawing under the next handle.</summary>
        Friend Function Add(obj As DBObject) As ObjectId
            lastHandle += 1
            obj.Database = Me : obj.Handle = lastHandle
            Objects.Add(obj)
            Return obj.Id
        End Function
    End Class

    Public NotInheritable Class HostApplicationServices
        Public Shared Property WorkingDatabase As Database
    End Class

    Public Class TransactionManager
        Friend ReadOnly Open As New List(Of Transaction)
        Public Function StartTransaction() As Transaction
            Dim t As New Transaction(Me)
            Open.Add(t)
            Return t
        End Function
        ''' <summary>Opens the object in the newest open transaction.</summary>
        Public Function GetObject(id As ObjectId, mode As OpenMode, Optional openErased As Boolean = False, Optional forceOpenOnLockedLayer As Boolean = False) As DBObject
            ' The openErased and forceOpenOnLockedLayer flags are ignored here, so an erased
            ' object opens anyway, whereas AutoCAD refuses to open it without openErased.
            Return Open.Last().GetObject(id, mode)
        End Function
    End Class

    Public Class Transaction
        Implements IDisposable
        Private ReadOnly manager As TransactionManager
        Private ReadOnly undo As New List(Of Action)
        Friend Sub New(manager As TransactionManager)
            Me.manager = manager
        End Sub
        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            ' Only objects opened ForWrite are snapshotted for Abort; an object opened ForRead can
            ' still be changed here and keeps the change after an abort, whereas AutoCAD refuses
            ' writes to it.
            If mode = OpenMode.ForWrite Then undo.Add(id.Obj.Snapshot())
            Return id.Obj
        End Function
        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
            undo.Add(Sub() obj.Database.Objects.Remove(obj))
        End Sub
        Public Sub Commit()
            manager.Open.Remove(Me)
            undo.Clear()
        End Sub
        Public Sub Abort()
            manager.Open.Remove(Me)
            For i = undo.Count - 1 To 0 Step -1
                undo(i)()
            Next
            undo.Clear()
        End Sub
        ''' <summary>A transaction that is neither committed nor aborted is aborted.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If manager.Open.Contains(Me) Then Abort()
        End Sub
    End Class
End Namespace
