''' <summary>
''' Plain data holders with public fields and no behaviour, each class standing for one record.
''' Nested data is kept in owned lists: an article holds its set contents as strings, a tree node
''' holds its detail entries, a project holds its objects and a train holds its detail rows. Most
''' values, even numeric-looking ones such as prices, distances and colours, are stored as strings,
''' so nothing here parses or checks them.
''' </summary>
Public Class Daten_Artikel
    Public BestNr As String                                 'BestellNummer
    Public Bezeichnung As String
    Public Preis As String
    ''' <summary>
    ''' Created with New, so the list starts empty rather than Nothing and entries can be added at
    ''' once.
    ''' </summary>
    Public SetInhalt As New List(Of String)

End Class

Public Class Daten_SetInhalt
    Public Name As String
End Class

Public Class Daten_Tree
    ''' <summary>
    ''' Each name in this declaration is a String; the type applies to all five.
    ''' </summary>
    Public E1, E2, E3, E4, E5 As String
    Public EI1, EI2, EI3, EI4, EI5 As String
    Public DefaultWert As String
    ''' <summary>
    ''' Starts as an empty list, so a new node has no details until some are added.
    ''' </summary>
    Public Inhalt As New List(Of Daten_Tree_Details)
    Public Datei As String

    ''' <summary>
    ''' Four in/out flag pairs, all False after construction.
    ''' </summary>
    Public CDIn1 As Boolean
    Public CDOut1 As Boolean
    Public CDIn2 As Boolean
    Public CDOut2 As Boolean
    Public CDIn3 As Boolean
    Public CDOut3 As Boolean
    Public CDIn4 As Boolean
    Public CDOut4 As Boolean

End Class

Public Class Daten_Tree_Details
    Public Name As String
    Public FilterSection As String
    Public ScanPath As New List(Of String)
    Public Icons As String
    Public Types As String
End Class

Public Class Daten_ArtikelUpdate
    Public BestellNummer As String
    Public Bezeichnung As String
    Public Preis As String
    Public Zusatzfeld1 As String
    Public Zusatzfeld2 As String
    Public Bestseller As String
    Public PremiumLine As String
End Class

Public Class Daten_Mk
    Public Dateiname As String
    Public ShopSet As String
    Public verfuegbar As String
    Public sPath As String
    Public Kon As String
End Class

Public Class Daten_HN_PRJ

    Public NoObj As Integer
    Public PrjName As String
    Public Track As Integer
    Public Version As String
    Public ExportToBRINOLIA As String
    Public bExport As String
    ''' <summary>
    ''' The leading underscore is needed because a Visual Basic identifier cannot start with a
    ''' digit.
    ''' </summary>
    Public _3DWindows As String
    ''' <summary>
    ''' Starts empty; objects are kept in the order callers append them.
    ''' </summary>
    Public Liste_Objekte As New List(Of Daten_HN_Objekt)

    Public FogColor As String
    Public FogStart As String
    Public FogEnd As String
    Public AmbColor As String
    Public CubeIdx As String
    Public CubeMapFile As String
    Public AlignNormals As String
    Public SmoothLights As String
    Public PostProcess As String

    Public Author As String
    Public Org As String
    Public Desc As String
    Public Remarks As String
    Public Setting_Version As String

    Public LOD_Enable As String
    Public LOD_Size As String
    Public LOD_1_Dist As String
    Public LOD_2_Dist As String
    Public LOD_3_Dist As String
    Public LOD_4_Dist As String

    Public ExportType As String
    Public Exp3DMName As String
    Public ExpTxCompr As String
    Public ExpTxScale As String
    Public ExpBRINOLIAVer As String
End Class

Public Class Daten_HN_Objekt

    Public Obj_Name As String
    Public Obj_Dat1 As Integer
    Public Obj_Dat2 As Integer
    Public Obj_Dat3 As Integer
End Class

Public Class Daten_HN_Ini
    Public Language As String
    Public Name_ENG As String
    Public Name_GER As String
    Public Name_FRA As String
    Public Name_POL As String
    Public Description_ENG As String
    Public Description_GER As String
    Public Description_FRA As String
    Public Description_POL As String
    Public Country As String
    Public Creator_Model As String
    Public Version As String
    Public Generation As String
    Public Deployment_Start As String
    Public Deployment_End As String
    ''' <summary>
    ''' Unlike the other fields here, the icon is an Integer and defaults to zero.
    ''' </summary>
    Public Icon As Integer

End Class

Public Class Daten_RSS
    Public ZugName As String
    ''' <summary>
    ''' Starts empty, so a train without detail rows still has a usable list.
    ''' </summary>
    Public Zug_Details As New List(Of Daten_RSS_Details)
    Public Kategorie_1 As String
    Public Kategorie_2 As String
    Public Kategorie_3 As String
    Public Kategorie_4 As String
    Public Kategorie_5 As String
    Public DateiName As String
    Public KatPath As String
    Public Direction As String
    Public DateiPath As String
    Public Descrition As String
    Public Name As String
End Class

Public Class Daten_RSS_Details
    Public Models As String
    Public Names As String
    Public Direction As String
    Public PosX As Integer
    ''' <summary>
    ''' Defaults to True, so a freshly created detail row counts as saved until a caller sets it to
    ''' False.
    ''' </summary>
    Public Gespeichert As Boolean = True

End Class
