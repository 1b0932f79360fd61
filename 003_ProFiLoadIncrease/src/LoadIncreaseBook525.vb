Imports System.ComponentModel
Imports ProFi.Contracts

''' <summary>
''' Base of the providers that follow Book 525: e and lc come from Cal_Value without the 0.9
''' reduction of lc for the HDB codes, and Calculation turns them into β.
''' </summary>
Public MustInherit Class LoadIncreaseBook525
    Inherits LoadIncreaseVockeBook525Base
    Implements ILoadIncreaseBook525

    Protected Overrides Sub ModelPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "IModel"
                position = viewController.Model
                Cal_Value()
            Case "Column.a", "Column.b", "Common.DesignCode", "Common.UnitCase", "StaticLoad.My", "StaticLoad.Mx", "StaticLoad.eOutOfCenter", "StaticLoad.IsMoment", "StaticLoad.VEd"
                Cal_Value()
        End Select
    End Sub

End Class
