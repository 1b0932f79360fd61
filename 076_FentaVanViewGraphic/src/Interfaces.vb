''' <summary>An object that reacts when the mouse is over it (tooltip, cursor, highlighting).</summary>
Public Interface IMouseOver
    Property ID As String
    Property Tag As Object
    Property allowMouseOver As Boolean
    Property allowHightlighting As Boolean
    Function MouseOver(e As MouseEventArgs) As Boolean
    Sub SetHightLighting(g As Graphics, hightLighting As Boolean)
End Interface

''' <summary>An object that can be clicked.</summary>
Public Interface IMouseClick
    Property ID As String
    Property Tag As Object
    Property allowMouseClick As Boolean
End Interface

''' <summary>An object that the mouse can drag.</summary>
Public Interface IDragable
    Function IsMouseOver(e As MouseEventArgs) As Boolean
    Sub OnMouseMove(sender As Object, e As MouseDragArgs)
    Sub release()
End Interface

''' <summary>Marks an object whose value can be edited in the drawing.</summary>
Public Interface IEditable
End Interface

''' <summary>Reads and writes the value behind an editable object of the drawing.</summary>
Public Interface IEditController
    Sub Init(ID As String, Tag As Object)
    Function GetCaption() As String
    Function GetValue() As String
    Function GetUnitSymbol() As String
    Function SetValue(value As String) As Boolean
    ReadOnly Property HasError As Boolean
    ReadOnly Property Message As String
End Interface

Public Interface IMouseOverHandler
    Sub Add(item As IMouseOver)
    Sub Remove(item As IMouseOver)
    Sub Attach(observer As IMouseOverObserver)
    Sub Detach(observer As IMouseOverObserver)
End Interface

Public Interface IMouseClickHandler
    Sub Add(item As IMouseClick)
    Sub Remove(item As IMouseClick)
    Sub Attach(observer As IMouseClickObserver)
    Sub Detach(observer As IMouseClickObserver)
End Interface

Public Interface IDragHandler
    Sub Add(item As IDragable)
    Sub Remove(item As IDragable)
End Interface

Public Interface IMouseOverObserver
    Sub MouseOverChanged(sender As Object, e As MouseOverEventArgs)
End Interface

Public Interface IMouseClickObserver
    Sub MouseClick(sender As Object, e As MouseClickEventArgs)
End Interface

Public Class MouseOverEventArgs
    Inherits EventArgs

    Public Sub New(mouseOverObject As IMouseOver)
        Me.MouseOverObject = mouseOverObject
    End Sub

    Public ReadOnly Property MouseOverObject As IMouseOver
End Class

Public Class MouseClickEventArgs
    Inherits EventArgs

    Public Sub New(button As MouseButtons, x As Integer, y As Integer, mouseOverObject As IMouseClick)
        Me.Button = button
        Me.X = x
        Me.Y = y
        Me.MouseOverObject = mouseOverObject
    End Sub

    Public ReadOnly Property Button As MouseButtons
    Public ReadOnly Property X As Integer
    Public ReadOnly Property Y As Integer
    Public ReadOnly Property MouseOverObject As IMouseClick
End Class

''' <summary>The mouse position in device units while an object is dragged.</summary>
Public Class MouseDragArgs
    Inherits EventArgs

    Public Sub New(x As Single, y As Single)
        Me.X = x
        Me.Y = y
    End Sub

    Public ReadOnly Property X As Single
    Public ReadOnly Property Y As Single
End Class
