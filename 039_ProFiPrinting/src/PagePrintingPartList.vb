' Prints a parts list in two sections on the same page frame: a table of single positions and then
' a summary of total combinations per description. Both sections read the IPartsLists that the
' parts-list manager supplies in the constructor. Draw runs the position table first, so the
' summary continues on the frame's current row after it. Each table writes its header again when
' the frame has reached the first row of a new page.
Imports System.Drawing
Imports FentaVan.Extensions
Imports ProFi.Contracts
Friend Class PagePrintingPartList
	Inherits APrintingSubject

	Private PartsListy As Contracts.IPartsLists

	Public Sub New(printer As SellaVia.Print_PHYSICAL, pageFrame As SellaVia.PageFrame, serviceContainer As IApplicationService)
		MyBase.New(printer, pageFrame, serviceContainer)

		Dim serviceManager As IPartsListManager = serviceContainer.GetService(Of IPartsListManager)

		PartsListy = serviceManager.PartsListy
	End Sub

	Friend Overrides Sub Draw(g As Graphics, Page As Integer)
		DrawPartsListOfPositions(g, Page)
		DrawPartsListOfSum(g, Page)
	End Sub
	Private Sub DrawPartsListOfPositions(g As Graphics, Page As Integer)
		Dim Page_ As SellaVia.PageFrame = Me.PageFrame
		' Tab stops are on a 158-unit reference width and scaled to the client width, as in the
		' other printing pages.
		Dim Tabs As Single() = New Single() {60, 75, 95, 140}
		For i = 0 To Tabs.Length - 1
			Tabs(i) *= Page_.ClientBound.Width / 158
		Next

		Dim defaultFont As Font = Page_.Font
		Dim boldFont As New Font("Arial", 16, FontStyle.Bold)

		' Stuecklisten (Positionen)
		Page_.Font = boldFont
		Page_.OutTextRow(g, String.Format("{0}", My.Resources.PartsListRessource.HALFENHDBPartsList))
		Page_.Font = defaultFont
		boldFont.Dispose()
		Page_.Row += 2

		DrawPositionsTableHeader(g, Tabs)

		Dim LastPosition As String = String.Empty
		Dim FirstRow As Boolean = True

		If PartsListy IsNot Nothing Then


			For i As Integer = 0 To PartsListy.PartsListSinglePositionsList.Count - 1
				' Wiederholen der Kopfzeile falls gedruckte Seite nach Ueberlauf
				If Page_.RowOfPage = 1 Then
					DrawPositionsTableHeader(g, Tabs)
					FirstRow = True
				End If

				Dim elem = PartsListy.PartsListSinglePositionsList(i)

				' Position
				If Not LastPosition.Equals(elem.Position) Then
					If Not FirstRow Then
						Page_.LineRow(g, 0.125, Drawing2D.DashStyle.Dot, Color.Gray)
					End If
					Page_.OutTextRow(g, LimitText(elem.Position, 35), False)
					LastPosition = elem.Position
				End If

				' Anzahl
				Page_.OutTextRowf(g, $"</TAB[{Tabs(0) + 5:0}]/>{elem.PositionCount}", False)
				' Kombinationen pro Position
				Page_.OutTextRowf(g, $"</TAB[{Tabs(1) + 5:0}]/>{elem.CombinationsPerPosition}", False)
				' Bezeichnung
				Page_.OutTextRowf(g, $"</TAB[{Tabs(2):0}]/>{elem.Description}", False)
				' Kombinationen gesamt
				Page_.OutTextRowf(g, $"</TAB[{Tabs(3) + 5:0}]/>{elem.CombinationsPerPositionTotal}")

				FirstRow = False
			Next

			Page_ = Nothing
		End If
	End Sub

	''' <summary>
	''' Text at or under the limit comes back unchanged; longer text keeps maxLength - 3 characters
	''' plus "...", so a 40-character position becomes 32 characters and "..." for 35 in total.
	''' </summary>
	Private Function LimitText(text As String, maxLength As Integer) As String
		If text.Length <= maxLength Then
			Return text
		Else
			Return text.Substring(0, maxLength - 3) & "..."
		End If
	End Function

	''' <summary>
	''' Writes two header lines: the first holds five captions and ends after the last one, the
	''' second adds captions under the first, second and fourth tab stops, and then a rule follows.
	''' </summary>
	Private Sub DrawPositionsTableHeader(g As Graphics, Tabs As Single())
		With Me.PageFrame
			.OutTextRowf(g, $"</BOLD/{My.Resources.PartsListRessource.Location}/>", False)
			.OutTextRowf(g, $"</TAB[{Tabs(0):0}]/></BOLD/{My.Resources.PartsListRessource.No}/>", False)
			.OutTextRowf(g, $"</TAB[{Tabs(1):0}]/></BOLD/{My.Resources.PartsListRessource.CombPer}/>", False)
			.OutTextRowf(g, $"</TAB[{Tabs(2):0}]/></BOLD/{My.Resources.PartsListRessource.Description}/>", False)
			.OutTextRowf(g, $"</TAB[{Tabs(3):0}]/></BOLD/{My.Resources.PartsListRessource.NoComp}/>")
			.OutTextRowf(g, $"</TAB[{Tabs(0):0}]/></BOLD/{My.Resources.PartsListRessource.Location}/>", False)
			.OutTextRowf(g, $"</TAB[{Tabs(1):0}]/></BOLD/{My.Resources.PartsListRessource.Location}/>", False)
			.OutTextRowf(g, $"</TAB[{Tabs(3):0}]/></BOLD/{My.Resources.PartsListRessource.Total}/>")
			.LineRow(g)
		End With
	End Sub

	Private Sub DrawPartsListOfSum(g As Graphics, Page As Integer)
		Dim Page_ As SellaVia.PageFrame = Me.PageFrame
		' Two tab stops at 0 and 20 reference units; with a client width of 632 they become 0 and
		' 80.
		Dim Tabs As Single() = New Single() {0, 20}
		For i = 0 To Tabs.Length - 1
			Tabs(i) *= Page_.ClientBound.Width / 158
		Next

		Page_.OutTextRow(3)

		' A new page starts when fewer than 7 rows remain, so the summary title and header do not
		' sit alone at the foot of a page.
		If PageFrame.RowDistanceToPageEnd() < 7 Then
			PageFrame.NewPage()
		End If

		Dim defaultFont As Font = Page_.Font
		Dim boldFont As New Font("Arial", 16, FontStyle.Bold)

		' Stuecklisten (Zusammenstellung)
		Page_.Font = boldFont
		Page_.OutTextMultiRowf(g, $"{My.Resources.PartsListRessource.HALFENHDBPartsListComposition}")
		Page_.Font = defaultFont
		boldFont.Dispose()
		Page_.Row += 2

		DrawSumTableHeader(g, Tabs)

		If PartsListy IsNot Nothing Then
			For i As Integer = 0 To PartsListy.PartsListSumOfPositionsList.Count - 1
				' Wiederholen der Kopfzeile falls gedruckte Seite nach Ueberlauf
				If Page_.RowOfPage = 1 Then
					DrawSumTableHeader(g, Tabs)
				End If

				Dim elem = PartsListy.PartsListSumOfPositionsList(i)

				Page_.OutTextRowf(g, $"</TAB[{Tabs(0):0}]/>{elem.CombinationsSumTotal}", False)
				Page_.OutTextRowf(g, $"</TAB[{Tabs(1):0}]/>{elem.Description}")
			Next

			Page_ = Nothing
		End If

	End Sub

	''' <summary>
	''' Writes the count and description captions on one line and a total caption under the count
	''' column on the next, then a rule.
	''' </summary>
	Private Sub DrawSumTableHeader(g As Graphics, Tabs As Single())
		With Me.PageFrame
			.OutTextRowf(g, $"</TAB[{Tabs(0):0}]/></BOLD/{My.Resources.PartsListRessource.NoComp}/>", False)
			.OutTextRowf(g, $"</TAB[{Tabs(1):0}]/></BOLD/{My.Resources.PartsListRessource.Description}/>")
			.OutTextRowf(g, $"</TAB[{Tabs(0):0}]/></BOLD/{My.Resources.PartsListRessource.Total}/>")
			.LineRow(g)
		End With
	End Sub
End Class
