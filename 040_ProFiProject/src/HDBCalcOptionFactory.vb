' Builds a registry once, in the shared constructor. The registry holds one instance of every
' class in this assembly that implements ICalcOption and carries HDBCalcOptionAttribute, ordered
' by the attribute's Range. FillList then filters that registry against a design code, a geometry
' case number and a dynamic flag, using the attribute's GeometryCases and DesignCodes patterns.
' Each pattern is either "All", a comma list of accepted values, or values excluded after a "\-"
' marker. A candidate is returned only when all three tests pass.
Imports ProFi.Contracts


<Serializable()> Public Class HDBCalcOptionFactory

    ''' <summary>
    ''' liste enthält alle Klassen, die das Interface ICalcOption implementieren
    ''' </summary>
    Private Shared mAvailableCases As List(Of ICalcOption) = New List(Of ICalcOption)
    Shared Sub New()
        ' Runs before the first use of the class. A candidate class whose constructor throws makes
        ' the whole type initializer fail.
        Dim types() As Type = GetType(HDBCalcOptionFactory).Assembly.GetTypes()
        For Each t As Type In types
            ' The interface is matched by its name only.
            If Not t.GetInterface("ICalcOption") Is Nothing Then
                ' Inherit is False, so only a class's own attribute counts. EC2SWECalcOption is
                ' therefore registered through its own "EC2SWE" entry, not its base's list.
                Dim attrs() = t.GetCustomAttributes(GetType(HDBCalcOptionAttribute), False)
                If attrs.Length > 0 Then
                    Dim calcOptionAttribute As HDBCalcOptionAttribute = attrs(0)
                    ' Each registered class needs a public parameterless constructor.
                    Dim calcOption As ICalcOption = DirectCast(Activator.CreateInstance(t), ICalcOption)
                    If mAvailableCases.Count = 0 Then
                        'Liste noch leer --> in liste aufnehmen
                        mAvailableCases.Add(calcOption)
                    Else
                        ' Insertion sort: the new instance goes before the first entry with a
                        ' strictly larger Range. Entries with equal Range therefore keep the order
                        ' in which GetTypes returned them.
                        For I As Integer = 0 To mAvailableCases.Count - 1
                            attrs = mAvailableCases(I).GetType().GetCustomAttributes(GetType(HDBCalcOptionAttribute), False)
                            ' Every entry was added with this attribute, so index 0 exists.
                            Dim setAttribute As HDBCalcOptionAttribute = attrs(0)
                            If calcOptionAttribute.Range < setAttribute.Range Then
                                'aktuelles Element in liste einfügen und auf jeden Fall die Schleife verlassen
                                mAvailableCases.Insert(I, calcOption)
                                Exit For
                            End If
                        Next
                        'noch nicht gefunden -> anfügen
                        If Not mAvailableCases.Contains(calcOption) Then mAvailableCases.Add(calcOption)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the matching registry entries in registry order. An empty designCode returns Nothing
    ''' rather than an empty list.
    ''' </summary>
    Public Shared Function FillList(ByVal designCode As String, ByVal geoCase As Integer, ByVal [dynamic] As Boolean) As CloneList(Of ICalcOption)
        Dim retVal As New CloneList(Of ICalcOption)
        Dim gCase As Boolean = False
        Dim dCode As Boolean = False
        Dim geo As String = geoCase.ToString

        'Wenn Bemessungsnorm oder Geometrie noch nicht festgelegt
        If geo.Length = 0 Or designCode.Length = 0 Then
            Return Nothing
        End If

        For I As Integer = 0 To mAvailableCases.Count - 1
            Dim att As HDBCalcOptionAttribute = DirectCast(mAvailableCases(I).GetType().GetCustomAttributes(GetType(HDBCalcOptionAttribute), False)(0), HDBCalcOptionAttribute)
            gCase = False
            'Geometrie aufbereiten
            If att.GeometryCases.Trim().Equals("All") Then
                gCase = True
            Else
                'Entweder auf All mit minus it akzeptierten geometryCases (z.B.:All\-1,3,4,5,6,9) testen 
                'oder die nicht exkludierten (z.B.1,3,4,5,6,9) testen  
                If att.GeometryCases.IndexOf("All") < 0 And att.GeometryCases.IndexOf("\-") < 0 Then
                    ' Inclusion list. For example, "1,3,4" accepts geoCase 3 and rejects 2. Values
                    ' are compared as trimmed text.
                    Dim s() As String = att.GeometryCases.Split(",")
                    For Idx As Integer = 0 To s.GetUpperBound(0)
                        If geo.Equals(s(Idx).Trim) Then
                            gCase = True
                            Exit For
                        End If
                    Next
                Else
                    gCase = True
                    ' Exclusion list. "\-" becomes "^", and the text is split at "^" and at
                    ' commas. "All\-1,3" yields the tokens All, 1 and 3, so geoCase 3 is rejected
                    ' and 2 is accepted.
                    Dim s() As String = att.GeometryCases.Replace("\-", "^").Split(New Char() {"^"c, ","c})
                    For Idx As Integer = 0 To s.GetUpperBound(0)
                        If geo.Equals(s(Idx).Trim) Then
                            gCase = False
                            Exit For
                        End If

                    Next
                End If
            End If

            'Bemessungsnorm aufbereiten
            dCode = False
            'Entweder auf All mit ausgeschlossenen designCodes  (z.B.:All\-HDB+DIN1045-1, ESP\-EC2, EC2\-) testen 
            'oder die akzeptierten designCodes (z.B.:HDB+DIN1045-1, ESP)  
            If att.DesignCodes.Trim().Equals("All") Then
                dCode = True
            Else
                If att.DesignCodes.IndexOf("All") < 0 And att.DesignCodes.IndexOf("\-") < 0 Then
                    ' Case-sensitive match after trimming. For example, "EC2D" matches within
                    ' "EC2FRA, EC2D, EC2ITA, EC2A", but "ec2d" does not.
                    Dim s() As String = att.DesignCodes.Split(",")
                    For Idx As Integer = 0 To s.GetUpperBound(0)
                        If designCode.Equals(s(Idx).Trim) Then
                            dCode = True
                            Exit For
                        End If
                    Next
                Else
                    dCode = True
                    ' Unlike the geometry branch, this splits only at "^", so each segment between
                    ' markers is compared whole, commas included. "All\-EC2\-ESP" excludes EC2 and
                    ' ESP.
                    Dim s() As String = att.DesignCodes.Replace("\-", "^").Split("^")
                    For Idx As Integer = 0 To s.GetUpperBound(0)
                        If designCode.Equals(s(Idx).Trim) Then
                            dCode = False
                            Exit For
                        End If
                    Next
                End If
            End If

            'Validierung und testen ob zu oberst gefunden wurde
            If gCase And dCode And att.Dynamic = [dynamic] Then retVal.Add(mAvailableCases(I))

        Next
        Return retVal
    End Function

End Class
