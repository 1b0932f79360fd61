Imports System.Globalization

''' <summary>
''' The licence of this program version: it runs until the date in setting Programm/Expiration, which the
''' main window moves to 30 days ahead whenever the update check finds the version current. A version that
''' has no such date (no check ever reached the server) counts as expired.
''' </summary>
Public Class LicenseService : Implements ILicenseService

    Public ReadOnly Property Name As String Implements SellaVia.Common.IService.Name
        Get
            Return "LicenseService"
        End Get
    End Property

    ''' <summary>
    ''' Days from today to the expiration date (written with the current culture's short date); negative
    ''' once it has passed, and -1 without a readable date.
    ''' </summary>
    Public ReadOnly Property RemainingTime As Integer Implements ILicenseService.RemainingTime
        Get
            Dim text As String = SellaVia.Setting.GetValue("Programm", "Expiration", String.Empty)
            Dim expiration As DateTime
            If Not DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, expiration) Then
                Return -1
            End If
            Return (expiration.Date - DateTime.Today).Days
        End Get
    End Property

    Public Sub OnApplicationServiceLoadFinished(sender As IApplicationService) Implements ProFi.Contracts.IService.OnApplicationServiceLoadFinished
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
