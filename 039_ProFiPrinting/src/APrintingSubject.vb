Imports System.Drawing
Imports ProFi.Contracts
Imports SellaVia

''' <summary>
''' The base of the printing subjects. Draw sets millimetres, turns the page for landscape and counts the
''' pages the subject has drawn.
''' </summary>
Friend MustInherit Class APrintingSubject
    Implements IPrintingSubject

    Protected Sub New(ByVal printer As Print_PHYSICAL, ByVal pageFrame As PageFrame, ByVal serviceContainer As IApplicationService)
        Me.Printer = printer
        Me.PageFrame = pageFrame
        Me.ServiceContainer = serviceContainer
    End Sub

    Public Property ColorBlackWhite As Boolean Implements IPrintingSubject.ColorBlackWhite

    Public Property OptimizedForFax As Boolean Implements IPrintingSubject.OptimizedForFax

    Private _PageCount As Integer
    Public ReadOnly Property PageCount As Integer Implements IPrintingSubject.PageCount
        Get
            Return _PageCount
        End Get
    End Property

    Protected Property Printer As Print_PHYSICAL

    Protected Property PageFrame As PageFrame

    Protected Property ServiceContainer As IApplicationService

    Private Sub DrawPage(ByVal g As Graphics, ByVal page As Integer) Implements IPrintingSubject.Draw
        g.PageUnit = GraphicsUnit.Millimeter
        g.PageScale = 1.0F
        If Printer.PrintDocument IsNot Nothing AndAlso Printer.PrintDocument.DefaultPageSettings.Landscape Then
            Printer.Drive270(g)
        End If
        ' No clip: the page frame draws only the rows of the page, and a clip in millimetres would cut the
        ' drawings, which the viewport prints through transforms of its own.
        Draw(g, page)
        _PageCount = PageFrame.PageOfRow(PageFrame.Row)
    End Sub

    Friend MustOverride Sub Draw(ByVal g As Graphics, ByVal page As Integer)

End Class
