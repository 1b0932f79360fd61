' Publishes application settings, each as a read-only IOption wrapper or a grouped options object,
' and inherits the service and PropertyChanged contracts. Because every property is read-only, a
' value is changed through SetValue rather than by assigning the property.
Imports System.ComponentModel
Imports SellaVia
Imports SellaVia.Common

Public Interface IOptionsService
    Inherits IService
    Inherits INotifyPropertyChanged

    ReadOnly Property IsSearchForProgramUpdates As IOption(Of Boolean)

    ReadOnly Property AllowDependencySettings As IOption(Of Boolean)

    ReadOnly Property CreatePositions As IOption(Of ECreatePositionsWith)

    ReadOnly Property SetMeasurementsOnDesignCodeChange As IOption(Of Boolean)
    ReadOnly Property ProgramStartType As IOption(Of EnumDictionary.ProgramStartType)


    ReadOnly Property Options3D As IOptions3D

    ReadOnly Property Options2D As IOptions2D

    ReadOnly Property AlternativeDefaultPrinter As IOption(Of String)


    ReadOnly Property OptionsUtilizationProgressBar As IOptionsUtilizationProgressBar


    ReadOnly Property OptionsCalculation As IOptionCalculation


    ReadOnly Property OptionsPririra As IOptionsPririra


    Sub ShowDialog()

    ''' <summary>
    ''' A single T ties the value argument to the option's own value type.
    ''' </summary>
    Sub SetValue(Of T)(ByVal [option] As IOption(Of T), ByVal value As T)

End Interface
