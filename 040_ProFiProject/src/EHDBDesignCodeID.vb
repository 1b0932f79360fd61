''' <summary>
''' Ranges of the design codes that are not given by number in HDBDesignCodeAttribute; they are
''' listed after the numbered ones (1 to 15).
''' </summary>
Public Enum EHDBDesignCodeID As Byte
    ETA = 16
    ETAD
    ETAA
    ETASWE
    EC2A
    EC2ITA
    EC2SWE
    H
    DAU_ESP
End Enum
