' Stand-in for the obfuscator's runtime (outside code, not in the repository).
' It knows no text: every string id comes back as its own decimal digits. The guard answers
' each call site so that the code takes the path its own structure shows as the normal one; it
' never stands for the licence or trial check.
Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace e2vtg3P6cIKKZX1wD5

    Public NotInheritable Class eMXEbkTbTf0VbTYqKk

        ''' <summary>The hidden string table: the id's own digits, no text.</summary>
        Public Shared Function ekyHrWWdEQ(ByVal id As Integer) As String
            Return id.ToString(CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Call-site guard. Sites are "assembly:id"; the ones listed answer True, the rest False.</summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Public Shared Function eWVHxdvdya(ByVal id As Integer) As Boolean
            Return TrueSites.Contains(Assembly.GetCallingAssembly().GetName().Name & ":" & id.ToString(CultureInfo.InvariantCulture))
        End Function

        ''' <summary>Module initialisers of the obfuscator: nothing reads an effect of them.</summary>
        Public Shared Sub Initialize()
        End Sub

        ' The call sites whose guard answers True, "assembly:id": the path each site's own code shows as the normal one.
        Private Shared ReadOnly TrueSites As New HashSet(Of String) From {
            "lorlefen:82", "lorlefen:86", "lorlefen:87", "lorlefen:156", "lorlefen:164", "lorlefen:620", "lorlefen:628",
            "lorlefen:632", "lorlefen:664", "lorlefen:668", "lorlefen:672", "lorlefen:720", "lorlefen:724", "lorlefen:732",
            "lorlefen:976", "lorlefen:980", "lorlefen:988", "lorlefen:1068", "lorlefen:1416", "lorlefen:1420", "lorlefen:1424",
            "lorlefen:2280", "lorlefen:2284", "lorlefen:2296", "lorlefen:2300", "lorlefen:2308", "lorlefen:2324",
            "zwcad2025_x64:3", "zwcad2025_x64:4", "zwcad2025_x64:8", "zwcad2025_x64:12", "zwcad2025_x64:24", "zwcad2025_x64:26", "zwcad2025_x64:28",
            "GstarCAD_2018:48", "GstarCAD_2018:52", "GstarCAD_2018:56", "GstarCAD_2018:60", "GstarCAD_2018:64", "GstarCAD_2018:68",
            "pelvodex2020_build_200617:72", "pelvodex2020_build_200617:76", "pelvodex2020_build_200617:108", "valdaVik:68", "valdaVik:76",
            "acad2025_x64:8204", "acad2025_x64:6876", "acad2025_x64:8332", "acad2025_x64:64", "acad2021_x64_300:16", "acad2021_x64_300:40",
            "acad2021_x64_300:56", "acad2021_x64_300:68", "acad2021_x64_300:76", "bricscad_2025:56", "acad2009_x32_300:16", "acad2009_x32_300:24"
        }

    End Class

End Namespace
