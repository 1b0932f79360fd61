Imports System.ComponentModel
''' <summary>
''' A model that controllers hand to their views; it reports its changes through PropertyChanged.
''' </summary>
Public Interface IModel
    Inherits INotifyPropertyChanged
End Interface
