' Offers all FireProtectionType values through a shared, lazily created singleton and picks the
' default from the current model. GetList recomputes the default on each call. DefaultValue
' therefore reflects the design code as of the last GetList call, and holds the enum's zero value
' before the first call.
Option Explicit On
Option Strict On

#Region " Imports "

Imports SellaVia.Common
#End Region

''' <summary> Sort FireProtection </summary>
''' <remarks> </remarks>
Public Class FireProtectionFilter
    Inherits EnumFilter(Of FireProtectionType)

#Region " Constructor "

    Protected Sub New()
        For Each t As Integer In [Enum].GetValues(GetType(FireProtectionType))
            m_List.Add(CType(t, FireProtectionType))
        Next
    End Sub

#End Region

#Region " Methods "
    ''' <summary>Get the single Instance the FireProtectionFilter</summary>
    Public Shared Function GetInstance() As FireProtectionFilter

        locMutex.WaitOne()
        Try

            If locEnumFilter Is Nothing Then locEnumFilter = New FireProtectionFilter()
        Finally
            locMutex.ReleaseMutex()
        End Try
        Return CType(locEnumFilter, FireProtectionFilter)
    End Function

    ''' <summary>Get a sorted list and filter the Item for the given Model</summary>
    Public Overrides Function GetList() As List(Of FireProtectionType)

        With CType(Me.m_ViewController, SellaVia.Common.IViewController)
            ' Requires the controller's model to be an HDBPosition; otherwise TryCast yields
            ' Nothing and reading Common throws. The design code must equal "SWE" exactly to get
            ' F90.
            If TryCast(.Model, HDBPosition).Common.DesignCode = "SWE" Then
                m_defaultValue = FireProtectionType.F90
            Else
                m_defaultValue = FireProtectionType.None
            End If
        End With

        Return m_List
    End Function

    Public Overrides Function ToString() As String
        Return MyBase.ToString()
    End Function

#End Region

End Class
