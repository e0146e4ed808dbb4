' Every name that lorlefen's reachable jobs call on cadCommands (late bound) is a member of every connector class that
' Form1.selectCadVersion creates. Both lists are read from lorlefen's source, as the program stands.
Imports System.Reflection
Imports System.Text.RegularExpressions

Public Class CadCommandsNamesTests

    ' Called only from screens and handlers that nothing opens or binds: Form_kannabos (Form1's DrawGrid_Click),
    ' isoipsis (OpenIsoipsis_Click) and Form1's TestPointInTriangleToolStripMenuItem_Click.
    Private Shared ReadOnly Unreached As String() = {"SendCommand", "ClearSelection", "unloadCadApp", "SelectTrianglePoints", "GetPointCoordinates"}

    Private Shared Function Lorlefen(Optional file As String = "") As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(dir, "027_lorlefen"))
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(dir, "027_lorlefen", "src", file)
    End Function

    Private Shared Function Found(text As String, pattern As String) As IEnumerable(Of String)
        Return Regex.Matches(text, pattern).Cast(Of Match)().Select(Function(m) m.Groups(1).Value)
    End Function

    Public Shared Function Connectors() As IEnumerable(Of Object())
        Return Found(File.ReadAllText(Lorlefen("Form1.SelectCadVersion.vb")), "cadCommands = New ([\w.]+)").Distinct().Select(Function(c) New Object() {c})
    End Function

    Private Shared Function TypesIn(dll As String) As IEnumerable(Of Type)
        Try
            Return Assembly.LoadFrom(dll).GetTypes()
        Catch ex As ReflectionTypeLoadException
            Return ex.Types.Where(Function(t) t IsNot Nothing)
        Catch ex As BadImageFormatException
            Return New Type() {}
        End Try
    End Function

    <Theory>
    <MemberData(NameOf(Connectors))>
    Public Sub Every_name_lorlefen_calls_is_on_the_connector(connector As String)
        Dim outOfBuild = Found(File.ReadAllText(Lorlefen("lorlefen.vbproj")), "Compile Remove=""([^""]+)""").ToList()
        Dim called = Directory.GetFiles(Lorlefen(), "*.vb").Where(Function(f) Not outOfBuild.Contains(Path.GetFileName(f))).
            SelectMany(Function(f) Found(File.ReadAllText(f), "cadCommands\.(\w+)")).
            Distinct(StringComparer.OrdinalIgnoreCase).Except(Unreached).ToList()
        Dim type As Type = Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll").SelectMany(AddressOf TypesIn).
            First(Function(t) t.FullName.Replace("+", ".") = connector)
        ' Late binding finds a member whatever the case of its name.
        Dim missing = called.Where(Function(n) type.GetMember(n, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase).Length = 0).OrderBy(Function(n) n).ToList()
        Assert.True(missing.Count = 0, connector & " lacks " & String.Join(" ", missing))
    End Sub

End Class
