''' <summary>
''' Runtime levels of the application service (IApplicationService.CurrentRuntime): Runtime is the
''' program's own level; CreateNewRuntime makes the next one, e.g. for merged printing.
''' </summary>
Public Enum LoadStates
    Runtime = 0
End Enum
