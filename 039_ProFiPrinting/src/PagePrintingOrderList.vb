' Prints an order list: a bold title, an address block, then a table with one group of rows per
' element showing position, count, marking and accessory lines. The address data and elements are
' read once from the order-list service in the constructor. Draw walks Elements through
' m_elementIndex and starts a new page with a fresh table header whenever the frame nears the page
' end. When any element's design code contains "SIA 262", printImage draws a strip of three
' cross-section images at the bottom of the page, loading them from the assembly's manifest
' resources through getImageStream.
Imports System.Drawing
Imports ProFi.Contracts

Friend Class PagePrintingOrderList
	Inherits APrintingSubject

	Private AddressData As IOrderListAddressData
	Private Elements As IList(Of IOrderListElement)
	''' <summary>
	''' Set only in the constructor; it decides whether printImage draws anything and how many rows
	''' the page-break test in Draw keeps free.
	''' </summary>
	Private m_listContainsSIA As Boolean = False
	''' <summary>
	''' Cursor into Elements; Draw resets it to zero, so every call starts again from the first
	''' element.
	''' </summary>
	Private m_elementIndex As Integer = 0

	Public Sub New(printer As SellaVia.Print_PHYSICAL, pageFrame As SellaVia.PageFrame, serviceContainer As IApplicationService)
		MyBase.New(printer, pageFrame, serviceContainer)

		Dim serviceManager As IOrderListService = serviceContainer.GetService(Of IOrderListService)

		AddressData = serviceManager.AddressData
		Elements = serviceManager.Elements
		' if Norm 262 we print cross-section
		If Elements IsNot Nothing Then
			For Each orderlistpos In Elements
				' Or-ing with the previous value keeps the flag set once one element matches, so a
				' later element cannot clear it.
				m_listContainsSIA = orderlistpos.DesignCode.Contains("SIA 262") OrElse m_listContainsSIA
			Next
		End If
	End Sub

	Friend Overrides Sub Draw(g As Graphics, Page As Integer)
		Dim Page_ As SellaVia.PageFrame = PageFrame
		m_elementIndex = 0
		Dim LastPosition As String = String.Empty
		Dim FirstRow As Boolean = True

		' Spaltenbreiten
		Dim Tabs As Single() = New Single() {30, 45, 115}
		Dim PositionsHeight As Double = 30

		Dim PositionsTableHeadersPrinted As Boolean = False

		' Tab stops are given on a 158-unit reference width and scaled to the client width; with a
		' client width of 632 the factor is 4, so {30, 45, 115} become {120, 180, 460}.
		For i = 0 To Tabs.Length - 1
			Tabs(i) *= PageFrame.ClientBound.Width / 158
		Next

		Dim AddressTabs As Single() = New Single() {30, 90, 120}
		For i = 0 To AddressTabs.Length - 1
			AddressTabs(i) *= PageFrame.ClientBound.Width / 158
		Next

		Dim defaultFont As Font = Page_.Font
		' The title font is created here and disposed right after the title row, and the frame's
		' default font is restored first so every later row uses it.
		Dim boldFont As New Font("Arial", 16, FontStyle.Bold)

		' Bestelliste
		Page_.Font = boldFont
		Page_.OutTextRow(g, String.Format("{0}", My.Resources.OrderListRessource.HALFENHDBOrderList))
		Page_.Font = defaultFont
		boldFont.Dispose()
		Page_.Row += 1
		Page_.LineRow(g)

		DrawAddressData(g, AddressTabs)

		DrawPositionsTableHeader(g, Tabs)

		' The constructor allows Elements to be Nothing; it then prints no rows.
		Do Until Elements Is Nothing OrElse m_elementIndex >= Elements.Count
			Dim elem = Elements(m_elementIndex)

			' Position
			If Not LastPosition.Equals(elem.Position) Then
				If Not FirstRow Then
					Page_.LineRow(g, 0.125, Drawing2D.DashStyle.Dot, Color.Gray)
				End If
				Page_.OutTextRow(g, elem.Position, False)
				LastPosition = elem.Position
			End If

			' Anzahl
			Page_.OutTextRowf(g, $"</TAB[{Tabs(0) + 5:0}]/>{elem.Count}", False)
			' Bezeichnung
			Page_.OutTextRowf(g, $"</TAB[{Tabs(1):0}]/>{elem.Marking}", elem.Accessories.Count = 0)

			' Zubehoer
			For Each acc In elem.Accessories
				' Each accessory is tested against all three interfaces separately; one matching
				' none of them prints nothing, and each match prints its own line at the third tab
				' stop.
				If TypeOf acc Is IAccessorySpacer Then
					Page_.OutTextRowf(g, $"</TAB[{Tabs(2):0}]/>{DirectCast(acc, IAccessorySpacer).Count} x {DirectCast(acc, IAccessorySpacer).Marking}")
				End If
				If TypeOf acc Is IAccessoryClampingBracket Then
					Page_.OutTextRowf(g, $"</TAB[{Tabs(2):0}]/>{DirectCast(acc, IAccessoryClampingBracket).Count} x {DirectCast(acc, IAccessoryClampingBracket).Marking}")
				End If
				If TypeOf acc Is IAccessoryInfoText Then
					Page_.OutTextRowf(g, $"</TAB[{Tabs(2):0}]/>{DirectCast(acc, IAccessoryInfoText).Text}")
				End If
			Next

			FirstRow = False
			' The index is advanced before the page test so the check further down can tell
			' whether any elements remain.
			m_elementIndex += 1

			' With SIA content the break comes when the remaining rows fall to PositionsHeight /
			' HeightRow + HeightRow, for example 30 / 5 + 5 = 11 when HeightRow is 5, which keeps
			' room for the image strip; otherwise it comes when fewer than 2 rows remain.
			If (m_listContainsSIA AndAlso Page_.RowDistanceToPageEnd() <= PositionsHeight / Page_.HeightRow + Page_.HeightRow) _
			  Or Page_.RowDistanceToPageEnd() < 2 Then
				' Bild zeichnen
				If Page_.PageOfRow(Page_.Row) = Page Then
					printImage(g, Page, PositionsHeight)
					PositionsTableHeadersPrinted = True

				End If


				' A new page is opened only while elements remain, so the list never ends on a
				' page holding just a header.
				If (m_elementIndex < Elements.Count) Then
					Page_.NewPage()

					' Kopfzeile neu Zeichnen
					DrawPositionsTableHeader(g, Tabs)
					FirstRow = True
				End If
			End If

		Loop

		' If no page break drew the strip, it is drawn once here below the end of the list.
		If Not PositionsTableHeadersPrinted Then
			printImage(g, Page, PositionsHeight)
		End If

		Page_ = Nothing
	End Sub

	''' <summary>
	''' Writes the four bold column captions at the scaled tab stops, advances one row and draws a
	''' rule; Draw calls it at the start and after every page break.
	''' </summary>
	Private Sub DrawPositionsTableHeader(g As Graphics, Tabs As Single())
		With Me.PageFrame
			.OutTextRowf(g, $"</BOLD/{My.Resources.OrderListRessource.Pos}/>", False)
			.OutTextRowf(g, $"</TAB[{Tabs(0):0}]/></BOLD/{My.Resources.OrderListRessource.Count}/>", False)
			.OutTextRowf(g, $"</TAB[{Tabs(1):0}]/></BOLD/{My.Resources.OrderListRessource.Description}/>", False)
			.OutTextRowf(g, $"</TAB[{Tabs(2):0}]/></BOLD/{My.Resources.OrderListRessource.Accessories}/>", False)
			.Row += 1
			.LineRow(g)
		End With
	End Sub

	''' <summary>
	''' Prints four lines of company data as two label/value column pairs with rules around them,
	''' then three lines of delivery address, and leaves two empty rows before the table.
	''' </summary>
	Private Sub DrawAddressData(g As Graphics, AddressTabs As Single())
		With Me.PageFrame
			.OutTextRowf(g, $"{My.Resources.OrderListRessource.ListNo}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(0):0}]/>{AddressData.ListNo}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(1):0}]/>{My.Resources.OrderListRessource.DrawingNo}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(2):0}]/>{AddressData.DrawingNo}", False)
			.Row += 1
			.LineRow(g)

			.OutTextRowf(g, $"{My.Resources.OrderListRessource.Company}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(0):0}]/>{AddressData.Company.Name}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(1):0}]/>{My.Resources.OrderListRessource.PersonInCharge}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(2):0}]/>{AddressData.Company.Person}", False)
			.Row += 1

			.OutTextRowf(g, $"{My.Resources.OrderListRessource.Street}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(0):0}]/>{AddressData.Company.Street}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(1):0}]/>{My.Resources.OrderListRessource.PhoneNo}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(2):0}]/>{AddressData.Company.Phone}", False)
			.Row += 1

			.OutTextRowf(g, $"{My.Resources.OrderListRessource.PostalCode}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(0):0}]/>{AddressData.Company.PostalCode}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(1):0}]/>{My.Resources.OrderListRessource.TelefaxNo}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(2):0}]/>{AddressData.Company.Fax}", False)
			.Row += 1
			.LineRow(g)

			.OutTextRowf(g, $"{My.Resources.OrderListRessource.DeliveryAddress}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(0):0}]/>{AddressData.Delivery.Name}", False)
			.Row += 1
			.OutTextRowf(g, $"{My.Resources.OrderListRessource.Street}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(0):0}]/>{AddressData.Delivery.Street}", False)
			.Row += 1
			.OutTextRowf(g, $"{My.Resources.OrderListRessource.PostalCode}", False)
			.OutTextRowf(g, $"</TAB[{AddressTabs(0):0}]/>{AddressData.Delivery.PostalCode}", False)
			.Row += 1

			.LineRow(g)
			.Row += 2
		End With
	End Sub


	''' <summary>
	''' Moves the row to ClientBound.Bottom minus height minus three rows, draws a rule, a caption
	''' and three column titles, then takes two rows off height for the images; with height 30 and
	''' HeightRow 5 the strip starts 45 units above the bottom and the images are 20 high.
	''' </summary>
	Private Sub printImage(g As Graphics, Page As Integer, height As Double)
		' only if list contains SIA
		If m_listContainsSIA Then

			Dim imageColWidth As Single = PageFrame.ClientBound.Width / 3

			PageFrame.SetRowAtCurrentY(PageFrame.ClientBound.Bottom - height - 3 * PageFrame.HeightRow)
			PageFrame.LineRowPage(g)

			PageFrame.OutTextRowf(g, $"</BOLD/{My.Resources.OrderListRessource.StudLayout}({My.Resources.OrderListRessource.CrossSection}):/>")
			PageFrame.OutTextRow(False)
			PageFrame.OutTextRowf(g, $"</TAB/{imageColWidth * 0}/>{My.Resources.OrderListRessource.HDBShearRail}</TAB/{imageColWidth * 1}/>{My.Resources.OrderListRessource.RISSStudRail}</TAB/{imageColWidth * 2}/>{My.Resources.OrderListRessource.CombinationHDBEuropilz}")
			height -= 2 * PageFrame.HeightRow

			' einzelne Bilder auslesen
			Dim streamHDBShearRail = getImageStream("SIA.OrderList.0.jpg")
			Dim streamRISSStudRail = getImageStream("SIA.OrderList.1.jpg")
			Dim streamCombinationHDBEuropilz = getImageStream("SIA.OrderList.2.jpg")
			Dim imgHDBShearRail = Image.FromStream(streamHDBShearRail)
			Dim imgRISSStudRail = Image.FromStream(streamRISSStudRail)
			Dim imgCombinationHDBEuropilz = Image.FromStream(streamCombinationHDBEuropilz)

			' Bild einfuegen
			Dim imageWidth As Single = height * (imgHDBShearRail.Width / imgHDBShearRail.Height)
			Dim imageLeft As Single = PageFrame.ClientBound.Left + imageColWidth * 0
			g.DrawImage(imgHDBShearRail, imageLeft, PageFrame.Current.Y, imageWidth, CSng(height))

			' Bild einfuegen
			imageWidth = height * (imgRISSStudRail.Width / imgRISSStudRail.Height)
			imageLeft = PageFrame.ClientBound.Left + imageColWidth * 1
			g.DrawImage(imgRISSStudRail, imageLeft, PageFrame.Current.Y, imageWidth, CSng(height))

			' Bild einfuegen
			imageWidth = height * (imgCombinationHDBEuropilz.Width / imgCombinationHDBEuropilz.Height)
			imageLeft = PageFrame.ClientBound.Left + imageColWidth * 2
			g.DrawImage(imgCombinationHDBEuropilz, imageLeft, PageFrame.Current.Y, imageWidth, CSng(height))

			' The images are disposed before their streams because an image loaded with
			' Image.FromStream needs its stream open for as long as the image is used.
			imgHDBShearRail.Dispose()
			imgRISSStudRail.Dispose()
			imgCombinationHDBEuropilz.Dispose()
			streamHDBShearRail.Dispose()
			streamRISSStudRail.Dispose()
			streamCombinationHDBEuropilz.Dispose()

		End If
	End Sub

	Private Function getImageStream(file As String) As IO.Stream
		' The resource name is the assembly's simple name (the text before the first comma of
		' FullName), a dot and the file, e.g. "MyLib" and "SIA.OrderList.0.jpg" give
		' "MyLib.SIA.OrderList.0.jpg".
		Dim imageFilePath As String = String.Format("{0}.{1}", Me.GetType().Assembly.FullName.Split(","c)(0).Trim(), file)
		Dim imageStream As IO.Stream = Me.GetType().Assembly.GetManifestResourceStream(imageFilePath)
		Return imageStream
	End Function


End Class
