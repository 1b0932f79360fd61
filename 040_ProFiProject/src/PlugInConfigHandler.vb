Imports System.Configuration
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports SellaVia

''' <summary>
''' Reads the PlugIns section: each node names a plug-in class (type, its simple name) and the assembly
''' beside ProFi.Project that holds it (assembly); AutoInstance creates the plug-in while the section is
''' read. An embedded resource "&lt;type&gt;.ico" of the assembly becomes the plug-in's image.
''' </summary>
Public Class PlugInConfigHandler
    Implements IConfigurationSectionHandler

    Private m_id As Integer = 0

    Public Function Create(parent As Object, configContext As Object, section As XmlNode) As Object Implements IConfigurationSectionHandler.Create
        Dim plugInList As New List(Of IPlugInProxy)
        If section IsNot Nothing Then
            For Each node As XmlNode In section.ChildNodes
                LoadPlugIn(node, plugInList)
            Next
        End If
        Return plugInList
    End Function

    Private Sub LoadPlugIn(node As XmlNode, plugInList As List(Of IPlugInProxy))
        ' Comments and text between the entries are no plug-ins.
        If node.NodeType <> XmlNodeType.Element Then Return

        Dim typeName As String = node.GetAttributes(Of String)("type", "")
        ' A failure for one entry is traced and only that entry is skipped.
        Try
            Dim assemblyFile As String = node.GetAttributes(Of String)("assembly", "").Trim().TrimStart("\"c)
            Dim assemblyPath As String = Path.Combine(New FileInfo(New Uri(GetType(PlugInConfigHandler).Assembly.CodeBase).LocalPath).DirectoryName, assemblyFile)
            If Not File.Exists(assemblyPath) Then Return

            Dim plugInAssembly As Assembly = Assembly.LoadFrom(assemblyPath)
            For Each t As Type In plugInAssembly.GetTypes()
                If t.IsClass AndAlso GetType(SellaVia.Common.IPlugIn).IsAssignableFrom(t) AndAlso t.Name = typeName Then
                    Dim attrs() As Object = t.GetCustomAttributes(GetType(PlugInNameAttribute), False)
                    Dim name As String = If(attrs.Length > 0, DirectCast(attrs(0), PlugInNameAttribute).Name, t.Name)
                    m_id += 1
                    Dim image As Image = Nothing
                    Dim resourceName As String = plugInAssembly.GetManifestResourceNames().FirstOrDefault(Function(n) n.Contains(typeName & ".ico"))
                    If resourceName IsNot Nothing Then
                        image = Image.FromStream(plugInAssembly.GetManifestResourceStream(resourceName))
                    End If
                    plugInList.Add(New PlugInProxy(m_id.ToString(), name, t, node.GetAttributes(Of Boolean)("AutoInstance", False), image))
                End If
            Next
        Catch ex As Exception
            Trace.WriteLine(String.Format("{0}: {1}", typeName, ex.Message), "LoadPlugIn")
        End Try
    End Sub

End Class
