Imports System.Drawing

''' <summary>
''' What a printing item draws page by page: the results of a position, the parts list or the order list.
''' </summary>
Friend Interface IPrintingSubject
    Property ColorBlackWhite As Boolean
    Property OptimizedForFax As Boolean
    ReadOnly Property PageCount As Integer
    Sub Draw(ByVal g As Graphics, ByVal page As Integer)
End Interface
