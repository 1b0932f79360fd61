''' <summary>
''' Base of the services that deal with measurement units.
''' </summary>
Public Interface IMeasurementBaseService
End Interface
