Imports System.Drawing

''' <summary>
''' A plug-in of the PlugIns section with its id, name and image; the plug-in itself is created at
''' start (AutoInstance) or on first use, and then kept.
''' </summary>
Friend Class PlugInProxy
    Implements IPlugInProxy

    Private ReadOnly m_id As String
    Private ReadOnly m_name As String
    Private ReadOnly m_plugInType As Type
    Private ReadOnly m_image As Image
    ''' <summary>
    ''' This is the only mutable field: it is Nothing until the plug-in is created, then kept, so
    ''' each proxy hands out one plug-in instance.
    ''' </summary>
    Private m_plugIn As SellaVia.Common.IPlugIn

    Friend Sub New(id As String, name As String, plugInType As Type, autoInstance As Boolean, image As Image)
        m_id = id
        m_name = name
        m_plugInType = plugInType
        m_image = image
        ' With AutoInstance, the plug-in is created while the PlugIns section is read, so a
        ' failing constructor is caught in PlugInConfigHandler's Try and only that entry is
        ' skipped.
        If autoInstance Then
            m_plugIn = CreateInstance()
        End If
    End Sub

    Public ReadOnly Property PlugIn As SellaVia.Common.IPlugIn Implements IPlugInProxy.PlugIn
        Get
            ' On first read the plug-in is created; later reads return the kept instance.
            If m_plugIn Is Nothing Then
                m_plugIn = CreateInstance()
            End If
            Return m_plugIn
        End Get
    End Property

    Public ReadOnly Property Id As String Implements IPlugInProxy.Id
        Get
            Return m_id
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IPlugInProxy.Name
        Get
            Return m_name
        End Get
    End Property

    Public ReadOnly Property Image As Image Implements IPlugInProxy.Image
        Get
            Return m_image
        End Get
    End Property

    Private Function CreateInstance() As SellaVia.Common.IPlugIn
        ' This needs a public parameterless constructor; if creation throws, the field stays
        ' Nothing and the next read tries again.
        Return DirectCast(Activator.CreateInstance(m_plugInType), SellaVia.Common.IPlugIn)
    End Function

End Class
