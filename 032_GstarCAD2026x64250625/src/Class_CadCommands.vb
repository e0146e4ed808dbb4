' Turns folder contents held in memory into KML markup text. A folder collects placemarks, paths
' and their styles through its add methods. writeFolder reads those lists back and wraps their
' serialized forms in one <Folder> element: all placemark styles first, then path styles, then
' placemarks, then paths. Each piece comes from its own writeKml method and is joined by string
' concatenation, with every line ending in CR LF. The other classes and structures are plain field
' holders for points, paths, styles and text entities.
Imports GcadInternalLib

Partial Public Class GstarCAD2026_x64_250625
Partial Public Class Class_CadCommands_GstarCAD 'AutoCAD κλάση εντολών

	Partial Private Class writeKml
		''' <summary>
		''' Builds a KML &lt;Style&gt; block whose id is styleName and which holds only a
		''' &lt;LineStyle&gt;. The color is copied as given, so the caller must already supply it in
		''' KML's aabbggrr hex form.
		''' </summary>
		Public Function writePathStyle(ByVal myPathStyle As pathStyle) As String
			Dim tempString As String = ""

			tempString += "<Style id=""" & myPathStyle.styleName & """>" & vbCrLf
			tempString += "<LineStyle>" & vbCrLf
			tempString += "<color>" & myPathStyle.color & "</color>" & vbCrLf
			tempString += "<width>" & CtString(myPathStyle.lineWidth) & "</width>" & vbCrLf
			tempString += "</LineStyle>" & vbCrLf
			tempString += "</Style>" & vbCrLf

			Return tempString
		End Function

		''' <summary>
		''' With all four lists empty, the result is only the opening tag, the escaped name and the
		''' closing tag.
		''' </summary>
		Public Function writeFolder(ByVal myfolder As folder) As String
			Dim tempString As String = ""
			Dim i As Integer
			Dim tempMyPlacemarks As New List(Of Placemark)
			Dim tempMyPaths As New List(Of Path)
			Dim tempMyPlacemarkStyles As New List(Of placemarkStyle)
			Dim tempMyPathStyles As New List(Of pathStyle)

			tempMyPlacemarks = myfolder.getMyPlacemarks
			tempMyPaths = myfolder.getMyPaths
			tempMyPlacemarkStyles = myfolder.getMyPlacemarkStyles
			tempMyPathStyles = myfolder.getMyPathStyles

			tempString += "<Folder>" & vbCrLf
			' Escape turns &, <, >, quotes and apostrophes into XML entities, so a name such as
			' A&B is written as A&amp;B.
			tempString += "<name>" & System.Security.SecurityElement.Escape(myfolder.getName) & "</name>" & vbCrLf


			' Style blocks are emitted before any placemark or path, so every style appears
			' earlier in the output than the features.
			If tempMyPlacemarkStyles.Count > 0 Then
				For i = 0 To tempMyPlacemarkStyles.Count - 1
					Dim myWriteKml As New writeKml
					tempString += myWriteKml.writePlacemarkStyle(tempMyPlacemarkStyles.Item(i))
				Next i
			End If

			If tempMyPathStyles.Count > 0 Then
				For i = 0 To tempMyPathStyles.Count - 1
					Dim myWriteKml As New writeKml
					tempString += myWriteKml.writePathStyle(tempMyPathStyles.Item(i))
				Next i
			End If

			If tempMyPlacemarks.Count > 0 Then
				For i = 0 To tempMyPlacemarks.Count - 1
					Dim myWriteKml As New writeKml
					tempString += myWriteKml.writePlacemark(tempMyPlacemarks.Item(i))
				Next i
			End If

			If tempMyPaths.Count > 0 Then
				For i = 0 To tempMyPaths.Count - 1
					Dim myWriteKml As New writeKml
					tempString += myWriteKml.writePath(tempMyPaths.Item(i))
				Next i
			End If

			tempString += "</Folder>" & vbCrLf
			Return tempString
		End Function

	End Class

	''' <summary>
	''' The get properties hand out the live lists, not copies, so anything added to them later
	''' still shows up when writeFolder runs. The name stays an empty string until setName is
	''' called.
	''' </summary>
	Public Class folder
		Private folderName As String = ""
		Private myPlacemarks As New List(Of Placemark)
		Private myPaths As New List(Of Path)
		Private myPlacemarkStyles As New List(Of placemarkStyle)
		Private mypathStyles As New List(Of pathStyle)

		Public ReadOnly Property getMyPlacemarks() As List(Of Placemark)
			Get
				getMyPlacemarks = myPlacemarks
			End Get
		End Property
		Public ReadOnly Property getMyPaths() As List(Of Path)
			Get
				getMyPaths = myPaths
			End Get
		End Property
		Public ReadOnly Property getMyPlacemarkStyles() As List(Of placemarkStyle)
			Get
				getMyPlacemarkStyles = myPlacemarkStyles
			End Get
		End Property
		Public ReadOnly Property getMyPathStyles() As List(Of pathStyle)
			Get
				getMyPathStyles = mypathStyles
			End Get
		End Property

		Public ReadOnly Property getName() As String
			Get
				getName = folderName
			End Get
		End Property

		Public Sub setName(ByVal name As String)
			folderName = name
		End Sub

		Public Sub addPlacemark(ByVal myPlacemark As Placemark)
			myPlacemarks.Add(myPlacemark)
		End Sub

		Public Sub addPath(ByVal myPath As Path)
			myPaths.Add(myPath)
		End Sub

		Public Sub addPlacemarkStyle(ByVal myPlacemarkStyle As placemarkStyle)
			myPlacemarkStyles.Add(myPlacemarkStyle)
		End Sub

		Public Sub addPathStyle(ByVal myPathStyle As pathStyle)
			mypathStyles.Add(myPathStyle)
		End Sub
	End Class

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
		''' A flat list of numbers; how they group into points is decided by the code that writes
		''' the path.
		''' </summary>
		Public coordinates As List(Of Double)
		Public tessellate As String
		Public description As String
		Public styleName As String
		Public altitudeMode As String
	End Class

	Public Class placemarkStyle
		Public styleName As String
		Public color As String
		'iconScale should be conform with Autocad...
		Public iconScale As Double
		Public iconPath As String
		'textHeight should be conform with Autocad...
		Public textHeight As Double
	End Class

	Public Class pathStyle
		Public styleName As String
		Public color As String
		Public lineWidth As Double
	End Class

	Public Class Class_SelectEntitesForKmlExport2

	End Class

	''' <summary>
	''' Has the same fields as myText. As structures, both are copied by value on assignment.
	''' </summary>
	Public Structure myMText
		Dim x, y, z As Double
		Dim LayerName As String
		Dim Color As String
		Dim TextString As String
		Dim Height As Double

	End Structure
	Public Structure myText

		Dim x, y, z As Double
		Dim LayerName As String
		Dim Color As String
		Dim TextString As String
		Dim Height As Double

	End Structure

End Class
End Class
