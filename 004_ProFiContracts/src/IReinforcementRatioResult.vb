' Read-only ratios: Rho, its maximum, and minimum values for moments overall and per X and Y.
Imports System.ComponentModel

Public Interface IReinforcementRatioResult


    ReadOnly Property Rho As Double
    ReadOnly Property MaxRho As Double
    ReadOnly Property MinRhoMoments As Double
    ReadOnly Property MinRhoMomentsX As Double
    ReadOnly Property MinRhoMomentsY As Double

End Interface
