' Stand-in for AutoCAD's drawing database (Autodesk.AutoCAD.DatabaseServices): only the members the
' plug-in calls. Objects live in memory; transactions apply changes at once. Not AutoCAD; see
' README.md.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead
        ForWrite
    End Enum

    ''' <summary>
    ''' Lacks AutoCAD's ExtendThis and ExtendBoth members.
    ''' </summary>
    Public Enum Intersect
        OnBothOperands
        ExtendArgument
    End Enum

    Public Enum DxfCode
        Start = 0
        LayerName = 8
        Visibility = 60
    End Enum

    Public Structure TypedValue
        Public ReadOnly TypeCode As Short
        Public ReadOnly Value As Object
        Public Sub New(typeCode As Integer, value As Object)
            Me.TypeCode = CShort(typeCode)
            Me.Value = value
        End Sub
    End Structure

    ''' <summary>Refers to its object directly; the plug-in only passes ids back to GetObject.</summary>
    Public Structure ObjectId
        Friend ReadOnly Target As DBObject
        Friend Sub New(target As DBObject)
            Me.Target = target
        End Sub
        Public Shared ReadOnly Null As New ObjectId(Nothing)
        Public ReadOnly Property IsNull As Boolean
            Get
                Return Target Is Nothing
            End Get
        End Property
        Public Shared Operator =(a As ObjectId, b As ObjectId) As Boolean
            Return a.Target Is b.Target
        End Operator
        Public Shared Operator <>(a As ObjectId, b As ObjectId) As Boolean
            Return a.Target IsNot b.Target
        End Operator
    End Structure

    Public Class HostApplicationServices
        Public Shared Property WorkingDatabase As Database
    End Class

    Public Class DBObject
        Implements IDisposable
        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return If(Database Is Nothing, ObjectId.Null, New ObjectId(Me))
            End Get
        End Property
        Public Property Database As Database
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class DBObjectCollection
        Inherits List(Of DBObject)
    End Class

    Partial Public Class Database
        Private ReadOnly blocks As New BlockTable()
        Private ReadOnly layers As New LayerTable()
        Public ReadOnly Property TransactionManager As New TransactionManager()
        Private drawingFile As String = ""
        Public ReadOnly Property Filename As String
            Get
                Return drawingFile
            End Get
        End Property
        Public Property Clayer As ObjectId

        ''' <summary>
        ''' Both arguments are ignored: model space and layer 0 are always made. AutoCAD leaves a
        ''' database built with False empty until a drawing is read into it.
        ''' </summary>
        Public Sub New(buildDefaultDrawing As Boolean, noDocument As Boolean)
            Add(blocks)
            Add(layers)
            blocks.Add(New BlockTableRecord With {.Name = BlockTableRecord.ModelSpace})
            Clayer = layers.Add(New LayerTableRecord With {.Name = "0", .Color = Color.FromColorIndex(ColorMethod.ByColor, 7)})
        End Sub

        Friend Function Add(obj As DBObject) As ObjectId
            obj.Database = Me
            Return obj.ObjectId
        End Function

        Public ReadOnly Property BlockTableId As ObjectId
            Get
                Return blocks.ObjectId
            End Get
        End Property
        Public ReadOnly Property LayerTableId As ObjectId
            Get
                Return layers.ObjectId
            End Get
        End Property
        Public ReadOnly Property CurrentSpaceId As ObjectId
            Get
                ' Always model space, even where AutoCAD would give the active paper-space layout.
                Return blocks(BlockTableRecord.ModelSpace)
            End Get
        End Property
        Friend ReadOnly Property ModelSpace As BlockTableRecord
            Get
                Return CType(CurrentSpaceId.Target, BlockTableRecord)
            End Get
        End Property
        Friend ReadOnly Property LayerTable As LayerTable
            Get
                Return layers
            End Get
        End Property
        Friend ReadOnly Property BlockTable As BlockTable
            Get
                Return blocks
            End Get
        End Property
    End Class

    Public Class TransactionManager
        Public Function StartTransaction() As Transaction
            Return New Transaction()
        End Function
    End Class

    Public Class Transaction
        Implements IDisposable
        ''' <summary>
        ''' The mode is ignored, so an object opened ForRead can still be changed here, unlike
        ''' AutoCAD, which raises an error when an object not opened for write is modified.
        ''' </summary>
        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            If id.IsNull Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
            Return id.Target
        End Function
        Public Function GetObject(id As ObjectId, mode As OpenMode, openErased As Boolean) As DBObject
            Return GetObject(id, mode)
        End Function
        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
        End Sub
        Public Sub Commit()
        End Sub
        ''' <summary>
        ''' Disposing without Commit keeps every change, unlike AutoCAD, which aborts the
        ''' transaction and undoes its changes.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>A table of named records, names compared without case as AutoCAD does.</summary>
    Public MustInherit Class SymbolTable(Of T As SymbolTableRecord)
        Inherits DBObject
        Implements IEnumerable
        Private ReadOnly records As New List(Of T)
        Public Function Has(name As String) As Boolean
            Return Find(name) IsNot Nothing
        End Function
        Friend Function Find(name As String) As T
            Return records.Find(Function(r) String.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
        Default Public ReadOnly Property Item(name As String) As ObjectId
            Get
                Dim r As T = Find(name)
                If r Is Nothing Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound)
                Return r.ObjectId
            End Get
        End Property
        Public Function Add(record As T) As ObjectId
            ' A duplicate name is accepted, and Find then returns the first record with it, unlike
            ' AutoCAD, which rejects a duplicate record name.
            records.Add(record)
            Return Database.Add(record)
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return records.ConvertAll(Function(r) r.ObjectId).GetEnumerator()
        End Function
    End Class

    Public Class SymbolTableRecord
        Inherits DBObject
        Public Property Name As String
    End Class

    Public Class BlockTable
        Inherits SymbolTable(Of BlockTableRecord)
    End Class

    Public Class BlockTableRecord
        Inherits SymbolTableRecord
        Public Const ModelSpace As String = "*Model_Space"
        Friend ReadOnly Entities As New List(Of Entity)
        Public Function AppendEntity(ent As Entity) As ObjectId
            If ent.LayerName Is Nothing Then ent.Layer = CType(Database.Clayer.Target, LayerTableRecord).Name
            Entities.Add(ent)
            Return Database.Add(ent)
        End Function
    End Class

    Public Class LayerTable
        Inherits SymbolTable(Of LayerTableRecord)
    End Class

    Public Class LayerTableRecord
        Inherits SymbolTableRecord
        Public Property Color As Color
        Public Property IsOff As Boolean
    End Class

    Public MustInherit Class Entity
        Inherits DBObject
        Friend LayerName As String
        Friend MustOverride ReadOnly Property DxfName As String
        Public Property Layer As String
            Get
                Return If(LayerName, "0")
            End Get
            Set(value As String)
                LayerName = value
            End Set
        End Property
        Public ReadOnly Property LayerId As ObjectId
            Get
                Return Database.LayerTable(Layer)
            End Get
        End Property
        ''' <summary>
        ''' Every entity here applies only the matrix's translation, dropping any rotation, scaling
        ''' or mirroring that AutoCAD's TransformBy would apply.
        ''' </summary>
        Public MustOverride Sub TransformBy(transform As Matrix3d)
        Public Function GetTransformedCopy(transform As Matrix3d) As Entity
            Dim copy As Entity = Clone()
            copy.TransformBy(transform)
            Return copy
        End Function
        ''' <summary>A copy outside the drawing, readable after the transaction ends.</summary>
        Public Overridable Function Clone() As Object
            Dim copy As Entity = CType(MemberwiseClone(), Entity)
            copy.Database = Nothing
            Return copy
        End Function
        ''' <summary>How far a picked point lies from the entity, for selections.</summary>
        Friend MustOverride Function DistanceFrom(p As Point3d) As Double
    End Class

    Public MustInherit Class Curve
        Inherits Entity
    End Class

    Public Class Line
        Inherits Curve
        Public Property StartPoint As Point3d
        Public Property EndPoint As Point3d
        Public Sub New()
        End Sub
        Public Sub New(pointer1 As Point3d, pointer2 As Point3d)
            StartPoint = pointer1
            EndPoint = pointer2
        End Sub
        Friend Overrides ReadOnly Property DxfName As String = "LINE"
        Public ReadOnly Property Length As Double
            Get
                Return StartPoint.DistanceTo(EndPoint)
            End Get
        End Property
        Public Overrides Sub TransformBy(transform As Matrix3d)
            StartPoint += transform.Translation
            EndPoint += transform.Translation
        End Sub
        Friend Overrides Function DistanceFrom(p As Point3d) As Double
            Dim d As Vector3d = EndPoint - StartPoint
            Dim t As Double = If(Length = 0, 0, Math.Max(0, Math.Min(1, (p - StartPoint).DotProduct(d) / d.DotProduct(d))))
            Return p.DistanceTo(StartPoint + t * d)
        End Function
    End Class

    Public Class Circle
        Inherits Curve
        Public Property Center As Point3d
        Public Property Radius As Double
        Friend Overrides ReadOnly Property DxfName As String = "CIRCLE"
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Center += transform.Translation
        End Sub
        Friend Overrides Function DistanceFrom(p As Point3d) As Double
            Return Math.Abs(p.DistanceTo(Center) - Radius)
        End Function
    End Class

    ''' <summary>Angles in radians, running counter-clockwise from StartAngle to EndAngle.</summary>
    Public Class Arc
        Inherits Curve
        Public Property Center As Point3d
        Public Property Radius As Double
        Public Property StartAngle As Double
        Public Property EndAngle As Double
        Public Sub New()
        End Sub
        Public Sub New(center As Point3d, radius As Double, startAngle As Double, endAngle As Double)
            Me.Center = center
            Me.Radius = radius
            Me.StartAngle = startAngle
            Me.EndAngle = endAngle
        End Sub
        Friend Overrides ReadOnly Property DxfName As String = "ARC"
        Private ReadOnly Property Sweep As Double
            Get
                Dim a As Double = (EndAngle - StartAngle) Mod (2 * Math.PI)
                Return If(a < 0, a + 2 * Math.PI, a)
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return Radius * Sweep
            End Get
        End Property
        Private Function PointAtAngle(a As Double) As Point3d
            Return Center + New Vector3d(Radius * Math.Cos(a), Radius * Math.Sin(a), 0)
        End Function
        Public ReadOnly Property StartPoint As Point3d
            Get
                Return PointAtAngle(StartAngle)
            End Get
        End Property
        Public ReadOnly Property EndPoint As Point3d
            Get
                Return PointAtAngle(EndAngle)
            End Get
        End Property
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Center += transform.Translation
        End Sub
        Friend Overrides Function DistanceFrom(p As Point3d) As Double
            Dim a As Double = (Math.Atan2(p.Y - Center.Y, p.X - Center.X) - StartAngle) Mod (2 * Math.PI)
            If a < 0 Then a += 2 * Math.PI
            If a <= Sweep Then Return Math.Abs(p.DistanceTo(Center) - Radius)
            Return Math.Min(p.DistanceTo(StartPoint), p.DistanceTo(EndPoint))
        End Function
    End Class

    Public Class DBText
        Inherits Entity
        Public Property Position As Point3d
        Public Property TextString As String
        Public Property Height As Double
        Public Property Rotation As Double
        Friend Overrides ReadOnly Property DxfName As String = "TEXT"
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Position += transform.Translation
        End Sub
        Friend Overrides Function DistanceFrom(p As Point3d) As Double
            Return p.DistanceTo(Position)
        End Function
    End Class

    Public Class BlockReference
        Inherits Entity
        Private ReadOnly blockId As ObjectId
        Public Property Position As Point3d
        Public Property Rotation As Double
        Public Property ScaleFactors As New Scale3d(1, 1, 1)
        Public Sub New(position As Point3d, blockTableRecord As ObjectId)
            Me.Position = position
            blockId = blockTableRecord
        End Sub
        Friend Overrides ReadOnly Property DxfName As String = "INSERT"
        Public ReadOnly Property Name As String
            Get
                Return CType(blockId.Target, BlockTableRecord).Name
            End Get
        End Property
        Public Overrides Sub TransformBy(transform As Matrix3d)
            Position += transform.Translation
        End Sub
        Friend Overrides Function DistanceFrom(p As Point3d) As Double
            Return p.DistanceTo(Position)
        End Function
    End Class

    ''' <summary>A block inserted as an array of rows and columns (an INSERT with counts).</summary>
    Public Class MInsertBlock
        Inherits BlockReference
        ''' <summary>
        ''' Row and column counts and spacings are not kept, unlike AutoCAD's MInsertBlock, which
        ''' exposes them.
        ''' </summary>
        Public Sub New(position As Point3d, blockTableRecord As ObjectId)
            MyBase.New(position, blockTableRecord)
        End Sub
    End Class

End Namespace
