Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
''' <summary>
''' Serializable IList for cloning purpose.
''' </summary>
''' <typeparam name="T"></typeparam>
<Serializable()>
Public Class CloneList(Of T)
    Inherits List(Of T)

    ''' <summary>
    ''' Create a new instance.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Clones this list.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As CloneList(Of T)
        ' This is a deep copy through binary serialization. Every element and everything it
        ' references must be serializable, or Serialize throws.
        Dim ms As New MemoryStream()
        Dim bf As New BinaryFormatter()
        bf.Serialize(ms, Me)
        ' Rewind so that Deserialize reads from the start of what was just written.
        ms.Seek(0, SeekOrigin.Begin)

        Clone = bf.Deserialize(ms)
        ms.Close()

    End Function
End Class
