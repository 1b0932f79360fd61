Imports ProFi.Contracts

''' <summary>
''' Rail layouts with a given number of rails: of all default layouts of the column (equal and
''' unequal counts alike), only those with the count passed to Init are kept.
''' </summary>
Public Class ManuelStudrailPositionsStrategy
    Inherits DefaultStudrailPositionsStrategyHDB

    Public Sub New(serviceContainer As IApplicationService)
        MyBase.New(serviceContainer)
    End Sub

    Protected Overrides Sub CreatePositions()
        _isAuto = False
        MyBase.CreatePositions()
        KeepFixedCount()
    End Sub

    Protected Overrides Sub CreatePositions(steelShearHead As ISSHProperties)
        _isAuto = False
        MyBase.CreatePositions(steelShearHead)
        KeepFixedCount()
    End Sub

    Private Sub KeepFixedCount()
        _ListOfStudrailPositions.RemoveAll(Function(p) p.PositionList.Count <> _fixedCount)
    End Sub

End Class
