Imports ProFi.Contracts

''' <summary>
''' Display name and index (subscript) of a variable, keyed by its property name such as
''' "Slab.dm".
''' </summary>
Public Class VarNameWrapper
    Implements IVarNameWrapper

    ''' <summary>
    ''' Stands for an empty property name.
    ''' </summary>
    Public Shared ReadOnly EMPTY As New VarNameWrapper(String.Empty, String.Empty, String.Empty)

    Public Sub New([property] As String, name As String, index As String)
        Me.PropertyName = [property]
        setValues(name, index)
    End Sub

    Public ReadOnly Property PropertyName As String Implements IVarNameWrapper.PropertyName
    Public ReadOnly Property Name As String Implements IVarNameWrapper.Name
    Public ReadOnly Property Index As String Implements IVarNameWrapper.Index

    Public Sub setValues(name As String, index As String)
        _Name = name
        _Index = index
    End Sub

    ''' <summary>
    ''' Name followed by its index, e.g. "VEd".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name & Index
    End Function

End Class
