''' <summary>
''' Answer to a prompt offering OK or Cancel.
''' </summary>
Public Enum OkCancelRequest

    Ok
    Cancel

End Enum
