Imports System.ComponentModel.Design

''' <summary>
''' The service container of the 2D graphic: System.IServiceProvider with the typed lookup of
''' ProFi.Contracts.IServiceProvider. Lookups it cannot answer go to the parent provider.
''' </summary>
Public Class GraphicServiceContainer
    Inherits ServiceContainer
    Implements Contracts.IServiceProvider

    Public Sub New()
    End Sub

    Public Sub New(ByVal parentProvider As System.IServiceProvider)
        MyBase.New(parentProvider)
    End Sub

    Public Overloads Function GetService(Of T)() As T Implements Contracts.IServiceProvider.GetService
        Return CType(GetService(GetType(T)), T)
    End Function

    ''' <summary>The provider itself when it has the typed lookup, else a container over it.</summary>
    Public Shared Function From(ByVal serviceProvider As System.IServiceProvider) As Contracts.IServiceProvider
        If serviceProvider Is Nothing Then Return Nothing
        Dim typed As Contracts.IServiceProvider = TryCast(serviceProvider, Contracts.IServiceProvider)
        If typed IsNot Nothing Then Return typed
        Return New GraphicServiceContainer(serviceProvider)
    End Function
End Class
