Imports SellaVia.Common
Imports SellaVia.DataBase
Imports ProFi.Contracts
Imports ProFi.Project
Imports System.ComponentModel
Imports System.Data.Odbc

Public Class VarNameService
    Implements IVarNameService
    Implements IView

    Private m_dbService As IDatabaseService = Nothing
    Private m_viewController As ProFi.Contracts.IViewController = Nothing
    Private m_designCodeService As ProFi.Contracts.IDesignCodeService = Nothing
    Private m_valueList As List(Of String) = Nothing
    Private m_varNameDictionary As Dictionary(Of String, IVarNameWrapper)

    Public ReadOnly Property Name As String Implements IVarNameService.Name
        <DebuggerStepThrough()>
        Get
            Return Me.GetType().FullName
        End Get
    End Property


    ''' <summary>
    ''' property gives access to <see cref="IViewController"/>
    ''' </summary>
    Private Property ViewController As ProFi.Contracts.IViewController
        <DebuggerStepThrough()>
        Get
            Return m_viewController
        End Get
        Set(value As ProFi.Contracts.IViewController)
            ' Detaching from the old controller before attaching to the new one keeps at most one
            ' registration. Assigning Nothing, as Dispose does, only detaches.
            If ViewController IsNot Nothing Then
                CType(ViewController, IController).Detach(Me)
            End If

            m_viewController = value

            If ViewController IsNot Nothing Then
                CType(ViewController, IController).Attach(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' property gives access to <see cref="ProFi.Contracts.IDesignCodeService"/>
    ''' </summary>
    Private Property DesignCodeService As ProFi.Contracts.IDesignCodeService
        <DebuggerStepThrough()>
        Get
            Return m_designCodeService
        End Get
        Set(value As ProFi.Contracts.IDesignCodeService)
            m_designCodeService = value
        End Set
    End Property

    ''' <summary>
    ''' property gives access to underlying data base service
    ''' </summary>
    Private Property DataBaseService As IDatabaseService
        <DebuggerStepThrough()>
        Get
            Return m_dbService
        End Get
        Set(value As IDatabaseService)
            m_dbService = value
        End Set
    End Property

    ''' <summary>
    ''' get the <see cref="IVarNameWrapper"/> for the related propertyName
    ''' </summary>
    Public ReadOnly Property Items(propertyName As String) As IVarNameWrapper Implements IVarNameService.Items
        Get
            ' A non-empty unknown name yields Nothing. Nothing yields EMPTY, and so does an empty
            ' name when it is not itself a stored key.
            If propertyName IsNot Nothing AndAlso m_varNameDictionary.ContainsKey(propertyName) Then
                Return m_varNameDictionary(propertyName)
            Else
                If String.IsNullOrEmpty(propertyName) Then
                    Return VarNameWrapper.EMPTY
                End If
            End If

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Definition of an event for the information changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="propertyName">the property name which reports the changed item.</param>
    Private Event VarNameChangedEvent(ByRef sender As Object, propertyName As String)

#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' So ermitteln Sie überflüssige Aufrufe

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                Me.ViewController = Nothing
                Me.DesignCodeService = Nothing
                Me.DataBaseService = Nothing
            End If

        End If
        ' The flag is set even on a finalizer-style call, so any later call does nothing.
        Me.disposedValue = True
    End Sub


    ' Dieser Code wird hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Sub OnApplicationServiceLoadFinished(sender As IApplicationService) Implements ProFi.Contracts.IService.OnApplicationServiceLoadFinished
        ' The services must be assigned before init runs, because loading uses the database and
        ' the controller's model.
        Me.ViewController = sender.GetService(Of ProFi.Contracts.IViewController)()
        Me.DataBaseService = sender.GetService(Of IDatabaseService)()
        Me.DesignCodeService = sender.GetService(Of ProFi.Contracts.IDesignCodeService)

        'init variable services
        Me.m_varNameDictionary = New Dictionary(Of String, IVarNameWrapper)
        ' Items, Attach-driven events and reloads all rely on these collections, so they are valid
        ' only after this method has run.
        Me.m_valueList = New List(Of String)

        Me.init()
    End Sub

    ''' <summary>
    ''' Passes event to <see cref="IView"/>.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ModelPropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements IView.ModelPropertyChanged
        Select Case e.PropertyName
            ' A new model, design code or unit case re-runs the fallback lookup for every known
            ' key, updating existing entries in place.
            Case "IModel", "Common.DesignCode", "Common.UnitCase"
                loadByFallBack()

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Registers a new client.
    ''' </summary>
    ''' <param name="client"></param>
    Public Sub Attach(client As IVarNameServiceListener) Implements IVarNameService.Attach
        If client IsNot Nothing Then
            ' Each call adds another handler, so a client attached twice is notified twice per
            ' change. Each Detach removes one handler.
            AddHandler VarNameChangedEvent, AddressOf client.OnVarNameChanged
        End If
    End Sub

    ''' <summary>
    ''' Unregisters an existing client.
    ''' </summary>
    ''' <param name="client"></param>
    Public Sub Detach(client As IVarNameServiceListener) Implements IVarNameService.Detach
        If client IsNot Nothing Then
            RemoveHandler VarNameChangedEvent, AddressOf client.OnVarNameChanged
        End If
    End Sub

    ''' <summary>
    ''' initialize data base services
    ''' </summary>
    Private Sub init()
        'generate list of available keys
        Dim table As DataTable = Me.loadVars()

        For Each r As DataRow In table.Rows
            ' The key list is filled once here. Later reloads query only these keys, so keys added
            ' to the database afterwards are not picked up.
            Me.m_valueList.Add(r("ID").ToString)
        Next

        loadByFallBack(True)
    End Sub

    ''' <summary>
    ''' load queries from data base.
    ''' </summary>
    ''' <param name="init"></param>
    Private Sub loadByFallBack(Optional ByRef init As Boolean = False)
        For Each key As String In Me.m_valueList
            ' This requires the controller's model to be an HDBPosition and a current design code
            ' to be set. Otherwise the cast or the member access throws before any key is loaded.
            Dim table As DataTable = Me.loadBy(key, Me.m_designCodeService.Code.ID, CType(ViewController.Model, HDBPosition).Common.UnitCase)

            ' Fallback order is design code plus unit case, then design code with case 0, then
            ' "ALL". A Nothing result stops the chain, and setEntry ignores it.
            If table IsNot Nothing AndAlso table.Rows.Count <= 0 Then
                table = Me.loadBy(key, Me.m_designCodeService.Code.ID)

                If table IsNot Nothing AndAlso table.Rows.Count <= 0 Then
                    table = Me.loadBy(key)
                End If
            End If

            Me.setEntry(table, init)
        Next
    End Sub

    ''' <summary>
    '''     internal sql exec
    ''' </summary>
    ''' <returns>
    '''     <see cref="DataTable" />
    ''' </returns>
    Private Function loadVars() As DataTable
        Dim Query As New OdbcCommand("QueryVarEnums") With {.CommandType = CommandType.StoredProcedure}

        Return m_dbService.readDataTable(Query, "TAB_VALUEVARENUM")
    End Function

    ''' <summary>
    '''     internal sql exec
    ''' </summary>
    ''' <returns>
    '''     <see cref="DataTable" />
    ''' </returns>
    Private Function loadBy(propertyName As String, designCodeID As String) As DataTable
        Dim Query As OdbcCommand = Me.createVarNameQuery(propertyName, designCodeID)

        Return m_dbService.readDataTable(Query, "TAB_VARNAMES")
    End Function

    ''' <summary>
    '''     internal sql exec
    ''' </summary>
    ''' <returns>
    '''     <see cref="DataTable" />
    ''' </returns>
    Private Function loadBy(propertyName As String, designCodeID As String, unitCase As Integer) As DataTable
        Dim Query As OdbcCommand = Me.createVarNameQuery(propertyName, designCodeID, unitCase)

        Return m_dbService.readDataTable(Query, "TAB_VARNAMES")
    End Function

    ''' <summary>
    '''     internal sql exec
    ''' </summary>
    ''' <returns>
    '''     <see cref="DataTable" />
    ''' </returns>
    Private Function loadBy(propertyName As String) As DataTable
        ' "ALL" selects the general entries used when nothing matches the current design code.
        Dim Query As OdbcCommand = Me.createVarNameQuery(propertyName, "ALL")

        Return m_dbService.readDataTable(Query, "TAB_VARNAMES")
    End Function

    ''' <summary>
    '''     creates the initialized query
    ''' </summary>
    ''' <param name="propertyName"></param>
    ''' <param name="designCodeID"></param>
    ''' <returns>
    '''     <see cref="OdbcCommand" />
    ''' </returns>
    Protected Function createVarNameQuery(propertyName As String, designCodeID As String) As OdbcCommand
        ' Case 0 selects entries that depend on the design code alone.
        Return Me.createVarNameQuery(propertyName, designCodeID, 0)
    End Function

    ''' <summary>
    '''     creates the initialized query
    ''' </summary>
    ''' <param name="propertyName"></param>
    ''' <param name="designCodeID"></param>
    ''' <param name="unitCase"></param>
    ''' <returns>
    '''     <see cref="OdbcCommand" />
    ''' </returns>
    Protected Function createVarNameQuery(propertyName As String, designCodeID As String, unitCase As Integer) As OdbcCommand
        Dim Query = New OdbcCommand("QueryVarNameByNameAndCase") With {.CommandType = CommandType.StoredProcedure}

        ' OLE DB binds parameters by position, not by name, so these three must be added in the
        ' order the stored procedure declares them.
        Dim ParamPropertyName = New OdbcParameter("@PropertyName", OdbcType.VarChar) With {.Value = propertyName}
        Query.Parameters.Add(ParamPropertyName)

        Dim ParamDesignCode = New OdbcParameter("@DesignCode", OdbcType.VarChar) With {.Value = designCodeID}
        Query.Parameters.Add(ParamDesignCode)

        Dim ParamCase = New OdbcParameter("@Case", OdbcType.Int) With {.Value = unitCase}
        Query.Parameters.Add(ParamCase)

        Return Query
    End Function

    ''' <summary>
    ''' gets the entry from the first row in table
    ''' </summary>
    ''' <param name="table"></param>
    Private Sub setEntry(ByRef table As DataTable, ByRef init As Boolean)
        ' A Nothing or empty table leaves the dictionary unchanged. A key with no row at any
        ' fallback level therefore stays absent, and Items returns Nothing for it.
        If table IsNot Nothing AndAlso table.Rows.Count > 0 Then
            ' Only the first row counts when the procedure returns several.
            Dim row As DataRow = table.Rows(0)
            Dim VarProperty = row("VarProperty").ToString
            Dim VarName = row("VarName").ToString
            Dim VarIndex = row("VarIndex").ToString
            Dim VarNameResult As VarNameWrapper = Nothing

            ' On the initial load every found key takes this path, so it always gets a new wrapper
            ' and one change event.
            If m_varNameDictionary.ContainsKey(VarProperty) = False OrElse init = True Then
                VarNameResult = New VarNameWrapper(VarProperty, VarName, VarIndex)
                m_varNameDictionary.Add(VarProperty, VarNameResult)

                firePropertyChangedEvent(VarProperty)

                Return
            End If

            ' The existing wrapper is updated through setValues rather than replaced, so the
            ' dictionary keeps the same instance for this key.
            VarNameResult = CType(m_varNameDictionary(VarProperty), VarNameWrapper)

            ' Both values are compared as strings, and listeners are notified only when one of
            ' them actually differs.
            If VarNameResult.Name <> VarName OrElse VarNameResult.Index <> VarIndex Then
                VarNameResult.setValues(VarName, VarIndex)

                firePropertyChangedEvent(VarProperty)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fires the event
    ''' </summary>
    ''' <param name="propertyName">
    ''' the change event by the given property name
    ''' </param>
    Private Sub firePropertyChangedEvent(propertyName As String)
        RaiseEvent VarNameChangedEvent(Me, propertyName)
    End Sub
End Class
