''' <summary>
''' Answer to a prompt offering yes or no.
''' </summary>
Public Enum YesNoRequest

    Yes
    No

End Enum
