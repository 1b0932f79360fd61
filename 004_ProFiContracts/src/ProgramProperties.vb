Imports System.IO

''' <summary>
''' Program-wide settings. UserDataPath is the user's ProFi folder under the local application
''' data; it is created on first use.
''' </summary>
Public NotInheritable Class ProgramProperties

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property UserDataPath As String = Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ProFi")).FullName

    ''' <summary>
    ''' Cultures the user interface is translated to.
    ''' </summary>
    Public Shared ReadOnly Property UI_Languages As IList(Of String) = Array.AsReadOnly({"de-DE", "en-GB"})

    ''' <summary>
    ''' True makes the lattice-girder bond proof use the values of the old HDB lattice girders.
    ''' </summary>
    Public Shared Property UseOldBoundProofData As Boolean

    ''' <summary>
    ''' Version of the started program, or empty when no program assembly started the process.
    ''' </summary>
    Public Shared ReadOnly Property Version As String
        Get
            Dim entry = Reflection.Assembly.GetEntryAssembly()
            Return If(entry Is Nothing, String.Empty, entry.GetName().Version.ToString())
        End Get
    End Property

End Class

''' <summary>
''' Change notice that also carries the old and the new value.
''' </summary>
Public Class PropertyChangedEventArgs(Of T)
    Inherits System.ComponentModel.PropertyChangedEventArgs

    Public Sub New(ByVal propertyName As String, ByVal oldValue As T, ByVal newValue As T)
        MyBase.New(propertyName)
        Me.OldValue = oldValue
        Me.NewValue = newValue
    End Sub

    Public ReadOnly Property OldValue As T
    Public ReadOnly Property NewValue As T

    ''' <summary>
    ''' The same values under another property name, for forwarding by a parent object.
    ''' </summary>
    Public Function Clone(ByVal propertyName As String) As PropertyChangedEventArgs(Of T)
        Return New PropertyChangedEventArgs(Of T)(propertyName, OldValue, NewValue)
    End Function

End Class
