''' <summary>
''' Service exposing the allowable steel shear heads, three further lists AN, HN and DN, a lookup by
''' name, a Boolean Selection and Refresh.
''' </summary>
Public Interface ISteelShearHeadService
    Inherits IService


    ReadOnly Property AllowableSteelShearHeads() As Generic.List(Of ISSHProperties)
    ReadOnly Property AN() As Generic.List(Of ISSHProperties)
    ReadOnly Property HN() As Generic.List(Of ISSHProperties)
    ReadOnly Property DN() As Generic.List(Of ISSHProperties)

    Function Selection() As Boolean
    Function GetSteelShearHead(ByVal name As String) As ISSHProperties


    Sub Refresh()


End Interface
