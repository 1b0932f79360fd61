Imports FentaVan.Extensions
Imports SellaVia.Measurement
Imports ProFi.Contracts

''' <summary>
''' Implicit values 0 to 2; member order defines the stored numbers.
''' </summary>
Public Enum EBondProofTypes
    ''' <summary>
    ''' Nur Gitterträger und hdb auf Gitterträger bemessen
    ''' </summary>
    LatticeGridersOnly
    ''' <summary>
    ''' HDB immer, Gitterträger optional
    ''' </summary>
    HdbOptionalLatticeGriders
    ''' <summary>
    ''' Nur HDB ohne Gitterträger
    ''' </summary>
    HdbWithoutLatticeGriders
End Enum
