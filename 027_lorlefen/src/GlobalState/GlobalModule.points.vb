' Members of the one global module that the points, property and grid files need.
Namespace GlobalState

    Partial Module GlobalModule

        ''' <summary>One row of the point import grid (form_import_points).</summary>
        Public Structure classDataGridViewimport
            Public aa As String
            Public code As String
            Public x As Double
            Public y As Double
            Public z As Double
        End Structure

        ''' <summary>The import's log: the file, the separator, then one entry per skipped line (Form_errorPoints shows it).</summary>
        Public ImportLog As New List(Of String)
        ''' <summary>What form_import_points last loaded and the file it read.</summary>
        Public LoadedItems As New List(Of String)
        Public LastImportFile As String = ""

        ''' <summary>The points of the parcels' common coordinate table (Form_SelectAnotherOrio).</summary>
        Public orio As New List(Of Class_DxfToCad.dxfLorlefenPoint)
        ''' <summary>Set when the CAD refused the table's insertion point.</summary>
        Public stDrawBlock70Pressed As Boolean

        ''' <summary>The older grid's label height and spacing (Form_kannabos sets them on load).</summary>
        Public parent_r As Double
        Public mergin As Double

        ''' <summary>A point handed to the web map: (0) = 1 when new, (1) latitude, (2) longitude (Form_pointID, Form_Tools).</summary>
        Public SelectedPointData(2) As Object
        ''' <summary>Non-zero once a point was picked for the point information (Form_pointID).</summary>
        Public coordinatesValidationNumber As Integer

        Public CommandFailedText As String = "Η εντολή δεν εκτελέστηκε."
        ''' <summary>Shown where a job needs the licence (registered or in trial) and it is not there.</summary>
        Public MessageNotActivated As String = "Το πρόγραμμα δεν είναι ενεργοποιημένο."

        ''' <summary>True when every point lies in the EGSA87 window (X 80 000-1 050 000, Y 3 760 000-4 660 000).</summary>
        Friend Function PointsAreGeoReferenced(points As List(Of classDataGridViewimport)) As Boolean
            Return CadastralTools.CadastralHelpers.ArePointsInGridRange(points.Select(Function(p) New CadastralTools.CadastralHelpers.SurveyPoint With {.X = p.x, .Y = p.y}).ToList())
        End Function

    End Module

End Namespace
