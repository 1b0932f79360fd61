''' <summary>
''' Raises PropertyChanged after removing the changed property from the inherited missing-property
''' list, so a value set after loading no longer counts as missing.
''' </summary>
<Serializable()>
Public Class AbstractNotifyPropertyChanged
    Inherits AMissingPropertyBase
    Implements System.ComponentModel.INotifyPropertyChanged

    <NonSerialized()>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Protected Sub firePropertyChangedEvent(ByVal args As System.ComponentModel.PropertyChangedEventArgs)
        If m_missingProperties.Contains(args.PropertyName) Then
            m_missingProperties.Remove(args.PropertyName)
        Else
            ' For a dotted name such as "Designation.Inside", only the part before the first dot,
            ' "Designation", is looked up and removed.
            If args.PropertyName.Contains(".") Then
                Dim propertyName As String = args.PropertyName.Substring(0, args.PropertyName.IndexOf("."))
                If m_missingProperties.Contains(propertyName) Then
                    m_missingProperties.Remove(propertyName)
                End If
            End If
        End If
        RaiseEvent PropertyChanged(Me, args)
    End Sub
End Class
