' Stand-in for AutoCAD's DXF import (Database.DxfIn): reads an ASCII DXF's layers (name, colour; a
' negative colour means off), block names, and the LINE, ARC, CIRCLE, LWPOLYLINE, INSERT (with row or
' column counts, MInsertBlock) and TEXT entities of its ENTITIES section. Not AutoCAD; see README.md.
Imports System.Globalization
Imports System.IO
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Partial Public Class Database

        ''' <summary>
        ''' The log file name is ignored and no log is written. Only ASCII group-code and value
        ''' pairs are read, unlike AutoCAD, which also accepts binary DXF.
        ''' </summary>
        Public Sub DxfIn(dxfFile As String, logFilename As String)
            Dim lines As String() = File.ReadAllLines(dxfFile)
            Dim records As New List(Of List(Of KeyValuePair(Of Integer, String)))
            For i As Integer = 0 To lines.Length - 2 Step 2
                Dim pair As New KeyValuePair(Of Integer, String)(CInt(lines(i).Trim()), lines(i + 1).Trim())
                If pair.Key = 0 Then records.Add(New List(Of KeyValuePair(Of Integer, String)))
                If records.Count > 0 Then records(records.Count - 1).Add(pair)
            Next
            Dim section As String = ""
            For Each rec As List(Of KeyValuePair(Of Integer, String)) In records
                Dim kind As String = rec(0).Value
                If kind = "SECTION" Then section = Text(rec, 2)
                If section = "TABLES" And kind = "LAYER" Then
                    Dim colour As Integer = CInt(Num(rec, 62, 7))
                    Dim layer As LayerTableRecord = LayerTable.Find(Text(rec, 2))
                    If layer Is Nothing Then
                        layer = New LayerTableRecord With {.Name = Text(rec, 2)}
                        LayerTable.Add(layer)
                    End If
                    layer.Color = Color.FromColorIndex(ColorMethod.ByColor, CShort(Math.Abs(colour)))
                    layer.IsOff = colour < 0
                ElseIf section = "BLOCKS" And kind = "BLOCK" Then
                    ' Only the block name is kept. The entities inside a block definition are not
                    ' read, so every block record here stays empty, unlike AutoCAD, which fills
                    ' it.
                    If Not BlockTable.Has(Text(rec, 2)) Then BlockTable.Add(New BlockTableRecord With {.Name = Text(rec, 2)})
                ElseIf section = "ENTITIES" Then
                    Dim ent As Entity = ReadEntity(kind, rec)
                    If ent Is Nothing Then Continue For
                    ent.Layer = If(Text(rec, 8), "0")
                    If Not LayerTable.Has(ent.Layer) Then LayerTable.Add(New LayerTableRecord With {.Name = ent.Layer, .Color = Color.FromColorIndex(ColorMethod.ByColor, 7)})
                    ModelSpace.AppendEntity(ent)
                End If
            Next
            drawingFile = Path.GetFullPath(dxfFile)
        End Sub

        Private Function ReadEntity(kind As String, rec As List(Of KeyValuePair(Of Integer, String))) As Entity
            Dim p As New Point3d(Num(rec, 10), Num(rec, 20), Num(rec, 30))
            Select Case kind
                Case "LINE"
                    Return New Line(p, New Point3d(Num(rec, 11), Num(rec, 21), Num(rec, 31)))
                Case "ARC"
                    Return New Arc(p, Num(rec, 40), Num(rec, 50) * Math.PI / 180, Num(rec, 51) * Math.PI / 180)
                Case "CIRCLE"
                    Return New Circle With {.Center = p, .Radius = Num(rec, 40)}
                Case "TEXT"
                    Return New DBText With {.Position = p, .Height = Num(rec, 40), .TextString = Text(rec, 1), .Rotation = Num(rec, 50) * Math.PI / 180}
                Case "INSERT"
                    If Not BlockTable.Has(Text(rec, 2)) Then BlockTable.Add(New BlockTableRecord With {.Name = Text(rec, 2)})
                    Dim block As ObjectId = BlockTable(Text(rec, 2))
                    Dim ref As BlockReference = If(Num(rec, 70, 1) > 1 Or Num(rec, 71, 1) > 1, New MInsertBlock(p, block), New BlockReference(p, block))
                    ref.ScaleFactors = New Scale3d(Num(rec, 41, 1), Num(rec, 42, 1), Num(rec, 43, 1))
                    ref.Rotation = Num(rec, 50) * Math.PI / 180
                    Return ref
                ' The closed flag (group 70), the widths and the elevation are skipped; only
                ' vertices and bulges are read, unlike AutoCAD, which keeps them all.
                Case "LWPOLYLINE"
                    Dim pl As New Polyline()
                    Dim x As Double
                    For Each pair As KeyValuePair(Of Integer, String) In rec
                        If pair.Key = 10 Then x = Val(pair.Value)
                        If pair.Key = 20 Then pl.AddVertexAt(pl.NumberOfVertices, New Point2d(x, Val(pair.Value)), 0, 0, 0)
                        If pair.Key = 42 Then pl.SetBulgeAt(pl.NumberOfVertices - 1, Val(pair.Value))
                    Next
                    Return pl
            End Select
            Return Nothing
        End Function

        Private Shared Function Text(rec As List(Of KeyValuePair(Of Integer, String)), code As Integer) As String
            For Each pair As KeyValuePair(Of Integer, String) In rec
                If pair.Key = code Then Return pair.Value
            Next
            Return Nothing
        End Function

        Private Shared Function Num(rec As List(Of KeyValuePair(Of Integer, String)), code As Integer, Optional absent As Double = 0) As Double
            Dim s As String = Text(rec, code)
            Return If(s Is Nothing, absent, Double.Parse(s, CultureInfo.InvariantCulture))
        End Function

    End Class

End Namespace
