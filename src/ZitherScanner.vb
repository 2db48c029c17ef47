Option Strict Off
Option Explicit On

Partial Public Class ZitherScanner
    Inherits System.Windows.Forms.Form
#Region "Eigenschaften"
	'neues Menü-Programm ------------------------------------------------------
	Friend WithEvents mnuAusgabeAkkordLage As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuAusgabeAkkordLageOben As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuAusgabeAkkordLageUnten As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuAusgabeAkkordLageKeine As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuAusgabeAkkordLageObenKursiv As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuAusgabeAkkordLageUntenKursiv As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuAusgabeAkkordLageBassNoten As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuAusgabeNotenTyp As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuAusgabeNotenTypNormal As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuAusgabeNotenTypChorNoten As System.Windows.Forms.ToolStripMenuItem
#End Region
    Public Sub ZitherScanner_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		ScannerNormalBetrieb = True				'Start im normalen BetriebsModus (für Zither (ohne Test...), ohne Test - veränderbar
		ScannerAusgabeDatei = False				'Standard ist False (nur Anzeige)
		ScannerAktiv = True			'Flag
		frmZitherSprache.SprachUmschaltungZitherScanner()
		If Not ScannerNormalBetrieb Then			'Einstellungen nur für Test
			PfadTest = "d:\Vb15Com_Projekte\ZitherScanner\Daten\"
			ScannerEinstellungen = CurDir() & "\ZitherScannerEinstellungen.txt"
		End If 'If Not ScannerNormalBetrieb
		Init()									'Variablen Initialisierung		
	End Sub

    Private Sub Init()
        TestGrafikEinstellung = 0						'Testgrafik ausgeschaltet
        TestAnzeige = ""							   '...und keine Info
        MausAktion = 0									'keine Markierungs-Aktion aktiv
        BildBereit = False								  'kein Bild geladen
        If ScannerNormalBetrieb Then NormalBetriebSetzen() '...nur noch wenige Bedienungs-Elemente
        GrauWertWeiss = 255				'255 --> ohne Datei-Lesen geht es oft sonst nicht
        GrauWertSchwarz = 0				'0
        SchwelleSchwarzWeissInit = 180	'Ausgangswert für Schwarz-Weiss-Umwandlung
        GrauToleranz = 30					'div. Toleranzen für Farbwerte
        GrauToleranzMusterAusgabe = 64
        ' The working threshold always starts from the initial value. Only the test-mode scroll
        ' bar changes it.
        SchwelleSchwarzWeiss = SchwelleSchwarzWeissInit
        BildXAnfang = 80			'1.BildSpalte vor Anwenduing von OffsetX
        BildXEnde = 690			  '"X"-Wert für Zeilenende, falls das Bild breit genug ist
        AkkordKursivSchräge = 0.25	'Faktor für die Schräge kursiver Akkord-Buchstaben (oben und unten)
        If Not ScannerNormalBetrieb Then		'Lesen als Test-Routine
            ScannerEinstellungLesen()				  'var. Informationen für Scanner, soll Start wie beim letzten Mal verwenden
            TestRoutinen.TestGrafikEinstellungSetzen()  '...zugehörige Grafik zeichnen
        End If
        BildEinstellungsInit()                    'Bild-Offset - Initialisierung
        ZeichnenAktiv = False					'Warnung bei Zähler-Erhöhung
        Timer1.Enabled = True				 'Überwachung Zählung
        BildNotenBildSti1Max = 0			  'Anzahl der Noten-Bilder für Stimme 1
        BildNotenBildSti2Max = 0			  'Anzahl der Noten-Bilder für Stimme 2
        BildNotenBildMax = 0				  'Anzahl der Noten-Bilder gesamt
        BildxAbstNoten = 40			'Abstand zwischen Noten in einem Notenbild
    End Sub
    '*****NormalBetrieb (ohne Testroutinen, nur für blosse Anwendung)							  
    Sub NormalBetriebSetzen()
        panTestGrafik.Visible = False						'Test-Grafik
        mnuUntersuchen.Visible = False						 'vorderes Bild
        mnuTestAnzeige.Visible = False						   '...auf welchem Pkt. ?
        mnuAusgabeMusterNeu.Visible = False				   '...entfernter x-Wert
        mnuAusgabeMusterNeuRand.Visible = False			   '...und noch entfernter x-Wert
        mnuAusgabeMusterDaten.Visible = False				 '...Gesamt-Test eröffnen
        ToolStripSeparator2.Visible = False					 '...nach "Daten" Trenn-Linie
        gbxAnzeige.Visible = False							   '...linker Pro.Teil
        gbxSchwellWert.Visible = False
        gbxSuchParameter.Visible = False
        gbxSuchParameter.Visible = False
        gbxZeilenBereich.Visible = False
        gbxLupe.Visible = False
        gbxBildInfo.Visible = False
        gbxBildInfoNeu.Visible = True								 '..., Rückgabe-Info (neuer Text)
        gbxDekoderInfo.Visible = True									'...nur Info
        butMarkierenNeu.Visible = False									 '...-- neues Bild...
        butNeuZeichnen.Visible = False										  '...--> Anzeige - Test
        butAbbruch.Visible = False											  '...Programm abbrechen
        lblInfo.Visible = False												   '...Grösse der Noten u. simulierte Löcher
        lblTest.Visible = False											   '...Test-Angaben (falls vorh.)
        Me.Width = 1170
        Me.Left = frmZither.Left - 60
        Me.Top = frmZither.Top + 30
    End Sub
    Sub ScannerEinstellungSchreiben()						   'Scanner-Einstellungen festhalten
        Dim nummer As Integer
        ' FreeFile returns a file number not in use at this moment.
        nummer = FreeFile()
        ' Output mode overwrites the file. The three values must stay in the same order as the
        ' Input calls in ScannerEinstellungLesen.
        FileOpen(nummer, ScannerEinstellungen, OpenMode.Output)
        WriteLine(nummer, SchwellWertScrollBar)				 '...letzte Schwell-Einstellung
        WriteLine(nummer, TestGrafikEinstellung)					'...und letzte Test-Grafik
        WriteLine(nummer, TestAnzeige)								'...Test-Anzeige einschalten oder nicht
        FileClose()
    End Sub
    Sub ScannerEinstellungLesen()								'Scanner-Einstellungen lesen
        Dim nummer As Integer
        Try											'falls Fehler auftritt: Programm-Abbruch vermeiden
            nummer = FreeFile()
            FileOpen(nummer, ScannerEinstellungen, OpenMode.Input)
            Input(nummer, SchwellWertScrollBar)			  '...letzte Schwell-Einstellung
            ' The stored threshold is capped at 250 before it reaches the scroll bar. If assigning
            ' it still raises an error, the Catch is taken and the test graphic and test display
            ' values are not read.
            If SchwellWertScrollBar > 250 Then SchwellWertScrollBar = 250
            hscSchwellWert.Value = SchwellWertScrollBar
            lblSchwellWert.Text = hscSchwellWert.Value
            Input(nummer, TestGrafikEinstellung)			  '...und letzte Test-Grafik
            Input(nummer, TestAnzeige)						  '...Test-Anzeige einschalten oder nicht 
        Catch ex As Exception		  'Fehler- Einstellungs-Datei fehlt...--> Einstellungen nach Programm-Vorgaben
            MsgBox("Scanner-Einstellungs-Datei fehlt oder ist fehlerhaft !" & vbCrLf & "--> bitte frühere Einstellungen wieder setzen !", MsgBoxStyle.Exclamation, "Zither-Scanner")
        End Try
        ' Kept outside the Try so the file is closed after a read error too. FileClose without
        ' arguments closes every file opened with FileOpen.
        FileClose()
    End Sub
    Private Sub mnuDateiÖffnenNeu_Click(sender As Object, e As EventArgs) Handles mnuDateiÖffnenNeu.Click
        ' Must match the step used in hscBild_ValueChanged and vscBild_ValueChanged, which
        ' multiply the scroll value by these steps.
        xOffsetSchritt = 50								 '50
        yOffsetSchritt = 50								  '50
        StopPunktX = 0
        StopPunktY = 0
        StopName = ""
        LinienPixelPosMax = 0
        optLupeOriginal.Checked = True
        LinienMarkierenAktiv = False
        mnuUntersuchenAusgabeOhneDekodierung.Enabled = False
        ' AutoSize makes the PictureBox take the size of the loaded image, which the scroll maxima
        ' below and the offset limits in the scroll handlers depend on.
        PictureBox1.AutoSize = True
        OpenFileDialog2.InitialDirectory = ScannerPfad
        OpenFileDialog2.FileName = ""
        ' Only these three languages set a filter. Any other value keeps the filter from the
        ' previous dialog use.
        If Sprache = "D" Then OpenFileDialog2.Filter = "Bmp-Dateien (*.bmp)|*.bmp|Alle Dateien (*.*|*.*"
        If Sprache = "F" Then OpenFileDialog2.Filter = "Fichiers Bmp (*.bmp)|*.bmp|tous les fichier (*.*|*.*"
        If Sprache = "E" Then OpenFileDialog2.Filter = "Bmp files (*.bmp)|*.bmp|All files (*.*|*.*"
        If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ScannerPfadUndDateiName = OpenFileDialog2.FileName
            Try														'evtl. ist das keine Grafikdatei
                ScannerDateiName = ScannerPfadUndDateiName				'Name für Grafikanalyse und Dateiausgabe jetzt
                PictureBox1.Location = New Point(0, 0)			 'bei .Net gut für z.B.: 50; 100 (+x;-y)
                PictureBox1.Image = New Bitmap(ScannerPfadUndDateiName)	'bei .net < 2008 =Image.FromFile(...)
                If BildNeu IsNot Nothing Then BildNeu.Dispose() 'das vorige Bild gibt seine Datei frei
                BildNeu = PictureBox1.Image					   '...Bild ist jetzt im Speicher
                If PictureBox1.Height > Panel1.Height Then
                    ' Gives the number of 50-pixel scroll steps needed to reach the lower edge.
                    ' For a picture 1000 high in a panel 600 high: (1000 - 600) / 50 + 1 = 9.
                    vscBild.Maximum = (PictureBox1.Height - Panel1.Height) / yOffsetSchritt + 1
                Else
                    vscBild.Maximum = 1
                End If
                If PictureBox1.Width > Panel1.Width Then
                    hscBild.Maximum = (PictureBox1.Width - Panel1.Width) / xOffsetSchritt + 1
                Else
                    hscBild.Maximum = 1
                End If
                vscBild.Value = 0											  'links oben anfangen
                hscBild.Value = 0
                Dim x As Integer							'... mit direktem Byte-Array-Zugriff...
                Dim BildArray() As Byte 'Array für Byte-weises Lesen von BildNeu							
                ' The array holds the file's own bytes, header included (a re-encoded RLE8 bitmap
                ' would come back with garbled pixels), so any index into it depends on that file layout.
                BildArray = IO.File.ReadAllBytes(ScannerPfadUndDateiName)  'Array für Byte-weises Lesen der Datei
                BildGrösse = BildArray.Length - 1						 'ganze Fläche
                ' ReDim takes the upper bound, so Bild gets BildGrösse + 1 elements, the same
                ' length as BildArray.
                ReDim Bild(BildGrösse)						'Original-Bild - ohne Farben -> Schwarz/Weiss
                For x = 0 To BildGrösse
                    Bild(x) = BildArray(x)
                Next x															   '...Bild ist jetzt im Speicher
                BildUntersuchen.BildDatenSetzen()
                BildUntersuchen.GrauBildMachen()
                ' These copies come from BildArray, the original bytes as read, not from the
                ' result of GrauBildMachen. Each copy is one element longer than Bild, and that
                ' last element stays 0.
                ReDim BildKorrArray(BildGrösse + 1)
                For x = 0 To BildGrösse										   '...korrigiertes Noten-Bild	
                    BildKorrArray(x) = BildArray(x)
                Next x
                ReDim BildOhneLinienArray(BildGrösse + 1)
                For x = 0 To BildGrösse										   '...für Linien-Test aufbewahren	
                    BildOhneLinienArray(x) = BildArray(x)
                Next x
                BildBereit = True												 'das Bild ist zur grafischen Auswertung bereit.
                BildTypNeu = True												'neuen Bild-Typ einlesen
                Lupe = 1													  '...Lupen-Wert = normal, wird oft verändert
                optLupeOriginal.Checked = True
                MusterGefundenMax = 0												 '...wieder bei Null
                ' Uses BildHöhe as it stands after the calls above. For a height of 500 the band
                ' runs from 440 to 480.
                MusterLinieY2 = BildHöhe - 20			'Bereich für Anzeige-Grafik in der Noten-Zeile
                MusterLinieY1 = BildHöhe - 60			'Bereich für Anzeige-Grafik in der Noten-Zeile
                ScannerPfadDateiNameTrennen()											'Trennung nach beiden Anteilen
                BildStückName = ScannerDateiNameOhneExt							 'als unmittelbare Vorgabe für StückName
                BildKomponist = "Komponist"
                ' Below 150 pixels there is no room for the chord band, so drawing the patterns is
                ' switched off.
                If BildHöhe < 150 Then								  'Bild für Akkorde zu klein -> Ausschalten
                    chbMusterZeichnen.Checked = False
                End If
                NotenAusgabeAktiv = False								'Ausgabe von Noten-Programm noch nicht aktiv
                NeuZeichnenStart = True							 'Zeichnen des Bildes
            Catch ex As Exception
                MsgBox(frmZitherSprache.UebersetzenSatz("Das ist keine Bild-Datei !") & vbCrLf & ex.Message & vbCrLf & ScannerPfadUndDateiName, MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                ' Leaving here skips the reset below, so a file that fails to load keeps all
                ' counters and flags of the previous picture.
                Exit Sub
            End Try
        Else
            Exit Sub                                'Abbrechen: das bisherige Bild bleibt mit seinen Daten
        End If
        BildUntersuchen.ArrayLöschen()	  'alle Bereiche für ein neues Bild zurücksetzen
        BildNotenBildSti1Max = 0				'Anzahl der Noten-Bilder für Stimme 1
        BildNotenBildSti2Max = 0				'Anzahl der Noten-Bilder für Stimme 2
        BildNotenBildMax = 0					'Anzahl der Noten-Bilder gesamt
        AkkordBereichVorgabe = 0
        AkkordSchräge = 0
        ScannerNotenTypVorgabe = 0
        ScannerNotenTyp = 0
        FalscheHalsProzent = 0
        MausAktion = 0															   'Daten sind jetzt reserviert
        ZeilenBereichAktiv = False												   'neue Zeile(n)..., zu Bereich, None
    End Sub
    Private Sub mnuDateiStimme1Lesen_Click(sender As Object, e As EventArgs) Handles mnuDateiStimme1Lesen.Click
        OpenFileDialog2.InitialDirectory = ScannerPfad
        OpenFileDialog2.FileName = ""
        ' This replaces the picture filter set in mnuDateiÖffnenNeu_Click, which sets its own
        ' filter again each time it opens.
        OpenFileDialog2.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
        If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ScannerPfadUndDateiName = OpenFileDialog2.FileName
            BildStimme = 1
            BildUntersuchen.BildZitherDateiLesen()
            If MsgBox(frmZitherSprache.UebersetzenSatz("Soll das Notenblatt gezeigt werden ?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Zither-Scanner")) = MsgBoxResult.Yes Then
                If ScannerNormalBetrieb Then		'Ausgabe nur, wenn dies das ausführende Programm anbietet
                    AusgabeZither()
                End If 'If ScannerNormalBetrieb Then
                ' The file output runs whether or not AusgabeZither was called.
                TestRoutinen.AusgabeDatei("1.Stimme")
            End If
        End If
    End Sub
    Private Sub mnuDateiStimme2Lesen_Click(sender As Object, e As EventArgs) Handles mnuDateiStimme2Lesen.Click
        OpenFileDialog2.InitialDirectory = ScannerPfad
        OpenFileDialog2.FileName = ""
        OpenFileDialog2.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
        If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ScannerPfadUndDateiName = OpenFileDialog2.FileName
            BildStimme = 2
            BildUntersuchen.BildZitherDateiLesen()
            If MsgBox(frmZitherSprache.UebersetzenSatz("Soll das Notenblatt gezeigt werden ?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Zither-Scanner")) = MsgBoxResult.Yes Then
                If ScannerNormalBetrieb Then		'Ausgabe nur, wenn dies das ausführende Programm anbietet
                    AusgabeZither()
                End If 'If ScannerNormalBetrieb Then
                ' The file output runs whether or not AusgabeZither was called.
                TestRoutinen.AusgabeDatei("2.Stimme")
            End If
        End If
    End Sub
    Private Sub mnuDateiBeenden_Click(sender As Object, e As EventArgs) Handles mnuDateiBeenden.Click
        Close()
    End Sub
    Private Sub ZitherScanner_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ScannerAktiv = False                    'Öffnen Scanner zeigt das Fenster wieder
        Timer1.Enabled = False
        If Not ScannerNormalBetrieb Then ScannerEinstellungSchreiben()
    End Sub
    Private Sub mnuTestAnzeigeLinienMarkierenEin_Click(sender As Object, e As EventArgs) Handles mnuTestAnzeigeLinienMarkierenEin.Click
        LinienMarkierenAktiv = True
        TestRoutinen.LinienPixelZeichnen()
    End Sub
    Function BildToByteArray(ByVal bild As System.Drawing.Image) As Byte()
        Using ms As New System.IO.MemoryStream()
            bild.Save(ms, bild.RawFormat)
            ' ToArray returns a copy, so the array stays usable after the stream is disposed.
            Return ms.ToArray()
        End Using
    End Function
    Function ByteArrayToBild(ByVal byteArrayIn() As Byte) As System.Drawing.Image
        ' The stream stays open: the image reads from it for as long as it lives.
        Return System.Drawing.Image.FromStream(New System.IO.MemoryStream(byteArrayIn))
    End Function
    Sub ScannerPfadDateiNameTrennen()			'Komplett-Name in Pfad + Datei-Name trennen
        Dim tmpPos As Integer
        Dim tmp As String = ScannerPfadUndDateiName
        ' For "C:\Noten\Lied.bmp" this gives the path "C:\Noten\", the name "Lied.bmp" and, below,
        ' "Lied". Without a backslash (or, under Mono, a slash) ScannerDateiName keeps the value it had before.
        tmpPos = tmp.LastIndexOfAny({"\"c, "/"c})								   'den letzten "\" finden
        If Not (tmpPos < 0) Then				 'falls ein "\" gefunden wurde
            ScannerPfad = (tmp.Substring(0, tmpPos + 1))									'Pfad
            ScannerDateiName = (tmp.Substring(tmpPos + 1, Len(tmp) - tmpPos - 1))			'Datei-Name
        End If
        tmp = ScannerDateiName
        tmpPos = tmp.LastIndexOf(".")
        ' Without a dot, ScannerDateiNameOhneExt keeps its previous value.
        If Not (tmpPos < 0) Then
            ScannerDateiNameOhneExt = tmp.Substring(0, tmpPos)							'Datei-Name ohne Extension (ohne ".bmp")
        End If
    End Sub
    Private Sub BildEinstellungsInit()
        BildBedienungAktiv = False							'keine weitere Behandlung, siehe nächste Zeile
        BildOffsetX = 0													'für Test
        BildOffsetY = 0													'für Test
        ' Each scroll step moves by the box size less 50, so neighbouring views overlap by 50
        ' pixels. For a box 600 high and a picture 2200 high: step 550, Maximum 4.
        VertikalFaktor = PictureBox1.Height - 50			'nur einfaches Verrutschen
        HorizontalFaktor = PictureBox1.Width - 50				'nur einfaches Verrutschen
        vscBild.Maximum = BildHöhe / VertikalFaktor			   'Anzahl mögl. Offset's (vscBild.Value)
        hscBild.Maximum = BildBreite / HorizontalFaktor		   'Anzahl mögl. Offset's (hscBild.Value)
        vscBild.Value = BildOffsetY / VertikalFaktor		  'kein Offset-veschieben in Y-Richtung
        hscBild.Value = BildOffsetX / HorizontalFaktor		  'kein Offset-veschieben in X-Richtung
        BildBedienungAktiv = True							  'die weiteren Prozeduren (von Bild-Verschieben) aufrufen
    End Sub
    Private Sub hscSchwellWert_ValueChanged(sender As Object, e As EventArgs) Handles hscSchwellWert.ValueChanged
        Dim tmpWert As Single = hscSchwellWert.Value	  'aktueller Schwell-Wert für Unterscheidung schwarz/weiss
        lblSchwellWert.Text = tmpWert					'Anzeige aktualisieren
        SchwellWertScrollBar = tmpWert					'Wert ist wichtig bei der Farbumwandlug
        ' In normal mode the scroll value is only recorded, and the threshold stays at
        ' SchwelleSchwarzWeissInit.
        If Not ScannerNormalBetrieb Then SchwelleSchwarzWeiss = SchwellWertScrollBar	   'Wert ist wichtig bei der Farbumwandlug
    End Sub
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        BildUntersuchen.BildNeuZeichnen()
    End Sub
    Private Sub hscBild_ValueChanged(sender As Object, e As EventArgs) Handles hscBild.ValueChanged
        ' With a newly loaded picture the control itself is moved. Otherwise only the offset
        ' changes and the picture is redrawn.
        If BildTypNeu Then					'im Moment reines "verschieben"
            If hscBild.Value > 0 Then	   'Lesebereich nach links/rechts verschieben
                BildOffsetX = hscBild.Value * xOffsetSchritt
                ' Keeps the right image edge from moving inside the panel, so the last step may be
                ' shorter. For a width of 1000, a panel of 600 and a value of 9: 450 is capped to
                ' 400.
                If BildOffsetX > PictureBox1.Width - Panel1.Width Then BildOffsetX = (PictureBox1.Width - Panel1.Width)
            Else
                BildOffsetX = 0
            End If
            ' The location is negative so the image slides left and up under the panel. Both
            ' offsets are used so the other direction keeps its position.
            PictureBox1.Location = New Point(0 - BildOffsetX, 0 - BildOffsetY)	 'Bild verschieben
            NeuMarkierenStart = True										'Rechteck neu starten
            If (LinienMarkierenAktiv) Then TestRoutinen.LinienPixelZeichnen()
        Else
            BildOffsetX = hscBild.Value * HorizontalFaktor
            NeuZeichnenStart = True						   '...neue Bildpunkte werden für Zeilen gesucht
        End If
    End Sub
    Private Sub vscBild_ValueChanged(sender As Object, e As EventArgs) Handles vscBild.ValueChanged
        If BildTypNeu Then					'im Moment reines "verschieben"
            If vscBild.Value > 0 Then	   'Lesebereich nach oben/unten verschieben
                BildOffsetY = vscBild.Value * yOffsetSchritt
                If BildOffsetY > PictureBox1.Height - Panel1.Height Then BildOffsetY = (PictureBox1.Height - Panel1.Height)
            Else
                BildOffsetY = 0
            End If
            PictureBox1.Location = New Point(0 - BildOffsetX, 0 - BildOffsetY)	 'Bild verschieben
            NeuMarkierenStart = True										'Rechteck neu starten
            If (LinienMarkierenAktiv) Then TestRoutinen.LinienPixelZeichnen()
        Else
            BildOffsetY = vscBild.Value * VertikalFaktor
            NeuZeichnenStart = True						   '...neue Bildpunkte werden für Zeilen gesucht
        End If
    End Sub
End Class
