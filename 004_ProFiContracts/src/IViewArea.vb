''' <summary>
''' Exposes a Windows Forms Control as the main control.
''' </summary>
Public Interface IViewArea

    ReadOnly Property MainControl() As System.Windows.Forms.Control


End Interface
