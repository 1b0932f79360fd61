Option Explicit On
Option Strict Off

''' <summary>
''' Marks a calc option class with its range and with the geometry cases and design codes it applies
''' to, as in HDBCalcOption(0, "All", "BS") on BSCalcOption.
''' </summary>
<Serializable()>
Public Class HDBCalcOptionAttribute
    Inherits Attribute

    Private mRange As Integer
    Private mGeometryCases As String
    Private mDesignCodes As String
    Private mDynamic As Boolean

    ''' <summary>
    ''' Range of the calcOptionClass.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Range() As Integer
        Get
            Return mRange
        End Get
    End Property

    ''' <summary>
    ''' All Geometries where you want to add the option.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property GeometryCases() As String
        Get
            Return mGeometryCases
        End Get
    End Property

    ''' <summary>
    ''' All DesignCodes where you want to add the option.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DesignCodes() As String
        Get
            Return mDesignCodes
        End Get
    End Property


    ''' <summary>
    ''' Set only through the four-argument constructor.
    ''' </summary>
    Public ReadOnly Property Dynamic() As Boolean
        Get
            Return mDynamic
        End Get
    End Property

    ''' <summary>
    ''' Adds a new option.
    ''' </summary>
    ''' <param name="rang"></param>
    ''' <param name="geometryCases"></param>
    ''' <param name="designCodes"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal rang As Integer, ByVal geometryCases As String, ByVal designCodes As String)
        ' Options declared with this three-argument form have Dynamic set to False.
        Me.New(rang, geometryCases, designCodes, False)
    End Sub
    Public Sub New(ByVal rang As Integer, ByVal geometryCases As String, ByVal designCodes As String, ByVal dynamic As Boolean)
        Me.mRange = rang
        Me.mGeometryCases = geometryCases
        Me.mDesignCodes = designCodes
        Me.mDynamic = [dynamic]
    End Sub

End Class
