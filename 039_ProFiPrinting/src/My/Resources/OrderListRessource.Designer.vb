Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The strings of the order list printout (OrderListRessource.resx).
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class OrderListRessource

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ProFi.Printing.OrderListRessource", GetType(OrderListRessource).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property Accessories() As String
            Get
                Return ResourceManager.GetString("Accessories", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CombinationHDBEuropilz() As String
            Get
                Return ResourceManager.GetString("CombinationHDBEuropilz", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Company() As String
            Get
                Return ResourceManager.GetString("Company", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Count() As String
            Get
                Return ResourceManager.GetString("Count", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CrossSection() As String
            Get
                Return ResourceManager.GetString("CrossSection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeliveryAddress() As String
            Get
                Return ResourceManager.GetString("DeliveryAddress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Description() As String
            Get
                Return ResourceManager.GetString("Description", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DrawingNo() As String
            Get
                Return ResourceManager.GetString("DrawingNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HALFENHDBOrderList() As String
            Get
                Return ResourceManager.GetString("HALFENHDBOrderList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property HDBShearRail() As String
            Get
                Return ResourceManager.GetString("HDBShearRail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ListNo() As String
            Get
                Return ResourceManager.GetString("ListNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OrderList() As String
            Get
                Return ResourceManager.GetString("OrderList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PersonInCharge() As String
            Get
                Return ResourceManager.GetString("PersonInCharge", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PhoneNo() As String
            Get
                Return ResourceManager.GetString("PhoneNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Pos() As String
            Get
                Return ResourceManager.GetString("Pos", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PostalCode() As String
            Get
                Return ResourceManager.GetString("PostalCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RISSStudRail() As String
            Get
                Return ResourceManager.GetString("RISSStudRail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Street() As String
            Get
                Return ResourceManager.GetString("Street", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StudLayout() As String
            Get
                Return ResourceManager.GetString("StudLayout", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TelefaxNo() As String
            Get
                Return ResourceManager.GetString("TelefaxNo", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
