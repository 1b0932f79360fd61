''' <summary>
''' The controller of the whole application, registered as a service: it holds the current model
''' and tells the attached views of its changes.
''' </summary>
Public Interface IViewController
    Inherits IController
End Interface
