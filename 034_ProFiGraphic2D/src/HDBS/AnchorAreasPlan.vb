' Declares an empty public class in the HDBS namespace, without members.
Namespace HDBS
    Public Class AnchorAreasPlan
    End Class
End Namespace
