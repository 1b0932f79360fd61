' Fire protection choice, either none (0) or F90 (1), each with display descriptions.
Imports SellaVia

Public Enum FireProtectionType
    <Description("None")>
    None = 0
    <Description("F90")>
    F90 = 1
End Enum
