' Members of the one global module that the earthworks and long-section files need.
Namespace GlobalState

    Partial Module GlobalModule

        ''' <summary>A file name from the current time, without spaces (Form_mikotomi's temporary files).</summary>
        Public Sub Current_time_Without_space_char(ByRef fileName As String)
            fileName = DateTime.Now.ToString("yyyyMMddHHmmssfffffff")
        End Sub

    End Module

End Namespace
