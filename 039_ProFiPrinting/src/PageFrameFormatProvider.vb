''' <summary>
''' Wraps text in the inline markup of PageFrame.OutTextRowf ("&lt;/TAG/value/&gt;").
''' </summary>
Friend Class PageFrameFormatProvider

    Public Function Bold(ByVal value As String) As String
        Return String.Format("</BOLD/{0}/>", value)
    End Function

    Public Function Underline(ByVal value As String) As String
        Return String.Format("</UNL/{0}/>", value)
    End Function

    Public Function Italic(ByVal value As String) As String
        Return String.Format("</ITA/{0}/>", value)
    End Function

    Public Function Down(ByVal value As String) As String
        ' Var uses this to write a subscript.
        Return String.Format("</BOT/{0}/>", value)
    End Function

    Public Function Top(ByVal value As String) As String
        Return String.Format("</TOP/{0}/>", value)
    End Function

    Public Function Tab(ByVal tabValue As Double) As String
        ' String.Format uses the current culture, so 12.5 may come out as "12,5".
        Return String.Format("</TAB/{0}/>", tabValue)
    End Function

    Public Function Tab(ByVal value As String, ByVal tabValue As Double) As String
        ' The tab mark goes before the text it moves.
        Return Tab(tabValue) & value
    End Function

    Public Function Symbol(ByVal value As String) As String
        Return String.Format("</SYM/{0}/>", value)
    End Function

    Public Function Root(ByVal value As String, ByVal e As Integer) As String
        ' The exponent goes in the opening tag and the radicand follows it, e.g. Root("x", 3)
        ' gives "</SQR/3/>x</SQR/E/>".
        Return String.Format("</SQR/{0}/>{1}</SQR/E/>", e, value)
    End Function

    Public Function Var(ByVal n As String, ByVal i As String) As String
        ' An empty or missing index gives the bare name; otherwise Var("V", "Ed") gives
        ' "V</BOT/Ed/>".
        If String.IsNullOrEmpty(i) Then Return n
        Return n & Down(i)
    End Function

    Public Function Format(ByVal value As Double, ByVal formatString As String) As String
        ' The number is formatted with the current culture.
        Return value.ToString(formatString)
    End Function

End Class
