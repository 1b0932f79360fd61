' Support kinds, stored in ICommon.SupportType.
Namespace HDBS

    Public Enum ESupportType

        EndSupport

        IntermediatesSupports

    End Enum

End Namespace
