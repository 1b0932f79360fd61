''' <summary>
''' Attribute giving a plug-in class its name. It is allowed once per class, is not inherited by
''' subclasses, and returns the constructor's name unchanged.
''' </summary>
<AttributeUsage(AttributeTargets.Class, AllowMultiple:=False, Inherited:=False)> _
Public NotInheritable Class PlugInNameAttribute
    Inherits Attribute

    Private _Name As String

    Public Sub New(ByVal name As String)
        _Name = name
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property
End Class
