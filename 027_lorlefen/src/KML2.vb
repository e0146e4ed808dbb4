''' <summary>
''' Names and descriptions are escaped for XML; other text fields are copied as given. Numbers pass through toKmlNumber so the output
''' does not depend on the machine's locale.
''' </summary>
Public Class KML2

    Public Class Document

        ''' <summary>
        ''' Output path for save; it stays Nothing until name is called, and save opens the file
        ''' with whatever value is here.
        ''' </summary>
        Private mySaveDest As String
        ''' <summary>
        ''' Top-level items kept in the order they were added, which is also the order save writes
        ''' them within each group.
        ''' </summary>
        Private myPlacemarks As New List(Of Placemark)
        Private myPaths As New List(Of Path)
        Private myPlacemarkStyles As New List(Of placemarkStyle)
        Private myPathStyles As New List(Of pathStyle)



        ''' <summary>
        ''' Folders are written after every top-level style, placemark and path, each as one Folder
        ''' element carrying its own styles and items.
        ''' </summary>
        Private myFolders As New List(Of folder)


        Public Sub New()

        End Sub

        ''' <summary>
        ''' The value is a full file path, not just a title: save opens it for writing, and only its
        ''' file-name part goes into the Document's name element.
        ''' </summary>
        Public Sub name(name As String)

            'sets the kml file name to be exported
            mySaveDest = name
        End Sub


        ''' <summary>
        ''' The object is stored as a reference and read only when save runs, so changes made to it
        ''' after adding but before saving still reach the file.
        ''' </summary>
        Public Sub addPlacemark(myPlacemark As Placemark)

            myPlacemarks.Add(myPlacemark)
        End Sub

        Public Sub addPath(myPath As Path)


            myPaths.Add(myPath)


        End Sub

        Public Sub addPlacemarkStyle(myPlacemarkStyle As placemarkStyle)

            'Adds a style class instance to the document.

            myPlacemarkStyles.Add(myPlacemarkStyle)

        End Sub

        Public Sub addPathStyle(myPathStyle As pathStyle)
            'Adds a path (linestring) style class instance to the document.

            myPathStyles.Add(myPathStyle)

        End Sub

        ''' <summary>
        ''' A folder's contents are read only during save, so items may still be added to the folder
        ''' after this call.
        ''' </summary>
        Public Sub addFolder(myFolder As folder)

            'add a folder of information to the kml file
            myFolders.Add(myFolder)
        End Sub

        ''' <summary>
        ''' Every part is written directly to the file, in this order: header, fixed style,
        ''' placemark styles, path styles, placemarks, paths, folders.
        ''' </summary>
        Public Sub save()


            Dim x As Integer

            ' Passing False makes the writer overwrite any existing file at this path. A path left
            ' unset by name makes this constructor throw before the Try, so nothing is written.
            Dim objWriter As New System.IO.StreamWriter(mySaveDest, False)
            Try
            ' AutoFlush pushes each write straight to the file, so output produced before an
            ' exception stays on disk.
            objWriter.AutoFlush = True


            objWriter.WriteLine("<?xml version=""1.0"" encoding=""utf-8""?>")
            objWriter.WriteLine("<kml xmlns=""http://www.opengis.net/kml/2.2"" xmlns:gx=""http://www.google.com/kml/ext/2.2"" xmlns:kml=""http://www.opengis.net/kml/2.2"" xmlns:atom=""http://www.w3.org/2005/Atom"">")
            objWriter.WriteLine("<Document>")
            ' Only the last part of the path is used, e.g. "C:\out\route.kml" gives the name
            ' "route.kml", escaped like any other name.
            objWriter.WriteLine("<name>" + System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(mySaveDest)) + "</name>")
            objWriter.WriteLine("<visibility>1</visibility>")
            objWriter.WriteLine("<open>1</open>")

            ' This style is written on every save, whatever styles were added, so a path whose
            ' styleName is "#n_path" can point to it without defining it.
            objWriter.WriteLine("<Style id=""n_path"">")
            objWriter.WriteLine("	<LabelStyle>")
            objWriter.WriteLine("		<scale>1</scale>")
            objWriter.WriteLine("	</LabelStyle>")
            objWriter.WriteLine("	<LineStyle>")
            objWriter.WriteLine("		<color>ff00ff1f</color>")
            objWriter.WriteLine("		<width>1.5</width>")
            objWriter.WriteLine("	</LineStyle>")
            objWriter.WriteLine("</Style>")

            ' Styles go before the placemarks and paths that refer to them; each style becomes one
            ' Style element whose id is its styleName.
            If (myPlacemarkStyles.Count > 0) Then
                For x = 0 To myPlacemarkStyles.Count - 1
                    Dim mykmlplacemark As New KML2.kmlAssembly
                    objWriter.Write(mykmlplacemark.writePlacemarkStyle(myPlacemarkStyles(x)))
                Next
            End If

            If (myPathStyles.Count > 0) Then
                For x = 0 To myPathStyles.Count - 1
                    Dim mykmlplacemark As New KML2.kmlAssembly
                    objWriter.Write(mykmlplacemark.writePathStyle(myPathStyles(x)))
                Next
            End If

            ' Each placemark becomes one Placemark element holding a single Point, and each path
            ' then becomes a Placemark holding a LineString.
            If (myPlacemarks.Count > 0) Then
                For x = 0 To myPlacemarks.Count - 1

                    Dim myKMLPlacemark As New KML2.kmlAssembly
                    objWriter.Write(myKMLPlacemark.writePlacemark(myPlacemarks(x)))

                Next
            End If

            If (myPaths.Count > 0) Then
                For x = 0 To myPaths.Count - 1

                    Dim myKMLPlacemark As New KML2.kmlAssembly
                    objWriter.Write(myKMLPlacemark.writePath(myPaths(x)))

                Next
            End If

            ' Folders are written last, so each folder's markup follows all top-level content
            ' inside the same Document element.
            If (myFolders.Count > 0) Then
                For Each myFolder As folder In myFolders
                    Dim kmlAssembler As New KML2.kmlAssembly
                    objWriter.Write(kmlAssembler.writeFolder(myFolder))
                Next

            End If

            objWriter.WriteLine("</Document>")
            objWriter.WriteLine("</kml>")

            Finally
            ' Runs on both normal return and exception, so the file handle is always released.
            objWriter.Close()
            objWriter.Dispose()
            End Try


        End Sub

    End Class

    ''' <summary>
    ''' Each writer method returns one element as a string with no line breaks; the output is
    ''' assembled by joining these strings in the caller.
    ''' </summary>
    Private Class kmlAssembly

        Public Function writePlacemark(myPlacemark As Placemark) As String

            'KML Placemarks

            Dim returnStr As String
            returnStr = ""


            returnStr = returnStr & "<Placemark>"

            ' A name left as Nothing passed to SecurityElement.Escape yields Nothing, which
            ' concatenates as empty, giving an empty name element.
            returnStr = returnStr & "<name>" & System.Security.SecurityElement.Escape(myPlacemark.name) & "</name>"

            ' VB string comparison treats Nothing as equal to "", so a description that is Nothing
            ' or empty produces no description element.
            If Not myPlacemark.description = "" Then
                returnStr = returnStr & "<description>" & System.Security.SecurityElement.Escape(myPlacemark.description) & "</description>"
            End If


            ' In KML a styleUrl pointing to a style in this document takes the form "#id", so
            ' styleName here should be the style's styleName with "#" in front.
            returnStr = returnStr & "<styleUrl>" & myPlacemark.styleName & "</styleUrl>"

            returnStr = returnStr & ("<Point>")

            returnStr = returnStr & "<altitudeMode>" & myPlacemark.altitudeMode & "</altitudeMode>"

            ' KML wants longitude first, so lng precedes lat here; e.g. lng 8.5, lat 47.3, z 0
            ' becomes "8.5,47.3,0 ".
            returnStr = returnStr & "<coordinates>" & toKmlNumber(myPlacemark.lng) & "," & toKmlNumber(myPlacemark.lat) & "," & toKmlNumber(myPlacemark.z) & " </coordinates>"
            returnStr = returnStr & "</Point>"
            returnStr = returnStr & "</Placemark>"


            Return returnStr
        End Function


        Public Function writePath(myPath As Path) As String

            Dim returnStr As String
            returnStr = ""


            returnStr = returnStr & "<Placemark>"

            returnStr = returnStr & "<name>" & System.Security.SecurityElement.Escape(myPath.name) & "</name>"

            returnStr = returnStr & "<styleUrl>" & myPath.styleName & "</styleUrl>"

            returnStr = returnStr & "<LineString>"

            ' tessellate and altitudeMode are strings copied unchanged, so callers must supply
            ' values valid in KML, such as "1" or "clampToGround".
            returnStr = returnStr & "<tessellate>" & myPath.tessellate & "</tessellate>"
            returnStr = returnStr & "<altitudeMode>" & myPath.altitudeMode & "</altitudeMode>"

            returnStr = returnStr & "<coordinates>"


            ' The flat list is read as consecutive triples (x, y, z), stepping by three. Its
            ' length must be a multiple of three; one or two leftover values would push i+1 or i+2
            ' past the end and throw.
            For i = 0 To myPath.coordinates.Count - 1 Step 3
                Dim mystr2 As String
                mystr2 = toKmlNumber(myPath.coordinates(i))

                Dim mystr3 As String = toKmlNumber(myPath.coordinates(i + 1))
                Dim mystr4 As String = toKmlNumber(myPath.coordinates(i + 2))

                ' Each triple is followed by a space, the separator KML uses between coordinate
                ' tuples, e.g. "8.5,47.3,0 8.6,47.4,0 ".
                returnStr = returnStr & mystr2 & "," & mystr3 & "," & mystr4 & " "

            Next

            returnStr = returnStr & "</coordinates>"
            returnStr = returnStr & "</LineString>"
            returnStr = returnStr & "</Placemark>"

            Return returnStr
        End Function


        Public Function writePlacemarkStyle(myPlacemarkStyle As placemarkStyle) As String

            Dim returnStr As String
            returnStr = ""


            ' The id is written exactly as stored, so styleName must hold no quotes or markup
            ' characters, and is given here without the leading "#".
            returnStr = returnStr & "<Style id=""" & myPlacemarkStyle.styleName & """>"

            returnStr = returnStr & "<IconStyle>"
            ' The same scale field name is used in IconStyle for the icon ratio and in LabelStyle
            ' below for textHeight.
            returnStr = returnStr & "<scale>" & toKmlNumber(myPlacemarkStyle.iconScale) & "</scale>"

            returnStr = returnStr & "<Icon>"
            returnStr = returnStr & "<href>" & myPlacemarkStyle.iconPath & "</href>"
            returnStr = returnStr & "</Icon>"

            returnStr = returnStr & "</IconStyle>"

            returnStr = returnStr & "<LabelStyle>"
            ' color is copied verbatim, so it must already be in KML's hex colour form.
            returnStr = returnStr & "<color>" & myPlacemarkStyle.color & "</color>"
            returnStr = returnStr & "<scale>" & toKmlNumber(myPlacemarkStyle.textHeight) & "</scale>"
            returnStr = returnStr & "</LabelStyle>"
            returnStr = returnStr & "</Style>"

            Return returnStr
        End Function

        Public Function writePathStyle(myPathStyle As pathStyle) As String

            Dim returnStr As String
            returnStr = ""


            returnStr = returnStr & "<Style id=""" & myPathStyle.styleName & """>"

            returnStr = returnStr & "<LineStyle>"
            returnStr = returnStr & "<color>" & myPathStyle.color & "</color>"
            returnStr = returnStr & "<width>" & toKmlNumber(myPathStyle.lineWidth) & "</width>"
            returnStr = returnStr & "</LineStyle>"

            returnStr = returnStr & "</Style>"

            Return returnStr
        End Function


        ''' <summary>
        ''' Produces the folder with the same layout as a document body: name, then its styles,
        ''' placemarks and paths, each kind in insertion order. Nested folders are not handled.
        ''' </summary>
        Public Function writeFolder(myFolder As folder) As String

            Dim returnstr As String
            returnstr = ""
            Dim myPlacemarks As New List(Of Placemark)
            Dim myPaths As New List(Of Path)
            Dim myPlacemarkStyles As New List(Of placemarkStyle)
            Dim myPathStyles As New List(Of pathStyle)

            ' These assignments replace the empty lists created just above with the folder's own
            ' lists, which are only read here.
            myPlacemarks = myFolder.getMyPlacemarks
            myPaths = myFolder.getMyPaths
            myPlacemarkStyles = myFolder.getMyPlacemarkStyles
            myPathStyles = myFolder.getMyPathStyles

            ' Unlike Document.save, no fixed style is added inside a folder, and the name is the
            ' folder's own name rather than a file name.
            returnstr = returnstr & "<Folder>"
            returnstr = returnstr & "<name>" & System.Security.SecurityElement.Escape(myFolder.getName) & "</name>"

            ' Styles declared inside a folder are still Style elements with ids, so they are
            ' referenced with "#" plus their styleName just like top-level ones.
            If (myPlacemarkStyles.Count > 0) Then
                For x = 0 To myPlacemarkStyles.Count - 1
                    Dim mykmlplacemark As New KML2.kmlAssembly
                    returnstr = returnstr & mykmlplacemark.writePlacemarkStyle(myPlacemarkStyles(x))
                Next
            End If

            If (myPathStyles.Count > 0) Then
                For x = 0 To myPathStyles.Count - 1
                    Dim mykmlplacemark As New KML2.kmlAssembly
                    returnstr = returnstr & mykmlplacemark.writePathStyle(myPathStyles(x))
                Next
            End If


            If (myPlacemarks.Count > 0) Then
                For x = 0 To myPlacemarks.Count - 1

                    Dim myKMLPlacemark As New KML2.kmlAssembly
                    returnstr = returnstr & myKMLPlacemark.writePlacemark(myPlacemarks(x))

                Next
            End If

            If (myPaths.Count > 0) Then
                For x = 0 To myPaths.Count - 1

                    Dim myKMLPlacemark As New KML2.kmlAssembly
                    returnstr = returnstr & myKMLPlacemark.writePath(myPaths(x))

                Next
            End If

            returnstr = returnstr & "</Folder>"

            Return returnstr
        End Function


    End Class


    ''' <summary>
    ''' Holds the same four kinds of content as Document, minus the save logic; kmlAssembly reads it
    ''' through the read-only properties below.
    ''' </summary>
    Public Class folder

        Private myName As String = ""
        Private myPlacemarks As New List(Of Placemark)
        Private myPaths As New List(Of Path)
        Private myPlacemarkStyles As New List(Of placemarkStyle)
        Private myPathStyles As New List(Of pathStyle)

        ''' <summary>
        ''' Returns the live list, not a copy, so callers can add to or clear the folder's
        ''' placemarks through it.
        ''' </summary>
        Public ReadOnly Property getMyPlacemarks() As List(Of Placemark)

            Get
                Return myPlacemarks
            End Get
        End Property

        Public ReadOnly Property getMyPaths() As List(Of Path)

            Get
                Return myPaths
            End Get
        End Property


        Public ReadOnly Property getMyPlacemarkStyles() As List(Of placemarkStyle)

            Get
                Return myPlacemarkStyles
            End Get
        End Property


        Public ReadOnly Property getMyPathStyles() As List(Of pathStyle)

            Get
                Return myPathStyles
            End Get
        End Property


        ''' <summary>
        ''' Starts as "" rather than Nothing, so an unnamed folder writes an empty name element.
        ''' </summary>
        Public ReadOnly Property getName() As String

            Get
                Return myName
            End Get
        End Property


        Public Sub setName(ByVal name As String)

            myName = name


        End Sub

        Public Sub addPlacemark(ByVal myPlacemark As Placemark)

            Me.myPlacemarks.Add(myPlacemark)

        End Sub

        Public Sub addPath(ByVal myPath As Path)

            Me.myPaths.Add(myPath)

        End Sub


        Public Sub addPlacemarkStyle(ByVal myPlacemarkStyle As placemarkStyle)
            myPlacemarkStyles.Add(myPlacemarkStyle)
        End Sub


        Public Sub addPathStyle(ByVal myPathStyle As pathStyle)
            myPathStyles.Add(myPathStyle)
        End Sub


    End Class

    ''' <summary>
    ''' Shared so the nested writer classes can all call it. Double.ToString with no format uses the
    ''' current culture and the general format, which has no group separators, so only the decimal
    ''' separator needs changing.
    ''' </summary>
    Private Shared Function toKmlNumber(ByVal a As Double) As String

        'converts a double to a kml required locale independent string (e.g. no commas vs. periods)
        Dim kmlStr As String
        Dim decimalPt As String


        ' Read on each call, so a culture change while the program runs affects the next number
        ' written.
        decimalPt = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator


        ' Cultures that already use a period need no conversion and return ToString's output
        ' unchanged.
        If decimalPt = "." Then

            kmlStr = a.ToString
            Return kmlStr

        Else

            Dim mystr As String = a.ToString
            ' With a culture such as de-DE, 12.5 formats as "12,5" and becomes "12.5" here.
            kmlStr = mystr.Replace(decimalPt, ".")
            Return kmlStr

        End If

    End Function

    ''' <summary>
    ''' Plain data holder written by writePlacemark; lng, lat and z become the Point coordinates,
    ''' and an empty description is left out.
    ''' </summary>
    Public Class Placemark
        Public lat As Double
        Public lng As Double
        Public z As Double
        Public styleName As String
        Public name As String
        Public altitudeMode As String
        Public description As String

    End Class

    Public Class Path

        Public name As String
        ''' <summary>
        ''' Values are consumed three at a time by writePath, in the order they are stored.
        ''' </summary>
        Public coordinates As List(Of Double) 'a list of doubles, which we'll need to convert to a string for xml purposes
        Public tessellate As String
        Public description As String
        Public styleName As String 'something like "#p_path_1"
        Public altitudeMode As String

    End Class

    ''' <summary>
    ''' Plain data holder for writePlacemarkStyle; iconPath becomes the Icon href and textHeight the
    ''' label scale.
    ''' </summary>
    Public Class placemarkStyle

        Public styleName As String
        Public color As String
        Public iconScale As Double 'a size ratio
        Public iconPath As String
        Public textHeight As Double

    End Class

    ''' <summary>
    ''' Plain data holder for writePathStyle; lineWidth is written through toKmlNumber and color is
    ''' copied as given.
    ''' </summary>
    Public Class pathStyle

        'note, this isn't a complete implement of KML's line style
        Public styleName As String
        Public color As String
        Public lineWidth As Double

    End Class

End Class
