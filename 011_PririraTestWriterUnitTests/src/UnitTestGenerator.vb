' Test class that collects StructurePosition objects into the shared positions list by walking a
' component tree, and holds an ignored test that passes a source folder and an output folder,
' relative to the test run directory, to an overload.
Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Math
Imports SellaVia.Measurement
Imports SellaVia.TestWriter
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.TestWriter.Contracts
Imports Pririra.Contracts
Imports ProFi.Contracts
Imports ProFi.Project
Imports Pririra.Calculation.ETA

<TestClass()> Partial Public Class UnitTestGenerator

    ''' <summary>
    ''' AddPositionToList only appends to this list and never clears it, so walking the same tree
    ''' twice adds every position again.
    ''' </summary>
    Dim positions As New List(Of StructurePosition)

    ''' <summary>
    ''' Nicht mehr im Einsatz.
    ''' Stattdessen werden jetzt  die Demodaten verwendet und als Test Daten kopiert!
    ''' </summary>
    <TestMethod, Ignore(), TestCategory("Testgenerator")> Public Sub CreateUnitTestVBFiles()
        CreateUnitTestVBFiles("..\..\src\Pririra.TestWriterUnitTests\Files", "..\..\src\Pririra.TestWriterUnitTests\auto generated")
    End Sub

    ''' <summary>
    ''' Depth-first recursion: a nested component's positions are added before those of later
    ''' siblings, and items of any other type are skipped.
    ''' </summary>
    Private Sub AddPositionToList(component As StructureComponent)
        For Each obj In component.List
            If TypeOf obj Is StructureComponent Then
                AddPositionToList(TryCast(obj, StructureComponent))
            ElseIf TypeOf obj Is StructurePosition Then
                positions.Add(TryCast(obj, StructurePosition))
            End If
        Next
    End Sub
End Class
