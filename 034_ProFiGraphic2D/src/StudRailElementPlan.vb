' Draws one stud rail element as a filled bar with a circle for each anchor, scaling the element's
' sizes by a tenth. Colors come from the color controller when it is available and stay bound to
' it, and mouse hits are tested on the bar alone.
Imports FentaVan.ViewGraphic
Imports System.Drawing
Imports System.Windows.Forms
Imports ProFi.Contracts
Imports Hardcodet.Util.Dependencies
Imports FentaVan.Extensions
Imports Microsoft.VisualBasic
Imports Pririra.Graphic2D

Public Class StudRailElementPlan
    Inherits AbstractBindingPartPicture

    Private strip As New vp_Rectangle

    Public Sub New(ByVal viewPort As vp_Viewport, ByVal studRailElement As IStudRailElement, ByVal serviceProvider As IServiceProvider)
        MyBase.New(viewPort, serviceProvider)

        Dim ColorFiller As ColorProxyController = GetService(Of ColorProxyController)(m_serviceProvider)
        strip = New vp_Rectangle

        Add(strip)
        If ColorFiller IsNot Nothing Then
            strip.FillColor = ColorFiller.StudRailBarColor
            m_bindings.Add(LambdaBinding.BindOneWay(Function() ColorFiller.StudRailBarColor, Function() strip.FillColor))
        End If

        ' The bar starts at the origin; its length is the element length less 2, then divided by
        ' 10 (402 gives 40), and its height is the strip width scaled the same way.
        strip.SetValueC(0, 0, (studRailElement.Length - 2) / 10, studRailElement.StripWidth / 10)

        Dim stripOffset As Double = 0

        For i As Integer = 0 To studRailElement.Anchors.Count - 1
            Dim anchor As New vp_Circle
            Add(anchor)
            If ColorFiller IsNot Nothing Then
                anchor.FillColor = ColorFiller.StudRailAnchorColor
                m_bindings.Add(LambdaBinding.BindOneWay(Function() ColorFiller.StudRailAnchorColor, Function() anchor.FillColor))
            End If
            ' Anchor distances add up, so each one is measured from the previous anchor: distances
            ' 50 and 100 put the centres at 5 and 15.
            stripOffset += studRailElement.Anchors.Item(i).Distance / 10
            anchor.SetValue(stripOffset, ((studRailElement.StripWidth) / 20), studRailElement.Anchors.Item(i).dk / 20)
        Next

        ' Anchors sit half a scaled strip width above zero, and shifting everything by the same
        ' amount brings them onto y 0.
        Me.Move(0, -studRailElement.StripWidth / 20)

    End Sub


    Public Property FillColor As Color
        Get
            Return strip.FillColor
        End Get
        Set(value As Color)
            strip.FillColor = value
        End Set
    End Property

    Public Overrides Function IsMouseOver(ByRef e As MouseEventArgs) As Boolean
        Return strip.IsMouseOver(e)
    End Function

End Class
