Namespace My.Resources

    ''' <summary>
    ''' The texts of the 2D view (My Project/Resources.resx).
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("ProFi.Graphic2D.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property Remove() As String
            Get
                Return ResourceManager.GetString("Remove", Culture)
            End Get
        End Property

        Friend ReadOnly Property WouldYouLikeToDeleteTheMarkedStudrail() As String
            Get
                Return ResourceManager.GetString("WouldYouLikeToDeleteTheMarkedStudrail", Culture)
            End Get
        End Property
    End Module
End Namespace
