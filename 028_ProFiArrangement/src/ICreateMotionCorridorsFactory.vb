' Factory contract that builds an ICreateMotionCorridors from an application service container.
Imports ProFi.Contracts

Public Interface ICreateMotionCorridorsFactory

   Function CreateMotionCorridors(serviceContainer As IApplicationService) As ICreateMotionCorridors

End Interface
