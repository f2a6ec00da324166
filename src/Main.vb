' Registers AutoCAD commands. Most of them only open a modal dialog, while txdc exports drawing
' geometry to a text file. txdc gathers visible lines, arcs, circles, block inserts and
' lightweight polylines with one filtered SelectAll. It reads each entity inside a single
' read-only transaction and turns it into a colon-delimited line of text. After the transaction it
' passes the list, with a name built from the drawing's file name, to OutputTxt.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Public Class Main

    <CommandMethod("bim")>
    Public Sub bim()
        ' The command waits here until the dialog is closed.
        Dim dlg As New FmMain()
        Application.ShowModalDialog(dlg)
    End Sub

    <CommandMethod("bimreg")>
    Public Sub bimreg()
        Dim dlg As New FmReg()
        Application.ShowModalDialog(dlg)
    End Sub

    <CommandMethod("txdc")>
    Public Sub txdc()


        '导出图形到txt
        '获得当前图形数据库
        Dim db As Database = HostApplicationServices.WorkingDatabase

        '获得当前文档编辑器
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        ' 首先创建一个选择过滤器
        Dim aFilterList(1) As TypedValue
        ' DXF start names filter by entity type: INSERT catches block references and LWPOLYLINE
        ' the lightweight Polyline class. Visibility 0 keeps only entities that are not themselves
        ' made invisible.
        aFilterList(0) = New TypedValue(DxfCode.Start, "LINE,ARC,CIRCLE,INSERT,LWPOLYLINE")
        aFilterList(1) = New TypedValue(DxfCode.Visibility, 0)
        Dim sFilter As SelectionFilter = New SelectionFilter(aFilterList)
        ' SelectAll asks the user for nothing. When no entity matches, Value is Nothing, which the
        ' check below catches.
        Dim pPrompt As PromptSelectionResult = ed.SelectAll(sFilter)
        Dim sSet As SelectionSet = pPrompt.Value

        If sSet Is Nothing Then
            MessageBox.Show("图中不含有直线、圆弧、圆或图块中的任何一种，无法导出！", "警告")
            Exit Sub
        End If

        Dim lids As ObjectId() = sSet.GetObjectIds()
        Dim myArry As New ArrayList

        Dim s As String = ""


        Dim tra As Transaction = db.TransactionManager.StartTransaction()
        Using (tra)

            For Each id As ObjectId In lids

                Dim ent As Entity = tra.GetObject(id, OpenMode.ForRead)
                ' Entities on layers that are switched off are skipped even though they passed the
                ' visibility filter, because that filter only tests the entity itself.
                Dim pLayer As LayerTableRecord = tra.GetObject(ent.LayerId, OpenMode.ForRead)

                If Not pLayer.IsOff Then

                    ' Dispatch uses the exact runtime class name, so a class not named in these
                    ' branches does not match any of them.
                    Dim s_objtype As String = ent.GetType().Name
                    '单根直线
                    If s_objtype = "Line" Then
                        Dim lineEnt As Line = ent
                        ' Zero-length lines are dropped. Example: (0,0,0) to (10.123456,5,0) on
                        ' layer 0 gives "Line:0:0,0,0 10.1235,5,0".
                        If (lineEnt.Length() > 0) Then
                            s = "Line:" & lineEnt.Layer & ":" & System.Math.Round(lineEnt.StartPoint.X, 4) & "," & System.Math.Round(lineEnt.StartPoint.Y, 4) & "," & System.Math.Round(lineEnt.StartPoint.Z, 4) & " " & System.Math.Round(lineEnt.EndPoint.X, 4) & "," & System.Math.Round(lineEnt.EndPoint.Y, 4) & "," & System.Math.Round(lineEnt.EndPoint.Z, 4)
                        Else
                            Continue For
                        End If

                    ElseIf s_objtype = "Arc" Then
                        Dim arcEnt As Arc = ent
                        If arcEnt.Length > 0 Then
                            ' Writes the centre, radius, then start and end angles in radians,
                            ' each rounded to 4 decimals.
                            s = "Arc:" & arcEnt.Layer & ":" & System.Math.Round(arcEnt.Center.X, 4) & "," & System.Math.Round(arcEnt.Center.Y, 4) & "," & System.Math.Round(arcEnt.Center.Z, 4) & " " & System.Math.Round(arcEnt.Radius, 4) & " " & System.Math.Round(arcEnt.StartAngle, 4) & " " & System.Math.Round(arcEnt.EndAngle, 4)
                        Else
                            Continue For
                        End If

                    ElseIf s_objtype = "Circle" Then
                        Dim circleEnt As Circle = ent
                        ' Circles write the diameter before the centre: radius 2.5 at (1,2,0)
                        ' gives "Circle:<layer>:5,1,2,0".
                        s = "Circle:" & circleEnt.Layer & ":" & System.Math.Round(circleEnt.Radius * 2, 4) & "," & System.Math.Round(circleEnt.Center.X, 4) & "," & System.Math.Round(circleEnt.Center.Y, 4) & "," & System.Math.Round(circleEnt.Center.Z, 4)

                    ElseIf s_objtype = "BlockReference" Or s_objtype = "MInsertBlock" Then
                        Dim Block As BlockReference = ent
                        ' Blocks record the block name instead of the layer, followed by the
                        ' insertion point and the rotation in radians.
                        s = "Block:" & Block.Name & ":" & System.Math.Round(Block.Position.X, 4) & "," & System.Math.Round(Block.Position.Y, 4) & "," & System.Math.Round(Block.Position.Z, 4) & ":" & System.Math.Round(Block.Rotation, 4)
                    ElseIf s_objtype = "Polyline" Then
                        Dim pline As Polyline = ent
                        ' The count written is the vertex count minus one, so a 4-vertex polyline
                        ' writes 3. The vertex data itself comes from GetPLData.
                        s = "PLine:" + pline.Layer + ":" + (pline.NumberOfVertices - 1).ToString() + ":" + GetPLData(pline)
                    End If

                    '导出txt
                    myArry.Add(s)
                End If
            Next

        End Using

        Dim filename As String = ""
        filename = db.Filename
        ' Only the bare file name, without folder or extension, goes into the output name.
        filename = System.IO.Path.GetFileNameWithoutExtension(filename)

        OutputTxt(myArry, "图形导出 " + filename)
        MessageBox.Show("已保存到桌面:  图形导出 " + filename + ".txt", "说明")


    End Sub

    <CommandMethod("pmzd")>
    Public Sub pmzd()
        Dim formx As New PlanProfileForm()
        Application.ShowModalDialog(formx)
    End Sub

    <CommandMethod("dlbx")>
    Public Sub dlbx()
        Dim dlg As New RoadMarkingForm()
        Application.ShowModalDialog(dlg)
    End Sub

    <CommandMethod("lxdc")>
    Public Sub lxdc()
        Dim dlg As New RouteExportForm()
        Application.ShowModalDialog(dlg)
    End Sub

    <CommandMethod("awmg")>
    Public Sub awmg()
        Dim dlg As New AnchorForm()
        Application.ShowModalDialog(dlg)
    End Sub

    <CommandMethod("lkdc")>
    Public Sub lkdc()
        Dim dlg As New OutlineExportForm()
        Application.ShowModalDialog(dlg)
    End Sub

End Class
