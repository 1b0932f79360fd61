Imports SellaVia.Data

''' <summary>
''' Owner of the document of the program.
''' </summary>
Public Interface IDataElementService
    ReadOnly Property Root As StructureData
End Interface
