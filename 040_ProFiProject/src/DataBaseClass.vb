Imports System.Runtime.CompilerServices
Imports SellaVia.Common
Imports SellaVia.Data

''' <summary>
''' basis class for data
''' </summary>
<Serializable()> Public Class DataBaseClass
    Implements SellaVia.Common.IModel
    Implements SellaVia.Data.IDataXMLValues

    ''' <summary>
    ''' Event to informa auf property changes
    ''' </summary>
    ''' <param name="info">information about the changed property</param>
    ''' <remarks></remarks>
    Public Event PropertyChanged(Sender As System.Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Base class that raises change events and writes and reads no XML of its own.
    ''' </summary>
    Public Sub New()

    End Sub

#Region " eventhandling "

    Protected Sub OnPropertyChanged(ByVal info As String)
        ' The name is prefixed with the runtime type name, so a derived class reports under its
        ' own name.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Format("{0}.{1}", Me.GetType().Name, info)))
    End Sub

    ''' <summary>
    ''' Event to inform auf prpperty changes
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">event handler args</param>
    ''' <remarks></remarks>
    Protected Sub OnPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        ' Forwards the original sender and arguments unchanged.
        RaiseEvent PropertyChanged(sender, e)
    End Sub

#End Region

#Region " Get XML values "


    ''' <summary>
    ''' appends the properties like Arrangement and Beam
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetXMLValues() As String Implements SellaVia.Data.IDataXMLValues.GetXMLValues
        ' Contributes no XML, so an instance of this class alone adds nothing to the file.
        Return String.Empty

    End Function

    ''' <summary>
    ''' procedure to set xml variables
    ''' </summary>
    ''' <param name="xmlNode">xmlNode</param>
    ''' <remarks></remarks>
    Public Sub SetXMLValues(ByVal xmlNode As System.Xml.XmlNode) Implements SellaVia.Data.IDataXMLValues.SetXMLValues


    End Sub

#End Region

End Class
