Imports System.ComponentModel
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Interface IMeasureUnitService
    Inherits IMeasurementBaseService
    ''' <summary>
    ''' Adds one event, typed by the MeasureUnitChangedHandler delegate, to the inherited
    ''' IMeasurementBaseService members.
    ''' </summary>
    Event MeasureUnitChanged As MeasureUnitChangedHandler
End Interface
