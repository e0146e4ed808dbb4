Imports lorlefen.CadastralTools.CadastralHelpers

' Fields of Form_stixia_idioktisias that its code uses: the boundary and
' label lists kept across the parcels of one run, and the run's counters and settings.
Partial Public Class Form_stixia_idioktisias

    Private ReadOnly Userlogin_timirio_entoles_xrisis As String = "Η εντολή δεν ολοκληρώθηκε."
    Friend Shared adParcelPointList As New List(Of clsPointModel)
    Private adParcelPointListTempEpilogiPolaplonIdioktision As New List(Of clsPointModel)
    Private pointListImpotFromAcad As New List(Of clsPointModel)
    Private orioPointsListGlobal As New List(Of clsPointModel)
    Private oriaPolygonsListGlobal As New List(Of clsPointModel)
    Private orioOutsideimesein_list As New List(Of clsPointModel)
    Private OriaToEksagomenoGlobal As New List(Of clsPointModel)
    Private pointToTag_GLOBAL As clsPointModel
    ''' <summary>True while another parcel is to be picked (multi-parcel loop; Form_SelectAnotherOrio sets it).</summary>
    Friend Shared brokewhile As Boolean
    ''' <summary>The next number for a vertex that no earlier parcel has named.</summary>
    Private iarithmisi As Integer
    ''' <summary>Coordinate text height and decimals of the current parcel.</summary>
    Friend Shared egram1 As Double
    Friend Shared egram2 As Integer
    ''' <summary>How side lengths are written (1: the length, 2: from - to and the length); Form_stixia_idioktisias_diastaseis sets it.</summary>
    Friend Shared pelvodex_version As Integer = 1

End Class

''' <summary>The side-length options of the property details: how each length is written.</summary>
Public Class Form_stixia_idioktisias_diastaseis
    Inherits Form

    Private ReadOnly RB_length As New RadioButton With {.Text = "Μήκος", .Location = New Point(12, 12), .AutoSize = True}
    Private ReadOnly RB_fromTo As New RadioButton With {.Text = "Από - Προς Μήκος", .Location = New Point(12, 38), .AutoSize = True}
    Private WithEvents Btn_ok As New Button With {.Text = "OK", .Location = New Point(12, 70), .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "Διαστάσεις"
        ClientSize = New Size(220, 105)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        RB_length.Checked = Form_stixia_idioktisias.pelvodex_version <> 2
        RB_fromTo.Checked = Form_stixia_idioktisias.pelvodex_version = 2
        Controls.AddRange({RB_length, RB_fromTo, Btn_ok})
        AcceptButton = Btn_ok
    End Sub

    Private Sub Btn_ok_Click(sender As Object, e As EventArgs) Handles Btn_ok.Click
        Form_stixia_idioktisias.pelvodex_version = If(RB_fromTo.Checked, 2, 1)
        Close()
    End Sub

End Class
