' Translates the CAD product label in cadVer into three pieces of form state: a new command-set
' object in cadCommands, a copy of the label in CADinstallPath, and an integer code in cadVerNum.
' selectCadVersion only reads cadVer and only writes the other three, so cadVer must be set before
' the call and the results can only be read after it. Many labels share one command-set class, and
' several share one cadVerNum, so neither value alone names the exact product. CADinstallPath
' still does, because it holds the label itself. A label that matches no branch leaves all three
' fields holding whatever they held before.
Imports Newtonsoft.Json
Imports System.Net.NetworkInformation
Imports System.Drawing.Drawing2D
Imports System.Web
Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports Newtonsoft.Json.Linq
Imports ClassLibrary1.myProject.MyProject
Imports Newtonsoft.Json.Serialization
Imports WindowsInput
Imports WindowsInput.Native
Imports System.Drawing.Imaging
Imports elmeTo2020.elmeTo2020x64
Imports Emgu.CV
Imports Emgu.CV.CvEnum
Imports System.Drawing.Text
Imports System.Web.UI
Imports ClassLibrary1
Imports Microsoft.Win32
Imports System.CodeDom.Compiler

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Each call builds a new command-set instance even when cadVer has not changed, and that
    ''' instance replaces the object held in cadCommands. Each branch compares the whole label for
    ''' equality, so the product name, the version and the trailing " 64-bit" must all match. A
    ''' label without that suffix falls through every branch and changes nothing.
    ''' </summary>
    Sub selectCadVersion()

        ' Branches are tested in order and the first match wins. cadVerNum values are not grouped
        ' by product or sorted by release year, so code that reads cadVerNum should compare
        ' against single values rather than ranges. For example, AutoCAD 2010 to 2025 get 1 to 12,
        ' but AutoCAD 2026 gets 51.
        ' A label whose own command set is in no project creates the fullest connector of the same CAD
        ' (AutoCAD 2021, ZwCad 2025, gcad 2026, BricsCAD 2025, elmeTo 2026 Premium, PelvoDex 2020 build) and keeps its cadVerNum.
        If cadVer = "AutoCAD 2010 64-bit" Then
            ' AutoCAD 2010 through 2024 all load the acad2021_x64_300 command set. Only cadVerNum
            ' differs between them, running from 1 for 2010 to 11 for 2024.
            cadCommands = New ClassLibrary1.acad2021_x64_300.Class_CadCommands
            ' CADinstallPath receives the label text, not a directory, so here it becomes exactly
            ' "AutoCAD 2010 64-bit". Every branch makes the same copy.
            CADinstallPath = cadVer
            cadVerNum = 1
        ElseIf cadVer = "AutoCAD 2013 64-bit" Then
            cadCommands = New ClassLibrary1.acad2021_x64_300.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 2
        ElseIf cadVer = "AutoCAD 2015 64-bit" Then
            cadCommands = New ClassLibrary1.acad2021_x64_300.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 3
        ElseIf cadVer = "AutoCAD 2017 64-bit" Then
            cadCommands = New ClassLibrary1.acad2021_x64_300.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 4
        ElseIf cadVer = "AutoCAD 2018 64-bit" Then
            cadCommands = New ClassLibrary1.acad2021_x64_300.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 5
        ElseIf cadVer = "AutoCAD 2019 64-bit" Then
            cadCommands = New ClassLibrary1.acad2021_x64_300.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 6
        ElseIf cadVer = "AutoCAD 2020 64-bit" Then

            cadCommands = New ClassLibrary1.acad2021_x64_300.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 7
        ElseIf cadVer = "AutoCAD 2021 64-bit" Then
            cadCommands = New ClassLibrary1.acad2021_x64_300.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 8
        ElseIf cadVer = "AutoCAD 2022 64-bit" Then
            cadCommands = New ClassLibrary1.acad2021_x64_300.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 9
        ElseIf cadVer = "AutoCAD 2023 64-bit" Then
            cadCommands = New ClassLibrary1.acad2021_x64_300.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 10
        ElseIf cadVer = "AutoCAD 2024 64-bit" Then
            cadCommands = New ClassLibrary1.acad2021_x64_300.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 11
        ElseIf cadVer = "AutoCAD 2025 64-bit" Then
            ' AutoCAD 2025 and 2026 switch to the acad2025_x64 command set. Since both load the
            ' same class, only cadVerNum (12 or 51) and CADinstallPath separate them.
            cadCommands = New ClassLibrary1.acad2025_x64.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 12
        ElseIf cadVer = "AutoCAD 2026 64-bit" Then
            cadCommands = New ClassLibrary1.acad2025_x64.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 51
        ElseIf cadVer = "elmeTo 2020 64-bit" Then
            cadCommands = New elmeTo2020.elmeTo2020x64.Class_CadCommands_elmeTo
            CADinstallPath = cadVer
            ' The code comes from the field elmeto2020ver rather than a literal. This branch's
            ' number is therefore not fixed here and follows whatever that field holds when the
            ' method runs.
            cadVerNum = elmeto2020ver
        ElseIf cadVer = "elmeTo 2021 64-bit" Then
            ' elmeTo 2021 reuses the elmeTo 2020 command set with its own cadVerNum.
            cadCommands = New elmeTo2020.elmeTo2020x64.Class_CadCommands_elmeTo
            CADinstallPath = cadVer
            cadVerNum = 14
        ElseIf cadVer = "elmeTo 2022 64-bit" Then
            ' elmeTo 2022, elmeTo 2023, elmeTo 2026 Premium and both CMS labels all construct
            ' norreNor.norreNor.Class_CadCommands_elmeTo, so the cadCommands type alone cannot
            ' separate them. Their cadVerNum values are 15, 16, 18, 48 and 49.
            cadCommands = New norreNor.norreNor.Class_CadCommands_elmeTo
            CADinstallPath = cadVer
            cadVerNum = 15
        ElseIf cadVer = "elmeTo 2022 prime 64-bit" Then
            ' The prime edition gets its own command set and the number 47, outside the literal 14
            ' to 18 used by the other elmeTo labels.
            cadCommands = New elmeTo2022_prime.elmeTo2022_prime_x64.Class_CadCommands_elmeTo
            CADinstallPath = cadVer
            cadVerNum = 47
        ElseIf cadVer = "elmeTo 2023 64-bit" Then
            cadCommands = New norreNor.norreNor.Class_CadCommands_elmeTo
            CADinstallPath = cadVer
            cadVerNum = 16
        ElseIf cadVer = "elmeTo 2023 64-bit" Then
            cadCommands = New norreNor.norreNor.Class_CadCommands_elmeTo
            CADinstallPath = cadVer
            cadVerNum = 17
        ElseIf cadVer = "elmeTo 2025 64-bit" Then
            ' elmeTo 2025 is the only label that loads the valdaVik.ixneNex command set.
            cadCommands = New valdaVik.ixneNex.Class_CadCommands_elmeTo
            CADinstallPath = cadVer
            cadVerNum = 18
        ElseIf cadVer = "elmeTo 2025 Premium 64-bit" Then
            cadCommands = New wellaNix.wellaNix.Class_CadCommands_elmeTo
            CADinstallPath = cadVer
            ' 18 is shared by elmeTo 2025, 2025 Premium and 2026 Premium. Each still loads its own
            ' command set, so only the cadCommands type tells them apart.
            cadVerNum = 18
        ElseIf cadVer = "elmeTo 2026 Premium 64-bit" Then
            cadCommands = New norreNor.norreNor.Class_CadCommands_elmeTo
            CADinstallPath = cadVer
            cadVerNum = 18
        ElseIf cadVer = "BricsCAD 2021 64-bit" Then
            ' BricsCAD 2021, 2022, 2024, 2025 and 2026 all load the bricscad_2025 set. Only 2023
            ' loads bricscad_2023.
            cadCommands = New bricscad_2025.bricscad_2025.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 19
        ElseIf cadVer = "BricsCAD 2022 64-bit" Then
            cadCommands = New bricscad_2025.bricscad_2025.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 20
        ElseIf cadVer = "BricsCAD 2023 64-bit" Then
            cadCommands = New bricscad_2023.bricscad_2023.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 21
        ElseIf cadVer = "BricsCAD 2024 64-bit" Then
            cadCommands = New bricscad_2025.bricscad_2025.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 22
        ElseIf cadVer = "BricsCAD 2025 64-bit" Then
            cadCommands = New bricscad_2025.bricscad_2025.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 23
        ElseIf cadVer = "BricsCAD 2026 64-bit" Then
            ' BricsCAD 2026 repeats both the command set and the cadVerNum 23 of BricsCAD 2025.
            ' After either call those two fields are identical, and only CADinstallPath shows
            ' which label was chosen.
            cadCommands = New bricscad_2025.bricscad_2025.Class_CadCommands
            CADinstallPath = cadVer
            cadVerNum = 23
        ElseIf cadVer = "ICAD 2023 64-bit" Then
            cadCommands = New icad_renrefen_2023.icad_renrefen_2023.Class_CadCommands_icad
            CADinstallPath = cadVer
            ' Same number as elmeTo 2022 prime, although a different command set is loaded.
            cadVerNum = 47

        ElseIf cadVer = "CMS 12.1 64-bit" Then
            ' CMS 12.1 and 13.0 load the elmeTo-named command set from norreNor and get 48 and 49.
            cadCommands = New norreNor.norreNor.Class_CadCommands_elmeTo
            CADinstallPath = cadVer
            cadVerNum = 48
        ElseIf cadVer = "CMS 13.0 64-bit" Then
            cadCommands = New norreNor.norreNor.Class_CadCommands_elmeTo
            CADinstallPath = cadVer
            cadVerNum = 49
        ElseIf cadVer = "gcad 2018 64-bit" Then
            ' gcad 2018 is the only gcad label with the GstarCAD_2018 command set. gcad 2019
            ' through 2026 all load GstarCAD2026_x64_250625 and are numbered 32 to 38.
            cadCommands = New GstarCAD_2018.GstarCAD_2018x64_180626.Class_CadCommands_GstarCAD
            CADinstallPath = cadVer
            cadVerNum = 31
        ElseIf cadVer = "gcad 2019 64-bit" Then
            cadCommands = New GstarCAD2026_x64_250625.GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD
            CADinstallPath = cadVer
            cadVerNum = 32
        ElseIf cadVer = "gcad 2020 64-bit" Then
            cadCommands = New GstarCAD2026_x64_250625.GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD
            CADinstallPath = cadVer
            cadVerNum = 33
        ElseIf cadVer = "gcad 2021 64-bit" Then
            cadCommands = New GstarCAD2026_x64_250625.GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD
            CADinstallPath = cadVer
            cadVerNum = 34
        ElseIf cadVer = "gcad 2022 64-bit" Then
            cadCommands = New GstarCAD2026_x64_250625.GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD
            CADinstallPath = cadVer
            cadVerNum = 35
        ElseIf cadVer = "gcad 2023 64-bit" Then
            cadCommands = New GstarCAD2026_x64_250625.GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD
            CADinstallPath = cadVer
            cadVerNum = 36
        ElseIf cadVer = "gcad 2024 64-bit" Then
            cadCommands = New GstarCAD2026_x64_250625.GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD
            CADinstallPath = cadVer
            cadVerNum = 37
        ElseIf cadVer = "gcad 2025 64-bit" Then
            cadCommands = New GstarCAD2026_x64_250625.GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD
            CADinstallPath = cadVer
            cadVerNum = 38
        ElseIf cadVer = "gcad 2026 64-bit" Then
            ' gcad 2026 takes 38, the same number as gcad 2025, and loads the same class. The two
            ' can be told apart only by CADinstallPath.
            cadCommands = New GstarCAD2026_x64_250625.GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD
            CADinstallPath = cadVer
            cadVerNum = 38

        ElseIf cadVer = "PelvoDex 2019 64-bit" Then
            cadCommands = New pelvodex2019.pelvodex2019_x64.Class_CadCommands_Pelvodex
            CADinstallPath = cadVer
            cadVerNum = 24
        ElseIf cadVer = "PelvoDex 2020.1 64-bit" Then
            ' PelvoDex 2020.1 reuses the 2019 command set. Likewise, 2021 below reuses the 2020
            ' set.
            cadCommands = New pelvodex2019.pelvodex2019_x64.Class_CadCommands_Pelvodex
            CADinstallPath = cadVer
            cadVerNum = 25
        ElseIf cadVer = "PelvoDex 2020.5 64-bit" Then
            ' PelvoDex 2020.5 moves to the pelvodex2020 set with number 26, while 2020.1 above
            ' stayed on the 2019 set.
            cadCommands = New pelvodex2020.pelvodex2020_x64.Class_CadCommands_Pelvodex
            CADinstallPath = cadVer
            cadVerNum = 26
        ElseIf cadVer = "PelvoDex 2021 64-bit" Then
            cadCommands = New pelvodex2020.pelvodex2020_x64.Class_CadCommands_Pelvodex
            CADinstallPath = cadVer
            ' Like elmeTo 2020, this number is read from a field, pelvodex2021ver, so its value is
            ' whatever that field holds at call time.
            cadVerNum = pelvodex2021ver
        ElseIf cadVer = "PelvoDex 2022 64-bit" Then
            cadCommands = New pelvodex2022.pelvodex2022_x64.Class_CadCommands_Pelvodex
            CADinstallPath = cadVer
            cadVerNum = 28
        ElseIf cadVer = "PelvoDex 2023/24 64-bit" Then
            ' PelvoDex 2023/24 and 2026 both load ClassLibrary1's pelvodex2020_build_200617 set,
            ' while 2024/25 loads pelvodex2025. Command sets here therefore do not follow release
            ' order.
            cadCommands = New ClassLibrary1.pelvodex2020_build_200617.Class_CadCommands_Pelvodex
            CADinstallPath = cadVer
            cadVerNum = 29
        ElseIf cadVer = "PelvoDex 2024/25 64-bit" Then
            cadCommands = New pelvodex2025.pelvodex2025_x64.Class_CadCommands_Pelvodex
            CADinstallPath = cadVer
            cadVerNum = 30
        ElseIf cadVer = "PelvoDex 2026 64-bit" Then
            ' The 2026 label gets 50, outside the literal 24 to 30 run of the other PelvoDex
            ' codes.
            cadCommands = New ClassLibrary1.pelvodex2020_build_200617.Class_CadCommands_Pelvodex
            CADinstallPath = cadVer
            cadVerNum = 50
        ElseIf cadVer = "ZwCad 2018 64-bit" Then
            ' ZwCad labels load the zwcad2025_x64 set, except 2023 and 2023.5, which load the
            ' zwcad2023 set. Their numbers run from 39 to 46, then jump to 52 for 2026.
            cadCommands = New zwcad2025_x64.zwcad2025_x64.Class_CadCommands_Zwcad
            CADinstallPath = cadVer
            cadVerNum = 39
        ElseIf cadVer = "ZwCad 2019 64-bit" Then
            cadCommands = New zwcad2025_x64.zwcad2025_x64.Class_CadCommands_Zwcad
            CADinstallPath = cadVer
            cadVerNum = 40
        ElseIf cadVer = "ZwCad 2020 64-bit" Then
            cadCommands = New zwcad2025_x64.zwcad2025_x64.Class_CadCommands_Zwcad
            CADinstallPath = cadVer
            cadVerNum = 41
        ElseIf cadVer = "ZwCad 2021 64-bit" Then
            cadCommands = New zwcad2025_x64.zwcad2025_x64.Class_CadCommands_Zwcad
            CADinstallPath = cadVer
            cadVerNum = 42
        ElseIf cadVer = "ZwCad 2022 64-bit" Then
            cadCommands = New zwcad2025_x64.zwcad2025_x64.Class_CadCommands_Zwcad
            CADinstallPath = cadVer
            cadVerNum = 43
        ElseIf cadVer = "ZwCad 2023 64-bit" Then
            cadCommands = New zwcad2023_x64_23_10_2022_08_18.zwcad2023_x64_23_10_2022_08_18.Class_CadCommands_Zwcad
            CADinstallPath = cadVer
            cadVerNum = 44
        ElseIf cadVer = "ZwCad 2023.5 64-bit" Then
            cadCommands = New zwcad2023_x64_23_10_2022_08_18.zwcad2023_x64_23_10_2022_08_18.Class_CadCommands_Zwcad
            CADinstallPath = cadVer
            cadVerNum = 45
        ElseIf cadVer = "ZwCad 2025 64-bit" Then
            cadCommands = New zwcad2025_x64.zwcad2025_x64.Class_CadCommands_Zwcad
            CADinstallPath = cadVer
            cadVerNum = 46
        ElseIf cadVer = "ZwCad 2026 64-bit" Then
            cadCommands = New zwcad2025_x64.zwcad2025_x64.Class_CadCommands_Zwcad
            CADinstallPath = cadVer
            ' 52 is the highest literal code assigned in this method. A newly added label needs a
            ' number not already taken if callers are to tell it apart by comparing cadVerNum
            ' against single values.
            cadVerNum = 52
        End If

    End Sub
End Class
