Namespace Calculation

    ''' <summary>
    ''' Inherited by ISIA262Result and ISIA2622013Result; both expose SteelShearHead through it.
    ''' </summary>
    Public Interface ISteelShearHeadResults


        ''' <summary>
        ''' Stahldübelleisten Eigenschaften Rs; As usw
        ''' </summary>
        ReadOnly Property SteelShearHead() As ISSHProperties


    End Interface

End Namespace
