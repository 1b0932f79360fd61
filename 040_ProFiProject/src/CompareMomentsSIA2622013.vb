''' <summary>
''' Holds four Double values, a0dx, a0dy, a0dx_min and a0dy_min, and an IsActive flag. Each setter
''' raises a change notification with the old and new value, but only when the value actually
''' changes. The shared constructor runs once, before the type is first used, and fills
''' DefaultValues with ten preset instances keyed 1 to 10. A NaN in a _min field marks that preset
''' as having no value there. Entries 1, 5 and 10 hold the same values, as do entries 2, 6 and 9,
''' and entries 4 and 7.
''' </summary>
<Serializable()> Public Class CompareMomentsSIA2622013
  Inherits NotifyPropertyChanged

  ''' <summary>
  ''' Entries are shared instances, so setting a property on DefaultValues(4) changes it for every
  ''' later reader of that entry. Reading a key other than 1 to 10 through the indexer throws
  ''' KeyNotFoundException.
  ''' </summary>
  Public Shared DefaultValues As New Dictionary(Of Integer, CompareMomentsSIA2622013)
  Shared Sub New()
    DefaultValues.Add(1, New CompareMomentsSIA2622013 With
                      {.a0dx = 8, .a0dy = 8, .a0dx_min = Double.NaN, .a0dy_min = Double.NaN
                      })


    DefaultValues.Add(2, New CompareMomentsSIA2622013 With
                                    {.a0dx = 8, .a0dy = 8, .a0dx_min = 4, .a0dy_min = Double.NaN
                      })

    DefaultValues.Add(3, New CompareMomentsSIA2622013 With
                                    {.a0dx = 8, .a0dy = 8, .a0dx_min = Double.NaN, .a0dy_min = 4
                      })

    DefaultValues.Add(4, New CompareMomentsSIA2622013 With
                                    {.a0dx = 8, .a0dy = 8, .a0dx_min = 2, .a0dy_min = 2
                      })

    DefaultValues.Add(5, New CompareMomentsSIA2622013 With
                                    {.a0dx = 8, .a0dy = 8, .a0dx_min = Double.NaN, .a0dy_min = Double.NaN
                      })

    DefaultValues.Add(6, New CompareMomentsSIA2622013 With
                                    {.a0dx = 8, .a0dy = 8, .a0dx_min = 4, .a0dy_min = Double.NaN
                      })

    DefaultValues.Add(7, New CompareMomentsSIA2622013 With
                                    {.a0dx = 8, .a0dy = 8, .a0dx_min = 2, .a0dy_min = 2
                      })

    DefaultValues.Add(8, New CompareMomentsSIA2622013 With
                                    {.a0dx = 6, .a0dy = 6, .a0dx_min = Double.NaN, .a0dy_min = Double.NaN
                      })

    DefaultValues.Add(9, New CompareMomentsSIA2622013 With
                                    {.a0dx = 8, .a0dy = 8, .a0dx_min = 4, .a0dy_min = Double.NaN
                      })

    DefaultValues.Add(10, New CompareMomentsSIA2622013 With
                                    {.a0dx = 8, .a0dy = 8, .a0dx_min = Double.NaN, .a0dy_min = Double.NaN
                      })
  End Sub


  Private m_isActive As Boolean

  Public Property IsActive As Boolean
    Get
      Return m_isActive
    End Get
    Set(value As Boolean)
      If Not Object.Equals(value, m_isActive) Then
        Dim O As Boolean = m_isActive
        m_isActive = value
        ' The old value is kept in O before the field is overwritten, so the notification can
        ' report both values.
        Me.firePropertyChanged(NameOf(Me.IsActive), O, m_isActive)
      End If
    End Set
  End Property

  Private m_a0dx As Double

  Public Property a0dx As Double
    Get
      Return m_a0dx
    End Get
    Set(value As Double)
      If Not Object.Equals(value, m_a0dx) Then
        Dim O As Double = m_a0dx
        m_a0dx = value
        Me.firePropertyChanged(NameOf(Me.a0dx), O, m_a0dx)
      End If
    End Set
  End Property

  Private m_a0dy As Double

  Public Property a0dy As Double
    Get
      Return m_a0dy
    End Get
    Set(value As Double)
      If Not Object.Equals(value, m_a0dy) Then
        Dim O As Double = m_a0dy
        m_a0dy = value
        Me.firePropertyChanged(NameOf(Me.a0dy), O, m_a0dy)
      End If
    End Set
  End Property

  Private m_a0dx_min As Double

  Public Property a0dx_min As Double
    Get
      Return m_a0dx_min
    End Get
    Set(value As Double)
      ' Object.Equals treats two NaN Doubles as equal, so assigning NaN to a field that already
      ' holds NaN fires no event; a plain <> comparison would report NaN as always different. The
      ' field starts at 0, so the first NaN assignment does fire.
      If Not Object.Equals(value, m_a0dx_min) Then
        Dim O As Double = m_a0dx_min
        m_a0dx_min = value
        Me.firePropertyChanged(NameOf(Me.a0dx_min), O, m_a0dx_min)
      End If
    End Set
  End Property

  Private m_a0dy_min As Double

  Public Property a0dy_min As Double
    Get
      Return m_a0dy_min
    End Get
    Set(value As Double)
      If Not Object.Equals(value, m_a0dy_min) Then
        Dim O As Double = m_a0dy_min
        m_a0dy_min = value
        Me.firePropertyChanged(NameOf(Me.a0dy_min), O, m_a0dy_min)
      End If
    End Set
  End Property
End Class
