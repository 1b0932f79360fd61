Imports System.Globalization

''' <summary>
''' Batch service contract. Nothing in the interface enforces the order Init, Load, Calculation,
''' Print, Save; the sequence rests on the caller. The path and file name members are plain
''' strings with no checks at this level.
''' </summary>
Public Interface ImbAECService
    Inherits IService


#Region "Properties"


    ''' <summary>
    ''' Aktuelle Kultur
    ''' </summary>
    ReadOnly Property Culture As CultureInfo


    ''' <summary>
    ''' Name der Daten.tmp
    ''' </summary>
    ReadOnly Property TmpFileName() As String

    ''' <summary>
    ''' Pfad der daten.xlm oder daten.zip
    ''' </summary>
    ReadOnly Property TmpOutputPath() As String


    ''' <summary>
    ''' Prefix des Outputs
    ''' </summary>
    ReadOnly Property OutputPrefix() As String

    ''' <summary>
    ''' Pfad zu generierten Input Dateien inkl. Aufgetrennte XML Dateien. Bitte nach Benutzung wieder löschen.
    ''' </summary>
    ReadOnly Property InputPath() As String


    ''' <summary>
    ''' Filename für aufgetrennte XML Dateien.
    ''' </summary>
    ReadOnly Property InputFilename() As String


#End Region

    ''' <summary>
    ''' Gibt die aktuell eingestellte Version zurück
    ''' </summary>
    ReadOnly Property Version() As String


    ''' <summary>
    ''' Wird immer aufgerufen
    ''' </summary>
    ''' <param name="args"></param>
    Sub Init(args As String())


    ''' <summary>
    ''' Laden der Eingangsdaten
    ''' </summary>
    Sub Load()


    ''' <summary>
    ''' Starten der Berechnung
    ''' </summary>
    Sub Calculation()


    ''' <summary>
    ''' Drucken der Ergebnisse
    ''' </summary>
    Sub Print()


    ''' <summary>
    ''' Speichern der Eingangs und Ausgangsdaten
    ''' </summary>
    Sub Save()

End Interface
