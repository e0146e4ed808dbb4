' The project's own resources (My.Resources): hexcolors, the KML colour of each colour index.
Namespace My.Resources

    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("acad2021_x64_300.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property hexcolors() As String
            Get
                Return ResourceManager.GetString("hexcolors")
            End Get
        End Property

    End Module

End Namespace
