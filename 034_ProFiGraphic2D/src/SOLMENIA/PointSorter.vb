' Orders PointD values by their X coordinate alone for sorting.
Imports SellaVia.Math

Namespace SOLMENIA
Public Class PointSorter
    Implements IComparer(Of PointD)

    Public Function Compare(x As PointD, y As PointD) As Integer Implements IComparer(Of PointD).Compare
        ' Equal X gives zero regardless of Y.
        Return x.X.CompareTo(y.X)
    End Function
End Class
End Namespace
