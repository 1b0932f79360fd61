Imports System.Windows

''' <summary>
''' Base of objects whose properties are registered as dependency properties. Each property keeps its
''' value here, and a change to another value calls the property's PropertyChangedCallback with the
''' DependencyObject this object wraps; the shared OnPropertyChanged callback hands it on to the
''' overridable OnPropertyChanged of the object. Setting the value a property already holds raises
''' nothing. The object itself is no DependencyObject, so it compares and hashes as any object.
''' </summary>
Public MustInherit Class AHDBObject

    ''' <summary>
    ''' The DependencyObject handed to the callbacks; it leads back to its owner.
    ''' </summary>
    Private NotInheritable Class Holder
        Inherits DependencyObject

        Public Sub New(ByVal owner As AHDBObject)
            Me.Owner = owner
        End Sub

        Public ReadOnly Property Owner As AHDBObject

    End Class

    Private ReadOnly m_values As New Dictionary(Of DependencyProperty, Object)
    Private ReadOnly m_holder As Holder

    Protected Sub New()
        m_holder = New Holder(Me)
    End Sub

    ''' <summary>
    ''' Registers a property of type TValue on the owner TOwner with its default value and callback.
    ''' </summary>
    Public Shared Function Register(Of TValue, TOwner)(ByVal name As String, ByVal defaultValue As Object, ByVal callback As PropertyChangedCallback) As DependencyProperty
        Return DependencyProperty.Register(name, GetType(TValue), GetType(TOwner), New PropertyMetadata(defaultValue, callback))
    End Function

    Protected Overloads Function GetValue(Of T)(ByVal dp As DependencyProperty) As T
        Dim value As Object = Nothing
        If Not m_values.TryGetValue(dp, value) Then value = dp.DefaultMetadata.DefaultValue
        Return CType(value, T)
    End Function

    Protected Overloads Shared Function GetValue(Of T)(ByVal obj As AHDBObject, ByVal dp As DependencyProperty) As T
        Return obj.GetValue(Of T)(dp)
    End Function

    Protected Overloads Sub SetValue(ByVal dp As DependencyProperty, ByVal value As Object)
        Dim oldValue As Object = GetValue(Of Object)(dp)
        ' Objects count as the same value only when they are one instance; values when they are equal.
        If oldValue Is value OrElse (oldValue IsNot Nothing AndAlso oldValue.GetType().IsValueType AndAlso oldValue.Equals(value)) Then Return
        m_values(dp) = value
        Dim callback As PropertyChangedCallback = dp.DefaultMetadata.PropertyChangedCallback
        If callback IsNot Nothing Then callback(m_holder, New DependencyPropertyChangedEventArgs(dp, oldValue, value))
    End Sub

    Protected Overloads Shared Sub SetValue(ByVal obj As AHDBObject, ByVal dp As DependencyProperty, ByVal value As Object)
        obj.SetValue(dp, value)
    End Sub

    ''' <summary>
    ''' The PropertyChangedCallback of the registered properties.
    ''' </summary>
    Protected Overloads Shared Sub OnPropertyChanged(ByVal d As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)
        DirectCast(d, Holder).Owner.OnPropertyChanged(e)
    End Sub

    Protected Overridable Overloads Sub OnPropertyChanged(ByVal e As DependencyPropertyChangedEventArgs)
    End Sub

End Class
