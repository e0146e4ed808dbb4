Imports lorlefen

' Form1.selectCadVersion with one label of each CAD family: the connector it makes, and that connector's connect2Cad
' against the CAD stand-ins beside the program (the hidden ProgId of "elmeTo 2025 Premium" has none).
Public Class SelectCadVersionTests

    <Theory>
    <InlineData("AutoCAD 2017 64-bit", GetType(ClassLibrary1.acad2021_x64_300.Class_CadCommands), 4, True)>
    <InlineData("BricsCAD 2024 64-bit", GetType(bricscad_2025.bricscad_2025.Class_CadCommands), 22, True)>
    <InlineData("elmeTo 2020 64-bit", GetType(elmeTo2020.elmeTo2020x64.Class_CadCommands_elmeTo), 13, True)>
    <InlineData("PelvoDex 2026 64-bit", GetType(ClassLibrary1.pelvodex2020_build_200617.Class_CadCommands_Pelvodex), 50, True)>
    <InlineData("ZwCad 2019 64-bit", GetType(zwcad2025_x64.zwcad2025_x64.Class_CadCommands_Zwcad), 40, True)>
    <InlineData("gcad 2022 64-bit", GetType(GstarCAD2026_x64_250625.GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD), 35, True)>
    <InlineData("elmeTo 2025 Premium 64-bit", GetType(wellaNix.wellaNix.Class_CadCommands_elmeTo), 18, False)>
    Public Sub TheLabelMakesItsConnectorWhichReachesTheStandIn(label As String, connector As Type, number As Integer, connects As Boolean)
        Module_global.cadVer = label
        Using form As New Form1()
            form.selectCadVersion()
        End Using
        Assert.IsType(connector, Module_global.cadCommands)
        Assert.Equal({number.ToString(), label}, {Module_global.cadVerNum.ToString(), Module_global.CADinstallPath})
        Assert.Equal(connects, CBool(Module_global.cadCommands.connect2Cad()))
    End Sub

End Class
