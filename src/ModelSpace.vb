' Helper routines that create and edit entities in the working database. Most of them open their
' own transaction, commit it and return. AppendEntity is the shared path that stores new entities
' in model space, and AddLine, AddText, AddPline, OffsetOut and Copy all use it. Because each call
' commits by itself, a caller gets one database change per call and cannot roll back a sequence of
' calls together.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry

Public Class ModelSpace

    Public Shared Function AddLine(startPt As Point3d, endPt As Point3d) As ObjectId
        Dim lineObj As New Line(startPt, endPt)
        Dim id As ObjectId = AppendEntity(lineObj) '将实体添加到当前空间中
        Return id
    End Function

    '封装函数一: 向图形中添加实体对象
    Public Shared Function AppendEntity(ent As Entity) As ObjectId
        ' The entity passed in must be new and not yet in a database. The transaction takes it
        ' over, and its id is returned.
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim id As ObjectId
        ' 开始事务处理
        Using trans As Transaction = db.TransactionManager.StartTransaction
            ' 以读模式打开块表
            Dim bt As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
            ' 以写模式打开模型空间块表记录
            Dim btr As BlockTableRecord = trans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
            ' AppendEntity must come before AddNewlyCreatedDBObject so the transaction can track
            ' the object once it is in the database. The target is always model space, whatever
            ' space is current.
            id = btr.AppendEntity(ent)
            trans.AddNewlyCreatedDBObject(ent, True)
            ' 提交事务处理
            trans.Commit()
        End Using
        ' 返回添加实体的objectId
        Return id
    End Function '封装函数二: 向模型空间中添加单行文字

    Public Shared Function AddText(position As Point3d, textString As String, height As Double, rotate As Double) As ObjectId
        ' AutoCAD exceptions raised while building or appending the text are caught and reported
        ' as ObjectId.Null, so callers must test the result.
        Try
            ' 文字创建
            Dim text As New DBText
            text.Position = position
            text.TextString = textString
            text.Height = height
            ' Rotation is in radians.
            text.Rotation = rotate
            ' 将文字添加到模型空间
            Dim id As ObjectId = AppendEntity(text)
            Return id
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Return ObjectId.Null
        End Try
    End Function

    '封装函数三: 设置对象图层
    Public Shared Sub SetLayer(id As ObjectId, layerName As String)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using trans As Transaction = db.TransactionManager.StartTransaction
            Dim ent As Entity = trans.GetObject(id, OpenMode.ForWrite)
            ent.Layer = layerName
            trans.Commit()
        End Using
    End Sub

    '封装函数四: 添加图层,设置图层颜色（索引颜色）
    Public Shared Sub AddLayer(name As String, colorNB As Integer)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim tran As Transaction = db.TransactionManager.StartTransaction

        Using (tran)
            Dim tb As LayerTable = tran.GetObject(db.LayerTableId, OpenMode.ForWrite)

            '添加图层
            Dim objId As ObjectId
            ' An existing layer is reused as it is, and its colour is not changed to colorNB.
            If Not tb.Has(name) Then
                Dim newlty As New LayerTableRecord()
                newlty.Name = name


                ' colorNB is an AutoCAD Color Index, for example 1 for red.
                Dim clr As Color = Color.FromColorIndex(ColorMethod.ByColor, colorNB)
                newlty.Color = clr

                objId = tb.Add(newlty)
                tran.AddNewlyCreatedDBObject(newlty, True)

                ' In both branches the layer becomes the current layer, so entities created
                ' afterwards land on it.
                db.Clayer = objId
            Else
                objId = tb(name)
                db.Clayer = objId

            End If

            tran.Commit()
        End Using
    End Sub

    Public Shared Sub InsertBlockRef(blockName As String, point As Point3d)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using trans As Transaction = db.TransactionManager.StartTransaction
            Dim bt As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
            ' bt(blockName) requires the block definition to exist already in the block table. No
            ' attribute references are created for this insert.
            Dim br As New BlockReference(point, bt(blockName))
            ' Unlike AppendEntity, this appends to the current space, which may be a paper space
            ' layout.
            Dim cs As BlockTableRecord = trans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
            cs.AppendEntity(br)
            trans.AddNewlyCreatedDBObject(br, True)
            trans.Commit()
        End Using
    End Sub


    '封装函数四: 偏移
    Public Shared Function OffsetOut(id As ObjectId, dis As Double, area As Double) As Boolean
        Dim bOut As Boolean = False
        Dim db As Database = HostApplicationServices.WorkingDatabase

        Using trans As Transaction = db.TransactionManager.StartTransaction
            Dim ent As Entity = trans.GetObject(id, OpenMode.ForRead)
            ' The id must refer to a lightweight polyline, or this assignment fails.
            Dim pline As Polyline = ent
            ' Offsetting by +dis and -dis gives one curve on each side, because which sign points
            ' outward depends on the vertex direction. Only the first curve of each result is
            ' used.
            Dim offCurves1 As DBObjectCollection = pline.GetOffsetCurves(dis)
            Dim offCurves2 As DBObjectCollection = pline.GetOffsetCurves(-dis)

            Dim offCurvesPline1 As Polyline = Nothing
            Dim offCurvesPline2 As Polyline = Nothing
            Dim areaOut1 As Double = 0
            Dim areaOut2 As Double = 0

            If offCurves1.Count > 0 Then
                offCurvesPline1 = offCurves1(0)
                areaOut1 = offCurvesPline1.Area
            End If
            If offCurves2.Count > 0 Then
                offCurvesPline2 = offCurves2(0)
                areaOut2 = offCurvesPline2.Area
            End If

            ' The side with the larger area counts as outward, and it is added only if its area
            ' reaches the threshold. Example: with areas 144 and 64 and area 120, the 144 curve is
            ' added and True is returned; with area 150 nothing is added.
            If areaOut1 > areaOut2 Then
                If areaOut1 >= area Then
                    ' AppendEntity commits its own inner transaction while this one is still open.
                    AppendEntity(offCurvesPline1)
                    bOut = True
                End If

            Else
                If areaOut2 >= area Then
                    AppendEntity(offCurvesPline2)
                    bOut = True
                End If

            End If
            trans.Commit()
        End Using

        Return bOut
    End Function

    '轻量多段线
    Public Shared Function AddPline(pts As Point2dCollection, width As Double) As ObjectId

        Try
            Dim num As Integer = pts.Count
            Dim pline As New Polyline(num)
            For i As Integer = 0 To num - 1
                ' Bulge 0 makes every segment straight, and width sets both the start and end
                ' width of each segment.
                pline.AddVertexAt(i, pts(i), 0.0, width, width)
            Next
            Dim id As ObjectId = AppendEntity(pline)
            Return id
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Return ObjectId.Null
        End Try
    End Function

    '封装函数五: 复制对象
    Public Shared Sub Copy(id As ObjectId, FromPt As Point3d, Topt As Point3d)
        ' The displacement is the vector from FromPt to Topt: (1,1,0) to (6,3,0) shifts by
        ' (5,2,0).
        Dim mt As Matrix3d = Matrix3d.Displacement(Topt - FromPt)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim ent1 As Entity
        Using trans As Transaction = db.TransactionManager.StartTransaction
            Dim ent As Entity = trans.GetObject(id, OpenMode.ForWrite)
            ' GetTransformedCopy leaves the original unchanged and returns a new entity that is
            ' not in the database. That entity is appended after this transaction ends, so the
            ' copy always goes to model space.
            ent1 = ent.GetTransformedCopy(mt)
            trans.Commit()
        End Using

        AppendEntity(ent1)
    End Sub

    '封装函数六: 移动对象
    Public Shared Sub Move(id As ObjectId, FromPt As Point3d, Topt As Point3d)
        Dim mt As Matrix3d = Matrix3d.Displacement(Topt - FromPt)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using trans As Transaction = db.TransactionManager.StartTransaction
            Dim ent As Entity = trans.GetObject(id, OpenMode.ForWrite)
            ' The original entity is transformed in place, and no copy is made.
            ent.TransformBy(mt)
            trans.Commit()
        End Using

    End Sub


End Class
