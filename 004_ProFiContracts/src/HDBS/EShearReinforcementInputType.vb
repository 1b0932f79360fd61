' Modes for entering shear reinforcement, selected through ICommon.ShearReinforcementInputType.
Imports SellaVia

Namespace HDBS

    Public Enum EShearReinforcementInputType

        'SDLGInputShearReinforcement5.vb und SDLGInputShearReinforcement10.vb
        Calculation

        'RequiredShearReinforcement
        InputAswReq

        'LoadIncreaseExternal
        InputVd

    End Enum

End Namespace
