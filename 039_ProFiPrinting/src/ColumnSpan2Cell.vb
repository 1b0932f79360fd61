Imports System.Drawing
Imports FentaVan.Printing.Table.TableCells

''' <summary>
''' A header cell over two columns: the title at the top and, below it, one text in each half with a
''' divider between the halves from a third of the height down.
''' </summary>
Public Class ColumnSpan2Cell
    Inherits BaseCell

    Public Sub New(ByVal font As Font, ByVal topText As String, ByVal leftText As String, ByVal rightText As String)
        Me.Font = font
        Me.TopText = topText
        Me.LeftText = leftText
        Me.RightText = rightText
    End Sub

    Public Property Font As Font
    Public Property TopText As String
    Public Property LeftText As String
    Public Property RightText As String

    Public Overrides Sub Draw(ByVal g As Graphics, ByVal rect As RectangleF)
        MyBase.Draw(g, rect)
        Dim top As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Near}
        Dim middle As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        Dim third As Single = rect.Height / 3
        g.DrawString(TopText, Font, Brushes.Black, New RectangleF(rect.X, rect.Y, rect.Width, third), top)
        g.DrawString(LeftText, Font, Brushes.Black, New RectangleF(rect.X, rect.Y + third, rect.Width / 2, rect.Height - third), middle)
        g.DrawString(RightText, Font, Brushes.Black, New RectangleF(rect.X + rect.Width / 2, rect.Y + third, rect.Width / 2, rect.Height - third), middle)
        Using pen As New Pen(Color.Black, 0.25F)
            g.DrawLine(pen, rect.X, rect.Y + third, rect.Right, rect.Y + third)
            g.DrawLine(pen, rect.X + rect.Width / 2, rect.Y + third, rect.X + rect.Width / 2, rect.Bottom)
        End Using
    End Sub

End Class
