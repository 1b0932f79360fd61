''' <summary>
''' Minimal status contract with a single read-only member.
''' </summary>
Public Interface IStatus

    ReadOnly Property OK As Boolean


End Interface
