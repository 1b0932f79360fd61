Imports SellaVia.Common
Imports ProFi.Contracts
Imports FentaVan.DataModel
Imports System.Configuration
Imports System.ComponentModel.Design

Public Class ApplicationServices
    Implements System.ComponentModel.Design.IServiceContainer, ProFi.Contracts.IApplicationService, SellaVia.Common.IApplicationServices

    Private Event m_loadFinishedEvent As Action(Of ProFi.Contracts.IApplicationService)

#Region "Fields"

    Private Shared m_singleton As ApplicationServices = Nothing
    Private Shared m_lock As Object = New Object()
    Private Shared m_mutex As New Threading.Mutex
    Private mServices As Hashtable = Nothing
    Private _ServiceContainer As New ComponentModel.Design.ServiceContainer
    Private _interfaceClassMap As IDictionary(Of System.Type, System.Type) = New Dictionary(Of System.Type, System.Type)
    Private Event _loadFinishedEvent As EventHandler
    Private Shared m_maxRuntimeLevel As Integer = 1
    Private m_currentRuntime As Integer
    Private m_serviceContainer As List(Of ProFi.Contracts.IService) = Nothing
#End Region

    Private Sub New(ByVal runtimeLevel As Integer)
        m_serviceContainer = New List(Of ProFi.Contracts.IService)
        CurrentRuntime = runtimeLevel
        ' Fixed at construction, so a later change of StartProgramMode does not affect this
        ' instance.
        isBatchModus = HdbData.StartProgramMode = EnumDictionary.ProgramMode.Batch
    End Sub



#Region "Interface"
    Public Shared ReadOnly Property Instance() As ProFi.Contracts.IApplicationService
        Get
            Return GetInstance()
        End Get
    End Property

    Public Shared Function GetInstance() As ProFi.Project.ApplicationServices

        m_mutex.WaitOne()

        Try
            If (m_singleton Is Nothing) Then

                ' Both the process-local mutex and SyncLock are reentrant, and m_singleton is
                ' assigned before LoadAssemblyServices runs. A service that asks for Instance
                ' during loading on the same thread therefore gets the half-loaded registry. Other
                ' threads wait on the mutex until loading has finished.
                SyncLock (m_lock)

                    If (m_singleton Is Nothing) Then

                        m_singleton = New ProFi.Project.ApplicationServices(0)
                        m_singleton.LoadAssemblyServices()
                    End If

                End SyncLock
            End If
        Finally
            m_mutex.ReleaseMutex()
        End Try

        Return m_singleton

    End Function

    <System.Diagnostics.DebuggerStepThrough>
    Public Shared Function getSingletonService(Of T As {Class, ProFi.Contracts.IService})() As T
        Return Instance.GetService(Of T)
    End Function

    <System.Diagnostics.DebuggerStepThrough>
    Public Shared Function getSingletonService(Of T As {Class, ProFi.Contracts.IService, R}, R As {Class})() As R
        Return Instance.GetService(Of T, R)
    End Function


    Public Shared Sub Destroy(ByVal obj As ProFi.Contracts.IApplicationService)
        ' Clearing obj only clears the parameter. When obj is the shared registry, m_singleton
        ' is released too, so Instance builds a new registry.
        If obj Is Nothing = False Then
            obj.Dispose()
            If obj Is m_singleton Then m_singleton = Nothing
            obj = Nothing
        End If
    End Sub

    Public Shared Sub Destroy()
        Destroy(Instance)
    End Sub

    Public ReadOnly Property Name As String Implements ProFi.Contracts.IService.Name
        Get
            Return Me.GetType.FullName
        End Get
    End Property

    Public Property CurrentRuntime As Integer Implements IApplicationService.CurrentRuntime
        Get
            Return m_currentRuntime
        End Get
        Private Set(value As Integer)
            m_currentRuntime = value
        End Set
    End Property

#Region "IDisposable Support"
    Private disposedValue As Boolean = False ' Dient zur Erkennung redundanter Aufrufe.

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Disposes services in list order, then empties the list. Services in
                ' _ServiceContainer are not disposed here.
                For Each service As ProFi.Contracts.IService In m_serviceContainer
                    If TypeOf service Is IDisposable Then
                        DirectCast(service, IDisposable).Dispose()
                    End If
                Next service
                m_serviceContainer.Clear()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) weiter oben ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region


#Region "Runtime Service"
    '''<summary>
    ''' Sollte NICHT überrschieben werden 
    ''' </summary>
    Public Overloads Sub OnApplicationServiceLoadFinished(sender As ProFi.Contracts.IApplicationService) Implements ProFi.Contracts.IService.OnApplicationServiceLoadFinished

    End Sub

    ''' <summary>
    ''' Liefert einen Service vom Type T.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough>
    Public Overloads Function GetService(Of T As {Class, ProFi.Contracts.IService})() As T Implements ProFi.Contracts.IApplicationService.GetService

        ' Returns the first match in list order: configured services first, then those found by
        ' the assembly scan.
        For Each srv As ProFi.Contracts.IService In m_serviceContainer
            If TypeOf (srv) Is T Then
                Return TryCast(srv, T)
            End If
        Next srv
        Return Nothing

    End Function

    ''' <summary>
    ''' Sucht nach einem Service der aüber type T verfügt und interface R implementiert. 
    ''' Überladung von GetService(Of T)
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough>
    Public Overloads Function GetService(Of T As {Class, ProFi.Contracts.IService, R}, R As {Class})() As R Implements ProFi.Contracts.IApplicationService.GetService
        ' T is constrained to R, so a found service always casts. The result is Nothing only when
        ' no T is registered.
        Return TryCast(GetService(Of T)(), R)
    End Function


    ''' <summary>
    ''' Erzeugt eine neue Laufzeitumgebung. 
    ''' </summary>
    Public Function CreateNewRuntime() As ProFi.Contracts.IApplicationService Implements ProFi.Contracts.IApplicationService.CreateNewRuntime

        Dim rtLvl = CurrentRuntime + 1

        ' The singleton runs at level 0 and the maximum is 1, so only level 0 can create a
        ' runtime. Each call builds and loads a fresh, uncached registry.
        If rtLvl > m_maxRuntimeLevel Then
            Throw New InvalidOperationException("Maximum Runtime exceeded.")
        End If
        Dim newRT As New ProFi.Project.ApplicationServices(rtLvl)
        newRT.LoadAssemblyServices()

        Return newRT

    End Function
#End Region


#Region "Service Handling"

    Public Overloads Sub AddService(ByVal service As SellaVia.Common.IService) Implements SellaVia.Common.IApplicationServices.AddService
        ' ProFi services go into the searchable list. Other services are stored in
        ' _ServiceContainer under their concrete type. A Nothing argument throws at GetType.
        If TypeOf (service) Is ProFi.Contracts.IService Then
            m_serviceContainer.Add(DirectCast(service, ProFi.Contracts.IService))
        Else
            AddService(service.GetType(), service)
        End If
    End Sub

    Public Sub AddService_ApplicationServices(ByVal serviceType As System.Type) Implements SellaVia.Common.IApplicationServices.AddService

        If Me.GetService(serviceType) Is Nothing AndAlso _ServiceContainer.GetService(serviceType) Is Nothing Then
            ' Needs a parameterless constructor and an SellaVia.Common.IService result, else this
            ' throws.
            Dim newService As SellaVia.Common.IService = CType(Activator.CreateInstance(serviceType), SellaVia.Common.IService)
            AddService(serviceType, newService)
        End If

    End Sub

    Public Function GetService_ApplicationServices(ByVal serviceType As System.Type) As SellaVia.Common.IService Implements SellaVia.Common.IApplicationServices.GetService
        Return CType(Me.GetService(serviceType), SellaVia.Common.IService)
    End Function

    Public Sub RemoveService_ApplicationServices(ByVal serviceType As System.Type) Implements SellaVia.Common.IApplicationServices.RemoveService
        If Me.GetService(serviceType) IsNot Nothing Then
            Me.RemoveService(serviceType)
        End If
    End Sub

    Public Overloads Sub AddService(serviceType As Type, serviceInstance As Object) Implements IServiceContainer.AddService
        _ServiceContainer.AddService(serviceType, serviceInstance)
    End Sub

    Public Overloads Sub AddService(serviceType As Type, serviceInstance As Object, promote As Boolean) Implements IServiceContainer.AddService

        _ServiceContainer.AddService(serviceType, serviceInstance, promote)

    End Sub

    Public Overloads Sub AddService(serviceType As Type, callback As ComponentModel.Design.ServiceCreatorCallback) Implements IServiceContainer.AddService
        _ServiceContainer.AddService(serviceType, callback)
    End Sub

    Public Overloads Sub AddService(serviceType As Type, callback As ComponentModel.Design.ServiceCreatorCallback, promote As Boolean) Implements IServiceContainer.AddService
        _ServiceContainer.AddService(serviceType, callback, promote)
    End Sub

    Public Overloads Sub RemoveService(serviceType As Type) Implements IServiceContainer.RemoveService
        _ServiceContainer.RemoveService(serviceType)
    End Sub

    Public Overloads Sub RemoveService(serviceType As Type, promote As Boolean) Implements IServiceContainer.RemoveService
        _ServiceContainer.RemoveService(serviceType, promote)
    End Sub

    Public Overloads Function GetService(serviceType As Type) As Object Implements System.IServiceProvider.GetService

        For Each srv As ProFi.Contracts.IService In m_serviceContainer
            ' Matches the exact type or an implemented interface by full name, ignoring case. Only
            ' m_serviceContainer is searched, not _ServiceContainer.
            If srv.GetType.Equals(serviceType) OrElse srv.GetType.GetInterface(serviceType.FullName, True) IsNot Nothing Then
                Return srv
            End If
        Next
        Return Nothing

    End Function

    Private Sub RegisterService(ByVal classType As Type, ByVal interfaceType As Type, ByVal serviceContainer As IServiceContainer, ByVal parentServiceProvider As IServiceProvider, ByVal serviceAttr As ProFi.Contracts.ServiceAttribute)

        serviceContainer.AddService(interfaceType, Activator.CreateInstance(classType), serviceAttr.Promote)

    End Sub

#End Region


#Region "Load Services"

    ''' <summary>
    ''' Lädt alle angeforderten Assembly und deren Services.
    ''' </summary>
    Private Sub LoadAssemblyServices()

        ' A reference or scanned type that fails is written to the console and skipped, and
        ' loading goes on. Any other exception is only written to the console; loading stops
        ' there, and the registry keeps whatever was added up to that point.
        Try
            Dim serviceList As IList(Of ServiceReference) = getServiceReferenceList()

            ' If ServiceConfigFactory also yields Nothing, the assembly scan and the load-finished
            ' event never happen.
            If serviceList Is Nothing Then
                Return
            End If

            For Each reference As ServiceReference In serviceList
                Try
                    LoadService(reference)
                Catch ex As System.Exception
                    Console.WriteLine(ex.Message & " by Type " & reference?.ImplementationTypename)
                End Try
            Next

            Load(GetType(ApplicationServices).Assembly)

            ' Raised only after the configured services and the assembly scan are both in the
            ' list, so every handler sees the complete registry. The handlers are then detached,
            ' so this fires once per load, and services added later are never notified.
            RaiseEvent m_loadFinishedEvent(Me)

            For Each service As ProFi.Contracts.IService In m_serviceContainer
                RemoveHandler m_loadFinishedEvent, AddressOf service.OnApplicationServiceLoadFinished
            Next service

        Catch ex As System.Exception
            Console.WriteLine(ex.Message)
        End Try

    End Sub

    Private isBatchModus As Boolean = False

    Private Sub LoadService(ByVal reference As ServiceReference)
        If reference Is Nothing Then
            Throw New ArgumentNullException("Service reference is null.")
        End If

        ' In batch mode only references flagged Batch are loaded; otherwise all are. A reference
        ' also loads only while the runtime level does not exceed its MaximalRuntimeLevel. For
        ' example, runtime 1 skips references with level 0.
        If isBatchModus = False OrElse reference.Batch = True Then
            If Me.CurrentRuntime <= reference.MaximalRuntimeLevel Then
                ' Assembly.Load throws if the assembly is missing. GetType returns Nothing for an
                ' unknown type name, and LoadService(Type) then throws before its own Try. Either
                ' way the loop in LoadAssemblyServices skips this reference and loads the next.
                Dim service As ProFi.Contracts.IService = LoadService(System.Reflection.Assembly.Load(reference.AssemblyName).GetType(reference.ImplementationTypename))

                If service IsNot Nothing Then
                    AddHandler m_loadFinishedEvent, AddressOf service.OnApplicationServiceLoadFinished
                    m_serviceContainer.Add(service)
                End If
            End If
        End If

    End Sub


    Private Function LoadService(ByVal type As Type) As ProFi.Contracts.IService
        If type Is Nothing Then
            Throw New ArgumentNullException("Type is null.")
        End If

        Dim serviceName As String = type.FullName

        Try
            serviceName = type.FullName

            ' The loaded type must be an SellaVia.Common.IServiceFactory with a parameterless
            ' constructor. If it is not, the call throws and Nothing is returned. A created
            ' service that is not a ProFi IService also gives Nothing and is skipped.
            Return TryCast(TryCast(Activator.CreateInstance(type), SellaVia.Common.IServiceFactory).CreateService(), ProFi.Contracts.IService)

        Catch ex As Exception
            Console.WriteLine(ex.Message & " by Type " & serviceName)
            Return Nothing
        End Try
    End Function

    Private Function getServiceReferenceList() As IList(Of ServiceReference)
        Dim services As IList(Of ServiceReference) = Nothing

        If HdbData.StartProgramMode = EnumDictionary.ProgramMode.Batch Then
            ' Batch mode reads the MbBatchServices section, otherwise Services. A missing section,
            ' or one that is not an IList(Of ServiceReference), falls back to
            ' ServiceConfigFactory.
            services = TryCast(System.Configuration.ConfigurationManager.GetSection("MbBatchServices"), IList(Of ServiceReference))
        Else
            services = TryCast(System.Configuration.ConfigurationManager.GetSection("Services"), IList(Of ServiceReference))
        End If

        If services Is Nothing Then

            services = ServiceConfigFactory.Create()

        End If

        Return services
    End Function


    ''' <summary>
    ''' Lädt alle Typen als Service, deren Type von ProFi.Contracts.IService abgeleitet sind. 
    ''' </summary>
    Private Sub Load(ByVal assembly As System.Reflection.Assembly)

        Dim types() As System.Type = assembly.GetTypes

        For Each type As Type In types
            ' Every type here implementing IService except this class is created with its
            ' parameterless constructor. A type that cannot be created is written to the console
            ' and skipped.
            If Not type Is Me.GetType AndAlso type.GetInterface(GetType(ProFi.Contracts.IService).FullName) IsNot Nothing Then
                Dim pfs As ProFi.Contracts.IService = Nothing
                Try
                    pfs = TryCast(Activator.CreateInstance(type), ProFi.Contracts.IService)
                Catch ex As Exception
                    Console.WriteLine(ex.Message & " by Type " & type.FullName)
                End Try
                If pfs IsNot Nothing Then

                    If m_serviceContainer.Exists(Function(s) s.GetType() Is type) = False Then
                        AddHandler m_loadFinishedEvent, AddressOf pfs.OnApplicationServiceLoadFinished

                        m_serviceContainer.Add(pfs)
                    End If

                End If
            End If
        Next

    End Sub

#End Region


End Class
