Imports ProFi.Contracts
Imports ProFi.Project
Imports ProFi.Project.Columns

''' <summary>
''' Class for handled load increase with fix end moments (SIA 262)
''' </summary>
''' <remarks></remarks>
<LoadIncreaseProvider("ALL", "SIA 262, SIA 262 03", "LoadIncreaseWithFixEndMoments")>
Public Class LoadIncreaseWithFixEndMomentsSIA262
    Inherits LoadIncreaseBook525

    ''' <summary>
    ''' Formula (18): beta_i = 1/(1+e/lc), capped at 0.9. Example: e = lc gives 0.5, and e = 0
    ''' gives 1, which is capped to 0.9.
    ''' </summary>
    Protected Overrides Sub Calculation()

        ' Formel (18)
        Dim beta_i As Double = 1 / (1 + m_E / m_lc)
        If beta_i > 0.9 Then beta_i = 0.9

        ' ### set LoadIncreasePercent --> e muss immer gleich 0 sein
        Me.Beta = beta_i
        ' The same value is also written to the static load's LoadIncreasePercent.
        Me.position.Loads.StaticLoad.LoadIncreasePercent = beta_i

    End Sub

#Region "Frame Work Eigenschaften"

    ''' <summary>
    ''' Raises "LoadIncrease" only when the value moves by more than eps.
    ''' </summary>
    Protected Overrides WriteOnly Property Beta As Double
        Set(value As Double)
            If Math.Abs(m_LoadIncrease - value) > eps Then
                m_LoadIncrease = value
                MyBase.OnPropertyChanged("LoadIncrease")
            End If
        End Set
    End Property


#End Region

End Class
