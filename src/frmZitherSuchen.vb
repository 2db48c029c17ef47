Imports System.IO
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

    ' Bearbeiten: OK setzt die Stück-Info des offenen Stücks, sonst sucht OK
    Private StückBearbeiten As Boolean
    ' Datenordner vor der Suche: beim Schliessen bekommt Pfad ihn zurück
    Private PfadVorSuche As String = ""
    ' Stück-Dateien von "Ordner einlesen" für "Ordner korrigieren"
    Private OrdnerDateien As New List(Of String)

    Private Sub frmZitherSuchen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmZitherSprache.FensterUmschalten(Me)
        SuchTextKategorieFüllen()
        SuchTextLandFüllen()
        SuchTextRegionFüllen()
        SuchTextAnlassFüllen()
    End Sub

    ''' <summary>OK sucht mit der Auswahl ("Suchen"), statt sie dem Stück zu geben.</summary>
    Public Sub BearbeitenDisable()
        StückBearbeiten = False
    End Sub

    ''' <summary>OK gibt die Auswahl der Listen dem offenen Stück ("Setzen").</summary>
    Public Sub BearbeitenEnable()
        StückBearbeiten = True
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
    ''' Gesehen wird nur Art = "A" und n = 0 (frmZither.StückListeInstrumente.vb): der Text aller vier Listen,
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

    ''' <summary>Such-Bits der Auswahl in den vier Listen.</summary>
    Public Function AuswahlBits() As Integer
        Return ListeBits(lstKategorie, KategorieStartBit) Or ListeBits(lstLand, LandStartBit) Or
               ListeBits(lstRegion, RegionStartBit) Or ListeBits(lstAnlass, AnlassStartBit)
    End Function

    Private Function ListeBits(ByVal Liste As ListBox, ByVal StartBit As Integer) As Integer
        Dim Bits As Integer = 0
        For Each i As Integer In Liste.SelectedIndices
            Bits = Bits Or (1 << (StartBit + i))
        Next
        Return Bits
    End Function

    ''' <summary>
    ''' Passt ein Stück zur Suche? Titel und Komponist müssen den Suchtext enthalten (Gross/Klein egal).
    ''' Hat eine Liste eine Auswahl, muss das Stück mindestens eines ihrer Bits haben. Leere Suche: alles passt.
    ''' </summary>
    Public Function StückPasst(ByVal Titel As String, ByVal Komp As String, ByVal Bits As Integer,
                               ByVal SuchTitel As String, ByVal SuchKomponist As String, ByVal SuchBits As Integer) As Boolean
        Dim Maske As Integer
        If Titel.IndexOf(SuchTitel.Trim(), StringComparison.CurrentCultureIgnoreCase) < 0 Then Return False
        If Komp.IndexOf(SuchKomponist.Trim(), StringComparison.CurrentCultureIgnoreCase) < 0 Then Return False
        For Each StartBit As Integer In {KategorieStartBit, LandStartBit, RegionStartBit, AnlassStartBit}
            Maske = ((1 << BitsProListe) - 1) << StartBit
            If (SuchBits And Maske) <> 0 And (Bits And SuchBits And Maske) = 0 Then Return False
        Next
        Return True
    End Function

    ' Kopf einer Stück-Datei: Titel, Komponist, 14 Zahlen, DiverseFunktionen (wie die Stück-Liste)
    Private Function KopfLesen(ByVal Datei As String, ByRef Titel As String, ByRef Komp As String, ByRef Bits As Integer) As Boolean
        Dim ff As Integer = FreeFile()
        Dim Wert As Single
        Dim i As Integer
        Try
            FileOpen(ff, Datei, OpenMode.Input)
            Input(ff, Titel)
            Input(ff, Komp)
            For i = 1 To 14
                Input(ff, Wert)
            Next
            Input(ff, Bits)
            FileClose(ff)
        Catch ex As Exception
            FileClose(ff)
            Return False
        End Try
        Titel = Titel.Replace(Chr(171), Chr(34))
        Komp = Komp.Replace(Chr(171), Chr(34))
        Return True
    End Function

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        If StückBearbeiten Then
            ' Setzen: die unteren 8 Bits von DiverseFunktionen bleiben
            SuchBitIstwert = AuswahlBits()
            DiverseFunktionen = (DiverseFunktionen And &HFF) Or SuchBitIstwert
            DatenGeändert = True
            Me.Close()
        Else
            StückeSuchen()
        End If
    End Sub

    ' Die Treffer im Datenordner kommen in den Ordner PfadSuchen (mit SearchInfo.txt). Pfad zeigt
    ' dann dorthin: Datei → Öffnen zeigt die Treffer, und der Timer sperrt dabei das Ändern.
    Private Sub StückeSuchen()
        Dim Titel As String = ""
        Dim Komp As String = ""
        Dim Bits As Integer
        Dim SuchBits As Integer = AuswahlBits()
        Dim Treffer As New List(Of String)
        Dim Teile As New List(Of String)
        Dim ff As Integer

        If Pfad <> PfadSuchen Then PfadVorSuche = Pfad
        For Each Datei As String In Directory.GetFiles(PfadVorSuche, "*.zit")
            If KopfLesen(Datei, Titel, Komp, Bits) AndAlso StückPasst(Titel, Komp, Bits, txtStückName.Text, txtKomponist.Text, SuchBits) Then
                Treffer.Add(Datei)
            End If
        Next
        If Treffer.Count = 0 Then
            Pfad = PfadVorSuche
            MsgBox(frmZitherSprache.UebersetzenSatz("Kein Stück gefunden !"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Suchen"))
            Exit Sub
        End If

        PfadSuchen = PfadVorSuche & OrdnerSuchen & Path.DirectorySeparatorChar
        Directory.CreateDirectory(PfadSuchen)
        For Each Datei As String In Directory.GetFiles(PfadSuchen, "*.zit")
            File.Delete(Datei)
        Next
        For Each Datei As String In Treffer
            File.Copy(Datei, PfadSuchen & Path.GetFileName(Datei), True)
            File.SetLastWriteTime(PfadSuchen & Path.GetFileName(Datei), File.GetLastWriteTime(Datei))
        Next

        If txtStückName.Text.Trim() <> "" Then Teile.Add(txtStückName.Text.Trim())
        If txtKomponist.Text.Trim() <> "" Then Teile.Add(txtKomponist.Text.Trim())
        If SuchBits <> 0 Then Teile.Add(StückInfoText(SuchBits, "A", 0))
        SearchInfoText = frmZitherSprache.UebersetzenWort("Suchen") & ": " & String.Join(" / ", Teile) & "  (" & Treffer.Count & ")"
        ff = FreeFile()
        FileOpen(ff, PfadSuchen & "SearchInfo.txt", OpenMode.Output)
        WriteLine(ff, SearchInfoText.Replace(Chr(34), Chr(171)))
        FileClose(ff)

        Pfad = PfadSuchen
        MsgBox(Treffer.Count & " " & frmZitherSprache.UebersetzenSatz("Stücke gefunden") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Datei öffnen"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Suchen"))
    End Sub

    Private Sub frmZitherSuchen_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Ende der Suche: Pfad zeigt wieder auf den Datenordner
        If PfadVorSuche <> "" And Pfad = PfadSuchen Then Pfad = PfadVorSuche
    End Sub

    Private Sub butAuswahlLöschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAuswahlLöschen.Click
        lstKategorie.ClearSelected()
        lstLand.ClearSelected()
        lstRegion.ClearSelected()
        lstAnlass.ClearSelected()
    End Sub

    ' Ordner einlesen: die Stück-Dateien des Datenordners
    Private Sub butOrdnerEinlesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOrdnerEinlesen.Click
        Dim Titel As String = ""
        Dim Komp As String = ""
        Dim Bits As Integer
        Dim OhneInfo As Integer = 0

        OrdnerDateien.Clear()
        For Each Datei As String In Directory.GetFiles(Pfad, "*.zit")
            If KopfLesen(Datei, Titel, Komp, Bits) Then
                OrdnerDateien.Add(Datei)
                If (Bits And &HFFFFFF00) = 0 Then OhneInfo = OhneInfo + 1
            End If
        Next
        butOrdnerKorrigieren.Enabled = OrdnerDateien.Count > 0
        MsgBox(Pfad & vbCrLf & OrdnerDateien.Count & " " & frmZitherSprache.UebersetzenWort("Stücke") & ", " & OhneInfo & " " & frmZitherSprache.UebersetzenSatz("ohne Stück-Info"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Ordner einlesen"))
    End Sub

    ' Ordner korrigieren: die Auswahl der Listen kommt zu den Such-Bits jeder eingelesenen Datei
    ' (letztes Feld der ersten Zeile); mit "Datum lassen" behält die Datei ihr Datum.
    Private Sub butOrdnerKorrigieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOrdnerKorrigieren.Click
        Dim Bits As Integer = AuswahlBits()
        Dim Datum As Date
        Dim Text, Kopf As String
        Dim k, Neu As Integer

        For Each Datei As String In OrdnerDateien
            Datum = File.GetLastWriteTime(Datei)
            Text = System.Text.Encoding.Default.GetString(File.ReadAllBytes(Datei))
            Kopf = Text.Substring(0, Text.IndexOf(vbLf)).TrimEnd(Chr(13))
            k = Kopf.LastIndexOf(",")
            Neu = CInt(Kopf.Substring(k + 1)) Or Bits
            Text = Kopf.Substring(0, k + 1) & Neu & Text.Substring(Kopf.Length)
            File.WriteAllBytes(Datei, System.Text.Encoding.Default.GetBytes(Text))
            If chkDatumLassen.Checked Then File.SetLastWriteTime(Datei, Datum)
            If Datei = PfadUndDateiName Then DiverseFunktionen = Neu
        Next
        MsgBox(OrdnerDateien.Count & " " & frmZitherSprache.UebersetzenSatz("Stücke korrigiert"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Ordner korrigieren"))
    End Sub

End Class
