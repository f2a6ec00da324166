Imports System.Reflection
Imports System.Text

' WinForms dialogs and Console.In are shared by the whole process, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens drawings from DXF records, answers prompts through Console.In, reads the desktop and
''' closes the dialogs a job opens. HOME is the tests' own folder (tests.runsettings).
''' </summary>
Public Module TestSupport

    ''' <summary>Writes the records ("LINE|8|0|10|0|..." as group code|value pairs) as an ASCII DXF
    ''' named name.dxf, LAYER records in the TABLES section and the rest in ENTITIES, loads it as the
    ''' working database and clears the desktop and the plug-in's registry key.</summary>
    Public Function OpenDrawing(name As String, ParamArray records As String()) As Database
        Dim dxf As New StringBuilder()
        For Each section As String In {"TABLES", "ENTITIES"}
            dxf.Append("0|SECTION|2|" & section & "|")
            For Each r As String In records
                If r.StartsWith("LAYER") = (section = "TABLES") Then dxf.Append("0|" & r & "|")
            Next
            dxf.Append("0|ENDSEC|")
        Next
        dxf.Append("0|EOF")
        Dim folder As String = Path.Combine(Path.GetTempPath(), "cadforbim-drawings")
        Directory.CreateDirectory(folder)
        Dim file As String = Path.Combine(folder, name & ".dxf")
        IO.File.WriteAllText(file, dxf.ToString().Replace("|", vbLf))
        Dim db As New Database(False, True)
        db.DxfIn(file, Nothing)
        HostApplicationServices.WorkingDatabase = db
        If Directory.Exists(Desktop) Then Directory.Delete(Desktop, True)
        Directory.CreateDirectory(Desktop)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\veltetec", False)
        Return db
    End Function

    ''' <summary>The answers to the prompts that follow, one line each.</summary>
    Public Sub Picks(ParamArray lines As String())
        Console.SetIn(New StringReader(String.Join(vbLf, lines) & vbLf))
    End Sub

    Public ReadOnly Property Desktop As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End Get
    End Property

    Public Function ReadDesktop(fileName As String) As String()
        Return IO.File.ReadAllLines(Path.Combine(Desktop, fileName), Encoding.Unicode)
    End Function

    ''' <summary>The entities of the working drawing of the given DXF types, e.g. "LINE,ARC".</summary>
    Public Function Entities(dxfNames As String) As List(Of Entity)
        Dim ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        Dim sset = ed.SelectAll(New Autodesk.AutoCAD.EditorInput.SelectionFilter({New TypedValue(DxfCode.Start, dxfNames)})).Value
        Dim found As New List(Of Entity)
        If sset Is Nothing Then Return found
        Using tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            For Each id As ObjectId In sset.GetObjectIds()
                found.Add(tr.GetObject(id, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead))
            Next
        End Using
        Return found
    End Function

    ''' <summary>Calls a form's private method, as its button or the program would.</summary>
    Public Sub Run(target As Object, method As String)
        Dim m As MethodInfo = target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance)
        Try
            m.Invoke(target, If(m.GetParameters().Length = 2, New Object() {Nothing, EventArgs.Empty}, Nothing))
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

    ''' <summary>Runs action while a timer closes each dialog or message box that opens during it,
    ''' after handing it to inspect; returns "caption|text" for each message box and the title of
    ''' each other dialog, in the order they opened.</summary>
    Public Function Dialogs(action As Action, Optional inspect As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If before.Contains(f) OrElse Not f.Visible OrElse Not f.Modal Then Continue For
                    Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    seen.Add(If(text Is Nothing, f.Text, f.Text & "|" & CStr(text.GetValue(f))))
                    If inspect IsNot Nothing Then inspect(f)
                    f.Close()
                    before.Add(f)
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return seen
    End Function

End Module
