''' <summary>
''' Suchen von Stücken nach Stück-Daten und Such-Bits (Kategorie, Land, Region, Anlass),
''' Anzeige der Stück-Info (SuchStatus "Ansicht") und Setzen der Such-Bits (SuchStatus "Setzen").
''' Wird über die Standardinstanz benutzt: frmZitherSuchen.Show().
''' </summary>
Public Class frmZitherSuchen

    ' Such-Bits in DiverseFunktionen: die untersten 8 Bits sind anderes (And &HFF / And -256),
    ' die oberen 24 Bits gehören den vier Listen.
    ' ANNAHME (inferred, nirgends im Code benannt): 6 Bits je Liste, Eintrag i = Bit (Start + i):
    '   Kategorie Bits 8-13, Land Bits 14-19, Region Bits 20-25, Anlass Bits 26-31.
    ' Auch die Einträge der Listen sind angenommen (inferred).
    Private Const BitsProListe As Integer = 6
    Private Const KategorieStartBit As Integer = 8
    Private Const LandStartBit As Integer = 14
    Private Const RegionStartBit As Integer = 20
    Private Const AnlassStartBit As Integer = 26

    ' Texttabellen der vier Listen (übersetzt), gefüllt von den SuchText...Füllen
    Private SuchTextKategorie(BitsProListe - 1) As String
    Private SuchTextLand(BitsProListe - 1) As String
    Private SuchTextRegion(BitsProListe - 1) As String
    Private SuchTextAnlass(BitsProListe - 1) As String

    Private Sub frmZitherSuchen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SuchTextKategorieFüllen()
        SuchTextLandFüllen()
        SuchTextRegionFüllen()
        SuchTextAnlassFüllen()
    End Sub

    ''' <summary>Die Stück-Daten (Bearbeiten) sperren.</summary>
    Public Sub BearbeitenDisable()
        txtStückName.ReadOnly = True
        txtKomponist.ReadOnly = True
    End Sub

    ''' <summary>Die Stück-Daten (Bearbeiten) freigeben.</summary>
    Public Sub BearbeitenEnable()
        txtStückName.ReadOnly = False
        txtKomponist.ReadOnly = False
    End Sub

    ''' <summary>Die in SuchBitIstwert gesetzten Bits in den Listen markieren.</summary>
    Public Sub IstBitAnzeigen()
        ' Istwert = das offene Stück: Titel und Komponist dazu
        txtStückName.Text = StückName
        txtKomponist.Text = Komponist
        BitsMarkieren(lstKategorie, KategorieStartBit)
        BitsMarkieren(lstLand, LandStartBit)
        BitsMarkieren(lstRegion, RegionStartBit)
        BitsMarkieren(lstAnlass, AnlassStartBit)
    End Sub

    Private Sub BitsMarkieren(ByVal Liste As ListBox, ByVal StartBit As Integer)
        Dim i As Integer
        For i = 0 To Liste.Items.Count - 1
            Liste.SetSelected(i, ((SuchBitIstwert >> (StartBit + i)) And 1) = 1)
        Next
    End Sub

    ''' <summary>Die Auswahl-Listen sperren.</summary>
    Public Sub ListBoxenDisable()
        lstKategorie.Enabled = False
        lstLand.Enabled = False
        lstRegion.Enabled = False
        lstAnlass.Enabled = False
    End Sub

    ''' <summary>Die Auswahl-Listen freigeben.</summary>
    Public Sub ListBoxenEnable()
        lstKategorie.Enabled = True
        lstLand.Enabled = True
        lstRegion.Enabled = True
        lstAnlass.Enabled = True
    End Sub

    ''' <summary>Lesbarer Text der Such-Bits eines Stücks (DiverseFunktionen), z.B. für die Stück-Liste.</summary>
    ''' <remarks>
    ''' Gesehen wird nur Art = "A" und n = 0 (frmZither.12.vb): der Text aller vier Listen,
    ''' z.B. "Walzer, Ländler / Österreich / Tirol / Hochzeit". Leere Listen fallen weg.
    ''' Die Texttabellen müssen vorher gefüllt sein (SuchText...Füllen).
    ''' </remarks>
    Public Function StückInfoText(ByVal Bits As Integer, ByVal Art As String, ByVal n As Integer) As String
        Dim Teile As New List(Of String)
        Dim s As String

        s = BitText(Bits, SuchTextKategorie, KategorieStartBit)
        If s <> "" Then Teile.Add(s)
        s = BitText(Bits, SuchTextLand, LandStartBit)
        If s <> "" Then Teile.Add(s)
        s = BitText(Bits, SuchTextRegion, RegionStartBit)
        If s <> "" Then Teile.Add(s)
        s = BitText(Bits, SuchTextAnlass, AnlassStartBit)
        If s <> "" Then Teile.Add(s)
        Return String.Join(" / ", Teile)
    End Function

    Private Function BitText(ByVal Bits As Integer, ByVal Tabelle() As String, ByVal StartBit As Integer) As String
        Dim Namen As New List(Of String)
        Dim i As Integer
        For i = 0 To BitsProListe - 1
            If ((Bits >> (StartBit + i)) And 1) = 1 Then Namen.Add(Tabelle(i))
        Next
        Return String.Join(", ", Namen)
    End Function

    ''' <summary>Texte der Kategorien füllen.</summary>
    Public Sub SuchTextKategorieFüllen()
        TabelleFüllen(SuchTextKategorie, lstKategorie, "Volkslied", "Walzer", "Ländler", "Polka", "Marsch", "Kirchenlied")
    End Sub

    ''' <summary>Texte der Länder füllen.</summary>
    Public Sub SuchTextLandFüllen()
        TabelleFüllen(SuchTextLand, lstLand, "Deutschland", "Österreich", "Schweiz", "Italien", "Slowenien", "Andere")
    End Sub

    ''' <summary>Texte der Regionen füllen.</summary>
    Public Sub SuchTextRegionFüllen()
        TabelleFüllen(SuchTextRegion, lstRegion, "Bayern", "Tirol", "Salzburg", "Steiermark", "Kärnten", "Südtirol")
    End Sub

    ''' <summary>Texte der Anlässe füllen.</summary>
    Public Sub SuchTextAnlassFüllen()
        TabelleFüllen(SuchTextAnlass, lstAnlass, "Weihnachten", "Ostern", "Hochzeit", "Geburtstag", "Trauer", "Fest")
    End Sub

    ' Füllt die Tabelle mit den übersetzten Wörtern (Eintrag i = Bit StartBit + i) und die leere Liste.
    ' Eine schon gefüllte Liste bleibt samt Auswahl (Aufruf aus dem Drucken der Stück-Liste).
    Private Sub TabelleFüllen(ByVal Tabelle() As String, ByVal Liste As ListBox, ByVal ParamArray Wörter() As String)
        Dim i As Integer
        For i = 0 To BitsProListe - 1
            Tabelle(i) = frmZitherSprache.UebersetzenWort(Wörter(i))
        Next
        If Liste.Items.Count = 0 Then Liste.Items.AddRange(Tabelle)
    End Sub

End Class
