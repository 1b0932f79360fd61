Option Explicit On
Option Strict On

#Region " Imports "

Imports System.Configuration
Imports System.Collections.Generic
Imports System.Xml

#End Region

''' <summary>
''' This class defines a configuration section handler which can be registered 
''' as handler for the section ProFi.services in the application configuration file.
''' </summary>
Public Class ServicesConfigHandler : Implements IConfigurationSectionHandler


#Region " Public Methods "


    ''' <summary> 
    ''' This member implements the IConfigurationSectionHandler.Create interface method
    ''' and is used to handle the services section in the application
    ''' configuration file. It is invoked when the application configuration
    ''' file is parsed and sections are processed.
    ''' </summary>    
    Public Function Create(parent As Object, configContext As Object, section As System.Xml.XmlNode) As Object _
        Implements System.Configuration.IConfigurationSectionHandler.Create

        ' Entries are returned in document order and comments are skipped. Any other element
        ' throws and fails the whole section. An empty section gives an empty list.
        Dim refList As New List(Of ServiceReference)()

        For Each xNode As XmlNode In section.ChildNodes
            Dim ref As ServiceReference = ServiceReference.createServiceReference(xNode)
            If ref IsNot Nothing Then
                refList.Add(ref)
            End If
        Next

        ' parent and configContext are not used, so nothing is inherited from a parent section.
        Return refList
    End Function


#End Region

End Class
