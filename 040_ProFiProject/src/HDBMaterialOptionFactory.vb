' Collects, once per application domain, one instance of each type in the assembly holding
' HDBCalcOptionFactory that implements IMaterialOption and carries an HDBMaterialOptionAttribute,
' ordered by the attribute's Range. FillList then filters that shared list by geometry case,
' design code and dynamic flag. The attribute supplies the ordering key and the filter strings,
' and FillList reads it back from each cached instance's type on every call.
Imports ProFi.Contracts

<Serializable()> _
Public Class HDBMaterialOptionAttribute
    Inherits Attribute


    Private mRange As Integer
    ''' <summary>
    ''' Takes one of three forms: "All", a comma list of included cases such as "1, 2, 4", or an
    ''' exclusion list separated by "\-" such as "All\-3\-5". DesignCodes uses the same syntax for
    ''' design codes.
    ''' </summary>
    Private mGeometryCases As String
    Private mDesignCodes As String
    Private mDynamic As Boolean

    Public ReadOnly Property Range() As Integer
        Get
            Return mRange
        End Get
    End Property

    Public ReadOnly Property GeometryCases() As String
        Get
            Return mGeometryCases
        End Get
    End Property

    Public ReadOnly Property DesignCodes() As String
        Get
            Return mDesignCodes
        End Get
    End Property

    Public ReadOnly Property Dynamic() As Boolean
        Get
            Return mDynamic
        End Get
    End Property

    Public Sub New(rang As Integer, geometryCases As String, designCodes As String)
        Me.New(rang, geometryCases, designCodes, False)
    End Sub

    Public Sub New(rang As Integer, geometryCases As String, designCodes As String, [dynamic] As Boolean)
        mRange = rang
        mGeometryCases = geometryCases
        mDesignCodes = designCodes
        mDynamic = [dynamic]
    End Sub

End Class

<Serializable()> _
Public Class HDBMatreialOptionFactory

    Private Shared mAvailableCases As List(Of IMaterialOption)

    Shared Sub New()

        mAvailableCases = New List(Of IMaterialOption)()
        ' Each matching type is created through its parameterless constructor, so a matching type
        ' without one makes the static constructor throw.
        Dim assembly As System.Reflection.Assembly = GetType(HDBCalcOptionFactory).Assembly
        Dim classes As Type() = assembly.GetTypes()
        For Each t As Type In classes
            ' GetInterface matches by interface name, and only the first
            ' HDBMaterialOptionAttribute of a type is used.
            If t.GetInterface("IMaterialOption") Is Nothing = False Then
                Dim attributes As Object() = t.GetCustomAttributes(GetType(HDBMaterialOptionAttribute), False)
                If attributes.Length > 0 Then
                    Dim attribute As HDBMaterialOptionAttribute = DirectCast(attributes(0), HDBMaterialOptionAttribute)
                    Dim cso As IMaterialOption = DirectCast(Activator.CreateInstance(t), IMaterialOption)
                    If mAvailableCases.Count = 0 Then
                        mAvailableCases.Add(cso)
                    Else
                        ' The new option is inserted before the first cached option with a larger
                        ' Range, which keeps the list sorted ascending, while equal ranges keep
                        ' discovery order. For example, ranges [1, 3] with a new 2 insert at index
                        ' 1, giving [1, 2, 3]. A new 3 finds no larger Range and is appended by
                        ' the Contains check below.
                        For i As Integer = 0 To mAvailableCases.Count - 1
                            attributes = mAvailableCases(i).[GetType]().GetCustomAttributes(GetType(HDBMaterialOptionAttribute), False)
                            Dim att As HDBMaterialOptionAttribute = DirectCast(attributes(0), HDBMaterialOptionAttribute)
                            If attribute.Range < att.Range Then
                                mAvailableCases.Insert(i, cso)
                                Exit For
                            End If
                        Next
                        If mAvailableCases.Contains(cso) = False Then mAvailableCases.Add(cso)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when designCode is empty; geoCase.ToString always has at least one
    ''' character, so that half of the test never fires. Otherwise the result holds the cached
    ''' instances themselves, in Range order, for which both filters pass and Dynamic equals the
    ''' requested flag exactly.
    ''' </summary>
    Public Shared Function FillList(designCode As String, geoCase As Integer, dynamic As Boolean) As CloneList(Of IMaterialOption)

        Dim available As New CloneList(Of IMaterialOption)()
        Dim isGeoCase As Boolean
        Dim isDesignCode As Boolean

        Dim geocaseStr = geoCase.ToString()
        If geocaseStr.Length = 0 Or designCode.Length = 0 Then
            Return Nothing
        End If

        For i As Integer = 0 To mAvailableCases.Count - 1
            Dim attributes As Object() = mAvailableCases(i).[GetType]().GetCustomAttributes(GetType(HDBMaterialOptionAttribute), False)
            Dim attribute As HDBMaterialOptionAttribute = DirectCast(attributes(0), HDBMaterialOptionAttribute)

            '   Prüfe ob die CalcOption für die aktuelle Konstruktion verwendet werden darf
            isGeoCase = False
            If attribute.GeometryCases.Trim().Equals("All") Then
                isGeoCase = True
            ElseIf attribute.GeometryCases.IndexOf("All") < 0 And attribute.GeometryCases.IndexOf("\-") < 0 Then
                Dim cases As String() = attribute.GeometryCases.Split(","c)
                For f As Integer = 0 To cases.GetUpperBound(0)
                    If geocaseStr.Equals(cases(f).Trim()) Then
                        isGeoCase = True
                        Exit For
                    End If
                Next
            Else
                ' In the exclusion form, the string is split at each "\-", and a case equal to any
                ' trimmed segment is rejected. For example, "All\-3\-5" gives the segments "All",
                ' "3" and "5", so case 3 is excluded and case 4 is allowed. A list containing
                ' "All" but no "\-" also lands here and admits every case.
                isGeoCase = True
                Dim cases As String() = attribute.GeometryCases.Replace("\-", "^").Split("^"c)
                For f As Integer = 0 To cases.GetUpperBound(0)
                    If geocaseStr.Equals(cases(f).Trim()) Then
                        isGeoCase = False
                        Exit For
                    End If
                Next
            End If

            '   Prüfen ob Cso im aktuellen code erlaubt ist
            isDesignCode = False
            ' Design codes follow the same three forms as geometry cases and are compared
            ' case-sensitively with String.Equals.
            If attribute.DesignCodes.Trim().Equals("All") Then
                isDesignCode = True
            ElseIf attribute.DesignCodes.IndexOf("All") < 0 And attribute.DesignCodes.IndexOf("\-") < 0 Then
                Dim designcodes As String() = attribute.DesignCodes.Split(","c)
                For f As Integer = 0 To designcodes.GetUpperBound(0)
                    If designCode.Equals(designcodes(f).Trim()) Then
                        isDesignCode = True
                        Exit For
                    End If
                Next
            Else
                isDesignCode = True
                Dim designcodes As String() = attribute.DesignCodes.Replace("\-", "^").Split("^"c)
                For f As Integer = 0 To designcodes.GetUpperBound(0)
                    If designCode.Equals(designcodes(f).Trim()) Then
                        isDesignCode = False
                        Exit For
                    End If
                Next
            End If

            If isGeoCase And isDesignCode And attribute.[Dynamic] = [dynamic] Then
                available.Add(mAvailableCases(i))
            End If
        Next
        Return available
    End Function
End Class
