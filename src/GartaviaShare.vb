' Shared AutoCAD helpers that prompt in the active document for points, lines, circles and
' lightweight polylines, or collect every visible line on a layer, and return detached clones of
' what was picked. Each selection helper reads entities inside a short transaction that is never
' committed, so callers get copies that do not belong to the drawing database. RebuildPL uses
' SelPoint to let the user pick which end a polyline should start from. GetPLData flattens
' polyline geometry into a text string, OutputTxt writes an ArrayList of lines to a desktop file,
' and CalculateParameter measures the distance between two polylines.
Imports System.IO
Imports System.Text
Imports dog_net_windows.DogNetWin
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports System.Management
Imports System.Text.RegularExpressions
Imports Autodesk.AutoCAD.Colors

Public Class GartaviaShare
    Public Shared Function IsInvalidFileName(fileName As String) As Boolean
        ' A single character from the class (backslash, colon, braces, square brackets, pipe,
        ' semicolon, angle brackets, question mark, backtick, tilde) anywhere in the name is a
        ' match; an empty name yields False.
        Dim invalidChars As New Regex("[\\:{}[\]|;<>?`~]+")
        Return invalidChars.IsMatch(fileName)
    End Function
    ''' <summary>
    ''' Emits one entry per segment from vertex i to i+1 as "x1,y1 x2,y2", joined by ";". For
    ''' example, a straight two-vertex polyline (0,0)-(10,0.123456) gives "0,0 10,0.1235". With
    ''' fewer than two vertices the result is "". No entry is added for a closing segment. Numbers
    ''' go through current-culture string conversion, so the decimal separator follows system
    ''' settings.
    ''' </summary>
    Public Shared Function GetPLData(pl As Polyline) As String
        Dim plData As String = ""
        Dim firstX As Double = pl.StartPoint.X
        Dim firstY As Double = pl.StartPoint.Y
        For i As Integer = 0 To pl.NumberOfVertices - 2 Step 1
            Dim PT1 As Point2d = pl.GetPoint2dAt(i)
            Dim PT2 As Point2d = pl.GetPoint2dAt(i + 1)
            Dim PT1X As Double = PT1.X
            Dim PT1Y As Double = PT1.Y
            Dim PT2X As Double = PT2.X
            Dim PT2Y As Double = PT2.Y
            PT1X = Math.Round(PT1X, 4)
            PT1Y = Math.Round(PT1Y, 4)
            PT2X = Math.Round(PT2X, 4)
            PT2Y = Math.Round(PT2Y, 4)
            Dim segment As String = PT1X & "," & PT1Y & " " & PT2X & "," & PT2Y
            ' A non-zero bulge marks an arc, so a third point is added to tell it apart from a
            ' chord.
            If pl.GetBulgeAt(i) <> 0 Then
                ' Averages the arc lengths at the segment's two vertex parameters to reach the
                ' point halfway along the curve. A segment spanning distances 10 to 20 is sampled
                ' at 15.
                Dim distance As Double = (pl.GetDistanceAtParameter(i) + pl.GetDistanceAtParameter(i + 1)) / 2
                Dim PTMid As Point3d = pl.GetPointAtDist(distance)
                Dim MidX As Double = PTMid.X
                Dim MidY As Double = PTMid.Y
                MidX = Math.Round(MidX, 4)
                MidY = Math.Round(MidY, 4)
                segment = segment & " " & MidX & "," & MidY
            End If
            ' Prevents a leading ";" before the first segment.
            If plData = "" Then
                plData = segment
            Else
                plData = plData & ";" & segment
            End If
        Next
        Return plData
    End Function
    ''' <summary>
    ''' Writes every element through WriteLine's object overload, so each item's ToString becomes
    ''' one line. The output is Desktop\&lt;msg&gt;.txt in UTF-16, and any existing file of that
    ''' name is overwritten. msg is used verbatim as the file name.
    ''' </summary>
    Public Shared Sub OutputTxt(outputTextArray As ArrayList, msg As String)
        Dim desktop As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        Dim myFile As New StreamWriter(desktop & "\" & msg & ".txt", False, Encoding.Unicode)
        For pos As Integer = 0 To outputTextArray.Count - 1
            myFile.WriteLine(outputTextArray(pos))
        Next
        myFile.Close()
        myFile = Nothing
    End Sub
    ''' <summary>
    ''' Returns a new polyline with the same vertices, ordered so that the chosen end comes first.
    ''' With an empty msg, the end with the smaller X is chosen, and a tie picks EndPoint. Otherwise
    ''' the user is re-prompted until a picked point equals one of the ends. Cancelling returns
    ''' Nothing.
    ''' </summary>
    Public Shared Function RebuildPL(pl As Polyline, msg As String) As Polyline
        Dim result As Polyline = pl
        Dim flag As Boolean = False
        While Not flag
            Dim PT As Point3d
            If msg = "" Then
                If pl.StartPoint.X < pl.EndPoint.X Then
                    PT = pl.StartPoint
                Else
                    PT = pl.EndPoint
                End If
            Else
                Dim pickedPt As Double() = SelPoint(msg)
                If pickedPt Is Nothing Then
                    Return Nothing
                End If
                PT = New Point3d(pickedPt(0), pickedPt(1), pickedPt(2))
            End If
            ' Point3d "=" compares within the global tolerance, so a picked point must land on an
            ' end, for example with an endpoint snap. With an empty msg this test always passes on
            ' the first pass.
            If PT = pl.StartPoint Or PT = pl.EndPoint Then
                Dim num As Integer = pl.NumberOfVertices
                Dim newPL As Polyline = New Polyline(num)
                ' EndPoint is tested first, so a polyline whose start and end coincide is always
                ' reversed.
                If PT = pl.EndPoint Then
                    For i = 0 To num - 1 Step 1
                        If i = num - 1 Then
                            newPL.AddVertexAt(i, pl.GetPoint2dAt(num - i - 1), 0, 0, 0)
                        Else
                            ' Reversing direction flips each arc's sense, so the new vertex i
                            ' takes the negated bulge of original segment num-i-2. With three
                            ' vertices and bulges b0 and b1, the new bulges are -b1, -b0, 0.
                            newPL.AddVertexAt(i, pl.GetPoint2dAt(num - i - 1), -pl.GetBulgeAt(num - i - 2), 0, 0)
                        End If
                    Next
                Else
                    For i = 0 To num - 1 Step 1
                        ' The last vertex gets bulge 0 and all widths are 0. The Closed flag is
                        ' not copied to newPL.
                        If i = num - 1 Then
                            newPL.AddVertexAt(i, pl.GetPoint2dAt(i), 0, 0, 0)
                        Else
                            newPL.AddVertexAt(i, pl.GetPoint2dAt(i), pl.GetBulgeAt(i), 0, 0)
                        End If
                    Next
                End If
                result = newPL
                flag = True
            Else
                flag = False
            End If
        End While
        Return result
    End Function
    ''' <summary>
    ''' Returns {X, Y, Z} of the picked point, or Nothing when the prompt ends with any status other
    ''' than OK, such as a cancel.
    ''' </summary>
    Public Shared Function SelPoint(msg As String) As Double()
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim opts As PromptPointOptions = New PromptPointOptions(msg)
        Dim res As PromptPointResult = ed.GetPoint(opts)
        If res.Status = PromptStatus.OK Then
            Dim PT As Point3d = res.Value
            Dim valueArr(2) As Double
            valueArr(0) = PT.X
            valueArr(1) = PT.Y
            valueArr(2) = PT.Z
            Return valueArr
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' SelectAll runs without prompting. The filter keeps only visible LINE entities on the given
    ''' layer, and the loop then drops lines whose layer is turned off. Returns an empty list, never
    ''' Nothing, when nothing matches.
    ''' </summary>
    Public Shared Function GetLineByLayer(layer As String) As ArrayList
        Dim lnArr As New ArrayList
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim tvs As TypedValue() = New TypedValue() {New TypedValue(DxfCode.Start, "LINE"), New TypedValue(DxfCode.LayerName, layer), New TypedValue(DxfCode.Visibility, 0)}
        Dim sf As SelectionFilter = New SelectionFilter(tvs)
        Dim psr As PromptSelectionResult = ed.SelectAll(sf)
        Dim sset As SelectionSet = psr.Value
        If sset Is Nothing Then
            Return lnArr
        End If
        Dim ids As ObjectId() = sset.GetObjectIds()
        Using trans As Transaction = db.TransactionManager.StartTransaction
            For Each id As ObjectId In ids
                Dim ent As Entity = trans.GetObject(id, OpenMode.ForRead)
                ' This implicit narrowing relies on late conversion, and the LINE filter
                ' guarantees the type.
                Dim ln As Line = ent
                Dim ltr As LayerTableRecord = trans.GetObject(ln.LayerId, OpenMode.ForRead)
                If Not ltr.IsOff Then
                    lnArr.Add(ln.Clone())
                End If
            Next
            ' Returning inside Using disposes the uncommitted transaction, which aborts it. The
            ' clones stay valid because they are not database-resident.
            Return lnArr
        End Using
    End Function
    ''' <summary>
    ''' Lets the user pick one LWPOLYLINE and returns a clone of it. It returns Nothing when the
    ''' prompt yields no selection set, as on cancel.
    ''' </summary>
    Public Shared Function SelPolyline(msg As String) As Polyline
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim tvs As TypedValue() = New TypedValue(0) {New TypedValue(DxfCode.Start, "LWPOLYLINE")}
        Dim sf As SelectionFilter = New SelectionFilter(tvs)
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        pso.SingleOnly = True
        pso.MessageForAdding = msg
        Dim psr As PromptSelectionResult = ed.GetSelection(pso, sf)
        Dim sset As SelectionSet = psr.Value
        If sset Is Nothing Then
            Return Nothing
        End If
        Dim ids() As ObjectId = sset.GetObjectIds()
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Dim ent As Entity = trans.GetObject(ids(0), OpenMode.ForRead)
            Dim pl As Polyline = ent
            Return pl.Clone()
        End Using
    End Function
    ''' <summary>
    ''' Same flow as SelPolyline, restricted to a single LINE.
    ''' </summary>
    Public Shared Function SelLine(msg As String) As Line
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim tvs As TypedValue() = New TypedValue(0) {New TypedValue(DxfCode.Start, "LINE")}
        Dim sf As SelectionFilter = New SelectionFilter(tvs)
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        pso.SingleOnly = True
        pso.MessageForAdding = msg
        Dim psr As PromptSelectionResult = ed.GetSelection(pso, sf)
        Dim sset As SelectionSet = psr.Value
        If sset Is Nothing Then
            Return Nothing
        End If
        Dim ids() As ObjectId = sset.GetObjectIds()
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Dim ent As Entity = trans.GetObject(ids(0), OpenMode.ForRead)
            Dim ln As Line = ent
            Return ln.Clone()
        End Using
    End Function
    ''' <summary>
    ''' Multi-pick version of SelLine. Unlike GetLineByLayer, it returns Nothing rather than an
    ''' empty list when no selection set comes back.
    ''' </summary>
    Public Shared Function SelLines(msg As String) As ArrayList
        Dim lnArrz As New ArrayList
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim tvs As TypedValue() = New TypedValue(0) {New TypedValue(DxfCode.Start, "LINE")}
        Dim sf As SelectionFilter = New SelectionFilter(tvs)
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        pso.SingleOnly = False
        pso.MessageForAdding = msg
        Dim psr As PromptSelectionResult = ed.GetSelection(pso, sf)
        Dim sset As SelectionSet = psr.Value
        If sset Is Nothing Then
            Return Nothing
        End If
        Dim ids() As ObjectId = sset.GetObjectIds()
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            For Each id As ObjectId In ids
                Dim ent As Entity = trans.GetObject(id, OpenMode.ForRead)
                Dim ln As Line = ent
                lnArrz.Add(ln.Clone())
            Next
            Return lnArrz
        End Using
    End Function
    ''' <summary>
    ''' Multi-pick selection of CIRCLE entities, returning clones, or Nothing when no selection set
    ''' comes back.
    ''' </summary>
    Public Shared Function SelCircles(msg As String) As ArrayList
        Dim crcArr As New ArrayList
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim tvs As TypedValue() = New TypedValue(0) {New TypedValue(DxfCode.Start, "CIRCLE")}
        Dim sf As SelectionFilter = New SelectionFilter(tvs)
        Dim pso As PromptSelectionOptions = New PromptSelectionOptions
        pso.SingleOnly = False
        pso.MessageForAdding = msg
        Dim psr As PromptSelectionResult = ed.GetSelection(pso, sf)
        Dim sset As SelectionSet = psr.Value
        If sset Is Nothing Then
            Return Nothing
        End If
        Dim ids() As ObjectId = sset.GetObjectIds()
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            For Each id As ObjectId In ids
                Dim ent As Entity = trans.GetObject(id, OpenMode.ForRead)
                Dim crc As Circle = ent
                crcArr.Add(crc.Clone())
            Next
            Return crcArr
        End Using
    End Function
    ''' <summary>
    ''' Measures from pt1 on ddx1 to the point that GetClosestPointTo finds on ddx2 along a
    ''' direction, with extension off. A supplied v is used as that direction. Omitting v, or
    ''' passing the zero vector (which is what Nothing means for this structure), uses ddx1's
    ''' tangent at pt1 rotated 90 degrees about Z.
    ''' </summary>
    Public Shared Function CalculateParameter(ddx1 As Polyline, ddx2 As Polyline, pt1 As Point3d, Optional v As Vector3d = Nothing) As Double
        Dim param As Double
        Dim direction As Vector3d
        If v = Nothing Then
            direction = ddx1.GetFirstDerivative(pt1)
            direction = direction.RotateBy(Math.PI / 2, Vector3d.ZAxis)
        Else
            direction = v
        End If
        Dim pt2 As Point3d = ddx2.GetClosestPointTo(pt1, direction, False)
        ' A hit on ddx2's first or last vertex triggers a parallelism check. Tangent angles are
        ' compared exactly against ddx2's tangent and its reverse, and a match on neither returns
        ' -1. For example, a tangent of (0,1) on ddx1 against (1,0) on ddx2 gives -1.
        If pt2.Equals(ddx2.GetPoint3dAt(0)) Or pt2.Equals(ddx2.GetPoint3dAt(ddx2.NumberOfVertices - 1)) Then
            Dim firstDerivative1 As Vector3d = ddx1.GetFirstDerivative(pt1)
            Dim firstDerivative2 As Vector3d = ddx2.GetFirstDerivative(pt2)
            Dim firstDerivative3 As Vector3d = firstDerivative2.RotateBy(Math.PI, Vector3d.ZAxis)
            Dim angle1 As Double = firstDerivative1.GetAngleTo(Vector3d.XAxis, -Vector3d.ZAxis)
            Dim angle2 As Double = firstDerivative2.GetAngleTo(Vector3d.XAxis, -Vector3d.ZAxis)
            Dim angle3 As Double = firstDerivative3.GetAngleTo(Vector3d.XAxis, -Vector3d.ZAxis)
            If angle1 <> angle2 And angle1 <> angle3 Then
                param = -1
            Else
                param = pt1.DistanceTo(pt2)
            End If
        Else
            param = pt1.DistanceTo(pt2)
        End If
        Return param
    End Function
End Class
''' <summary>
''' Exposes one public constant. Because it is Const, its value is compiled into any assembly that
''' references it.
''' </summary>
Public Class VendorCode

    ''' <summary>
    ''' Vendor code for end users
    ''' </summary>
    Public Const strVendorCode As String = "YOUR_VENDOR_CODE"

End Class
