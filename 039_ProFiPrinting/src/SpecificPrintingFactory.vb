' Chooses which ISpecificPrinting implementation handles a position. On first use, the shared
' constructor scans this assembly for types that carry HdbSpecificPrintingAttribute, creates one
' instance of each, and keeps them sorted by the attribute's Range. GetSpecificPrintingObject
' walks that list and returns the first instance whose attribute accepts the design code, geometry
' case, long/short flag and product. GetSpecificPrinting passes it a position's values and, when
' nothing matches, falls back to a newly built long or short default.
Imports ProFi.Project

Public Class SpecificPrintingFactory
    Implements ISpecificPrintingFactory


    ''' <summary>
    ''' Holds one shared instance per attributed type, in ascending Range order; it is filled once
    ''' by the shared constructor and read by every lookup.
    ''' </summary>
    Private Shared mAvailableCases As New List(Of ISpecificPrinting)

    Shared Sub New()
        Dim mTypes() As Type
        Dim mType As Type
        Dim mInterface As Type
        Dim oSpecificPrinting As ISpecificPrinting
        Dim mAttributes() As Object
        Dim myHdbSpecificPrintingAttribute, myHdbSpecificPrintingAttribute_Available As HdbSpecificPrintingAttribute
        Dim bAddedToList As Boolean

        mTypes = GetType(SpecificPrintingFactory).Assembly.GetTypes()

        For Each mType In mTypes
            ' Types are matched by interface name only, and types without the attribute are
            ' skipped even if they implement the interface.
            mInterface = mType.GetInterface("ISpecificPrinting")
            If mInterface IsNot Nothing Then
                mAttributes = mType.GetCustomAttributes(GetType(HdbSpecificPrintingAttribute), False)
                If mAttributes.Length > 0 Then
                    myHdbSpecificPrintingAttribute = mAttributes(0)
                    ' The type needs a public parameterless constructor, and the instance created
                    ' here is the one every later lookup returns.
                    oSpecificPrinting = Activator.CreateInstance(mType)

                    If mAvailableCases.Count = 0 Then
                        mAvailableCases.Add(oSpecificPrinting)
                    Else
                        bAddedToList = False
                        ' Insertion sort: the new instance goes before the first entry with a
                        ' strictly larger Range. Example: existing Ranges 1 and 5 with a new 3
                        ' give 1, 3, 5. A new 5 finds no larger value and is appended after the
                        ' existing 5, so equal Ranges keep discovery order.
                        For i As Integer = 0 To mAvailableCases.Count - 1
                            mAttributes = mAvailableCases(i).GetType().GetCustomAttributes(GetType(HdbSpecificPrintingAttribute), False)
                            myHdbSpecificPrintingAttribute_Available = mAttributes(0)
                            If myHdbSpecificPrintingAttribute.Range < myHdbSpecificPrintingAttribute_Available.Range Then
                                mAvailableCases.Insert(i, oSpecificPrinting)
                                bAddedToList = True
                                Exit For
                            End If
                        Next
                        If Not mAvailableCases.Contains(oSpecificPrinting) Then
                            mAvailableCases.Add(oSpecificPrinting)
                        End If
                    End If

                End If

            End If
        Next

    End Sub

    Public Shared Function GetSpecificPrintingObject(designCode As String, geometryCase As String) As ISpecificPrinting
        ' Assumes long printing and passes Nothing as product, so only attributes whose Product
        ' equals that value can match.
        Return GetSpecificPrintingObject(designCode, geometryCase, True, Nothing)
    End Function
    Public Shared Function GetSpecificPrintingObject(designCode As String, geometryCase As String, isLongPrinting As Boolean, product As Contracts.EProduct) As ISpecificPrinting
        Dim oHdbSpecificPrinting As ISpecificPrinting = Nothing
        Dim myHdbSpecificPrintingAttribute As HdbSpecificPrintingAttribute
        Dim bGeometryCaseOK, bDesignCodeOK, bProTypeOK As Boolean

        ' An empty design code or geometry case returns no match; both must be non-null, since
        ' Length is read directly.
        If geometryCase.Length = 0 Or designCode.Length = 0 Then Return Nothing

        For i As Integer = 0 To mAvailableCases.Count - 1
            myHdbSpecificPrintingAttribute = mAvailableCases(i).GetType().GetCustomAttributes(GetType(HdbSpecificPrintingAttribute), False)(0)
            bGeometryCaseOK = False
            ' GeometryCases takes one of three forms. Exactly All (after trimming) accepts
            ' everything. A comma list without All or \- is an allow list. Anything else is an
            ' exclusion list. Comparisons are exact and case-sensitive against trimmed entries.
            If myHdbSpecificPrintingAttribute.GeometryCases.Trim().Equals("All") Then
                bGeometryCaseOK = True
            ElseIf myHdbSpecificPrintingAttribute.GeometryCases.IndexOf("All") < 0 And myHdbSpecificPrintingAttribute.GeometryCases.IndexOf("\-") < 0 Then
                Dim saAllowedGeometryCases() As String = myHdbSpecificPrintingAttribute.GeometryCases.Split(","c)
                For iCase As Integer = 0 To saAllowedGeometryCases.GetUpperBound(0)
                    If geometryCase.Equals(saAllowedGeometryCases(iCase).Trim()) Then
                        bGeometryCaseOK = True
                        Exit For
                    End If
                Next
            Else
                bGeometryCaseOK = True
                ' Splitting on \- makes each piece a blocked value. Example: All\-3\-7 yields All,
                ' 3 and 7, so geometry case 7 is rejected and 5 is accepted.
                Dim saNotAllowedGeometryCases() As String = myHdbSpecificPrintingAttribute.GeometryCases.Replace("\-", "^").Split("^"c)
                For iCase As Integer = 0 To saNotAllowedGeometryCases.GetUpperBound(0)
                    If geometryCase.Equals(saNotAllowedGeometryCases(iCase).Trim()) Then
                        bGeometryCaseOK = False
                        Exit For
                    End If
                Next
            End If

            bDesignCodeOK = False
            ' Design codes follow the same three forms as geometry cases.
            If myHdbSpecificPrintingAttribute.DesignCodes.Trim().Equals("All") Then
                bDesignCodeOK = True
            ElseIf myHdbSpecificPrintingAttribute.DesignCodes.IndexOf("All") < 0 And myHdbSpecificPrintingAttribute.DesignCodes.IndexOf("\-") < 0 Then
                Dim saAllowedDesignCodes() As String = myHdbSpecificPrintingAttribute.DesignCodes.Split(","c)
                For iCode As Integer = 0 To saAllowedDesignCodes.GetUpperBound(0)
                    If designCode.Equals(saAllowedDesignCodes(iCode).Trim()) Then
                        bDesignCodeOK = True
                        Exit For
                    End If
                Next
            Else
                bDesignCodeOK = True
                Dim saNotAllowedDesignCodes() As String = myHdbSpecificPrintingAttribute.DesignCodes.Replace("\-", "^").Split("^"c)
                For iCode As Integer = 0 To saNotAllowedDesignCodes.GetUpperBound(0)
                    If designCode.Equals(saNotAllowedDesignCodes(iCode).Trim()) Then
                        bDesignCodeOK = False
                        Exit For
                    End If
                Next
            End If
            ' All four criteria must hold; because the list is in Range order, the lowest-Range
            ' match wins, and Nothing is returned if none fits.
            bProTypeOK = myHdbSpecificPrintingAttribute.IsLongPrinting = isLongPrinting
            If bGeometryCaseOK Then
                If bDesignCodeOK Then
                    If bProTypeOK Then
                        If myHdbSpecificPrintingAttribute.Product = product Then
                            oHdbSpecificPrinting = mAvailableCases(i)
                            Exit For
                        End If

                    End If
                End If
            End If
        Next
        Return oHdbSpecificPrinting
    End Function

    Public Function GetSpecificPrinting(ByRef printOptions As Contracts.IPrintOption, pos As HDBPosition) As ISpecificPrinting Implements ISpecificPrintingFactory.GetSpecificPrinting
        ' UnitCase is compared through ToString, so attribute entries must match its string form.
        Dim oSpecificPrinting As ISpecificPrinting = SpecificPrintingFactory.GetSpecificPrintingObject(pos.Common.DesignCode, pos.Common.UnitCase.ToString(), printOptions.LongPrinting, pos.Common.Product)

        If Not oSpecificPrinting Is Nothing Then
            If TypeOf oSpecificPrinting Is SpecificPrintingBase Then
                ' Options are assigned only when the match derives from SpecificPrintingBase;
                ' other implementations receive just the position.
                DirectCast(oSpecificPrinting, SpecificPrintingBase).Printingoptions = printOptions
            End If
            ' The matched object is the cached shared instance, so this replaces the Position and
            ' options left by any earlier call for the same type.
            oSpecificPrinting.Position = pos
            Return oSpecificPrinting
        Else
            Dim mySpecificPrintingDefault As SpecificPrintingBase
            ' The fallback builds a new default on each call and picks the long or short variant
            ' from the options.
            If printOptions.LongPrinting Then
                mySpecificPrintingDefault = New SpecificPrintingDefault()
            Else
                mySpecificPrintingDefault = New SpecificShortPrintingDefault()
            End If
            mySpecificPrintingDefault.Printingoptions = printOptions
            mySpecificPrintingDefault.Position = pos
            Return mySpecificPrintingDefault

        End If
    End Function

End Class
