' Fills in lattice-girder bond-proof values that were absent from a loaded file, taking them from
' the position's HDB bond proof. DoPostXmlWork casts the position's bond proof and hands it to
' SetValuesFromHdb. That method checks the MissingProperties list, by member name, for four
' members and copies the matching HDB values only where a member is missing. For the two girder
' property sets, the girder height is chosen from the height/angle table of the girder type by
' matching the HDB diagonal angle. The match is limited to a check height derived from the slab
' geometry.
Imports FentaVan.Extensions
Imports System.Collections.Generic
Imports System.Linq.Expressions
Imports SellaVia.Measurement
Imports ProFi.Contracts

Module PostXmlReadHelper

    ''' <summary>
    ''' CType throws InvalidCastException when BondProof is not a BondProofPririra.
    ''' </summary>
    Public Sub DoPostXmlWork(ByVal position As HDBPosition)
        SetValuesFromHdb(CType(position.Pririra.BondProof, BondProofPririra), position)
    End Sub

    Private Sub SetValuesFromHdb(ByVal pririraBondProof As BondProofPririra, ByVal position As HDBPosition)
        ' The member name is taken from a lambda rather than typed as a string, so renaming the
        ' interface member keeps the lookup in step.
        Dim propertySelector As Expression(Of Func(Of IBondProofPririra, Object)) = Function(o) o.AssemblingLatticeGirderProperties
        If pririraBondProof.MissingProperties.Contains(LambdaHelper.GetMemberName(propertySelector)) Then
            SetValuesFromHdb(position.Pririra.BondProof.AssemblingLatticeGirderProperties, position, position.BondProof.LatticeGriderServiceability)
        End If
        propertySelector = Function(o) o.AdditionalLatticeGirderProperties
        If pririraBondProof.MissingProperties.Contains(LambdaHelper.GetMemberName(propertySelector)) Then
            SetValuesFromHdb(position.Pririra.BondProof.AdditionalLatticeGirderProperties, position, position.BondProof.LatticeGriderAgainstShear)
        End If
        propertySelector = Function(o) o.AssemblingGirderDistance
        If pririraBondProof.MissingProperties.Contains(LambdaHelper.GetMemberName(propertySelector)) Then
            ' The assembling girder distance takes the spacing r of the serviceability girder, in
            ' millimetres.
            position.Pririra.BondProof.AssemblingGirderDistance.Value(Linear.mm) = position.BondProof.LatticeGriderServiceability.r(Linear.mm)
        End If
        propertySelector = Function(o) o.DeductibleLoad
        If pririraBondProof.MissingProperties.Contains(LambdaHelper.GetMemberName(propertySelector)) Then
            ' The deductible load is copied as a distributed load in N/mm².
            position.Pririra.BondProof.DeductibleLoad.Value(Distributedload.N_mm2) = position.BondProof(Distributedload.N_mm2)
        End If
    End Sub

    ''' <summary>
    ''' Type is set before the table lookup because the table depends on it. HDB type KT maps to E
    ''' and KTS maps to EQ. Any other HDB type leaves properties.Type unchanged, and
    ''' GetHeightAngleDictionary throws ArgumentException unless that type is D, E, EQ or FDB.
    ''' </summary>
    Private Sub SetValuesFromHdb(ByVal properties As ILatticeGirderProperties, ByVal position As HDBPosition, ByVal latticeGrider As ILatticeGrider)
        Select Case latticeGrider.LatticeGriderType
            Case ELatticeGriderType.KT
                properties.Type = ELatticeGirderType.E
            Case ELatticeGriderType.KTS
                properties.Type = ELatticeGirderType.EQ
        End Select

        Dim wrs As Dictionary(Of Integer, Double) = GetHeightAngleDictionary(properties.Type)

        ' The lookup collects every table height whose angle exactly equals the HDB angle in
        ' degrees. Several heights can share one angle; for example, an angle of 71 gives 23 and
        ' 24 in table E.
        Dim retVal As IEnumerable(Of Integer) = From kvp In wrs Where kvp.Value = latticeGrider.Alfa(Degree.DEG) Select kvp.Key

        Dim height As Double = GetLatticeGirderCheckHeight(position).Value(Linear.cm)

        ' The first candidate in dictionary order that fits under the check height wins. For
        ' example, with a check height of 30 and candidates 23 and 24, the height becomes 23.
        For Each elem As Integer In retVal
            If elem <= height Then
                properties.Height.Value(Linear.cm) = elem
                Exit For
            End If
        Next

        ' If the height is still about zero, no angle candidate fitted. The fallback then takes
        ' the largest table height not above the check height. For example, with a check height of
        ' 13 in table E and an angle of 60 (height 15), the result is 13.
        If properties.Height.Value(Linear.cm) < 0.001 Then
            Dim selElem As Double = Aggregate kvp In wrs Where kvp.Key <= height Into Max(kvp.Key)
            properties.Height.Value(Linear.cm) = selElem
        End If

        properties.Diagonal.Value(Linear.mm) = latticeGrider.ds(Linear.mm)
    End Sub

    ''' <summary>
    ''' The check height is the slab thickness minus the top and bottom covers and another 2 cm. For
    ''' example, h = 20, Co = 2 and Cu = 3 give 20 - 2 - 3 - 2 = 13 cm.
    ''' </summary>
    Private Function GetLatticeGirderCheckHeight(ByVal position As HDBPosition) As Linear
        Dim d As Double = position.Geometry.Slab.h.Value(Linear.cm)
        Dim a As Double = position.Geometry.Slab.Co.Value(Linear.cm)
        Dim b As Double = position.Geometry.Slab.Cu.Value(Linear.cm)
        Return MeasurementBase(Of Linear, MeasurementUnit(Of Linear)).Create(d - a - b - 2, Linear.cm)
    End Function

End Module
