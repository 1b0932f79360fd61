' Read-only indexed list of perimeter results. Default makes Item the indexer, so an inheriting
' result can be read as result(i). Count gives the number of entries.
Imports System.ComponentModel

Namespace Calculation.Perimeter

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Interface IMultiPerimeterResultListBase(Of MultiPerimeterType As IMultiPerimeterResultBase)

#Region "Properties"


        ''' <summary>
        ''' Weiterer zugehöriger Umfang
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Default ReadOnly Property Item(index As Integer) As MultiPerimeterType

        ReadOnly Property Count As Integer

#End Region

    End Interface

End Namespace
