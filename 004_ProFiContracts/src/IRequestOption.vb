' Request option with a read-only identifier, an enabled flag and named Double parameters.
Imports ProFi.Contracts.Gui

Public Interface IRequestOption

    ReadOnly Property ID As String
    ReadOnly Property Enabled As Boolean

    ReadOnly Property Params As Generic.Dictionary(Of String, Double)


End Interface
