Imports System.Reflection
Imports ProFi.Contracts

''' <summary>
''' Attribut für Design Codes
''' </summary>
<AttributeUsage(AttributeTargets.Class)>
Public Class OptionAttribute
    Inherits Attribute

    ''' <summary>
    '''  Constructor
    ''' </summary>
    Public Sub New(ParamArray designCodes As String())
        Me.DesignCodes = designCodes
    End Sub

    ''' <summary>
    ''' Unterstützte Design Codes
    ''' </summary>
    Public Property DesignCodes() As String()
        Get
            Return _DesignCodes
        End Get
        Set(ByVal value As String())
            _DesignCodes = value
        End Set
    End Property
    Private _DesignCodes As String()
End Class

''' <summary>
''' Liefert die Option für einen Designcode
''' </summary>
Public Class OptionFactory

#Region "Methods"
    ''' <summary>
    ''' Create an IBase Option for specific design code
    ''' </summary>
    ''' <param name="designCode">Der Desigcode der gesucht wird.</param>
    ''' <returns>IBaseOption</returns>
    Friend Function create(ByVal designCode As String) As IBaseOption
        ' Only types in the assembly that contains OptionFactory are searched. Inherit is
        ' False, so an OptionAttribute on a base class does not count.
        Dim types As List(Of Type) = Assembly.GetAssembly(Me.GetType()).GetTypes().Where(
            Function(type)
                Dim attr As OptionAttribute() = type.GetCustomAttributes(GetType(OptionAttribute), False)
                ' Design codes must match exactly, case-sensitively.
                Return Not ReferenceEquals(attr, Nothing) AndAlso attr.Count > 0 AndAlso attr(0).DesignCodes.Contains(designCode)
            End Function).ToList()
        ' Every match is instantiated, which needs a public parameterless constructor. The
        ' first one is returned. The result is Nothing if nothing matches or the first match
        ' is not an IBaseOption. GetTypes has no defined order, so with two matches either may
        ' win.
        Return types.ConvertAll(Function(type) TryCast(Activator.CreateInstance(type), IBaseOption)).FirstOrDefault()
    End Function
#End Region 'Methods

End Class
