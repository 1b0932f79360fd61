' A factory that returns a newly constructed strategy for each requested kind: default, manual or
' user-arrangement HDB placement, or default HDB-S placement. Each is built with the given service
' container. Every call creates a fresh object, so strategy instances never share the fields they
' set through Init or their placement calls.
Imports ProFi.Contracts
Imports ProFi.Contracts.HDBS

Public Class StudrailPositionsStrategieFactory
    Implements IStudrailPositionsStrategieFactory

    Public Function CreateDefaultStudrailPositionsStrategy(serviceContainer As IApplicationService) As IStudrailPositionsStrategyHDB Implements IStudrailPositionsStrategieFactory.CreateDefaultStudrailPositionsStrategy
        Return New DefaultStudrailPositionsStrategyHDB(serviceContainer)
    End Function

    Public Function CreateManualStudrailPositionsStrategy(serviceContainer As Contracts.IApplicationService) As IStudrailPositionsStrategyHDB Implements IStudrailPositionsStrategieFactory.CreateManualStudrailPositionsStrategy
        Return New ManuelStudrailPositionsStrategy(serviceContainer)
    End Function

    Public Function CreateUserArrangementStudrailPositionsStrategy(serviceContainer As Contracts.IApplicationService) As IStudrailPositionsStrategyHDB Implements IStudrailPositionsStrategieFactory.CreateUserArrangementStudrailPositionsStrategy
        Return New UserArrangementStudrailPositionsStrategy(serviceContainer)
    End Function


    Public Function CreateDefaultStudrailPositionsStrategyHDBS(serviceContainer As IApplicationService) As IStudrailPositionsStrategyHDBS Implements IStudrailPositionsStrategieFactory.CreateDefaultStudrailPositionsStrategyHDBS

        ' The returned HDB-S strategy looks up the studrail position service from this same
        ' container to register its corridors.
        Return New DefaultStudrailPositionsStrategyHDBS(serviceContainer)

    End Function

End Class
