Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Xml
Imports SellaVia.Data.Internal

''' <summary>
''' The root of a document: the project header and the tree of components and positions, with
''' the selected element. The file is XML:
''' DOCUMENT
'''   HEADER: Version (attribute named after DefaultFileExtension), Project, HeaderAppendXMLString
'''   CALCULATION_LIST: PositionTag and ComponentTag elements, each starting with a Text element;
'''     a position then holds its GetXMLValues, a component its own entries
'''   AppendXMLString
''' </summary>
Public Class StructureData
    Implements INotifyPropertyChanged

    Private ReadOnly m_assembly As Assembly
    Private ReadOnly m_name As String
    Private ReadOnly m_positionType As Type
    Private m_currentComponent As StructureComponent
    Private m_selectedElement As DataElement

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Raised with HandledEventArgs before the user's selection changes; Handled keeps it.
    ''' </summary>
    Public Event SelectedElementChanging As EventHandler
    Public Event SelectedElementChanged As EventHandler
    ''' <summary>
    ''' Raised before SelectedElementChanged when the class of the selected element changes.
    ''' </summary>
    Public Event SelectedElementTypeChanged As EventHandler

    ''' <param name="assembly">Holds the classes of the positions and of the project that the
    ''' document creates; its version is written into the header.</param>
    ''' <param name="name">Name of the version attribute; empty takes DefaultFileExtension.</param>
    Public Sub New(ByVal assembly As Assembly, ByVal name As String)
        m_assembly = assembly
        m_name = name
        Dim types As Type()
        Try
            types = assembly.GetTypes()
        Catch ex As ReflectionTypeLoadException
            types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
        End Try
        m_positionType = types.FirstOrDefault(Function(t) t.IsSubclassOf(GetType(StructurePosition)) AndAlso Not t.IsAbstract)
        Dim projectType = types.FirstOrDefault(Function(t) t.IsSubclassOf(GetType(StructureProject)) AndAlso Not t.IsAbstract)
        Project = If(projectType Is Nothing, New StructureProject(), CType(Activator.CreateInstance(projectType, True), StructureProject))
        m_currentComponent = RootComponent
    End Sub

#Region "Properties"

    Public Property DefaultFileExtension As String = "Data"

    ''' <summary>
    ''' Converters by file extension (without dot, any case) for files of other programs.
    ''' </summary>
    Public ReadOnly Property FileConverterList As New Dictionary(Of String, IFileXMLConverter)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' XML written after CALCULATION_LIST, and its reader, which gets the whole document.
    ''' </summary>
    Public Property AppendXMLString As Func(Of String)
    Public Property ReadAppendXMLString As Action(Of XmlDocument)
    ''' <summary>
    ''' XML written at the end of HEADER, and its reader, which gets the whole document.
    ''' </summary>
    Public Property HeaderAppendXMLString As Func(Of String)
    Public Property HeaderReadAppendXMLString As Action(Of XmlDocument)

    Public Property Project As StructureProject

    Public ReadOnly Property RootComponent As New StructureComponent()

    ''' <summary>
    ''' The component new elements are added to: the selected component or the component of the
    ''' selected element.
    ''' </summary>
    Public ReadOnly Property CurrentComponent As StructureComponent
        Get
            Return m_currentComponent
        End Get
    End Property

    Public Property SelectedElement As DataElement
        Get
            Return m_selectedElement
        End Get
        Set(ByVal value As DataElement)
            If value Is m_selectedElement Then Return
            Dim e As New HandledEventArgs()
            RaiseEvent SelectedElementChanging(Me, e)
            If Not e.Handled Then SelectElement(value)
        End Set
    End Property

    Public Overridable Property Changed As Boolean
        Get
            Return DataElement.Changed
        End Get
        Set(ByVal value As Boolean)
            DataElement.Changed = value
        End Set
    End Property

    ''' <summary>
    ''' True while a new position is being made; selection handlers then start no calculation.
    ''' </summary>
    Public Property IsCreatingNewPosition As Boolean

    Public Property NewPositionNumber As Integer

    ''' <summary>
    ''' Files written by SaveRestoration, newest first.
    ''' </summary>
    Public ReadOnly Property RestorationFiles As FileInfo()
        Get
            Dim folder As New DirectoryInfo(RestorationFolder)
            If Not folder.Exists Then Return New FileInfo() {}
            Return folder.GetFiles("*.restoration").OrderByDescending(Function(f) f.LastWriteTimeUtc).ToArray()
        End Get
    End Property

    Private ReadOnly Property RestorationFolder As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), m_assembly.GetName().Name, "Restoration")
        End Get
    End Property

#End Region

#Region "Elements"

    ''' <summary>
    ''' Adds a position or component to the current component and returns it.
    ''' </summary>
    Public Function AddElement(ByVal element As StructureElement, ByVal doSelect As Boolean) As StructureElement
        If TypeOf element Is StructureComponent Then
            CurrentComponent.AddComponent(DirectCast(element, StructureComponent), False)
        Else
            CurrentComponent.AddPosition(DirectCast(element, StructurePosition), False)
        End If
        OnAddNewElement(element, doSelect)
        Return element
    End Function

    ''' <summary>
    ''' Puts newElement in the place of oldElement, or adds it when oldElement is not in the tree,
    ''' and returns it. It is selected if doSelect or if oldElement was.
    ''' </summary>
    Public Function ReplaceElement(ByVal oldElement As StructureElement, ByVal newElement As StructureElement, ByVal doSelect As Boolean) As StructureElement
        Dim component = If(oldElement?.Parent, CurrentComponent)
        Dim index = component.List.IndexOf(oldElement)
        If index < 0 Then Return AddElement(newElement, doSelect)
        component.List(index) = newElement
        newElement.Parent = component
        oldElement.Parent = Nothing
        DataElement.Changed = True
        OnUpdating()
        If doSelect OrElse oldElement Is m_selectedElement Then SelectElement(newElement)
        Return newElement
    End Function

    ''' <summary>
    ''' The first element of the current component with this text, or Nothing.
    ''' </summary>
    Public Function CurrentComponentContains(ByVal text As String) As StructureElement
        Return CurrentComponent.List.FirstOrDefault(Function(e) e.Text = text)
    End Function

    Public Sub SetCurrentComponentToRoot()
        m_currentComponent = RootComponent
    End Sub

    ''' <summary>
    ''' Empties the tree and the project.
    ''' </summary>
    Public Overridable Sub Clear()
        NewPositionNumber = 0
        RootComponent.List.Clear()
        Project?.Clear()
        SetCurrentComponentToRoot()
        SelectElement(Nothing)
        DataElement.Changed = False
        OnUpdating()
    End Sub

    ''' <summary>
    ''' Book-keeping after element was added to the tree.
    ''' </summary>
    Protected Sub OnAddNewElement(ByVal element As StructureElement, ByVal doSelect As Boolean)
        DataElement.Changed = True
        OnUpdating()
        If doSelect Then SelectElement(element)
    End Sub

    ''' <summary>
    ''' Tells listeners that the whole document may have changed.
    ''' </summary>
    Protected Sub OnUpdating()
        OnPropertyChanged(String.Empty)
    End Sub

    Protected Sub OnPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Selects without asking SelectedElementChanging.
    ''' </summary>
    Private Sub SelectElement(ByVal element As DataElement)
        If element Is m_selectedElement Then Return
        Dim typeChanged = Not Object.Equals(m_selectedElement?.GetType(), element?.GetType())
        m_selectedElement = element
        If TypeOf element Is StructureComponent Then
            m_currentComponent = DirectCast(element, StructureComponent)
        ElseIf TryCast(element, StructureElement)?.Parent IsNot Nothing Then
            m_currentComponent = DirectCast(element, StructureElement).Parent
        End If
        If typeChanged Then RaiseEvent SelectedElementTypeChanged(Me, EventArgs.Empty)
        RaiseEvent SelectedElementChanged(Me, EventArgs.Empty)
    End Sub

#End Region

#Region "Files"

    ''' <summary>
    ''' The converter for a document of an older or foreign format, or Nothing to read it as it is.
    ''' </summary>
    Public Overridable Function GetFileConverter(ByVal xmlDoc As XmlDocument) As IFileXMLConverter
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads a file: through the converter registered for its extension (unless it is
    ''' DefaultFileExtension), else as XML, converted if GetFileConverter says so. The first position
    ''' is selected afterwards and Changed is reset.
    ''' </summary>
    Public Sub Load(ByVal fileName As String)
        Dim doc As New XmlDocument() With {.XmlResolver = Nothing}
        Dim converter As IFileXMLConverter = Nothing
        Dim extension = Path.GetExtension(fileName).TrimStart("."c)
        If Not extension.Equals(DefaultFileExtension, StringComparison.OrdinalIgnoreCase) Then FileConverterList.TryGetValue(extension, converter)
        If converter Is Nothing Then
            doc.Load(fileName)
            converter = GetFileConverter(doc)
        End If
        If converter IsNot Nothing Then
            If Not converter.Load(fileName) Then Throw New InvalidDataException(fileName)
            doc.LoadXml(converter.OuterXml)
        End If

        Dim header = doc.DocumentElement.SelectSingleNode("HEADER")
        NewPositionNumber = 0
        RootComponent.List.Clear()
        Project?.SetXMLValues(header?.SelectSingleNode("Project"))
        HeaderReadAppendXMLString?.Invoke(doc)
        ReadComponent(doc.DocumentElement.SelectSingleNode("CALCULATION_LIST"), RootComponent)
        ReadAppendXMLString?.Invoke(doc)
        SetCurrentComponentToRoot()
        OnUpdating()
        SelectElement(FirstPosition(RootComponent))
        DataElement.Changed = False
    End Sub

    Public Sub Save(ByVal fileName As String)
        Dim doc As New XmlDocument()
        doc.LoadXml(GetXML())
        doc.InsertBefore(doc.CreateXmlDeclaration("1.0", "utf-8", Nothing), doc.DocumentElement)
        doc.Save(fileName)
    End Sub

    ''' <summary>
    ''' Saves the document into the restoration folder, for example after an unhandled error.
    ''' </summary>
    Public Sub SaveRestoration()
        Directory.CreateDirectory(RestorationFolder)
        Save(Path.Combine(RestorationFolder, Date.Now.ToString("yyyyMMdd_HHmmss") & ".restoration"))
    End Sub

    Public Function GetXML() As String
        Return GetXML(RootComponent.List)
    End Function

    ''' <summary>
    ''' A document holding only element, for example for an error log.
    ''' </summary>
    Public Function GetDataXML(ByVal element As StructureElement) As String
        Return GetXML({element})
    End Function

    Private Function GetXML(ByVal elements As IEnumerable(Of StructureElement)) As String
        Dim xml As New StringBuilder("<DOCUMENT><HEADER>")
        xml.AppendFormat("<Version {0}=""{1}""/>", If(m_name = "", DefaultFileExtension, m_name), m_assembly.GetName().Version)
        xml.Append(Project?.GetXML()).Append(HeaderAppendXMLString?.Invoke())
        xml.Append("</HEADER><CALCULATION_LIST>")
        WriteElements(xml, elements)
        xml.Append("</CALCULATION_LIST>").Append(AppendXMLString?.Invoke())
        Return xml.Append("</DOCUMENT>").ToString()
    End Function

    Private Shared Sub WriteElements(ByVal xml As StringBuilder, ByVal elements As IEnumerable(Of StructureElement))
        For Each element In elements
            Dim position = TryCast(element, StructurePosition)
            Dim tag = If(position Is Nothing, StructureComponent.ComponentTag, StructurePosition.PositionTag)
            xml.Append("<").Append(tag).Append(">").Append(ValueString("Text", element.Text))
            If position Is Nothing Then
                WriteElements(xml, DirectCast(element, StructureComponent).List)
            Else
                xml.Append(position.GetXMLValues())
            End If
            xml.Append("</").Append(tag).Append(">")
        Next
    End Sub

    Private Sub ReadComponent(ByVal node As XmlNode, ByVal component As StructureComponent)
        If node Is Nothing Then Return
        For Each child As XmlNode In node.ChildNodes
            If child.Name = StructurePosition.PositionTag Then
                If m_positionType Is Nothing Then Throw New InvalidOperationException("No position class in " & m_assembly.FullName)
                Dim position = CType(Activator.CreateInstance(m_positionType, True), StructurePosition)
                position.Text = ReadValue(child, "Text")
                position.SetXMLValues(child)
                component.AddPosition(position, False)
            ElseIf child.Name = StructureComponent.ComponentTag Then
                Dim subComponent As New StructureComponent() With {.Text = ReadValue(child, "Text")}
                component.AddComponent(subComponent, False)
                ReadComponent(child, subComponent)
            End If
        Next
    End Sub

    Private Shared Function FirstPosition(ByVal component As StructureComponent) As StructurePosition
        For Each element In component.List
            Dim position = If(TryCast(element, StructurePosition), FirstPosition(TryCast(element, StructureComponent)))
            If position IsNot Nothing Then Return position
        Next
        Return Nothing
    End Function

#End Region

End Class
