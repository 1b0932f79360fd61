''' <summary>
''' Registers a load increase provider for comma separated unit cases ("ALL" for every case),
''' comma separated design codes and the name of the inner perimeter option that selects it.
''' </summary>
<AttributeUsage(AttributeTargets.Class, Inherited:=False)>
Public Class LoadIncreaseProviderAttribute
    Inherits Attribute

    Public Sub New(unitCases As String, designCodes As String, innerOption As String)
        Me.UnitCases = unitCases
        Me.DesignCodes = designCodes
        Me.InnerOption = innerOption
    End Sub

    Public ReadOnly Property UnitCases As String
    Public ReadOnly Property DesignCodes As String
    Public ReadOnly Property InnerOption As String

    Public Function Matches(unitCase As String, designCode As String, innerOption As String) As Boolean
        Return innerOption = Me.InnerOption AndAlso IsListed(DesignCodes, designCode) AndAlso
            (UnitCases.Trim() = "ALL" OrElse IsListed(UnitCases, unitCase))
    End Function

    Private Shared Function IsListed(list As String, value As String) As Boolean
        Return list.Split(","c).Any(Function(s) s.Trim() = value)
    End Function

End Class
