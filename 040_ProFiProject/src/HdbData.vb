''' <summary>
''' Serves as the HDB document model on top of StructureData. The constructor registers converters
''' for the HDB and XML extensions and hooks four delegates that the base class calls when saving
''' and reading. Through them, the movex and order list service XML plus the program options are
''' appended to the body, and a date is added to the header. Changed is worked out by comparing an
''' MD5 hash of the current XML with the hash stored when Changed was last set to False.
''' GetFileConverter returns the HDB converter unless the file's HDB version is 1000 or higher.
''' </summary>
Public Class HdbData
    Inherits SellaVia.Data.StructureData

    ''' <summary>
    ''' This shared default is copied into each new instance's _ProgramMode when that instance is
    ''' created, so changing it affects only instances created afterwards.
    ''' </summary>
    Public Shared StartProgramMode As ProFi.Contracts.EnumDictionary.ProgramMode = ProFi.Contracts.EnumDictionary.ProgramMode.SHD

    Private _ProgramMode As ProFi.Contracts.EnumDictionary.ProgramMode = HdbData.StartProgramMode
    Public Property ProgramMode() As ProFi.Contracts.EnumDictionary.ProgramMode
        Get
            Return _ProgramMode
        End Get
        Set(value As ProFi.Contracts.EnumDictionary.ProgramMode)
            If value <> _ProgramMode Then
                _ProgramMode = value
                Me.OnPropertyChanged("ProgramMode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts empty, so Changed reads True until it is first set to False.
    ''' </summary>
    Private hash As String = String.Empty

    ''' <summary>
    ''' Declared Friend, so only code in this assembly can create instances.
    ''' </summary>
    Friend Sub New()
        MyBase.New(GetType(HdbData).Assembly, "")

        ' set the default file extension
        Me.DefaultFileExtension = "HDB"
        Me.FileConverterList.Add("HDB", New HdbFileXmlConverter())
        Me.FileConverterList.Add("XML", New AllPlanFileXmlConverter())

        ' The base class calls these delegates while building and reading files, so they must be
        ' assigned before any save or load.
        Me.AppendXMLString = AddressOf Me.GetAppendXMLString
        Me.ReadAppendXMLString = AddressOf Me.ReadAppendXMLStrings
        Me.HeaderAppendXMLString = AddressOf Me.GetHeaderAppendXMLString
        Me.HeaderReadAppendXMLString = AddressOf Me.HeaderReadAppendXMLStrings
        Return
    End Sub

    'private fields

    Private _ProgramOptions As New ProgramOptions()
  
    Protected Function GetAppendXMLString() As String

        Dim strbuilder As New System.Text.StringBuilder()

        ' Each service is looked up on every save, and a service that is not registered simply
        ' adds nothing.
        Dim molist As ProFi.Contracts.IMovexService = DirectCast(ProFi.Project.ApplicationServices.GetInstance().GetService(GetType(ProFi.Contracts.IMovexService)), ProFi.Contracts.IMovexService)
        If molist IsNot Nothing Then
            strbuilder.Append(molist.GetXML())
        End If

        Dim olist As ProFi.Contracts.IOrderListService = DirectCast(ProFi.Project.ApplicationServices.GetInstance().GetService(GetType(ProFi.Contracts.IOrderListService)), ProFi.Contracts.IOrderListService)
        If olist IsNot Nothing Then
            strbuilder.Append(olist.GetXML())
        End If

        ' The body is appended in a fixed order: movex XML, then order list XML, then program
        ' options.
        strbuilder.Append(_ProgramOptions.GetXML())

        Return strbuilder.ToString()

    End Function

    Protected Sub ReadAppendXMLStrings(ByVal xmldoc As Xml.XmlDocument)

        ' Only the order list and the program options are read back here.
        Dim olist As ProFi.Contracts.IOrderListService = DirectCast(ProFi.Project.ApplicationServices.GetInstance().GetService(GetType(ProFi.Contracts.IOrderListService)), ProFi.Contracts.IOrderListService)
        If olist IsNot Nothing Then
            olist.ReadXML(xmldoc)
        End If

        _ProgramOptions.ReadXML(xmldoc)

        Return
    End Sub

    Protected Function GetHeaderAppendXMLString() As String
        ' The date uses the current culture's short date format at the time of saving.
        Return String.Format("<Date value=""{0}""/>", Date.Now.ToShortDateString())
    End Function

    Protected Sub HeaderReadAppendXMLStrings(ByVal xmldoc As Xml.XmlDocument)

        ' HEADER is expected directly under the document element; without it the method returns
        ' without reading anything.
        Dim header As Xml.XmlNode = xmldoc.DocumentElement.SelectSingleNode("HEADER")
        If header Is Nothing Then
            Return
        End If

        ' <Date value="14.03.2006 14:10:06" />
        Dim subnode As Xml.XmlNode
        Dim creationDate As String = String.Empty
        subnode = header.SelectSingleNode("Date")
        creationDate = SellaVia.XML.GetAttributes(Of String)(subnode, "value", String.Empty)

        Return
    End Sub

    Public Overrides Function GetFileConverter(ByVal xmlDoc As System.Xml.XmlDocument) As SellaVia.Data.IFileXMLConverter
        Dim VersionOfHdbFileXmlConverter As SellaVia.Data.IFileXMLConverter = Me.FileConverterList("HDB")

        Dim selectedFileConverters As SellaVia.Data.IFileXMLConverter = VersionOfHdbFileXmlConverter


        ' A missing DOCUMENT, HEADER or Version element, or a missing HDB attribute, leaves the
        ' HDB converter selected.
        Dim docNode As Xml.XmlNode = xmlDoc.SelectSingleNode("DOCUMENT")
        If docNode IsNot Nothing Then
            docNode = docNode.SelectSingleNode("HEADER")
            If docNode IsNot Nothing Then
                Dim currentVersionNode As Xml.XmlElement = docNode("Version")
                If currentVersionNode IsNot Nothing Then
                    Dim attributeNode As Xml.XmlAttribute = currentVersionNode.Attributes("HDB")
                    If attributeNode IsNot Nothing Then

                        Dim version As String = attributeNode.Value.Replace(".", "")

                        Dim versionNumber As Integer = 0
                        ' A version that does not parse as an Integer also keeps the HDB
                        ' converter.
                        If Integer.TryParse(version, versionNumber) Then
                            If versionNumber >= 1000 Then
                                Return Nothing
                            End If

                        End If
                    End If
                End If
            End If
        End If

        Return selectedFileConverters

    End Function

    Public Overrides Property Changed() As Boolean
        Get
            ' Every read rebuilds the full XML and hashes it, so the cost grows with document
            ' size. The base Changed flag is not consulted.
            Return Not hash.Equals(GetHashCodeFromXML())
        End Get
        Set(ByVal value As Boolean)
            ' Setting True only updates the base flag; the stored hash is refreshed only when
            ' False is set.
            MyBase.Changed = value
            If value = False Then
                hash = GetHashCodeFromXML()
            End If
        End Set
    End Property

    Private Function GetHashCodeFromXML() As String

        ' Nothing from GetXML is hashed as an empty byte array instead of throwing.
        Dim ab() As Byte = System.Text.Encoding.UTF8.GetBytes(If(Me.GetXML(), String.Empty))
        ' hash berechnen
        Dim md5prov As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim md5hash() As Byte = md5prov.ComputeHash(ab)
        ' Produces hyphen-separated hex pairs such as "3F-A2-…", which the getter compares as a
        ' string.
        Return BitConverter.ToString(md5hash)
    End Function

    Public Overrides Sub Clear()        'resets all the fields
        Me.NewPositionNumber = 0
        ' Clearing the shared specification affects every component, not just this document.
        SellaVia.Data.StructureComponent.SpecificationForNewPosition = Nothing
        Me.RootComponent.List.Clear()
        If Me.Project IsNot Nothing Then
            Me.Project.Clear()
        End If

        If Me.Project Is Nothing Then
            ' Guarantees a Project after Clear, whether the old one was cleared or none existed.
            Me.Project = New ProjectData()
        End If
        ' This sets the shared DataElement flag through the type, not this class's Changed
        ' override, so the stored hash is not refreshed here.
        SellaVia.Data.DataElement.Changed = False
        Me.SetCurrentComponentToRoot()
    
        Me.OnUpdating()
    End Sub
End Class
