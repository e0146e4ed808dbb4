Option Explicit On

Partial Public Class GstarCAD_2018x64_180626
    Partial Public Class Class_CadCommands_GstarCAD

#Region "输出kml文件"
        'kml类：folder文件夹：placemark点、path线，

        '其中文档样式类：placemark点样式，path线样式
        Partial Private Class KmlWriter

            ''' <summary>
            ''' Writes the name first. The description is written only when it is non-empty; Visual
            ''' Basic compares Nothing as equal to "", so a null description is skipped too. Then
            ''' come styleName, altitudeMode and the coordinate triple.
            ''' </summary>
            Public Function PlacemarkToKml(ByVal myPlacemark As Placemark) As String
                Dim kml As String
                kml = ""
                kml &= ""
                kml = kml & "" & myPlacemark.name & ""
                If myPlacemark.description <> "" Then
                    kml = kml & "" & myPlacemark.description & ""
                End If
                kml = kml & "" & myPlacemark.styleName & ""
                kml &= ""
                kml = kml & "" & myPlacemark.altitudeMode & ""
                ' Longitude is written before latitude, then z: lat 30, lng 120, z 5 comes out as
                ' 120, 30, 5 in that order.
                kml = kml & "" & ToDotDecimalString(myPlacemark.lng) & "" & ToDotDecimalString(myPlacemark.lat) & "" & ToDotDecimalString(myPlacemark.z) & ""
                kml &= ""
                kml &= ""
                Return kml
            End Function

            ''' <summary>
            ''' Emits name, styleName, tessellate and altitudeMode verbatim, then every coordinate
            ''' triple, reading the flat coordinates list three values at a time.
            ''' </summary>
            Public Function PathToKml(ByVal myPath As Path) As String
                Dim x As String
                Dim y As String
                Dim z As String
                Dim kml As String = ""
                kml &= ""
                kml = kml & "" & myPath.name & ""
                kml = kml & "" & myPath.styleName & ""
                kml &= ""
                kml = kml & "" & myPath.tessellate & ""
                kml = kml & "" & myPath.altitudeMode & ""
                kml &= ""
                ' Each pass consumes one x, y, z triple, so a list of 6 values gives i = 0 and 3,
                ' which is two points. A Count that is not a multiple of 3 makes index i + 1 or i
                ' + 2 run past the end and throw ArgumentOutOfRangeException. A Nothing list
                ' throws NullReferenceException at Count.
                For i As Integer = 0 To myPath.coordinates.Count - 1 Step 3
                    x = ToDotDecimalString(myPath.coordinates(i))
                    y = ToDotDecimalString(myPath.coordinates(i + 1))
                    z = ToDotDecimalString(myPath.coordinates(i + 2))
                    kml = kml & x & "" & y & "" & z & ""
                Next
                kml &= ""
                kml &= ""
                kml &= ""
                Return kml
            End Function

            ''' <summary>
            ''' Writes styleName, iconScale, iconPath, color and textHeight in that order; iconPath
            ''' and color get no conversion and appear exactly as stored.
            ''' </summary>
            Public Function PlacemarkStyleToKml(ByVal myStyle As placemarkStyle) As String
                Dim kml As String
                kml = ""
                kml = kml & "" & myStyle.styleName & ""
                kml &= ""
                kml = kml & "" & ToDotDecimalString(myStyle.iconScale) & ""
                kml &= ""
                kml = kml & "" & myStyle.iconPath & ""
                kml &= ""
                kml &= ""
                kml &= ""
                kml = kml & "" & myStyle.color & ""
                kml = kml & "" & ToDotDecimalString(myStyle.textHeight) & ""
                kml &= ""
                kml &= ""
                Return kml
            End Function

            ''' <summary>
            ''' Writes styleName, color and lineWidth; color is inserted as stored, with no
            ''' conversion.
            ''' </summary>
            Public Function PathStyleToKml(ByVal myStyle As pathStyle) As String
                Dim kml As String = ""
                kml = kml & "" & myStyle.styleName & ""
                kml &= ""
                kml = kml & "" & myStyle.color & ""
                kml = kml & "" & ToDotDecimalString(myStyle.lineWidth) & ""
                kml &= ""
                kml &= ""
                Return kml
            End Function

            ''' <summary>
            ''' Output order is placemark styles, path styles, placemarks, then paths, each group in
            ''' the order its items were added; an empty group adds nothing.
            ''' </summary>
            Public Function FolderToKml(ByVal myFolder As folder) As String
                Dim i As Integer
                Dim kml As String = ""
                Dim placemarks As New List(Of Placemark)
                Dim paths As New List(Of Path)
                Dim placemarkStyles As New List(Of placemarkStyle)
                Dim pathStyles As New List(Of pathStyle)
                ' These getters return the folder's own lists, so the New List objects created
                ' above are replaced, and any change made through these variables changes the
                ' folder.
                placemarks = myFolder.getMyPlacemarks
                paths = myFolder.getMyPaths
                placemarkStyles = myFolder.getMyPlacemarkStyles
                pathStyles = myFolder.getMyPathStyles
                kml &= ""
                ' SecurityElement.Escape turns &, <, >, and quotes into entity references, but it
                ' is applied only to the folder name; item names and descriptions are written
                ' unescaped.
                kml = kml & "" & System.Security.SecurityElement.Escape(myFolder.getName) & ""
                If placemarkStyles.Count > 0 Then
                    For i = 0 To placemarkStyles.Count - 1
                        Dim writer As New KmlWriter
                        kml &= writer.PlacemarkStyleToKml(placemarkStyles(i))
                    Next
                End If
                If pathStyles.Count > 0 Then
                    For i = 0 To pathStyles.Count - 1
                        Dim writer As New KmlWriter
                        kml &= writer.PathStyleToKml(pathStyles(i))
                    Next
                End If
                If placemarks.Count > 0 Then
                    For i = 0 To placemarks.Count - 1
                        Dim writer As New KmlWriter
                        kml &= writer.PlacemarkToKml(placemarks(i))
                    Next
                End If
                If paths.Count > 0 Then
                    For i = 0 To paths.Count - 1
                        Dim writer As New KmlWriter
                        kml &= writer.PathToKml(paths(i))
                    Next
                End If
                kml &= ""
                Return kml
            End Function

        End Class

        ''' <summary>
        ''' Holds the items for one FolderToKml call. The four lists start empty, accept duplicates
        ''' and keep insertion order, which becomes output order.
        ''' </summary>
        Public Class folder
            Dim _name As String = ""
            Private _mPlacemarks As New List(Of Placemark)
            Private _mPaths As New List(Of Path)
            Private _mPlacemarkStyles As New List(Of placemarkStyle)
            Private _mPathStyles As New List(Of pathStyle)

            ''' <summary>
            ''' Returns the live list, not a copy, so adding to it directly has the same effect as
            ''' addPlacemark.
            ''' </summary>
            Public ReadOnly Property getMyPlacemarks As List(Of Placemark)
                Get
                    Return _mPlacemarks
                End Get
            End Property

            Public ReadOnly Property getMyPaths As List(Of Path)
                Get
                    Return _mPaths
                End Get
            End Property

            Public ReadOnly Property getMyPlacemarkStyles As List(Of placemarkStyle)
                Get
                    Return _mPlacemarkStyles
                End Get
            End Property

            Public ReadOnly Property getMyPathStyles As List(Of pathStyle)
                Get
                    Return _mPathStyles
                End Get
            End Property

            Public ReadOnly Property getName As String
                Get
                    Return _name
                End Get
            End Property

            Public Sub setName(ByVal name As String)
                _name = name
            End Sub

            Public Sub addPlacemark(ByVal myPlacemark As Placemark)
                _mPlacemarks.Add(myPlacemark)
            End Sub

            Public Sub addPath(ByVal myPath As Path)
                _mPaths.Add(myPath)
            End Sub

            Public Sub addPlacemarkStyle(ByVal myPlacemarkStyle As placemarkStyle)
                _mPlacemarkStyles.Add(myPlacemarkStyle)
            End Sub

            Public Sub addPathStyle(ByVal myPathStyle As pathStyle)
                _mPathStyles.Add(myPathStyle)
            End Sub

        End Class

        '一个点ID的数据
        Public Class Placemark
            ''' <summary>
            ''' PlacemarkToKml writes lng first and lat second.
            ''' </summary>
            Public lat As Double 'X
            Public lng As Double 'Y
            Public z As Double 'Z
            Public styleName As String '点名称在module1中
            Public name As String '点标识，如序列或者名称
            Public altitudeMode As String ''clampToGround','relativeToGround','Absolute'
            Public description As String '点属性，包括名称

        End Class

        '一个path数据
        Public Class Path
            Public name As String
            ''' <summary>
            ''' Flat list of x, y, z values, three per vertex; PathToKml requires Count to be a
            ''' multiple of 3.
            ''' </summary>
            Public coordinates As List(Of Double)
            Public tessellate As String '是否沿地形表面显示
            Public description As String
            Public styleName As String  '线样式名称
            Public altitudeMode As String ''clampToGround','relativeToGround','Absolute'
        End Class

        '=====================一个文档的样式设置
        Public Class placemarkStyle
            Public styleName As String
            Public color As String
            Public iconScale As Double
            Public iconPath As String
            Public textHeight As Double
        End Class

        Public Class pathStyle
            Public styleName As String
            Public color As String
            Public lineWidth As Double
        End Class

        Public Class Class_SelectEntitesForKmlExport2

        End Class
#End Region

    End Class
End Class
