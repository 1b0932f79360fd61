' Records a position under the name of whichever method called this overload, read from the stack
' trace.
Imports System.Windows.Forms
Imports Pririra.TestWriter.Contracts
Imports ProFi.Project

Partial Friend Class TestHelper

    Public Shared Sub SavePosition(position As HDBPosition)
        Dim strTrace As New System.Diagnostics.StackTrace(True)
        SavePosition(position, strTrace.GetFrame(1).GetMethod.Name)
    End Sub

End Class
