' Preserves calculation and material option values across design code and unit case changes.
' Attached as a view, it snapshots each option's XML, keyed by runtime type, on the Before
' notifications. After the change it reapplies the stored XML to options of the same type. A new
' model clears the snapshots. Options sharing a runtime type share one snapshot, so the last one
' written wins.
Option Explicit On
Option Strict On

Imports SellaVia.Common
Imports SellaVia.Data
Imports SellaVia.Measurement
Imports ProFi.Contracts
Imports System.ComponentModel
Imports SellaVia.XML
Imports SellaVia.Services
Imports System.Xml

Public Class MapService : Implements IMapService, IView

#Region " Constructor "
    
    Public Sub New()
        dictionary = New Dictionary(Of Type, String)
    End Sub

#End Region

#Region " Properties "
    
    Public ReadOnly Property Name As String Implements SellaVia.Common.IService.Name
        Get
            Return Me.GetType().FullName
        End Get
    End Property

    Protected Property ViewController As Contracts.IViewController
        Get
            Return m_viewController
        End Get
        Set(value As Contracts.IViewController)
            ' Detaches from the old controller and attaches to the new one; assigning the current
            ' controller again detaches and re-attaches it.
            If Me.ViewController IsNot Nothing Then
                Call Me.ViewController.Detach(Me)
            End If
            m_viewController = value
            If Me.ViewController IsNot Nothing Then
                Call Me.ViewController.Attach(Me)
            End If
        End Set
    End Property
    Private dictionary As Dictionary(Of Type, String)
    Private m_viewController As Contracts.IViewController
#End Region

#Region " Services Subs "

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other As Contracts.IService = TryCast(obj, Contracts.IService)
        Return other IsNot Nothing AndAlso String.Equals(Me.Name, other.Name)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.Name.GetHashCode()
    End Function

#End Region

#Region " Service Methods "


#End Region

#Region " Model / Service Calls "

    Public Sub ModelPropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements IView.ModelPropertyChanged

        Select Case e.PropertyName
            Case "IModel"
                ' Dictionary leeren ==> Property ist neu und wird neu berechnet. 

                dictionary.Clear()

            ' These four names fall through to the snapshot and restore pass below; every other
            ' property change returns early.
            Case "Common.BeforeDesignCodeChanging", "Common.BeforeUnitCaseChanging", "Common.UnitCase", "Common.DesignCode"

            Case Else
                Exit Sub
        End Select

        ' Requires the model to be an HDBPosition, or CType throws. Material options are handled
        ' only when Loads is set, since their block sits inside that check.
        With CType(Me.ViewController.Model, HDBPosition)
            If .Loads IsNot Nothing Then

                Dim CalcOptions = .Loads.StaticLoad.CalcOptions
                If CalcOptions IsNot Nothing Then
                    For Each m As ICalcOption In CalcOptions.CalcOptions
                        Dim xmlString = m.GetXMLValues
                        Dim typ = m.GetType

                        ' On restore, fillDictionaryByObject replaces xmlString through ByRef with
                        ' the stored snapshot, so SetXMLValues receives the saved values rather
                        ' than the current ones.
                        If fillDictionaryByObject(typ, xmlString, e) Then
                            m.SetXMLValues(getXMLNodeByString(xmlString))
                        End If

                    Next

                End If

                Dim MaterialOptions = .Geometry.Slab.MaterialOptions
                If MaterialOptions IsNot Nothing Then
                    For Each m As IDataXMLValues In MaterialOptions.MaterialOptions
                        Dim xmlString = m.GetXMLValues
                        Dim typ = m.GetType

                        If fillDictionaryByObject(typ, xmlString, e) Then
                            m.SetXMLValues(getXMLNodeByString(xmlString))
                        End If

                    Next

                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' Returns False after storing a snapshot, so nothing is reapplied at that point. For the
    ''' after-change names it returns whether a snapshot exists; through TryGetValue on the ByRef
    ''' val, it also overwrites the caller's string with that snapshot, or with Nothing when none
    ''' exists. Empty XML, a Nothing type or any other name also yield False.
    ''' </summary>
    Private Function fillDictionaryByObject(ByRef typ As Type, ByRef val As String, ByRef e As PropertyChangedEventArgs) As Boolean

        If typ IsNot Nothing And Not String.IsNullOrEmpty(val) Then

            Select Case e.PropertyName
                Case "Common.BeforeDesignCodeChanging", "Common.BeforeUnitCaseChanging"
                    ' Remove then Add replaces an older snapshot for the type; Remove on an absent
                    ' key does nothing.
                    dictionary.Remove(typ)
                    dictionary.Add(typ, val)
                    Return False
                Case "Common.UnitCase", "Common.DesignCode"
                    Return dictionary.TryGetValue(typ, val)
            End Select


        Else

            Return False

        End If


    End Function

    Private Function getXMLNodeByString(ByRef value As String) As XmlNode
        Dim doc As New XmlDocument
        ' The Node root lets the fragment parse as a document and gives SetXMLValues a parent from
        ' which to select its child, such as Parameter.
        doc.LoadXml("<Node>" & value & "</Node>")
        Return doc.ChildNodes(0)
    End Function

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            ' Clearing the controller runs the setter, which detaches this view.
            If disposing Then
                Me.ViewController = Nothing
            End If

        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IMapService.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub IApplicationService_OnApplicationServiceLoadFinished(sender As Contracts.IApplicationService) Implements Contracts.IService.OnApplicationServiceLoadFinished
        Me.ViewController = sender.GetService(Of Contracts.IViewController)()
    End Sub

#End Region

End Class
