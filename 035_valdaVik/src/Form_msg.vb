Partial Public Class Form_msg
    ''' <summary>
    ''' InitializeComponent must run first, because it creates Label1, Label2 and Button1.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub
End Class
