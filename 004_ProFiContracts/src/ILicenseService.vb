''' <summary>
''' The licence of the program version: the days left until it expires (negative once it has expired).
''' </summary>
Public Interface ILicenseService
    Inherits IService

    ReadOnly Property RemainingTime As Integer

End Interface
