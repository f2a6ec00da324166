' Stand-in for AutoCAD's managed runtime and colour types (Autodesk.AutoCAD.Runtime, .Colors): only
' the members the plug-in calls. Not AutoCAD; see README.md.
Namespace Autodesk.AutoCAD.Runtime

    <AttributeUsage(AttributeTargets.Method)>
    Public Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly Property GlobalName As String
        Public Sub New(globalName As String)
            Me.GlobalName = globalName
        End Sub
    End Class

    Public Enum ErrorStatus
        ''' <summary>
        ''' InvalidInput is 0 here, the value AutoCAD gives OK, so numeric comparisons with
        ''' AutoCAD's codes do not carry over.
        ''' </summary>
        InvalidInput
        KeyNotFound
    End Enum

    Public Class Exception
        Inherits System.Exception
        Public ReadOnly Property ErrorStatus As ErrorStatus
        Public Sub New(status As ErrorStatus)
            MyBase.New("e" & status.ToString())
            ErrorStatus = status
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.Colors

    Public Enum ColorMethod
        ByColor
    End Enum

    Public Class Color
        Public ReadOnly Property ColorIndex As Short
        Private Sub New(index As Short)
            ColorIndex = index
        End Sub
        Public Shared Function FromColorIndex(method As ColorMethod, index As Short) As Color
            Return New Color(index)
        End Function
    End Class

End Namespace
