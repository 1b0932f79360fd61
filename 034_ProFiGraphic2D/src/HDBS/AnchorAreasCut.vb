' Declares an empty class, with no members, inside the HDBS namespace.
Namespace HDBS
    Public Class AnchorAreasCut

    End Class
End Namespace
