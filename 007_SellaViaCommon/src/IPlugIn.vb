' Plug-in contract: Activate hands over the application services, and DeActivate ends the
' plug-in's work.
Imports System.ComponentModel
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Interface IPlugIn
    Sub Activate(ByVal applicationServices As IApplicationServices)
    Sub DeActivate()
End Interface
