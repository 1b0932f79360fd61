Imports ProFi.Contracts

''' <summary>
''' Holds one instance of each provider class of this assembly, created on first request, so the
''' same case always gets the same provider.
''' </summary>
Public Class LoadIncreaseProviderPool

    Private Shared ReadOnly m_providers As New Dictionary(Of Type, ILoadIncreaseProvider)

    ''' <summary>
    ''' Returns the provider registered for the unit case, design code and inner perimeter option,
    ''' or Nothing if none is.
    ''' </summary>
    Public Shared Function GetLoadIncreaseProvider(unitCase As String, designCode As String, innerOption As String) As ILoadIncreaseProvider
        For Each t As Type In GetType(LoadIncreaseProviderPool).Assembly.GetTypes()
            Dim attribute = CType(System.Attribute.GetCustomAttribute(t, GetType(LoadIncreaseProviderAttribute), False), LoadIncreaseProviderAttribute)
            If attribute IsNot Nothing AndAlso attribute.Matches(unitCase, designCode, innerOption) Then
                SyncLock m_providers
                    If Not m_providers.ContainsKey(t) Then
                        m_providers.Add(t, CType(Activator.CreateInstance(t), ILoadIncreaseProvider))
                    End If
                    Return m_providers(t)
                End SyncLock
            End If
        Next
        Return Nothing
    End Function

End Class
