' Theme service with a settable theme name, a second TelerikTheme string, and the available theme
' names.
Imports System.ComponentModel

<TypeConverter(GetType(ExpandableObjectConverter))> Public Interface IThemesService
    Inherits IService
    Property Theme As String

    Property TelerikTheme As String

    <TypeConverter(GetType(ExpandableObjectConverter))> ReadOnly Property Themes As IEnumerable(Of String)

End Interface
