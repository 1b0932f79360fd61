' WPF counterpart that exposes its main control as a FrameworkElement.
Imports System.Windows

Public Interface IViewAreaWPF

    ReadOnly Property MainControl() As FrameworkElement


End Interface
