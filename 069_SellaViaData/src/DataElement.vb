Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports SellaVia.Common

''' <summary>
''' Base of everything a document holds: an element with a text.
''' </summary>
Public MustInherit Class DataElement
    Implements IModel

    Private m_text As String = String.Empty

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Set by every change of an element's text and by adding or replacing elements; the
    ''' document resets it after loading and when it is cleared.
    ''' </summary>
    Public Shared Property Changed As Boolean

    Public ReadOnly Property TextEvent As New TextEvents()

    Public Property Text As String
        Get
            Return m_text
        End Get
        Set(ByVal value As String)
            If m_text <> value Then
                m_text = value
                Changed = True
                TextEvent.OnTextChanged(Me)
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Text"))
            End If
        End Set
    End Property

    ''' <summary>
    ''' A deep copy made by binary serialization, so the element's class decides through its
    ''' serialization what is copied. The copy has no parent.
    ''' </summary>
    Public Function Clone() As Object
        Dim formatter As New BinaryFormatter()
        Using stream As New MemoryStream()
            formatter.Serialize(stream, Me)
            stream.Position = 0
            Return formatter.Deserialize(stream)
        End Using
    End Function
End Class
