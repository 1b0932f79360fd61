Namespace Global.SellaVia

    ''' <summary>
    ''' The project header that a printed page shows (PageFrame.Data_Project): the building-project
    ''' lines and the project number.
    ''' </summary>
    Public Interface IStructureProject
        Property BP(ByVal index As Byte) As String
        Property PrNr As String
    End Interface

End Namespace
