' Base for commands typed by parameter T that take their collaborators from an IServiceProvider
' assigned through Services; it re-declares CanExecute and Execute as abstract, so each concrete
' command must supply both.
Imports SellaVia.Common

Public MustInherit Class AbstractServiceProviderCommand(Of T)
    Inherits AbstractCommand(Of T)

#Region "private data"

    Private _Services As System.IServiceProvider

#End Region 'private data

#Region "construction and destruction"

#End Region 'construction and destruction

#Region "properies"

    Public Property Services() As System.IServiceProvider
        Get
            Return _Services
        End Get
        Set(ByVal value As System.IServiceProvider)
            _Services = value
        End Set
    End Property

#End Region 'properies

#Region "methodes"

    Public Overrides MustOverride Function CanExecute(ByVal parameter As T) As Boolean

    Public Overrides MustOverride Sub Execute(ByVal parameter As T)

#End Region 'methodes

End Class 'AbstractServiceProviderCommand
