' Bit flags for anchor input. Each value is a distinct power of two, so options combine with Or.
Namespace HDBS

    <Flags>
    Public Enum EAnchorInputOption

        AutoA = 1

        InputA = 2

        AutoB = 4

        BLikeA = 8

        InputB = 16

    End Enum

End Namespace
