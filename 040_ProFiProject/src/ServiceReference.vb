Option Explicit On
Option Strict On

#Region " Imports "

Imports System.Xml
Imports System.Reflection

#End Region

''' <summary>ServiceReference describes a service reference entry as defined in a ProFi configuration file.</summary>
Public Class ServiceReference

#Region " Internals "

    Protected m_id As String = String.Empty
    Protected m_description As String = String.Empty
    Protected m_keyTypename As String = String.Empty
    Protected m_assemblyName As String = String.Empty
    Protected m_implementationTypename As String = String.Empty
    Protected m_maxRuntimeLevel As Integer = 0
    ''' <summary>
    ''' Without the attributes, batch stays True and maxRuntimeLevel stays 0.
    ''' </summary>
    Protected m_batch As Boolean = True

    Protected Friend ReadOnly Property Description() As String
        Get
            Return m_description
        End Get
    End Property

    Protected Friend ReadOnly Property KeyTypename() As String
        Get
            Return m_keyTypename
        End Get
    End Property

    Protected Friend ReadOnly Property AssemblyName() As String
        Get
            Return m_assemblyName
        End Get
    End Property

    Protected Friend ReadOnly Property ImplementationTypename() As String
        Get
            Return m_implementationTypename
        End Get
    End Property

    Protected Friend ReadOnly Property MaximalRuntimeLevel() As Integer
        Get
            Return m_maxRuntimeLevel
        End Get
    End Property

    Protected Friend ReadOnly Property Batch() As Boolean
        Get
            Return m_batch
        End Get
    End Property

#End Region

#Region " Static "

    ''' <summary>Factory method which creates an instance of ServiceReference from the passed
    ''' XmlNode instance. The XmlNode instance must be derived from a service reference
    ''' entry (The XmlNode name attribute must be equal to the value of the type string) and
    ''' must contain all mandatory keys and values.</summary>
    Friend Shared Function createServiceReference(ByVal node As XmlNode) As ServiceReference
        Dim result As ServiceReference = Nothing

        ' Element names match case-insensitively, so "Service" is accepted too. A comment yields
        ' Nothing, which the caller skips.
        Select Case node.Name.ToLower()
            Case "service"
                result = New ServiceReference()
            Case "#comment"
        
            Case Else
                Throw New ApplicationException("Invalid reference type reference: " + Convert.ToString(node.Name))
        End Select

        If result IsNot Nothing Then
            result.FromConfigSection(node)
        End If
        Return result
    End Function

#End Region

#Region " Methods "

    ''' <summary>Fill the internals by extracting the required values from the passed 
    ''' xmlNode instance.</summary>
    Friend Overridable Sub FromConfigSection(ByVal node As XmlNode)
        Dim attrib As XmlAttribute = Nothing

        ' Attribute names are case-sensitive. Optional attributes that are missing keep the
        ' defaults above.
        attrib = node.Attributes.ItemOf("id")

        If attrib IsNot Nothing Then
            m_id = attrib.Value
        End If

        attrib = node.Attributes.ItemOf("description")

        If attrib IsNot Nothing Then
            m_description = attrib.Value
        End If

        attrib = node.Attributes.ItemOf("batch")

        If attrib IsNot Nothing Then
            ' Convert.ToBoolean accepts "true" or "false" in any case. Other text throws
            ' FormatException.
            m_batch = Convert.ToBoolean(attrib.Value)
        End If

        attrib = node.Attributes.ItemOf("maxRunTimeLevel")

        If attrib IsNot Nothing Then
            ' On failure, TryParse writes 0. For example, "abc" gives 0.
            Integer.TryParse(attrib.Value, Me.m_maxRuntimeLevel)
        End If

        ' type, assembly and implementationType are mandatory. If one is missing, ItemOf returns
        ' Nothing and reading Value throws.
        m_keyTypename = node.Attributes.ItemOf("type").Value
        m_assemblyName = node.Attributes.ItemOf("assembly").Value
        m_implementationTypename = node.Attributes.ItemOf("implementationType").Value
    End Sub
#End Region

End Class
