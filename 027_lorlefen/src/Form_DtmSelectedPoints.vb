' Dialog for narrowing the DTM point set by a lower and upper height and a distance value, showing
' how many points are selected. Load seeds the text boxes and height controls from the shared
' selectedPointsForDtm list. Once the form is shown, each change to the three numeric controls
' empties that shared list and refills it from TempPointsForDtm, then updates the count. Button1
' does the same refill, stores the three values on UserPromptBox and closes the dialog.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Public Class Form_DtmSelectedPoints
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Stays False through Load, so the ValueChanged events fired when Load assigns the height
    ''' controls leave the shared list untouched; the Shown handler sets it True.
    ''' </summary>
    Dim InitDialogFinished As Boolean = False
    Private Sub TbZmin_TextChanged(sender As Object, e As EventArgs) Handles TbZmin.TextChanged

    End Sub

    Private Sub NumericUpDown_Zmax_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Zmax.ValueChanged
        If InitDialogFinished = True Then
            ' The shared list is emptied before being passed as the output argument, so its
            ' contents come only from this call.
            Class_DtmLorlefen.selectedPointsForDtm.Clear()
            Class_DtmLorlefen.RemovePointsLogoYpsometrouKaiLogoApostasis(Class_DtmLorlefen.TempPointsForDtm, NumericUpDown_Zmin.Value, NumericUpDown_Zmax.Value, Nud_dist.Value, Class_DtmLorlefen.selectedPointsForDtm)
            TbSelectedPointsCount.Text = Class_DtmLorlefen.selectedPointsForDtm.Count
        End If
    End Sub

    Private Sub NumericUpDown_Zmin_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Zmin.ValueChanged
        If InitDialogFinished = True Then
            Class_DtmLorlefen.selectedPointsForDtm.Clear()
            Class_DtmLorlefen.RemovePointsLogoYpsometrouKaiLogoApostasis(Class_DtmLorlefen.TempPointsForDtm, NumericUpDown_Zmin.Value, NumericUpDown_Zmax.Value, Nud_dist.Value, Class_DtmLorlefen.selectedPointsForDtm)
            TbSelectedPointsCount.Text = Class_DtmLorlefen.selectedPointsForDtm.Count
        End If
    End Sub

    Private Sub Nud_dist_ValueChanged(sender As Object, e As EventArgs) Handles Nud_dist.ValueChanged
        If InitDialogFinished = True Then
            Class_DtmLorlefen.selectedPointsForDtm.Clear()
            Class_DtmLorlefen.RemovePointsLogoYpsometrouKaiLogoApostasis(Class_DtmLorlefen.TempPointsForDtm, NumericUpDown_Zmin.Value, NumericUpDown_Zmax.Value, Nud_dist.Value, Class_DtmLorlefen.selectedPointsForDtm)
            TbSelectedPointsCount.Text = Class_DtmLorlefen.selectedPointsForDtm.Count
        End If
    End Sub

    Private Sub ShowPointsOnCadFromSelectedPoint(sender As Object, e As EventArgs) Handles MyBase.Shown
        InitDialogFinished = True
    End Sub

    ''' <summary>
    ''' Refilters with the final values even if no ValueChanged ran after Shown, then keeps those
    ''' values on UserPromptBox.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Class_DtmLorlefen.selectedPointsForDtm.Clear()
        Class_DtmLorlefen.RemovePointsLogoYpsometrouKaiLogoApostasis(Class_DtmLorlefen.TempPointsForDtm, NumericUpDown_Zmin.Value, NumericUpDown_Zmax.Value, Nud_dist.Value, Class_DtmLorlefen.selectedPointsForDtm)
        UserPromptBox.Zmin_selectionRedactor = NumericUpDown_Zmin.Value
        UserPromptBox.Zmax_selectionRedactor = NumericUpDown_Zmax.Value
        UserPromptBox.Radious_selectionRedactor = Nud_dist.Value
        Me.Close()

    End Sub

    ''' <summary>
    ''' Filled as output arguments by the Load call below.
    ''' </summary>
    Dim Zmin As Double
    Dim Zmax As Double
    Private Sub Form_DtmSelectedPoints_Load(sender As Object, e As EventArgs) Handles Me.Load
        Class_DtmLorlefen.CalcualateZminZmaxFromListOfDtmPoints(Class_DtmLorlefen.selectedPointsForDtm, Zmin, Zmax)

        TbSelectedPointsCount.Text = Class_DtmLorlefen.selectedPointsForDtm.Count.ToString

        TbZmin.Text = Zmin.ToString
        TbZmax.Text = Zmax.ToString

        ' The assignments fire ValueChanged, ignored here, and raise ArgumentOutOfRangeException
        ' if outside the controls' Minimum–Maximum range.
        NumericUpDown_Zmin.Value = Zmin
        NumericUpDown_Zmax.Value = Zmax
    End Sub

End Class
