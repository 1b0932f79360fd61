' C# files name this namespace in a using directive; it needs a type to exist.
Namespace Force
    Friend Module ForceNamespace
    End Module
End Namespace
