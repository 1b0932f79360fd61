' Provides one shared, lazily created list of CuttingType values for selection, with
' I_MeterElements as the default. The constructor fills the base class list, and GetInstance hands
' every caller the same instance and the same list object.
Option Explicit On
Option Strict On

#Region " Imports "

Imports SellaVia.Common
#End Region

''' <summary> Sort CuttingType </summary>
Public Class CuttingTypeFilter
    Inherits EnumFilter(Of CuttingType)

#Region " Constructor "

    Protected Sub New()
        For Each t As Integer In [Enum].GetValues(GetType(CuttingType))
            m_List.Add(CType(t, CuttingType))
        Next

        ' Enum.GetValues orders by underlying value, so this drops the member with the largest
        ' value from the offered list.
        m_List.RemoveAt(m_List.Count - 1)
        m_defaultValue = CuttingType.I_MeterElements
    End Sub

#End Region

#Region " Methods "

    ''' <summary>Get the single Instance the CuttingTypeFilter</summary>
    Public Shared Function GetInstance() As CuttingTypeFilter
        ' The mutex makes the null check and the creation one step, so concurrent first calls
        ' still build only one instance.
        locMutex.WaitOne()
        Try
            If locEnumFilter Is Nothing Then locEnumFilter = New CuttingTypeFilter()
        Finally
            locMutex.ReleaseMutex()
        End Try
        Return CType(locEnumFilter, CuttingTypeFilter)
    End Function

    ''' <summary>Get a sorted list</summary>
    Public Overrides Function GetList() As List(Of CuttingType)
        Return m_List
    End Function

    Public Overrides Function ToString() As String
        Return MyBase.ToString()
    End Function

#End Region

End Class
