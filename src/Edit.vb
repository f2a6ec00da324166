' Shared helpers that edit an AutoCAD drawing: both Move overloads shift an entity by the vector
' from FromPt to ToPt, and InsertBlockRef places a reference to a named block in the current
' space. The ObjectId overload and InsertBlockRef each open and commit their own transaction,
' while the Entity overload expects the caller to have opened ent for write.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Public Class Edit
    ''' <summary>
    ''' 移动图元
    ''' </summary>
    ''' <param name="ent">图元</param>
    ''' <param name="FromPt">移动起点</param>
    ''' <param name="ToPt">移动终点</param>
    ''' <remarks></remarks>
    Public Shared Sub Move(ByVal ent As Entity, ByVal FromPt As Point3d, ByVal ToPt As Point3d)
        Dim mtrx As Matrix3d
        Dim mtrx_vec As Vector3d
        ' The offset is end minus start, e.g. FromPt (1,2,0) and ToPt (4,6,0) give (3,4,0), so
        ' every point of the entity shifts by that amount.
        mtrx_vec = ToPt - FromPt
        mtrx = Matrix3d.Displacement(mtrx_vec)
        ent.TransformBy(mtrx)
    End Sub
    ''' <summary>
    ''' 移动图元
    ''' </summary>
    ''' <param name="id">图元id</param>
    ''' <param name="FromPt">移动起点</param>
    ''' <param name="ToPt">移动终点</param>
    ''' <remarks></remarks>
    Public Shared Sub Move(ByVal id As ObjectId, ByVal FromPt As Point3d, ByVal ToPt As Point3d)
        Dim mtrx As Matrix3d
        Dim mtrx_vec As Vector3d
        mtrx_vec = ToPt - FromPt
        mtrx = Matrix3d.Displacement(mtrx_vec)
        ' The id is looked up in the working database, so it must belong to that drawing.
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction
            Dim ent As Entity = CType(tr.GetObject(id, OpenMode.ForWrite), Entity)
            ent.TransformBy(mtrx)
            tr.Commit()
        End Using

    End Sub
    ''' <summary>
    ''' 插入块
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub InsertBlockRef(ByVal db As Database, ByVal blockName As String, ByVal point As Point3d, _
                          ByVal scale As Scale3d, ByVal rotateAngle As Double)

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

            ' An unknown block name returns without inserting anything, and the uncommitted
            ' transaction is disposed.
            If Not bt.Has(blockName) Then
                Exit Sub
            End If

            Dim br As New BlockReference(point, bt(blockName))
            br.ScaleFactors = scale
            ' Rotation is in radians.
            br.Rotation = rotateAngle

            Dim spaceRecord As BlockTableRecord = DirectCast(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite, False), BlockTableRecord)
            spaceRecord.AppendEntity(br)
            tr.AddNewlyCreatedDBObject(br, True)
            tr.Commit()
        End Using

    End Sub
End Class
