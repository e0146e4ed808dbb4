Imports lorlefen
Namespace Global.Dialogs
''' <summary>
''' Callers read CB_dontShowAgain and handle Button1.
''' </summary>
Friend Class NoticeForm

    ''' <summary>
    ''' Control fields stay Nothing if the guard eWVHxdvdya(1728) returns True.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
End Namespace
