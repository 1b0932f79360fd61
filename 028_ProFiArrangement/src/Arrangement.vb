' Turns calculation results into a list of stud rails placed for the current HDBPosition. Create
' clears the list, takes the position from the view controller's model, and hands the results to
' CreateHDB or CreateHDBS according to their interface type. Both build one template Studrail,
' clone it once per wanted position and move each copy with MoveDrive. Create then sets the list's
' placing from the position's site. The list instance made in the constructor is returned on every
' call, so a later Create or Clear also empties the list an earlier caller holds.
Imports ProFi.Contracts
Public Class Arrangement
    Implements IArrangement

#Region "Members"

    Private _StudRailList As IRailList = Nothing
    Private _ViewController As IViewController = Nothing
    Private _Position As ProFi.Project.HDBPosition = Nothing

#End Region ' Members

#Region "Constructor"

    ''' <summary>
    ''' serviceContainer must not be Nothing; a missing IViewController only shows later, when
    ''' Create returns Nothing.
    ''' </summary>
    Public Sub New(serviceContainer As IApplicationService)
        _ViewController = serviceContainer.GetService(Of IViewController)()
        _StudRailList = New StudrailList(serviceContainer)
    End Sub

#End Region ' Constructor

#Region "Create"

    Private Function CreateHDB(ByVal Results As ICalculationResultsHDB) As Boolean
        If Results.StudrailPositions Is Nothing OrElse Results.StudrailPositions.PositionList Is Nothing OrElse Results.StudrailPositions.PositionList.Count = 0 Then Return False

        ' StudrailType is a string parsed by member name; Enum.Parse throws when it names no
        ' HDBArt member.
        Dim studrailType As ProFi.Contracts.EnumDictionary.HDBArt = System.Enum.Parse(GetType(ProFi.Contracts.EnumDictionary.HDBArt), Results.StudrailType)

        Dim studrail As New ProFi.Arrangement.Studrail()
        ' The fourth argument to Create depends on the type: -20 for HDB20, -30 for HDB25 and
        ' HDB36, and -40 for HDB30, while any other type uses the three-argument overload.
        Select Case studrailType
            Case ProFi.Contracts.EnumDictionary.HDBArt.HDB20
                studrail.Create(0, 0, Results, -20)
            Case ProFi.Contracts.EnumDictionary.HDBArt.HDB25, ProFi.Contracts.EnumDictionary.HDBArt.HDB36
                studrail.Create(0, 0, Results, -30)
            Case ProFi.Contracts.EnumDictionary.HDBArt.HDB30
                studrail.Create(0, 0, Results, -40)
            Case Else
                studrail.Create(0, 0, Results)
        End Select
        _StudRailList.Add(studrail)

        ' The template is the first entry and Count - 1 clones follow, so 4 positions give entries
        ' 0 to 3. The next loop relies on Create having cleared the list, so that entry i matches
        ' position i.
        For i As Integer = 1 To Results.StudrailPositions.PositionList.Count - 1
            _StudRailList.Add(studrail.Clone())
        Next

        For i As Integer = 0 To Results.StudrailPositions.PositionList.Count - 1
            studrail = _StudRailList(i)
            studrail.MoveDrive(Results.StudrailPositions.PositionList(i).InsertPoint.X, Results.StudrailPositions.PositionList(i).InsertPoint.Y, Results.StudrailPositions.PositionList(i).Direction.Angle)
        Next

        CreateCorridors()

        Return True

    End Function

    Private Function CreateHDBS(ByVal Results As ICalculationResultsHDBS) As Boolean
        If Results.StudrailPositions Is Nothing OrElse Results.StudrailPositions.PositionList Is Nothing OrElse Results.StudrailPositions.PositionList.Count = 0 Then Return False

        Dim studrail As Studrail
        ' Right-hand results fill positions from the start of the list and stop at the first one
        ' with negative X. Left-hand results take every position with negative X, wherever it
        ' sits. A side needing no reinforcement adds nothing, and True is returned even when
        ' neither side needs any.
        If Results.RightResults.IsReinforcementNessessary Then

            studrail = New Studrail()
            studrail.Create(0, 0, Results.RightResults)

            For i As Integer = 0 To Results.StudrailPositions.PositionList.Count - 1
                If Results.StudrailPositions.PositionList(i).InsertPoint.X < 0.0R Then Exit For
                Dim studrailSub As Studrail = studrail.Clone()
                _StudRailList.Add(studrailSub)
                studrailSub.MoveDrive(Results.StudrailPositions.PositionList(i).InsertPoint.X, Results.StudrailPositions.PositionList(i).InsertPoint.Y, Results.StudrailPositions.PositionList(i).Direction.Angle)
            Next

        End If

        If Results.LeftResults.IsReinforcementNessessary Then

            studrail = New Studrail()
            studrail.Create(0, 0, Results.LeftResults)

            For i As Integer = 0 To Results.StudrailPositions.PositionList.Count - 1
                If Results.StudrailPositions.PositionList(i).InsertPoint.X >= 0.0R Then Continue For
                Dim studrailSub As Studrail = studrail.Clone()
                _StudRailList.Add(studrailSub)
                studrailSub.MoveDrive(Results.StudrailPositions.PositionList(i).InsertPoint.X, Results.StudrailPositions.PositionList(i).InsertPoint.Y, Results.StudrailPositions.PositionList(i).Direction.Angle)
            Next

        End If

        Return True

    End Function

    Public Function Create(Results As ICalculationResults) As IRailList Implements IArrangement.Create
        Clear()
        ' Or evaluates both checks. DirectCast below throws if the model is some other non-Nothing
        ' type.
        If Results Is Nothing Or _ViewController Is Nothing Then Return Nothing
        _Position = DirectCast(_ViewController.Model, ProFi.Project.HDBPosition)
        If _Position Is Nothing Then Return Nothing
        If TypeOf Results Is ICalculationResultsHDB Then

            If CreateHDB(DirectCast(Results, ICalculationResultsHDB)) = False Then
                Return Nothing
            End If
        ElseIf TypeOf Results Is ICalculationResultsHDBS Then

            If CreateHDBS(DirectCast(Results, ICalculationResultsHDBS)) = False Then
                Return Nothing
            End If
        End If
        ' Site and UP are compared by their names: a matching site gives Head, anything else gives
        ' Foot. Results of neither interface type reach this point with an empty list.
        If (String.Equals(_Position.Arrangement.Combinations.Site.ToString, ProFi.Project.EElementPlacing.UP.ToString)) Then
            _StudRailList.Placing() = ElementPlacing.Head
        Else
            _StudRailList.Placing() = ElementPlacing.Foot
        End If
        Return _StudRailList


    End Function

    Public Sub Clear()
        _StudRailList.Clear()
    End Sub

#End Region ' Create


#Region "Private"

    Private Sub CreateCorridors()
    End Sub

#End Region ' Private 

End Class
