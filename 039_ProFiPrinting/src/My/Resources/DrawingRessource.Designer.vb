Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The strings of the drawing captions of the report (DrawingRessource.resx).
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class DrawingRessource

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ProFi.Printing.DrawingRessource", GetType(DrawingRessource).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property LatticeGirderMTNotShown() As String
            Get
                Return ResourceManager.GetString("LatticeGirderMTNotShown", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LayingDrawing() As String
            Get
                Return ResourceManager.GetString("LayingDrawing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Plan() As String
            Get
                Return ResourceManager.GetString("Plan", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Section() As String
            Get
                Return ResourceManager.GetString("Section", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
