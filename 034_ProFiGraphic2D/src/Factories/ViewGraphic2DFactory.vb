Imports ProFi.Contracts

Imports Pririra.Graphic2D

Namespace Factories
''' <summary>
''' This class wrap view within application.
''' </summary>
''' <remarks></remarks>
Public Class ViewGraphic2DFactory
    Implements IViewArea

#Region "References"

#Region "Contracts"

    ''' <summary>
    ''' Get main control contained by this object.
    ''' </summary>
    ''' <value>The main control.</value>
    Public ReadOnly Property MainControl() As System.Windows.Forms.Control Implements IViewArea.MainControl
        Get
            ' Resolves the singleton IGraphicService on every read rather than caching it, so it
            ' always returns the current Graphic2D main control.
            Return ProFi.Project.ApplicationServices.getSingletonService(Of IGraphicService)().Graphic2D.MainControl
        End Get
    End Property

#End Region

#End Region

End Class
End Namespace
