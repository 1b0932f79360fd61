' The two choices for the transverse reinforcement option of IMaterial.
Namespace HDBS

    Public Enum EMaterialTransversReinforcement

        GreaterOrEqual20Percent

        GreaterOrEqual50Percent

    End Enum

End Namespace
