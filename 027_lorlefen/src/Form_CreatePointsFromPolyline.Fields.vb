' Fields of Form_CreatePointsFromPolyline that its code uses.
Partial Public Class Form_CreatePointsFromPolyline

    ''' <summary>Pause (ms) around the polyline pick.</summary>
    Private ReadOnly const_delay_light As Integer = 100
    Private ReadOnly const_err_connection_refusedOrError As String = "Δεν υπάρχει σύνδεση με το CAD."
    Private ReadOnly const_err_file_internal As String = "Σφάλμα στο αρχείο DXF των σημείων."
    Private ReadOnly const_user_message_completed_without_error As String = "Τα σημεία δημιουργήθηκαν."
    Private ReadOnly const_utenteDiagnosis_PolylineNotSelected As String = "Δεν επιλέχθηκε polyline."

End Class
