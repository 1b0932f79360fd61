Imports ProFi.Contracts
Imports SellaVia.Math

''' <summary>
''' Rail position given by insert point and direction, ordered by angle around the origin.
''' </summary>
<Serializable()>
Public Class StudrailPosition
    Implements IStudrailPosition
    Implements IComparable

    Protected m_Direction As SellaVia.Math.Vector2D = New Vector2D(1.0, 0.0)
    Public ReadOnly Property Direction As Vector2D Implements IStudrailPosition.Direction
        Get
            Return m_Direction
        End Get
    End Property

    Protected m_InsertPoint As SellaVia.Math.Vector2D = New Vector2D
    Public ReadOnly Property InsertPoint As SellaVia.Math.Vector2D Implements IStudrailPosition.InsertPoint
        Get
            Return m_InsertPoint
        End Get
    End Property

    Sub New()

    End Sub

    Sub New(insertPoint As SellaVia.Math.Vector2D, direction As Vector2D)
        m_InsertPoint = insertPoint
        m_Direction = direction
    End Sub
    ''' <summary>
    ''' GetAngle() returns a value between -PI and +PI  (-180 -> -0, 0 -> + 180)
    ''' we will transform this into 0 up to 2*PI as an angle to x-axis.
    ''' First we compare this.InsertPoint with the other InsertPoint
    ''' if thet differ only a very little, thenn we compare the Direction
    ''' of this and the other studrail-position.
    ''' </summary>
    ''' <param name="obj"> an other studrail position</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CompareTo1(obj As Object) As Integer
        ' A value that is not an IStudrailPosition makes the cast throw.
        Return CompareTo(CType(obj, IStudrailPosition))
    End Function

    Private Function IComparable_CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Return CompareTo1(obj)
    End Function
    Public Function CompareTo(other As IStudrailPosition) As Integer Implements IStudrailPosition.CompareTo
        If other Is Me Then
            Return 0
        End If

        ' Example: (0, -1) gives -π/2, then 3π/2. A point at the origin gives 0.
        Dim a1 As Double = Math.Atan2(InsertPoint.Y, InsertPoint.X)
        If a1 < 0.0 Then
            a1 += 2.0 * Math.PI
        End If

        Dim a2 As Double = Math.Atan2(other.InsertPoint.Y, other.InsertPoint.X)
        If a2 < 0.0 Then
            a2 += 2.0 * Math.PI
        End If

        ' if both positions are at the same vector then compare the direction
        If (Math.Abs(a1 - a2) < 0.0001) Then
            ' Within 0.0001 rad two positions count as lying on the same ray and Direction.Angle
            ' decides. A missing direction counts as 0.
            If Me.Direction IsNot Nothing Then
                a1 = Me.Direction.Angle
            Else
                a1 = 0.0
            End If
            If other.Direction IsNot Nothing Then
                a2 = other.Direction.Angle
            Else
                a2 = 0.0
            End If
        End If

        Return a1.CompareTo(a2)
    End Function

    Public Overrides Function ToString() As String
        If m_Direction IsNot Nothing Then
            Return String.Format("x = {0:0.00#}; y = {1:0.00#}; alfa = {2:0.00#}", m_InsertPoint.X, m_InsertPoint.Y, Direction.Angle)
        Else
            Return String.Format("x = {0:0.00#}; y = {1:0.00#}", m_InsertPoint.X, m_InsertPoint.Y)
        End If
    End Function

End Class
