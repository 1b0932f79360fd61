Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The strings of the parts list printout (PartsListRessource.resx).
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class PartsListRessource

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ProFi.Printing.PartsListRessource", GetType(PartsListRessource).Assembly)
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

        Friend Shared ReadOnly Property CombPer() As String
            Get
                Return ResourceManager.GetString("CombPer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Description() As String
            Get
                Return ResourceManager.GetString("Description", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HALFENHDBPartsList() As String
            Get
                Return ResourceManager.GetString("HALFENHDBPartsList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HALFENHDBPartsListComposition() As String
            Get
                Return ResourceManager.GetString("HALFENHDBPartsListComposition", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Location() As String
            Get
                Return ResourceManager.GetString("Location", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property No() As String
            Get
                Return ResourceManager.GetString("No", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoComp() As String
            Get
                Return ResourceManager.GetString("NoComp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PartsList() As String
            Get
                Return ResourceManager.GetString("PartsList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Total() As String
            Get
                Return ResourceManager.GetString("Total", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
