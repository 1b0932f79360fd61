' Provides the printing service. Once the application service finishes loading, it creates a
' PrintingItem, keeps the service container and attaches itself to the view controller, whose
' model changes then set Position. Rendering, printing and page setup all go through that
' PrintingItem, and most calls pass it Position and ServiceContainer. The export methods take the
' page images returned by PrintEMF and write one numbered file per page. PrintImagesRefresh
' renders with separate preview options and raises a flag that makes Print and PreView wait until
' it has finished.
Imports SellaVia
Imports SellaVia.Data
Imports SellaVia.Common
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia.PageFrame
Imports SellaVia.Collections
Imports SellaVia.Physics
Imports System.Drawing.Printing
Imports SellaVia.Log

Public Class Printing
    Implements IPrintingService
    Implements IView
    Implements IDSIPrintingService

    Private _PrintSubject As EPrintSubject
    Private _PrintingSubject As IPrintingSubject = Nothing
    Private _PrintPreviewDialogBounds As Drawing.Rectangle? = Nothing
    Private _PrintPreviewWondowState As FormWindowState = FormWindowState.Maximized
    Private _PrintOrPreView As PrintOrPreView


    Private Enum PrintOrPreView
        PreView
        Print
    End Enum

    Public Sub PrintEmf(ByVal subject As EPrintSubject) Implements IPrintingService.PrintEmf

        ' The default export folder is "EMF" under the working directory, built with a literal
        ' backslash. For example, "C:\app" gives "C:\app\EMF". Files get the "PrintingResults"
        ' prefix.
        Dim Path As String = String.Format("{0}\{1}", Environment.CurrentDirectory, "EMF")
        PrintEmf(subject, Path, "PrintingResults")
    End Sub

    Public Sub PrintEmf(ByVal subject As EPrintSubject, ByVal path As String, ByVal prefix As String) Implements IPrintingService.PrintEmf

        ' Trimming comes before the trailing-separator check, so a path that ends in spaces still
        ' gets exactly one separator.
        path = path.Trim()

        Dim sp As New Stopwatch
        sp.Start()

        ' Renders the results subject with the current Position and ServiceContainer. Each image
        ' in the returned list becomes one file.
        Dim PrintImages As IList(Of Drawing.Image) = Me.PrintingItem.PrintEMF(EPrintSubject.Results, Position, ServiceContainer)
        Dim count = 0
        For Each img As Drawing.Image In PrintImages
            count += 1
            ' The folder is created inside the loop. If PrintEMF returns no pages, no folder and
            ' no file are made.
            If (Not System.IO.Directory.Exists(path)) Then
                System.IO.Directory.CreateDirectory(path)
            End If

            ' The path must be non-empty. The separator is added only once, even though this runs
            ' for every page.
            If path.Chars(path.Length - 1) <> IO.Path.DirectorySeparatorChar Then
                ' For example, "C:\app\EMF" becomes "C:\app\EMF\", and page 3 with prefix
                ' "PrintingResults" is written as "C:\app\EMF\PrintingResults3.emf".
                path = path & IO.Path.DirectorySeparatorChar
            End If

            ' File names count from 1 per call, so a later export with the same prefix overwrites
            ' earlier pages. The page is written at its physical size (gdi32's CopyEnhMetaFile is
            ' not there outside Windows).
            EnhancedMetafileFile.Write($"{path}{prefix}{count}.emf", img)

        Next

        sp.Stop()
    End Sub


    Public Sub PrintJpg(ByVal subject As EPrintSubject) Implements IPrintingService.PrintJpg
        Dim sp As New Stopwatch
        sp.Start()
        Dim PrintImages As IList(Of Drawing.Image) = Me.PrintingItem.PrintEMF(EPrintSubject.Results, Position, ServiceContainer)
        Dim count = 0
        For Each img As Drawing.Image In PrintImages
            count += 1
            ' The folder is always the fixed "EMF" folder under the working directory. It is
            ' checked again for each page, so it also exists if it is removed between pages.
            If Not (System.IO.Directory.Exists(String.Format("{0}\{1}", Environment.CurrentDirectory, "EMF"))) Then
                System.IO.Directory.CreateDirectory(String.Format("{0}\{1}", Environment.CurrentDirectory, "EMF"))
            End If

            ' Page 2 is saved as "PrintingResults2.jpg". A later export overwrites pages with the
            ' same numbers.
            img.Save(String.Format("{0}\{1}\{2}{3}{4}", Environment.CurrentDirectory, "EMF", "PrintingResults", count, ".jpg"))
        Next

        sp.Stop()
    End Sub

    Public Sub PrintGif(ByVal subject As EPrintSubject) Implements IPrintingService.PrintGif
        Dim sp As New Stopwatch
        sp.Start()
        Dim PrintImages As IList(Of Drawing.Image) = Me.PrintingItem.PrintEMF(EPrintSubject.Results, Position, ServiceContainer)
        Dim count = 0
        For Each img As Drawing.Image In PrintImages
            count += 1
            If Not (System.IO.Directory.Exists(String.Format("{0}\{1}", Environment.CurrentDirectory, "EMF"))) Then
                System.IO.Directory.CreateDirectory(String.Format("{0}\{1}", Environment.CurrentDirectory, "EMF"))
            End If

            ' Same naming as PrintJpg but with a ".Gif" extension. The JPG and GIF files of one
            ' page number can live side by side in the folder.
            img.Save(String.Format("{0}\{1}\{2}{3}{4}", Environment.CurrentDirectory, "EMF", "PrintingResults", count, ".Gif"))
        Next

        sp.Stop()
    End Sub

    Public Sub PrintImage(ByVal subject As EPrintSubject, ByVal path As String) Implements IPrintingService.PrintImage
        path = path.Trim()
        ' The full path is split into folder, prefix and extension. For example, "C:\out\page.png"
        ' gives "C:\out", "page" and ".png", and the files are named "page1.png", "page2.png" and
        ' so on.
        Dim directory As String = System.IO.Path.GetDirectoryName(path)
        Dim _Prefix As String = System.IO.Path.GetFileNameWithoutExtension(path)
        Dim ext = IO.Path.GetExtension(path)
        ' The comparison ignores case, so ".emf" and ".Emf" also send the export to PrintEmf,
        ' which writes real metafiles instead of using Image.Save.
        If ext.ToUpper() = ".EMF" Then
            PrintEmf(subject, directory, _Prefix)
            Return
        End If

        Dim sp As New Stopwatch
        sp.Start()

        Dim PrintImages As IList(Of Drawing.Image) = Me.PrintingItem.PrintEMF(EPrintSubject.Results, Position, ServiceContainer)
        Dim count = 0
        For Each img As Drawing.Image In PrintImages
            count += 1
            If (Not System.IO.Directory.Exists(directory)) Then
                System.IO.Directory.CreateDirectory(directory)
            End If

            If directory.Chars(directory.Length - 1) <> IO.Path.DirectorySeparatorChar Then
                directory = directory & IO.Path.DirectorySeparatorChar
            End If

            img.Save($"{directory}{_Prefix}{count}{ext}")
        Next

        sp.Stop()
    End Sub


#Region "Public Properties"

    ''' <summary>
    ''' Gets the name of the view
    ''' </summary>
    ''' <value>The name.</value>
    ''' <returns>System.String.</returns>
    Public ReadOnly Property Name() As String Implements SellaVia.Common.IService.Name
        Get
            ' Uses the runtime type, so a derived class reports its own name.
            Return Me.GetType.Name
        End Get
    End Property

    Private m_serviceContainer As IApplicationService

    ''' <summary>
    ''' Gets the service container of the view
    ''' </summary>
    ''' <value>The service container.</value>
    ''' <returns>IApplicationService.</returns>
    Public Property ServiceContainer() As IApplicationService Implements IMergedPrintingItem.ServiceContainer
        <DebuggerStepThrough()>
        Get
            Return m_serviceContainer
        End Get
        Set(ByVal value As IApplicationService)
            m_serviceContainer = value
        End Set
    End Property

    Public ReadOnly Property Options As IPrintOption Implements ProFi.Contracts.IPrintingService.Options
        Get
            ' Returns Nothing until OnApplicationServiceLoadFinished has created the PrintingItem.
            ' Callers that set properties on the result, such as executeLongPrinting, need that to
            ' have happened.
            Return If(IsNothing(PrintingItem), Nothing, PrintingItem.PrintOptions)
        End Get
    End Property

    Private m_printing As IPrintingItem = Nothing
    Private Property PrintingItem() As IPrintingItem
        <DebuggerStepThrough()>
        Get
            Return m_printing
        End Get
        Set(ByVal value As IPrintingItem)
            ' Assigning the same instance again is skipped. The result is the same as a plain
            ' assignment.
            If (PrintingItem IsNot value) Then
                m_printing = value
            End If
        End Set
    End Property

    Private m_position As IPosition = Nothing
    Private Property Position() As IPosition
        Get
            Return m_position
        End Get
        Set(ByVal value As IPosition)
            m_position = value
        End Set
    End Property

    Private m_ResultPrintImages As IList(Of Drawing.Image) = New List(Of Drawing.Image)()
    ''' <summary>
    ''' Starts as an empty list and is filled only by PrintImagesRefresh, which replaces the list
    ''' instance each time.
    ''' </summary>
    Public ReadOnly Property ResultPrintImages As IList(Of Drawing.Image) Implements IPrintingService.ResultPrintImages
        Get
            Return m_ResultPrintImages
        End Get
    End Property

#End Region


#Region "IDisposable Support"
    ' To detect redundant calls
    Private disposedValue As Boolean = False

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        ' The flag is set on every call, whether or not disposing is True.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Sub ModelPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements SellaVia.Common.IView.ModelPropertyChanged
        ' Only an "IModel" change updates Position. The sender must be an ProFi.Contracts.IViewController, and a
        ' model that is not an IPosition sets Position to Nothing.
        If (String.Equals(e.PropertyName, "IModel")) Then
            Me.Position = TryCast((CType(sender, ProFi.Contracts.IViewController)).Model, IPosition)
        End If
    End Sub


    ''' <summary>
    ''' A new PrintingItem is created on every call, so options set on an earlier item are lost.
    ''' Attaching to the view controller is what routes model changes to ModelPropertyChanged.
    ''' Without a controller, Position stays Nothing.
    ''' </summary>
    Private Sub OnApplicationServiceLoadFinished(sender As IApplicationService) Implements ProFi.Contracts.IService.OnApplicationServiceLoadFinished
        Me.PrintingItem = New PrintingItem()
        ServiceContainer = sender

        Dim ctrl As ProFi.Contracts.IViewController = sender.GetService(Of ProFi.Contracts.IViewController)()
        If ctrl IsNot Nothing Then
            ctrl.Attach(Me)
        End If
    End Sub

    Public Sub executeLongPrinting() Implements IDSIPrintingService.executeLongPrinting
        ' The flag is written into the item's current options before rendering, so the render sees
        ' it. The setting stays on those options for later Print and PreView calls.
        Options.LongPrinting = True
        PrintingItem.PrintEMF(EPrintSubject.Results, Position, ServiceContainer)
    End Sub

    Public Sub executeShortPrinting() Implements IDSIPrintingService.executeShortPrinting
        Options.LongPrinting = False
        PrintingItem.PrintEMF(EPrintSubject.Results, Position, ServiceContainer)
    End Sub

    Public Sub Init(position As IPosition, subject As EPrintSubject, options As IPrintOption, pageFrame As SellaVia.PageFrame) Implements IPrintingService.Init
        ' Init throws InvalidOperationException when there is no container, when the container is
        ' already at LoadStates.Runtime, or when the item is not an IMergedPrintingItem. A Nothing
        ' item also fails the TypeOf test, so OnApplicationServiceLoadFinished must have run
        ' first.
        If ServiceContainer Is Nothing OrElse
            ServiceContainer.CurrentRuntime = LoadStates.Runtime OrElse
            Not TypeOf PrintingItem Is IMergedPrintingItem Then Throw New InvalidOperationException()
        If PrintingItem IsNot Nothing Then
            ' The container is handed to the merged item before its Init, so Init runs with this
            ' service's container.
            DirectCast(PrintingItem, IMergedPrintingItem).ServiceContainer = Me.ServiceContainer

            DirectCast(PrintingItem, IMergedPrintingItem).Init(position, subject, options, pageFrame)
        End If
    End Sub


    Public Sub Print(sender As Object, e As PrintPageEventArgs) Implements IPrintingService.Print
        ' Handles a PrintPage event by passing it to the merged item. PrintingItem must be an
        ' IMergedPrintingItem, as Init requires.
        DirectCast(PrintingItem, IMergedPrintingItem).Print(sender, e)

    End Sub

    Public Sub PreView(ByVal subject As EPrintSubject) Implements IPrintingService.PreView
        Try
            PreView(subject, Position, ServiceContainer)
        Catch ex As Exception
            ' Failures are logged together with the data XML of the current controller model. That
            ' model is cast to HDBPosition, so it must be one.
            Dim ds = m_serviceContainer.GetService(Of IDataElementService)()
            Dim Model = CType(m_serviceContainer.GetService(Of ProFi.Contracts.IViewController)().Model, HDBPosition)
            LogWriter.Write(ELogType.Error, ex, ds.Root.GetDataXML(Model))

        End Try
    End Sub


    Public Sub Print(ByVal subject As EPrintSubject) Implements IPrintingService.Print
        Try
            Print(subject, Position, ServiceContainer)
        Catch ex As Exception
            Dim ds = m_serviceContainer.GetService(Of IDataElementService)()
            Dim Model = CType(m_serviceContainer.GetService(Of ProFi.Contracts.IViewController)().Model, HDBPosition)
            LogWriter.Write(ELogType.Error, ex, ds.Root.GetDataXML(Model))

        End Try
    End Sub

    Public Sub PageSettings() Implements IPrintingService.PageSettings
        Try
            If Not (PrintingItem Is Nothing) Then
                ' Does nothing before a PrintingItem exists. Errors here are logged without model
                ' data.
                PrintingItem.ShowPageSettingDialog()
            End If
        Catch ex As Exception
            LogWriter.Write(ELogType.Error, ex)
        End Try
    End Sub


    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub PreView(ByVal subject As EPrintSubject, ByVal position As IPosition, ByVal serviceContainer As IApplicationService) Implements IPrintingService.PreView
        ' While PrintImagesRefresh is running, the item holds the preview options. Pumping UI
        ' messages lets the refresh finish, so the preview uses the item's own options again.
        While isPrintImagesRefresh
            Application.DoEvents()
        End While
        PrintingItem.Preview(subject, position, serviceContainer)
    End Sub


    <System.Diagnostics.DebuggerStepThrough()>
    Public Sub Print(ByVal subject As EPrintSubject, ByVal position As IPosition, ByVal serviceContainer As IApplicationService) Implements IPrintingService.Print
        While isPrintImagesRefresh
            Application.DoEvents()
        End While
        ' Waits for a running refresh in the same way as PreView, so printing never starts while
        ' the preview options are in place.
        PrintingItem.Print(subject, position, serviceContainer)

    End Sub

    ''' <summary>
    ''' A separate options object used only by PrintImagesRefresh, so changes to it never reach the
    ''' options that Print and PreView use.
    ''' </summary>
    Private _PreViewResultPrintOptions As PrintOptions = New PrintOptions()
    Private syncObject As New Object
    ''' <summary>
    ''' True only while PrintImagesRefresh is inside its render. Print and PreView spin on it.
    ''' </summary>
    Private isPrintImagesRefresh As Boolean

    Public Sub PrintImagesRefresh() Implements IPrintingService.PrintImagesRefresh
        SyncLock syncObject
            isPrintImagesRefresh = True

            ' The old list is cleared before a new one is assigned, so a list a caller got earlier
            ' from ResultPrintImages ends up empty, not stale.
            m_ResultPrintImages.Clear()
            Dim Options As IPrintOption = PrintingItem.PrintOptions
            ' The preview options are swapped in only for this render. The caller's options are
            ' put back afterwards, even when the render throws, so Print and PreView keep their
            ' own settings.
            PrintingItem.PrintOptions = _PreViewResultPrintOptions

            Try
                ' The list reference is replaced instead of being filled. Callers must read
                ' ResultPrintImages again to see the new pages.
                m_ResultPrintImages = PrintingItem.PrintEMF(EPrintSubject.Results, Position, ServiceContainer)
            Finally
                PrintingItem.PrintOptions = Options

                ' Cleared in Finally, so a render that throws does not leave Print and PreView
                ' waiting forever.
                isPrintImagesRefresh = False
            End Try
        End SyncLock
    End Sub


End Class
