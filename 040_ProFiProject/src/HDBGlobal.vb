''' <summary>
''' Holds shared application values: Version is read once from the entry assembly's description
''' attribute, and ProductName puts a fixed label in front of that version.
''' </summary>
Public Class HDBGlobal
    Public Shared Version As String = CType(System.Reflection.Assembly.GetEntryAssembly.GetCustomAttributes(GetType(System.Reflection.AssemblyDescriptionAttribute), False)(0), System.Reflection.AssemblyDescriptionAttribute).Description
    Public Shared StartupPath As String = "hgfjg"
    Public Shared Function ProductName() As String
        Dim result As String = "HSD CRET Version " & Version
        Return result
    End Function
End Class
