' Stand-in for AutoCAD's application object (Autodesk.AutoCAD.ApplicationServices) and its command
' line: acad.exe DRAWING.dxf reads the drawing, loads cadforbim.dll from its own folder as NETLOAD
' would, and runs the commands typed at its prompt. Not AutoCAD; see README.md.
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.ApplicationServices

    Public Class Document
        Public ReadOnly Property Editor As New Editor()
        Public ReadOnly Property Database As Database
            Get
                Return HostApplicationServices.WorkingDatabase
            End Get
        End Property
    End Class

    Public Class DocumentCollection
        Public ReadOnly Property MdiActiveDocument As New Document()
    End Class

    Public NotInheritable Class Application
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection()
        Public Shared Function ShowModalDialog(formToShow As System.Windows.Forms.Form) As System.Windows.Forms.DialogResult
            ' Shows the form with a plain ShowDialog and no owner window, unlike AutoCAD, which
            ' parents the dialog to its main window.
            Return formToShow.ShowDialog()
        End Function
    End Class

    Public Module CommandLine
        <STAThread>
        Public Sub Main(args As String())
            Console.OutputEncoding = New UTF8Encoding(False)
            Console.InputEncoding = New UTF8Encoding(False)
            Dim db As New Database(False, True)
            If args.Length > 0 Then db.DxfIn(args(0), Nothing)
            HostApplicationServices.WorkingDatabase = db
            Dim plugin As Assembly = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cadforbim.dll"))
            Dim commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
            For Each t As Type In plugin.GetTypes()
                For Each m As MethodInfo In t.GetMethods()
                    Dim cmd As CommandMethodAttribute = m.GetCustomAttribute(Of CommandMethodAttribute)()
                    If cmd IsNot Nothing Then commands(cmd.GlobalName) = m
                Next
            Next
            Do
                Console.Write("命令: ")
                Dim line As String = Console.In.ReadLine()
                If line Is Nothing Then Exit Do
                line = line.Trim()
                If line = "" Then Continue Do
                Dim m As MethodInfo = Nothing
                If Not commands.TryGetValue(line, m) Then
                    Console.WriteLine("未知命令""" & line.ToUpperInvariant() & """。")
                    Continue Do
                End If
                Try
                    ' An instance command gets a new object on every call, unlike AutoCAD, which
                    ' keeps one instance per document.
                    m.Invoke(If(m.IsStatic, Nothing, Activator.CreateInstance(m.DeclaringType)), Nothing)
                Catch ex As TargetInvocationException
                    Console.WriteLine(ex.InnerException.ToString())
                End Try
            Loop
        End Sub
    End Module

End Namespace
