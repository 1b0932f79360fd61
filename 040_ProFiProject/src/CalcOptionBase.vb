' Abstract root of the calculation options. Subclasses must supply dictionary and XML
' round-tripping. The base raises change notifications whose property name is prefixed with the
' concrete class name. Subclass setters call the protected OnPropertyChanged helpers, and the
' second overload relays a notification unchanged.
Imports SellaVia.Common
Imports System.ComponentModel
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports System

<Serializable()> Public MustInherit Class CalcOptionBase
    Implements ICalcOption, IModel

    Public MustOverride Sub getValues(ByRef dictionary As IDictionary) Implements ICalcOption.getValues
    Public MustOverride Sub setValues(ByVal dictionary As IDictionary) Implements ICalcOption.setValues
    Public MustOverride Function GetXMLValues() As String Implements ICalcOption.GetXMLValues
    Public MustOverride Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements ICalcOption.SetXMLValues

#Region "IModel"

    Public Event PropertyChanged As PropertyChangedEventHandler Implements SellaVia.Common.IModel.PropertyChanged

    Protected Sub OnPropertyChanged(ByVal info As String)
        ' Uses the runtime type, so a change to SafetyClass on an EC2SWECalcOption is reported as
        ' "EC2SWECalcOption.SafetyClass".
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
    End Sub

    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(sender, e)
    End Sub

#End Region

End Class
