''' <summary>
''' The values are implicit: NONE = 0, ERROR = 1, WARNING = 2. Inserting a member shifts every later
''' value, which breaks anything stored or compared as an integer.
''' </summary>
Public Enum EValidationType

    ''' <summary>
    ''' is identical to ValidationResultType.SUCCESS
    ''' </summary>
    NONE     ' Ergebnis war erfolgreich
    ''' <summary>
    ''' Brackets are needed because Error is a Visual Basic keyword.
    ''' </summary>
    [ERROR]    ' es ist wenigstens ein Fehler aufgetreten -> Validation ist fehlgeschlagen 
    WARNING  ' Warnung wurde ausgegeben, aber Process wird nicht unterbrochen
    ''' <summary>
    ''' A hint (a note) that neither fails the validation nor warns.
    ''' </summary>
    INFORMATION

End Enum
