' Serializes the LimitZoneC1_0d calculation option to and from a project XML document, and loads
' it according to the version of the program that wrote the file. Both methods get the options
' object from the IOptionsService registered with ApplicationServices. GetXML writes one
' ProgramOptions element. ReadXML reads the writer version from the HEADER section and picks a
' fixed value for older files. For current files it reads the stored value instead.
Imports System.Xml
Imports SellaVia.XML
Imports System.Text
Imports ProFi.Contracts

Public Class ProgramOptions
    ''' <summary>
    ''' Get Options as StringBuilder
    ''' </summary>
    Public Function GetXML() As String
        Dim sb As New StringBuilder
        ' Without a registered IOptionsService the result is an empty ProgramOptions element.
        Dim opts = CType(ApplicationServices.GetInstance().GetService(GetType(IOptionsService)), IOptionsService)
        sb.Append("<ProgramOptions>")
        If opts IsNot Nothing Then sb.Append(ValueString("LimitZoneC1_0d", opts.OptionsCalculation.LimitZoneC1_0d.Value.ToString()))
        sb.Append("</ProgramOptions>")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Set Options from XML
    ''' </summary>
    Public Sub ReadXML(xmlDoc As XmlDocument)

        Dim opts = CType(ApplicationServices.GetInstance().GetService(GetType(IOptionsService)), IOptionsService)
        ' Like GetXML: without IOptionsService there is no option to set.
        If opts Is Nothing Then Return
        Try


            Dim xmlNode As XmlNode
            ' If HEADER is absent, xmlNode is Nothing, and the indexer on the next lines throws;
            ' the catch block then sets the option to False.
            xmlNode = xmlDoc.DocumentElement.SelectSingleNode("HEADER")
            ' Projektdaten aus XML lesen

            Dim sProFiVersion As String = "23.02.0.0"
            ' The fallback version is the entry assembly's description attribute. If that
            ' attribute is missing, indexing (0) throws, and the catch sets False.
            If Reflection.Assembly.GetEntryAssembly IsNot Nothing Then sProFiVersion = CType(System.Reflection.Assembly.GetEntryAssembly.GetCustomAttributes(GetType(System.Reflection.AssemblyDescriptionAttribute), False)(0), System.Reflection.AssemblyDescriptionAttribute).Description

            ' The HDB attribute takes precedence over the ProFi attribute.
            If xmlNode("Version")?.Attributes("HDB") IsNot Nothing Then
                sProFiVersion = xmlNode("Version").Attributes("HDB").Value
            ElseIf xmlNode("Version")?.Attributes("ProFi") IsNot Nothing Then
                sProFiVersion = xmlNode("Version").Attributes("ProFi").Value
            End If

            ' A malformed version string makes the Version constructor throw, which leads to the
            ' catch path.
            Dim version = New Version(sProFiVersion)
            Dim bisVersion As Version = New Version("11.41.0.0")
            Dim cisVersion As Version = New Version("11.41.0.2")
            If version.CompareTo(bisVersion) < 0 Then
                opts.SetValue(opts.OptionsCalculation.LimitZoneC1_0d, True)
            ElseIf version.CompareTo(cisVersion) < 0 Then
                opts.SetValue(opts.OptionsCalculation.LimitZoneC1_0d, False)
            Else
                xmlNode = xmlDoc.DocumentElement.SelectSingleNode("ProgramOptions")
                If xmlNode IsNot Nothing Then
                    xmlNode = xmlNode.SelectSingleNode("LimitZoneC1_0d")
                    If xmlNode IsNot Nothing Then
                        ' A missing value attribute reads as False. A ProgramOptions section
                        ' without a LimitZoneC1_0d child leaves the option unchanged.
                        opts.SetValue(opts.OptionsCalculation.LimitZoneC1_0d, GetAttributes(Of Boolean)(xmlNode, "value", False))
                    End If
                Else
                    ' A new enough file with no ProgramOptions section gets True.
                    opts.SetValue(opts.OptionsCalculation.LimitZoneC1_0d, True)
                End If
            End If
        Catch ex As Exception
            opts.SetValue(opts.OptionsCalculation.LimitZoneC1_0d, False)
        End Try
    End Sub

End Class
