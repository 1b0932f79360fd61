Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Imports SellaVia
Imports SellaVia.Data

''' <summary>
''' The order list of the project: its header (list and drawing number, ordering company, delivery
''' address), kept in the project file's ORDER_LIST part, and one line per marking of each position's
''' stud-rail elements, lattice girders and steel shear head, as in the parts list.
''' </summary>
Public Class OrderListService
    Implements IOrderListService

    ''' <summary>
    ''' This single instance lives as long as the service: ReadXML and the property grid in Show
    ''' write into it, GetXML reads it, and AddressData always returns it.
    ''' </summary>
    Private ReadOnly m_addressData As New OrderListAddressData()
    ''' <summary>
    ''' This buffer is shared by every caller of Elements, so a list obtained earlier is cleared and
    ''' refilled by the next read.
    ''' </summary>
    Private ReadOnly m_elements As New List(Of IOrderListElement)

    ''' <summary>
    ''' Built afresh from the project's positions at each read; the list instance stays the same.
    ''' </summary>
    Public ReadOnly Property Elements As IList(Of IOrderListElement) Implements IOrderListService.Elements
        Get
            ' Clearing first means that without a data service or a loaded root, the result is an
            ' empty list rather than the lines of an earlier read.
            m_elements.Clear()
            Dim data = TryCast(ApplicationServices.GetInstance().GetService(GetType(IDataElementService)), IDataElementService)
            If data IsNot Nothing AndAlso data.Root IsNot Nothing Then
                AddElements(data.Root.RootComponent)
            End If
            Return m_elements
        End Get
    End Property

    Public ReadOnly Property AddressData As IOrderListAddressData Implements IOrderListService.AddressData
        Get
            Return m_addressData
        End Get
    End Property

    Private Sub AddElements(component As StructureComponent)
        ' The walk is depth-first in list order: components are descended into, positions add
        ' lines, and other children are ignored. Lines therefore appear in the order positions
        ' occur in the tree.
        For Each child In component.List
            If TypeOf child Is StructureComponent Then
                AddElements(DirectCast(child, StructureComponent))
            ElseIf TypeOf child Is HDBPosition Then
                AddPosition(DirectCast(child, HDBPosition))
            End If
        Next
    End Sub

    Private Sub AddPosition(pos As HDBPosition)
        ' Markings are gathered in a fixed order: every rail element, then the lattice girders,
        ' then the steel shear head. Repeats are expected and are merged into one line below.
        Dim markings As New List(Of String)
        If pos.RailList IsNot Nothing Then
            For Each rail In pos.RailList
                For Each element In rail.Elements
                    markings.Add(element.Marking)
                Next
            Next
        End If
        If pos.LatticeGirderList IsNot Nothing Then
            ' Girders contribute their Name as the marking, sorted by ascending Length, so shorter
            ' girders come first; girders of equal length keep their list order.
            markings.AddRange(pos.LatticeGirderList.OrderBy(Function(girder) girder.Length).Select(Function(girder) girder.Name))
        End If
        ' A shear head with an empty marking adds no line.
        If pos.StealShearHead IsNot Nothing AndAlso pos.StealShearHead.Marking.Length > 0 Then
            markings.Add(pos.StealShearHead.Marking)
        End If

        Dim name As String = PositionName(pos)
        Dim lines As New List(Of OrderListElement)
        ' The first occurrence of a marking creates a line with the position's Count, and each
        ' repeat adds that Count again. For example, Count 3 with markings A, A, B gives A = 6 and
        ' B = 3.
        For Each marking In markings
            Dim line = lines.FirstOrDefault(Function(l) l.Marking = marking)
            If line Is Nothing Then
                lines.Add(New OrderListElement(name, pos.Common.DesignCode, pos.Common.Count, marking))
            Else
                line.Count += pos.Common.Count
            End If
        Next
        ' Merging happens only within one position, so the same marking in two positions yields
        ' two lines.
        m_elements.AddRange(lines)
    End Sub

    ''' <summary>
    ''' "Parent - Position", with the parent path dot-joined, as the parts list names positions.
    ''' </summary>
    Private Shared Function PositionName(pos As HDBPosition) As String
        ' Parent texts are prepended while walking up, and the walk stops at the first parent that
        ' is missing or has empty text. For example, P1 under Slab under Level1 under an unnamed
        ' root gives "Level1.Slab - P1".
        Dim path As String = String.Empty
        Dim parent = pos.Parent
        Do While parent IsNot Nothing AndAlso parent.Text <> ""
            path = If(path = "", parent.Text, parent.Text & "." & path)
            parent = parent.Parent
        Loop
        ' A position without a named parent is named by its own text alone.
        Return If(path = "", pos.Text, String.Format("{0} - {1}", path, pos.Text))
    End Function

    ''' <summary>
    ''' Only the header is stored; the lines are not, since Elements derives them from the positions
    ''' on each read.
    ''' </summary>
    Public Function GetXML() As String Implements IOrderListService.GetXML
        Dim sb As New StringBuilder
        sb.Append("<ORDER_LIST>")
        sb.Append("<HEADER>")
        sb.Append(XML.ValueString("ListNo", m_addressData.ListNo))
        sb.Append(XML.ValueString("DrawingNo", m_addressData.DrawingNo))
        sb.Append(AddressXML("Company", m_addressData.Company))
        sb.Append(AddressXML("Delivery", m_addressData.Delivery))
        sb.Append("</HEADER>")
        sb.Append("</ORDER_LIST>")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The tag order here does not matter for reading, because ReadAddress looks up each child by
    ''' its name.
    ''' </summary>
    Private Shared Function AddressXML(tag As String, address As IAddress) As String
        Return String.Format("<{0}>", tag) _
            & XML.ValueString("Name", address.Name) _
            & XML.ValueString("Street", address.Street) _
            & XML.ValueString("PostalCode", address.PostalCode) _
            & XML.ValueString("Person", address.Person) _
            & XML.ValueString("Phone", address.Phone) _
            & XML.ValueString("Fax", address.Fax) _
            & String.Format("</{0}>", tag)
    End Function

    ''' <summary>
    ''' Reads the HEADER of the document's ORDER_LIST part; a document without it empties the header.
    ''' </summary>
    Public Sub ReadXML(xmlDoc As XmlDocument) Implements IOrderListService.ReadXML
        ' With the ?. operators, a missing HEADER or child element passes Nothing on to
        ' XML.GetAttributes instead of throwing, with String.Empty as the fallback.
        Dim header As XmlNode = xmlDoc.SelectSingleNode("//ORDER_LIST/HEADER")
        m_addressData.ListNo = XML.GetAttributes(Of String)(header?.SelectSingleNode("ListNo"), "value", String.Empty)
        m_addressData.DrawingNo = XML.GetAttributes(Of String)(header?.SelectSingleNode("DrawingNo"), "value", String.Empty)
        ' ReadAddress assigns through OrderListAddress, so these casts depend on
        ' OrderListAddressData creating its addresses as that type.
        ReadAddress(header?.SelectSingleNode("Company"), DirectCast(m_addressData.Company, OrderListAddress))
        ReadAddress(header?.SelectSingleNode("Delivery"), DirectCast(m_addressData.Delivery, OrderListAddress))
    End Sub

    ''' <summary>
    ''' Each field is looked up on its own, so one missing child empties only that field.
    ''' </summary>
    Private Shared Sub ReadAddress(node As XmlNode, address As OrderListAddress)
        address.Name = XML.GetAttributes(Of String)(node?.SelectSingleNode("Name"), "value", String.Empty)
        address.Street = XML.GetAttributes(Of String)(node?.SelectSingleNode("Street"), "value", String.Empty)
        address.PostalCode = XML.GetAttributes(Of String)(node?.SelectSingleNode("PostalCode"), "value", String.Empty)
        address.Person = XML.GetAttributes(Of String)(node?.SelectSingleNode("Person"), "value", String.Empty)
        address.Phone = XML.GetAttributes(Of String)(node?.SelectSingleNode("Phone"), "value", String.Empty)
        address.Fax = XML.GetAttributes(Of String)(node?.SelectSingleNode("Fax"), "value", String.Empty)
    End Sub

    ''' <summary>
    ''' The header of the order list in a property grid; on OK the order list goes to the print preview.
    ''' </summary>
    Public Sub Show() Implements IOrderListService.Show
        Using form As New Form With {.Text = "Order list", .Width = 480, .Height = 520, .StartPosition = FormStartPosition.CenterParent}
            ' The grid edits m_addressData directly, so edits remain even after Cancel; OK only
            ' decides whether the preview follows.
            Dim grid As New PropertyGrid With {.Dock = DockStyle.Fill, .SelectedObject = m_addressData, .ToolbarVisible = False}
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            ' The right-to-left flow puts Cancel, added first, at the right edge and OK to its
            ' left.
            buttons.Controls.AddRange(New Control() {cancel, ok})
            ' The fill grid is added before the bottom panel so the panel docks first and the grid
            ' takes only the space above it.
            form.Controls.Add(grid)
            form.Controls.Add(buttons)
            ' Enter triggers OK and Esc triggers Cancel.
            form.AcceptButton = ok
            form.CancelButton = cancel
            If form.ShowDialog() = DialogResult.OK Then
                ' Without a printing service, OK simply closes the dialog.
                Dim printService = TryCast(ApplicationServices.GetInstance().GetService(GetType(IPrintingService)), IPrintingService)
                If printService IsNot Nothing Then
                    printService.PreView(EPrintSubject.OrderList)
                End If
            End If
        End Using
    End Sub

    Public ReadOnly Property Name As String Implements SellaVia.Common.IService.Name
        Get
            Return Me.GetType().FullName
        End Get
    End Property

    Public Sub OnApplicationServiceLoadFinished(sender As IApplicationService) Implements ProFi.Contracts.IService.OnApplicationServiceLoadFinished
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
