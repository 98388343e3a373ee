''' <summary>
''' One catalogue record per model. Fields are plain public values with no checks, so callers must
''' keep them consistent.
''' </summary>
Public Class Daten_Alle_Modelle
    Public ID As Integer
    Public Gruppe As Integer                                    'Welche Modelle 1=Loks,2=Wagons,...4=...

    Public Name_GER As String                                   'Anzeigename
    Public Name_ENG As String                                   'Anzeigename
    Public gsbName As String

    Public GleisID As Integer                                   'Gleis in 3D Wühlmaus


    ''' <summary>
    ''' Effect flags are Integer, not Boolean, and start at 0 when left unset.
    ''' </summary>
    Public IsRauch As Integer
    Public IsStaub As Integer
    Public IsFeuer As Integer
    Public Islicht As Integer


    Public AchsenVorhanden As Integer                           'Anzahl der Achsen

    Public Veraltet As Integer                                  'Veraltet ja oder nein
    ''' <summary>
    ''' Each version has its own field, so supporting another version requires adding a field here.
    ''' </summary>
    Public BRINOLIA7Std As Integer                                   'Ist ab Version BRINOLIA7 Verfügbar
    Public BRINOLIA8Std As Integer                                   'Ist ab Version BRINOLIA8 Verfügbar
    Public BRINOLIA9Std As Integer                                   'Ist ab Version BRINOLIA9 Verfügbar
    Public BRINOLIA10Std As Integer                                  'Ist ab Version BRINOLIA10 Verfügbar
    Public BRINOLIA11Std As Integer                                  'Ist ab Version BRINOLIA11 Verfügbar
    Public BRINOLIA12Std As Integer                                  'Ist ab Version BRINOLIA12 Verfügbar
    Public BRINOLIA13Std As Integer                                  'Ist ab Version BRINOLIA13 Verfügbar
    Public BRINOLIA14Std As Integer                                  'Ist ab Version BRINOLIA14 Verfügbar
    Public BRINOLIA15Std As Integer                                  'Ist ab Version BRINOLIA15 Verfügbar
    Public BRINOLIA16Std As Integer                                  'Ist ab Version BRINOLIA16 Verfügbar


    Public ModellTyp As String                                  'Welcher Modelltyp
    Public Shopset As String                                    'Wie ist die Bezeichnung im Shop
    Public Shopwert As String                                   'Welchen Wert hat das Modell im Shop
    Public Kon As String                                        'Welcher Konstrukteur
    Public Beschreibung As String                               'Welche Beschreibung hat das Modell

    ''' <summary>
    ''' A new instance starts at 0, so it counts as not present until something sets it.
    ''' </summary>
    Public Vorhanden As Integer                                 'Wird als Prüferfeld verwendet, 1 = Vorhanden, 0 = nicht vorhanden
End Class

Public Class Daten_Alle_Modelle_Achsen
    Public ID As Integer
    Public Achse As String                                          'Richtung der Achse
    ''' <summary>
    ''' The default of 0 matches neither front nor back, so always set this explicitly.
    ''' </summary>
    Public AchsNummer As Integer                                    ' 1 vorne, 2 hinten
    ''' <summary>
    ''' Both bounds start at 0 until they are assigned.
    ''' </summary>
    Public fmax As Single                                           'Wie weit vorne und hinten
    Public fmin As Single
End Class

Public Class Daten_ModellKatalog
    Public ModellName As String
    Public DateiName As String
    Public DateiPfad As String
    Public ModellArt As String                  'Loks, Wagons, Vehicles, Houses, 3D, Signals, Bridge, Tunnel
    Public sPath As String                      'Gsb oder Rsc
    Public Konstrukteur As String
    Public SetNr As String                      'Shop SetNummer
    Public Kategorie As String                  'Gsb Katalog Modells 
    ''' <summary>
    ''' Unlike Vorhanden, this flag is a String. It starts as Nothing, not "0", so compare it as
    ''' text.
    ''' </summary>
    Public Verfuegbar As String                 'Wird eine Datei gfunden die Übereinstimmt wird 1 gesetzt ansonsten 0

End Class
