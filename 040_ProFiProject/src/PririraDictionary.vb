' Supplies height-to-angle tables for lattice girder types D, E, EQ and FDB. Each key is a girder
' height, which callers compare in centimetres, and each value is a diagonal angle, which callers
' compare in degrees. GetHeightAngleDictionary chooses the table by type and throws for any other
' type. Types D and E share one base table and differ only in their height range. Each call builds
' a new dictionary, so a caller can change its copy without affecting later lookups.
Imports System.Linq
Imports ProFi.Contracts

Public Module PririraDictionary

    ''' <summary>
    ''' The height-to-angle table for D, E, EQ or FDB. Any other enum value throws ArgumentException
    ''' with a German message, so callers must pass one of these four types.
    ''' </summary>
    Public Function GetHeightAngleDictionary(ByVal type As ELatticeGirderType) As Dictionary(Of Integer, Double)
        Select Case type
            Case ELatticeGirderType.D
                Return GetHeightAngleDictionary_D()
            Case ELatticeGirderType.E
                Return GetHeightAngleDictionary_E()
            Case ELatticeGirderType.EQ
                Return GetHeightAngleDictionary_EQ()
            Case ELatticeGirderType.FDB
                Return GetHeightAngleDictionary_FDB()
            Case Else
                Throw New ArgumentException("Keine Daten vorhanden")
        End Select
    End Function

    ''' <summary>
    ''' The 6 to 40 filter keeps every row of the shared table, because that table already runs from
    ''' 6 to 40. E therefore gets heights 6 through 40.
    ''' </summary>
    Friend Function GetHeightAngleDictionary_E() As Dictionary(Of Integer, Double)
        Dim wrs As Dictionary(Of Integer, Double) = GetHeightAngleDictionary_E_D()

        ' ToDictionary builds the filtered table as a new dictionary from the rows of the shared
        ' table, in their order.
        Return (From k In wrs Where k.Key >= 6 AndAlso k.Key <= 40).ToDictionary(Function(kvp) kvp.Key, Function(kvp) kvp.Value)

    End Function

    ''' <summary>
    ''' Type D uses the same angles as E but only heights 6 to 20, so for example height 21 is not
    ''' available for D.
    ''' </summary>
    Friend Function GetHeightAngleDictionary_D() As Dictionary(Of Integer, Double)
        Dim wrs As Dictionary(Of Integer, Double) = GetHeightAngleDictionary_E_D()

        Return (From k In wrs Where k.Key >= 6 AndAlso k.Key <= 20).ToDictionary(Function(kvp) kvp.Key, Function(kvp) kvp.Value)

    End Function

    ''' <summary>
    ''' The shared E/D table has one entry per integer height from 6 to 40. Angles never decrease as
    ''' height grows, and several neighbouring heights share an angle, such as 74 at 27 and 28. So a
    ''' reverse lookup from angle to height can return more than one height.
    ''' </summary>
    Friend Function GetHeightAngleDictionary_E_D() As Dictionary(Of Integer, Double)
        Return New Dictionary(Of Integer, Double)() From {
                           {6, 35},
                           {7, 37},
                           {8, 42},
                           {9, 46},
                           {10, 47},
                           {11, 50},
                           {12, 53},
                           {13, 56},
                           {14, 58},
                           {15, 60},
                           {16, 62},
                           {17, 64},
                           {18, 65},
                           {19, 66},
                           {20, 68},
                           {21, 69},
                           {22, 70},
                           {23, 71},
                           {24, 71},
                           {25, 72},
                           {26, 73},
                           {27, 74},
                           {28, 74},
                           {29, 75},
                           {30, 75},
                           {31, 76},
                           {32, 76},
                           {33, 77},
                           {34, 77},
                           {35, 78},
                           {36, 78},
                           {37, 78},
                           {38, 79},
                           {39, 79},
                           {40, 79}
                       }
    End Function
    ''' <summary>
    ''' EQ covers heights 8 to 30. Heights 8 to 15 all share angle 45, so an angle of 45 matches
    ''' eight heights, and the first one that fits is chosen.
    ''' </summary>
    Friend Function GetHeightAngleDictionary_EQ() As Dictionary(Of Integer, Double)
        Return New Dictionary(Of Integer, Double)() From {
                           {8, 45},
                           {9, 45},
                           {10, 45},
                           {11, 45},
                           {12, 45},
                           {13, 45},
                           {14, 45},
                           {15, 45},
                           {16, 46},
                           {17, 47},
                           {18, 49},
                           {19, 51},
                           {20, 53},
                           {21, 54},
                           {22, 55},
                           {23, 57},
                           {24, 58},
                           {25, 59},
                           {26, 60},
                           {27, 61},
                           {28, 62},
                           {29, 63},
                           {30, 64}
                       }
    End Function
    ''' <summary>
    ''' FDB covers heights 13 to 30. Heights 13 to 17 share angle 45, and angles 57 (heights 26 and
    ''' 27) repeat.
    ''' </summary>
    Friend Function GetHeightAngleDictionary_FDB() As Dictionary(Of Integer, Double)
        Return New Dictionary(Of Integer, Double)() From {
                           {13, 45},
                           {14, 45},
                           {15, 45},
                           {16, 45},
                           {17, 45},
                           {18, 46},
                           {19, 48},
                           {20, 49},
                           {21, 51},
                           {22, 52},
                           {23, 54},
                           {24, 55},
                           {25, 56},
                           {26, 57},
                           {27, 57},
                           {28, 58},
                           {29, 59},
                           {30, 60}
                       }
    End Function
End Module
