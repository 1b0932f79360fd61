' Base for singleton filters that offer the values of an enum T together with a default. The
' constructor resolves the view controller once and creates an empty list. Subclass constructors
' then fill that list, since the base constructor runs first.
Option Explicit On
Option Strict On

#Region " Imports "

Imports ProFi.Contracts
Imports SellaVia.Common
#End Region

''' <summary> Enumeration Filter </summary>
Public MustInherit Class EnumFilter(Of T)

#Region " Fields "

    Protected m_defaultValue As T
    Protected m_List As List(Of T)
    Protected m_ViewController As SellaVia.Common.IViewController
    ''' <summary>
    ''' Shared fields belong to each closed generic type, so every T gets its own singleton slot and
    ''' its own mutex.
    ''' </summary>
    Protected Shared locEnumFilter As EnumFilter(Of T)
    Protected Shared locMutex As New Threading.Mutex()

#End Region

#Region " Constructor "


    Protected Sub New()
        Me.m_ViewController = CType(ApplicationServices.GetInstance().GetService(GetType(SellaVia.Common.IViewController)), SellaVia.Common.IViewController)
        Me.m_List = New List(Of T)()
    End Sub

#End Region

#Region " Properties "

    ''' <summary>Get the DefaultValue</summary>
    Public ReadOnly Property DefaultValue() As T
        Get
            Return m_defaultValue
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>Get a sorted list</summary>
    Public MustOverride Function GetList() As List(Of T)

#End Region

End Class
