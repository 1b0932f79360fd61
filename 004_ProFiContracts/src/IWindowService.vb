' Service that exposes the application's WPF main window.
Imports System.Windows

Public Interface IWindowService

    Inherits IService

    ReadOnly Property MainWindow() As System.Windows.Window

End Interface
