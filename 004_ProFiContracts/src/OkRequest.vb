''' <summary>
''' Answer to a prompt that offers only OK.
''' </summary>
Public Enum OkRequest

    Ok

End Enum
