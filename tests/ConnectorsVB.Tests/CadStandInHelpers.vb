' Test helpers for the ZWCAD, GstarCAD and nanoCAD connectors: each test starts on an empty stand-in drawing
' with the user's answers queued for the prompts.
Imports System.Reflection

Friend Module CadStandInHelpers

    ''' <summary>An empty drawing; the given lines are the user's answers, in order (none left = Esc).</summary>
    Sub Fresh(ParamArray answers() As String)
        Drawing.Reset()
        Dim f As String = Path.GetTempFileName()
        File.WriteAllLines(f, answers)
        Environment.SetEnvironmentVariable("CADSTANDIN_INPUT", f)
        InputQueue.Reset()
    End Sub

    Function Only(type As String) As CadEntity
        Return Drawing.Entities.Single(Function(e) e.Type = type)
    End Function

    ''' <summary>
    ''' connect2Cad of the connector type, run where the CAD's stand-in library is absent: a domain whose folder
    ''' holds the test's assemblies less that one.
    ''' </summary>
    Function ConnectsWithout(standInDll As String, connector As Type) As Boolean
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For Each f In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll")
            If Not Path.GetFileName(f).Equals(standInDll, StringComparison.OrdinalIgnoreCase) Then File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        Dim d As AppDomain = AppDomain.CreateDomain("no-cad", Nothing, New AppDomainSetup With {.ApplicationBase = dir})
        Try
            d.SetData("connector", connector.AssemblyQualifiedName)
            d.DoCallBack(AddressOf ConnectHere)
            Return CBool(d.GetData("connected"))
        Finally
            AppDomain.Unload(d)
        End Try
    End Function

    Private Sub ConnectHere()
        Dim c As Object = Activator.CreateInstance(Type.GetType(CStr(AppDomain.CurrentDomain.GetData("connector"))))
        AppDomain.CurrentDomain.SetData("connected", CallByName(c, "connect2Cad", CallType.Method))
    End Sub

End Module
