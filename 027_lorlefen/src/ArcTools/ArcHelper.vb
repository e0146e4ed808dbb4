Imports lorlefen
Namespace Global.ArcTools
Module ArcHelper
    Public Structure ProfilePoint
        ' 几何剖面上的点 横坐标x 纵坐标y
        Public Distance As Double
        '圆上的点对应原始断面上起始横坐标  X和Y
        Public StartPoint As GlobalState.GlobalModule.Point3D
        '圆上的点对应原始断面上终止横坐标 X和Y
        Public EndPoint As GlobalState.GlobalModule.Point3D
    End Structure

    ''' <summary>
    ''' Direction matters: FindPointAtElevation measures its offset from StartPoint toward EndPoint.
    ''' </summary>
    Public Structure Segment
        '计算开始段       开始点     和       终止点
        Public StartPoint As GlobalState.GlobalModule.Point3D
        Public EndPoint As GlobalState.GlobalModule.Point3D
    End Structure
    ''' <summary>
    ''' Linearly interpolates designElevation between the two end elevations. The result is not
    ''' clamped: a design elevation outside that range lands beyond EndPoint or behind StartPoint.
    ''' </summary>
    Public Function FindPointAtElevation(ByVal span As ArcHelper.Segment,
                                         ByVal designElevation As System.Double) As GlobalState.GlobalModule.Point3D
        Dim result As GlobalState.GlobalModule.Point3D
        Dim startZ As Double
        Dim endZ As Double
        Dim heightDiff As Double
        Dim designDiff As Double
        Dim distance As Double
        Dim offset As Double
        result = Nothing

        ' 计算视距差

        distance = Delaunay.DelaunayHelper.Distance(span.StartPoint.X, span.StartPoint.Y, span.EndPoint.X, span.EndPoint.Y)
        startZ = span.StartPoint.Z
        endZ = span.EndPoint.Z
        If startZ = designElevation Then
            result.X = span.StartPoint.X
            result.Y = span.StartPoint.Y
            result.Z = designElevation
            Return result
        ElseIf endZ > startZ Then     '起始点高程低于终点高程
            ' Both sloped branches use the ratio (design - startZ)/(endZ - startZ). With startZ
            ' 100, endZ 120, design 110 and distance 50, offset is 25.
            heightDiff = endZ - startZ
            designDiff = designElevation - startZ    '设计高程减起点高程,
            '假如起点高程是100，终点高程是120，设计高程是110，n=10;假如起点高程120，终点高程100，设计高程是110，n=-10
            offset = designDiff * distance / heightDiff
            ' GetAzimuth measures from the Y axis, so sin gives the X share of
            ' the direction and cos gives the Y share.
            result.X = span.StartPoint.X + offset * System.Math.Sin(GetAzimuth(span.StartPoint, span.EndPoint))
            result.Y = span.StartPoint.Y + offset * System.Math.Cos(GetAzimuth(span.StartPoint, span.EndPoint))

            result.Z = designElevation
            Return result
        ElseIf endZ < startZ Then     '起始点高程高于终点高程
            ' Same ratio as the rising branch with both signs flipped. startZ 100, endZ 80 and
            ' design 90 give half of distance.
            heightDiff = startZ - endZ
            designDiff = startZ - designElevation   '起点高程减设计高程,
            '假如起点高程是100，终点高程是80，设计高程是90，n=10;假如起点高程80，终点高程100，设计高程是90，n=-10
            offset = designDiff * distance / heightDiff
            result.X = span.StartPoint.X + offset * System.Math.Sin(GetAzimuth(span.StartPoint, span.EndPoint))
            result.Y = span.StartPoint.Y + offset * System.Math.Cos(GetAzimuth(span.StartPoint, span.EndPoint))

            result.Z = designElevation
            Return result
        ElseIf endZ = startZ Then
            result.X = span.StartPoint.X
            result.Y = span.StartPoint.Y
            result.Z = designElevation

            Return result
        End If

        ' Reached only when an elevation is NaN and every comparison fails. The result is then all
        ' zero.
        Return result
    End Function
'【功能】：计算point2相对于point1的方向
    Public Function GetAzimuth(ByVal fromPoint As GlobalState.GlobalModule.Point3D, ByVal toPoint As GlobalState.GlobalModule.Point3D) As System.Double
        Dim dx, dy, angle As Double
        dx = toPoint.X - fromPoint.X
        dy = toPoint.Y - fromPoint.Y
        angle = Math.Atan2(dy, dx)
        If angle < 0 Then
            angle = angle + 2 * Math.PI '转换为正角度
        End If
        ' Turns the Atan2 angle into a bearing from the +Y axis toward +X, in
        ' the range (0, 2π]. Due +Y gives 2π rather than 0, and dx 1 with dy 0 gives π/2.
        angle = 2.5 * Math.PI - angle
        If angle > 2 * Math.PI Then angle = angle - 2 * Math.PI
        Return angle
    End Function
End Module
End Namespace
