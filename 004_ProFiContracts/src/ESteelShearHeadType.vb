''' <summary>
''' Two-valued enumeration: SSH_Type1 has underlying value 0 and SSH_Type2 has value 1.
''' </summary>
Public Enum ESteelShearHeadType
    SSH_Type1
    SSH_Type2
End Enum
