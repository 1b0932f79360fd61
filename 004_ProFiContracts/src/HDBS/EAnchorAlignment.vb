Imports SellaVia

Namespace HDBS

    ''' <summary>
    ''' Order matters: the Alignment documentation in IAnchorConfig ties 0 to Plumb and 1 to
    ''' Parallel.
    ''' </summary>
    Public Enum EAnchorAlignment

        Plumb

        'Rechtwinkliglich zum Rand
        Parallel

    End Enum

End Namespace
