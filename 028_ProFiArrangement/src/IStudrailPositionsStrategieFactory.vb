' Factory contract that produces studrail position strategies from an application service
' container: three HDB variants named default, manual and user arrangement, plus one default HDBS
' strategy.
Imports ProFi.Contracts

Public Interface IStudrailPositionsStrategieFactory

    Function CreateDefaultStudrailPositionsStrategy(serviceContainer As IApplicationService) As IStudrailPositionsStrategyHDB
    Function CreateManualStudrailPositionsStrategy(serviceContainer As IApplicationService) As IStudrailPositionsStrategyHDB
    Function CreateUserArrangementStudrailPositionsStrategy(serviceContainer As IApplicationService) As IStudrailPositionsStrategyHDB
    ''' <summary>
    ''' Only this method returns the HDBS strategy type; the other three share
    ''' IStudrailPositionsStrategyHDB.
    ''' </summary>
    Function CreateDefaultStudrailPositionsStrategyHDBS(serviceContainer As IApplicationService) As IStudrailPositionsStrategyHDBS

End Interface
