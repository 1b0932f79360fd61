' A steel shear head cut that passes every constructor argument unchanged to ASteelShearHeadCut;
' its setGraphic override is empty, so this class adds no drawing of its own.
Imports ProFi.Contracts
Imports ProFi.Project

Imports FentaVan.ViewGraphic

Imports SellaVia.Measurement

Public Class SteelShearHeadAN2DCut
    Inherits ASteelShearHeadCut

#Region "Constructors"

    ''' <summary>
    ''' Uses the base constructor overload that takes no HDBPosition.
    ''' </summary>
    Public Sub New(ByVal viewPort As vp_Viewport,
                   ByVal serviceContainer As IApplicationService,
                   ByVal profile As SteelShearHeadProfile,
                   ByVal uProfile As SteelShearHeadUProfile,
                   ByVal withEventHandling As Boolean)

        MyBase.New(viewPort, serviceContainer, profile, uProfile, withEventHandling)

    End Sub

    ''' <summary>
    ''' Same as the first constructor, except that the HDBPosition is also handed to the base class.
    ''' </summary>
    Public Sub New(ByVal viewPort As vp_Viewport,
                   ByVal serviceContainer As IApplicationService,
                   ByVal profile As SteelShearHeadProfile,
                   ByVal uProfile As SteelShearHeadUProfile,
                   ByVal position As HDBPosition,
                   ByVal withEventHandling As Boolean)

        MyBase.New(viewPort, serviceContainer, profile, uProfile, position, withEventHandling)

    End Sub

#End Region

#Region "Methods"

#Region "Protected"


    ''' <summary>
    ''' Empty, so a call with any pair of profiles does nothing in this class.
    ''' </summary>
    Protected Overrides Sub setGraphic(profile As SteelShearHeadProfile, uProfile As SteelShearHeadUProfile)

    End Sub

#End Region

#End Region

End Class
