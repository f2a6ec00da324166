' Stand-in for AutoCAD's editor prompts (Autodesk.AutoCAD.EditorInput): each prompt prints its message
' and reads one line from Console.In; a point is "x,y" or "x,y,z", a selection is points "x,y"
' separated by spaces, each picking the nearest entity that passes the filter; an empty line cancels.
' Not AutoCAD; see README.md.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.EditorInput

    Public Enum PromptStatus
        OK
        Cancel
        [Error]
    End Enum

    Public Class SelectionFilter
        Friend ReadOnly Values As TypedValue()
        Public Sub New(value As TypedValue())
            Values = value
        End Sub

        Friend Function Passes(ent As Entity) As Boolean
            For Each tv As TypedValue In Values
                ' Type codes other than these three are ignored here, and names are compared
                ' literally, without the wildcard patterns AutoCAD accepts, so this filter can
                ' pass entities that AutoCAD would exclude.
                Select Case tv.TypeCode
                    Case DxfCode.Start
                        If Not CStr(tv.Value).ToUpperInvariant().Split(","c).Contains(ent.DxfName) Then Return False
                    Case DxfCode.LayerName
                        If Not String.Equals(CStr(tv.Value), ent.Layer, StringComparison.OrdinalIgnoreCase) Then Return False
                    Case DxfCode.Visibility
                        ' Every entity here is visible.
                        If CInt(tv.Value) <> 0 Then Return False
                End Select
            Next
            Return True
        End Function
    End Class

    Public Class SelectionSet
        Private ReadOnly ids As ObjectId()
        Friend Sub New(ids As ObjectId())
            Me.ids = ids
        End Sub
        Public Function GetObjectIds() As ObjectId()
            Return ids
        End Function
    End Class

    Public Class PromptSelectionOptions
        Public Property SingleOnly As Boolean
        Public Property MessageForAdding As String = "选择对象"
    End Class

    Public Class PromptPointOptions
        Public Property Message As String
        Public Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class PromptSelectionResult
        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property Value As SelectionSet
        Friend Sub New(found As List(Of ObjectId), status As PromptStatus)
            If found.Count > 0 Then Value = New SelectionSet(found.ToArray())
            Me.Status = If(status = PromptStatus.OK And found.Count = 0, PromptStatus.Error, status)
        End Sub
    End Class

    Public Class PromptPointResult
        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property Value As Point3d
        Friend Sub New(status As PromptStatus, value As Point3d)
            Me.Status = status
            Me.Value = value
        End Sub
    End Class

    Public Class Editor
        Private Shared Function Candidates(filter As SelectionFilter) As List(Of Entity)
            ' Only model space is searched here, whereas AutoCAD's SelectAll also takes entities
            ' from paper space layouts.
            Return HostApplicationServices.WorkingDatabase.ModelSpace.Entities.FindAll(Function(e) filter.Passes(e))
        End Function

        Private Shared Function Ask(message As String) As String
            Console.Write(message & ": ")
            Dim line As String = Console.In.ReadLine()
            Return If(line, "").Trim()
        End Function

        Private Shared Function ParsePoint(text As String) As Point3d
            ' Text that is not a number throws FormatException here; AutoCAD instead reports an
            ' invalid point and prompts again.
            Dim v As Double() = Array.ConvertAll(text.Split(","c), Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture))
            Return New Point3d(v(0), v(1), If(v.Length > 2, v(2), 0))
        End Function

        Public Function SelectAll(filter As SelectionFilter) As PromptSelectionResult
            Return New PromptSelectionResult(Candidates(filter).ConvertAll(Function(e) e.ObjectId), PromptStatus.OK)
        End Function

        Public Function GetSelection(options As PromptSelectionOptions, filter As SelectionFilter) As PromptSelectionResult
            Dim found As New List(Of ObjectId)
            Dim line As String = Ask(options.MessageForAdding)
            If line = "" Then Return New PromptSelectionResult(found, PromptStatus.Cancel)
            Dim entities As List(Of Entity) = Candidates(filter)
            For Each pick As String In line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim p As Point3d = ParsePoint(pick)
                Dim nearest As Entity = entities.OrderBy(Function(e) e.DistanceFrom(p)).FirstOrDefault()
                If nearest IsNot Nothing AndAlso Not found.Contains(nearest.ObjectId) Then found.Add(nearest.ObjectId)
                If options.SingleOnly Then Exit For
            Next
            Return New PromptSelectionResult(found, PromptStatus.OK)
        End Function

        Public Function GetPoint(options As PromptPointOptions) As PromptPointResult
            Dim line As String = Ask(options.Message)
            If line = "" Then Return New PromptPointResult(PromptStatus.Cancel, Point3d.Origin)
            Return New PromptPointResult(PromptStatus.OK, ParsePoint(line))
        End Function
    End Class

End Namespace
