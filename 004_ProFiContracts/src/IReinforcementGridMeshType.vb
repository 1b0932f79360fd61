''' <summary>
''' Named mesh type made of four bar lists: horizontal and vertical, each split into regular and
''' edge bars.
''' </summary>
Public Interface IReinforcementGridMeshType

    Property MeshName As String

    Property MeshBarsHorizontal As List(Of IReinforcementGridMeshBar)

    Property MeshBarsVertical As List(Of IReinforcementGridMeshBar)

    Property MeshEdgeBarsHorizontal As List(Of IReinforcementGridMeshBar)

    Property MeshEdgeBarsVertical As List(Of IReinforcementGridMeshBar)


End Interface
