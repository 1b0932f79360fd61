''' <summary>
''' Comparable validation message with an EValidationType, text, and property and dependency names.
''' </summary>
Public Interface IValidationMessage
    Inherits IComparable(Of IValidationMessage)

    ReadOnly Property ID As Integer
    ReadOnly Property Type As EValidationType
    ReadOnly Property Text As String
    ReadOnly Property PropertyName As String
    ReadOnly Property DepencyProperty As String

End Interface
