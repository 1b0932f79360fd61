''' <summary>
''' ProFi: punching shear with stud rails; Pririra: punching shear with FDB II lattice girders.
''' </summary>
Public Enum EProduct
    ProFi
    Pririra
End Enum

''' <summary>
''' Results: the position's calculation printout; STCList: the parts list of the stud rails.
''' </summary>
Public Enum EPrintSubject
    Results
    STCList
    OrderList
End Enum

Public Enum EArrangementStrategy
    Standard
    Simple075d
    Crosswise
End Enum

''' <summary>
''' Compression is the usual load from above (VRd,max = 2.1 VRd,c); Tension the opposite one
''' (1.5 VRd,c).
''' </summary>
Public Enum EDirectionOfLoad
    Compression
    Tension
End Enum

''' <summary>
''' Horizontal: the lattice girders run along x; Vertical: along y.
''' </summary>
Public Enum ELatticeGirderDirection
    Horizontal
    Vertical
End Enum

Public Enum EJointHorizontalAlignment
    Center
    Left
    Right
End Enum

Public Enum EJointVerticalAlignment
    Center
    Top
    Bottom
End Enum

Public Enum ELatticeGirderType
    E
    D
    EQ
    FDB
End Enum

''' <summary>
''' Lattice girder of the older bond proof: KT and KTS have tables of diagonal inclination.
''' </summary>
Public Enum ELatticeGriderType
    KT
    KTS
    LatticeGrider
End Enum

Public Enum EInputInclinationDiagonalBar
    InputHeightBar
    InputInclination
End Enum

Public Enum EFatigueLoadingCase
    Case1_1Directions
    Case2_2Directions
    IndustrialBuildings
    Manual
End Enum

''' <summary>
''' Which load case governs the shear reinforcement; MinReinf is the minimum for earthquakes.
''' </summary>
Public Enum EDecisiveCalculation
    [Static]
    NonPredominantlyStatic
    Seismic
    MinReinf
End Enum

''' <summary>
''' Kind of new positions, as offered in the options (PositionCreationDefault/-Alternative).
''' </summary>
Public Enum ECreatePositionsWith
    [Default]
    Alternative
End Enum

Public Enum ELoadOption
    Line
    Point
End Enum

Public Enum EMaterialCotOption
    Simplifed_theta_at_Md_max
    freeInput
End Enum

Public Enum ESlabInputOption
    [Default]
    DoublyReinforced
End Enum

Public Enum ESlabWidthOption
    Combined
    ActualWidth
    EffectiveWidth
End Enum

Public Enum ESteelGrad
    B500
    B700
    III
    IIIV
End Enum

''' <summary>
''' Where the anchor heads of a rail sit: none, at the head or at the foot.
''' </summary>
Public Enum ElementPlacing
    None
    Head
    Foot
End Enum

Public Enum EReinforcementStretching
    None
End Enum

Namespace Enums

    ''' <summary>
    ''' The ten unit cases (Common.UnitCase) by the shape of the column and its edges.
    ''' </summary>
    Public Enum FormOfSupport
        Intermediate_rectangular = 1
        Edge_rectangular
        Edge_rectangular_free
        Intermediate_slot
        Edge_slot
        Corner_slot
        Free_edge_intermediate_support
        Free_corner_porch
        Edge_rectangular_free_loads
        Intermediate_rectangular_free
    End Enum

End Namespace

Namespace Common.Enumerations

    Public Enum EAccessory
        Spacer
        ClampingBracket
        InfoText
    End Enum

End Namespace

Namespace EnumDictionary

    ''' <summary>
    ''' Element and arrangement types of stud rails (HDB); names of rail types are parsed from
    ''' calculation results.
    ''' </summary>
    Public Enum HDBArt
        Undefiniert
        VOLLELEMENT
        BALKEN
        STEGELEMENT
        HDB_T0
        Folie
        Tunnelschale
        DK
        DZ
        HDB20
        HDB25
        HDB30
        HDB36
        Regelanordn
        FrictionFreeHDB_v_Less_VRdc
        SingleHead
        ' The arrangement of a footing or ground slab (the Excel comparison inputs of 017 set it for both).
        Foundation
    End Enum

    Public Enum SlabTyp
        Slab
        Composite
        SlabConsole
        SlabDampProof
        ' Slab positions the validation tells apart (top or bottom slab, joints, half beams, footings).
        Bottom
        BottomJoint
        TopJoint
        HalfBeamUp
        HalfBeamDown
        FootingCompact
        Type2
        Type3
        [Double]
    End Enum

    ''' <summary>
    ''' Shape of a control perimeter: Fk at a free edge, Dk at a corner, Rundstuetze for round
    ''' columns. Values are powers of two; the 011 tests write RundstuetzeInnenlage as 32.
    ''' </summary>
    Public Enum PerimeterType
        Rectangular = 0
        RectangularFk = 1
        RectangularDk = 2
        RectangularFkLeft = 4
        RectangularFkUp = 8
        RundstuetzeRandlage = 16
        RundstuetzeInnenlage = 32
    End Enum

    ''' <summary>
    ''' How the program was started; SHD is the normal interactive start.
    ''' </summary>
    Public Enum ProgramMode
        SHD
        Batch
        External
        ExternOpenHdb
        BrariTor
        FriLo
        FriLoEditor
        PartsList
        PrintExport
        ProgrammModeSDB
        ProgrammModeMetal
        ProfiBetonKompakt
        ProfiBetonEffizient
        DorreLinZusatzModul
        RIB2013
        RIB2017
        Fertigteilbemessung
        Fertigteilproduktion
        StudRailSupp_DirtyLayer
        StudRailSupp_DrillingLayer
        EasyLine
        FireProofing
        FireProofingP1
        Console
    End Enum

    Public Enum ProgramStartType
        Standard
        LastSetting
        UserDefined
    End Enum

    Public Enum ReinforcementElementPosition
        Upper
        Lower
    End Enum

    Public Enum ESteelShearHeadType
        Empty
        typeAN
        typeDN
        typeHN
    End Enum

    Public Enum LatticeGriderOrientation
        Vertical
        Width
        Central
    End Enum

End Namespace
