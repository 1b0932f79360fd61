''' <summary>
''' Member order gives UP the value 0 and DOWN the value 1.
''' </summary>
Public Enum EElementPlacing
    UP   'German: oben
    DOWN 'German: unten
End Enum
