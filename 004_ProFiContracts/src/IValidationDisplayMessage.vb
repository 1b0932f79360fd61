''' <summary>
''' Display form of a validation message: source Uri, text and two name wrappers.
''' </summary>
Public Interface IValidationDisplayMessage

    ReadOnly Property Source As Uri
    ReadOnly Property Text As String
    ReadOnly Property PropertyName As IVarNameWrapper
    ReadOnly Property DepencyProperty As IVarNameWrapper

End Interface
