''' <summary>
''' Suchen von Stücken nach Stück-Daten und Such-Bits (Kategorie, Land, Region, Anlass),
''' Anzeige der Stück-Info (SuchStatus "Ansicht") und Setzen der Such-Bits (SuchStatus "Setzen").
''' Wird über die Standardinstanz benutzt: frmZitherSuchen.Show().
''' </summary>
Public Class frmZitherSuchen

    ''' <summary>Die Stück-Daten (Bearbeiten) sperren.</summary>
    Public Sub BearbeitenDisable()
        Throw New NotImplementedException("Search")
    End Sub

    ''' <summary>Die Stück-Daten (Bearbeiten) freigeben.</summary>
    Public Sub BearbeitenEnable()
        Throw New NotImplementedException("Search")
    End Sub

    ''' <summary>Die in SuchBitIstwert gesetzten Bits in den Listen markieren.</summary>
    Public Sub IstBitAnzeigen()
        Throw New NotImplementedException("Search")
    End Sub

    ''' <summary>Die Auswahl-Listen sperren.</summary>
    Public Sub ListBoxenDisable()
        Throw New NotImplementedException("Search")
    End Sub

    ''' <summary>Die Auswahl-Listen freigeben.</summary>
    Public Sub ListBoxenEnable()
        Throw New NotImplementedException("Search")
    End Sub

    ''' <summary>Lesbarer Text der Such-Bits eines Stücks (DiverseFunktionen), z.B. für die Stück-Liste.</summary>
    Public Function StückInfoText(ByVal Bits As Integer, ByVal Art As String, ByVal n As Integer) As String
        Throw New NotImplementedException("Search")
    End Function

    ''' <summary>Texte der Kategorien füllen.</summary>
    Public Sub SuchTextKategorieFüllen()
        Throw New NotImplementedException("Search")
    End Sub

    ''' <summary>Texte der Länder füllen.</summary>
    Public Sub SuchTextLandFüllen()
        Throw New NotImplementedException("Search")
    End Sub

    ''' <summary>Texte der Regionen füllen.</summary>
    Public Sub SuchTextRegionFüllen()
        Throw New NotImplementedException("Search")
    End Sub

    ''' <summary>Texte der Anlässe füllen.</summary>
    Public Sub SuchTextAnlassFüllen()
        Throw New NotImplementedException("Search")
    End Sub

End Class
