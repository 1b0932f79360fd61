Imports System.ComponentModel

''' <summary>
''' One address of the order list (the ordering company or the delivery address), as the HEADER of
''' the project file's ORDER_LIST part holds it.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class OrderListAddress
    Implements IAddress

    Public Property Name As String = String.Empty Implements IAddress.Name
    Public Property Person As String = String.Empty Implements IAddress.Person
    Public Property Street As String = String.Empty Implements IAddress.Street
    Public Property PostalCode As String = String.Empty Implements IAddress.PostalCode
    Public Property Phone As String = String.Empty Implements IAddress.Phone
    Public Property Fax As String = String.Empty Implements IAddress.Fax

    ''' <summary>
    ''' The three lines of the address: name, street and postal code.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property AddressArray As String() Implements IAddress.AddressArray
        Get
            Return New String() {Name, Street, PostalCode}
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
