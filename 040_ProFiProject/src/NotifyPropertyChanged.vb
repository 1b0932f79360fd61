' Base for change notification. It keeps PropertyChanged handlers in a private delegate field and
' offers protected helpers that set a backing field, optionally move a child's change
' subscription, and raise typed events with old and new values. It also reads ISerializable
' entries for derived constructors and re-raises a child's event with this object as sender.
Imports ProFi.Contracts
Imports System.Runtime.CompilerServices

<Serializable>
Public Class NotifyPropertyChanged
    Implements System.ComponentModel.INotifyPropertyChanged

#Region "Fields"

    ''' <summary>
    ''' Excluded from serialization, so subscribers are never written out and a deserialized object
    ''' starts with no handlers.
    ''' </summary>
    <NonSerialized>
    Private m_propertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler

#End Region 'Fields

#Region "Public Events"

    Public Custom Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        <MethodImpl(MethodImplOptions.Synchronized)>
        AddHandler(value As Global.System.ComponentModel.PropertyChangedEventHandler)
            ' Add and remove are synchronized on the instance, so concurrent subscriptions do not
            ' overwrite one another's combined delegate.
            Me.m_propertyChanged = DirectCast([Delegate].Combine(Me.m_propertyChanged, value), Global.System.ComponentModel.PropertyChangedEventHandler)
        End AddHandler
        <MethodImpl(MethodImplOptions.Synchronized)>
        RemoveHandler(value As Global.System.ComponentModel.PropertyChangedEventHandler)
            Me.m_propertyChanged = DirectCast([Delegate].Remove(Me.m_propertyChanged, value), Global.System.ComponentModel.PropertyChangedEventHandler)
        End RemoveHandler
        RaiseEvent(sender As Object, e As Global.System.ComponentModel.PropertyChangedEventArgs)
            ' Copying to a local means a handler removed on another thread after the check cannot
            ' turn the invoke into a call on Nothing.
            Dim handler As Global.System.ComponentModel.PropertyChangedEventHandler = Me.m_propertyChanged
            If handler IsNot Nothing Then
                handler.Invoke(sender, e)
            End If
        End RaiseEvent
    End Event

#End Region 'Public Events

#Region "Methods"

    ''' <summary>
    ''' T must implement INotifyPropertyChanged whenever the value is not Nothing, or the DirectCast
    ''' throws. The handler moves from the old value to the new one before the event fires, so a
    ''' listener reacting to it finds the new instance already wired.
    ''' </summary>
    Protected Sub ChangePropertyChangeAttachment(Of T)(ByRef source As T, ByVal newValue As T, ByVal propertyName As String, ByVal eventHandler As System.ComponentModel.PropertyChangedEventHandler)
        If Not Object.Equals(source, newValue) Then
            Dim oldValue As T = source
            If source IsNot Nothing Then
                RemoveHandler DirectCast(source, System.ComponentModel.INotifyPropertyChanged).PropertyChanged, eventHandler
            End If
            source = newValue
            If source IsNot Nothing Then
                AddHandler DirectCast(source, System.ComponentModel.INotifyPropertyChanged).PropertyChanged, eventHandler
            End If
            Me.firePropertyChanged(Of T)(propertyName, oldValue, newValue)
        End If
    End Sub

    ''' <summary>
    ''' Object.Equals boxes both values, so strings compare by content and equal numbers stay
    ''' silent; only a real change writes through the ByRef field and fires.
    ''' </summary>
    Protected Sub ChangeProperty(Of T)(ByRef source As T, ByVal newValue As T, ByVal propertyName As String)
        If Not Object.Equals(source, newValue) Then
            Dim oldValue As T = source
            source = newValue
            Me.firePropertyChanged(Of T)(propertyName, oldValue, newValue)
        End If
    End Sub

    Protected Function GetValue(Of T)(info As System.Runtime.Serialization.SerializationInfo, propertyName As String) As T
        If GetType(T).IsEnum Then
            ' Enums are fetched with GetInt32 and cast back, which assumes an entry convertible to
            ' Int32 and an enum that fits in Int32.
            Return CType(CObj(info.GetInt32(propertyName)), T)

        End If

        Return CType(info.GetValue(propertyName, GetType(T)), T)
    End Function

    Protected Sub firePropertyChangedEvent(args As Global.System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(Me, args)
    End Sub

    Protected Overridable Sub firePropertyChanged(Of T)(propertyName As String, oldValue As T, newValue As T)
        RaiseEvent PropertyChanged(Me,
                                   New PropertyChangedEventArgs(Of T)(propertyName,
                                                                      oldValue,
                                                                      newValue))
    End Sub

    Protected Overridable Sub firePropertyChanged(propertyName As String, args As Global.System.ComponentModel.PropertyChangedEventArgs)
        ' Plain args are replaced by new ones carrying only the given name. Typed args are copied
        ' through a public Clone(String) method found by reflection, which the args type must
        ' provide.
        If Not args.GetType.IsGenericType Then
            RaiseEvent PropertyChanged(Me,
                                       New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        Else
            Dim otherargs As Global.System.ComponentModel.PropertyChangedEventArgs = CType(args.GetType.GetMethod("Clone", New Type() {GetType(String)}).Invoke(args, New Object() {propertyName}), Global.System.ComponentModel.PropertyChangedEventArgs)
            RaiseEvent PropertyChanged(Me, otherargs)
        End If
    End Sub

#End Region 'Methods

End Class
