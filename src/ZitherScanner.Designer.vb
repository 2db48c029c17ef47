<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class ZitherScanner
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    '(Die Menü-Felder mnuAusgabeAkkordLage... bis mnuAusgabeNotenTypChorNoten sind in ZitherScanner.vb deklariert.)
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuDatei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiÖffnenNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDateiStimme1Lesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiStimme2Lesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDateiBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchenStoppunktSetzen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchenNotenLinienMarkieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchenNotenLinienEntfernen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchenMusterVergleich = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchenAusgabeOhneDekodierung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenStimmenReduzieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenZusammenfügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenAkkordeLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeMusterNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeMusterNeuRand = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeMusterDaten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAusgabeAkkordLage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeAkkordLageOben = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeAkkordLageObenKursiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeAkkordLageUnten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeAkkordLageUntenKursiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAusgabeAkkordLageBassNoten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeAkkordLageKeine = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAusgabeNotenTyp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeNotenTypNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeNotenTypChorNoten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAusgabNotenDaten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen123 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen1234 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen135 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen246 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen1245 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen147 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen258 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeZeilenBereich = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAusgabeAbbrechen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeige = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeigeLinienMarkierenEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.vscBild = New System.Windows.Forms.VScrollBar()
        Me.hscBild = New System.Windows.Forms.HScrollBar()
        Me.gbxBildInfoNeu = New System.Windows.Forms.GroupBox()
        Me.gbxDekoderInfo = New System.Windows.Forms.GroupBox()
        Me.lblBildInfoNeu = New System.Windows.Forms.Label()
        Me.lblDekoderInfo = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblFortSchritt = New System.Windows.Forms.Label()
        Me.gbxLupe = New System.Windows.Forms.GroupBox()
        Me.optLupeOriginal = New System.Windows.Forms.RadioButton()
        Me.optLupeMal1 = New System.Windows.Forms.RadioButton()
        Me.optLupeMal2 = New System.Windows.Forms.RadioButton()
        Me.optLupeMal4 = New System.Windows.Forms.RadioButton()
        Me.optLupeMal6 = New System.Windows.Forms.RadioButton()
        Me.gbxBildInfo = New System.Windows.Forms.GroupBox()
        Me.gbxSchwellWert = New System.Windows.Forms.GroupBox()
        Me.hscSchwellWert = New System.Windows.Forms.HScrollBar()
        Me.lblSchwellWert = New System.Windows.Forms.Label()
        Me.gbxAnzeige = New System.Windows.Forms.GroupBox()
        Me.butSWBild = New System.Windows.Forms.Button()
        Me.chbMusterZeichnen = New System.Windows.Forms.CheckBox()
        Me.gbxSuchParameter = New System.Windows.Forms.GroupBox()
        Me.gbxZeilenBereich = New System.Windows.Forms.GroupBox()
        Me.panTestGrafik = New System.Windows.Forms.Panel()
        Me.butTestGrafikOk = New System.Windows.Forms.Button()
        Me.butMarkierenNeu = New System.Windows.Forms.Button()
        Me.butNeuZeichnen = New System.Windows.Forms.Button()
        Me.butAbbruch = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblTest = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.gbxBildInfoNeu.SuspendLayout()
        Me.gbxDekoderInfo.SuspendLayout()
        Me.gbxLupe.SuspendLayout()
        Me.gbxBildInfo.SuspendLayout()
        Me.gbxSchwellWert.SuspendLayout()
        Me.gbxAnzeige.SuspendLayout()
        Me.gbxSuchParameter.SuspendLayout()
        Me.gbxZeilenBereich.SuspendLayout()
        Me.panTestGrafik.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDatei, Me.mnuUntersuchen, Me.mnuBearbeiten, Me.mnuAusgabe, Me.mnuTestAnzeige})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1484, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuDatei
        '
        Me.mnuDatei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDateiÖffnenNeu, Me.ToolStripSeparator1, Me.mnuDateiStimme1Lesen, Me.mnuDateiStimme2Lesen, Me.ToolStripSeparator3, Me.mnuDateiBeenden})
        Me.mnuDatei.Name = "mnuDatei"
        Me.mnuDatei.Size = New System.Drawing.Size(47, 20)
        Me.mnuDatei.Text = "Datei"
        '
        'mnuDateiÖffnenNeu
        '
        Me.mnuDateiÖffnenNeu.Name = "mnuDateiÖffnenNeu"
        Me.mnuDateiÖffnenNeu.Size = New System.Drawing.Size(200, 22)
        Me.mnuDateiÖffnenNeu.Text = "Öffnen (Bild)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(197, 6)
        '
        'mnuDateiStimme1Lesen
        '
        Me.mnuDateiStimme1Lesen.Name = "mnuDateiStimme1Lesen"
        Me.mnuDateiStimme1Lesen.Size = New System.Drawing.Size(200, 22)
        Me.mnuDateiStimme1Lesen.Text = "Stimme 1 lesen"
        '
        'mnuDateiStimme2Lesen
        '
        Me.mnuDateiStimme2Lesen.Name = "mnuDateiStimme2Lesen"
        Me.mnuDateiStimme2Lesen.Size = New System.Drawing.Size(200, 22)
        Me.mnuDateiStimme2Lesen.Text = "Stimme 2 lesen"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(197, 6)
        '
        'mnuDateiBeenden
        '
        Me.mnuDateiBeenden.Name = "mnuDateiBeenden"
        Me.mnuDateiBeenden.Size = New System.Drawing.Size(200, 22)
        Me.mnuDateiBeenden.Text = "Beenden"
        '
        'mnuUntersuchen
        '
        Me.mnuUntersuchen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUntersuchenStoppunktSetzen, Me.mnuUntersuchenNotenLinienMarkieren, Me.mnuUntersuchenNotenLinienEntfernen, Me.mnuUntersuchenMusterVergleich, Me.mnuUntersuchenAusgabeOhneDekodierung})
        Me.mnuUntersuchen.Enabled = False
        Me.mnuUntersuchen.Name = "mnuUntersuchen"
        Me.mnuUntersuchen.Size = New System.Drawing.Size(89, 20)
        Me.mnuUntersuchen.Text = "Untersuchen"
        '
        'mnuUntersuchenStoppunktSetzen
        '
        Me.mnuUntersuchenStoppunktSetzen.Name = "mnuUntersuchenStoppunktSetzen"
        Me.mnuUntersuchenStoppunktSetzen.Size = New System.Drawing.Size(200, 22)
        Me.mnuUntersuchenStoppunktSetzen.Text = "Stoppunkt setzen"
        '
        'mnuUntersuchenNotenLinienMarkieren
        '
        Me.mnuUntersuchenNotenLinienMarkieren.Name = "mnuUntersuchenNotenLinienMarkieren"
        Me.mnuUntersuchenNotenLinienMarkieren.Size = New System.Drawing.Size(200, 22)
        Me.mnuUntersuchenNotenLinienMarkieren.Text = "Notenlinien markieren"
        '
        'mnuUntersuchenNotenLinienEntfernen
        '
        Me.mnuUntersuchenNotenLinienEntfernen.Enabled = False
        Me.mnuUntersuchenNotenLinienEntfernen.Name = "mnuUntersuchenNotenLinienEntfernen"
        Me.mnuUntersuchenNotenLinienEntfernen.Size = New System.Drawing.Size(200, 22)
        Me.mnuUntersuchenNotenLinienEntfernen.Text = "Notenlinien entfernen"
        '
        'mnuUntersuchenMusterVergleich
        '
        Me.mnuUntersuchenMusterVergleich.Name = "mnuUntersuchenMusterVergleich"
        Me.mnuUntersuchenMusterVergleich.Size = New System.Drawing.Size(200, 22)
        Me.mnuUntersuchenMusterVergleich.Text = "Mustervergleich"
        '
        'mnuUntersuchenAusgabeOhneDekodierung
        '
        Me.mnuUntersuchenAusgabeOhneDekodierung.Enabled = False
        Me.mnuUntersuchenAusgabeOhneDekodierung.Name = "mnuUntersuchenAusgabeOhneDekodierung"
        Me.mnuUntersuchenAusgabeOhneDekodierung.Size = New System.Drawing.Size(200, 22)
        Me.mnuUntersuchenAusgabeOhneDekodierung.Text = "Ausgabe ohne Dekodierung"
        '
        'mnuBearbeiten
        '
        Me.mnuBearbeiten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBearbeitenStimmenReduzieren, Me.mnuBearbeitenZusammenfügen, Me.mnuBearbeitenAkkordeLöschen})
        Me.mnuBearbeiten.Name = "mnuBearbeiten"
        Me.mnuBearbeiten.Size = New System.Drawing.Size(82, 20)
        Me.mnuBearbeiten.Text = "Bearbeiten"
        '
        'mnuBearbeitenStimmenReduzieren
        '
        Me.mnuBearbeitenStimmenReduzieren.Enabled = False
        Me.mnuBearbeitenStimmenReduzieren.Name = "mnuBearbeitenStimmenReduzieren"
        Me.mnuBearbeitenStimmenReduzieren.Size = New System.Drawing.Size(200, 22)
        Me.mnuBearbeitenStimmenReduzieren.Text = "Stimmen reduzieren"
        '
        'mnuBearbeitenZusammenfügen
        '
        Me.mnuBearbeitenZusammenfügen.Enabled = False
        Me.mnuBearbeitenZusammenfügen.Name = "mnuBearbeitenZusammenfügen"
        Me.mnuBearbeitenZusammenfügen.Size = New System.Drawing.Size(200, 22)
        Me.mnuBearbeitenZusammenfügen.Text = "Stimmen zusammenfügen"
        '
        'mnuBearbeitenAkkordeLöschen
        '
        Me.mnuBearbeitenAkkordeLöschen.Enabled = False
        Me.mnuBearbeitenAkkordeLöschen.Name = "mnuBearbeitenAkkordeLöschen"
        Me.mnuBearbeitenAkkordeLöschen.Size = New System.Drawing.Size(200, 22)
        Me.mnuBearbeitenAkkordeLöschen.Text = "Akkorde löschen"
        '
        'mnuAusgabe
        '
        Me.mnuAusgabe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAusgabeMusterNeu, Me.mnuAusgabeMusterNeuRand, Me.mnuAusgabeMusterDaten, Me.ToolStripSeparator2, Me.mnuAusgabeAkkordLage, Me.ToolStripSeparator8, Me.mnuAusgabeNotenTyp, Me.ToolStripSeparator4, Me.mnuAusgabNotenDaten, Me.mnuAusgabeZeilenBereich, Me.ToolStripSeparator5, Me.mnuAusgabeAbbrechen})
        Me.mnuAusgabe.Enabled = False
        Me.mnuAusgabe.Name = "mnuAusgabe"
        Me.mnuAusgabe.Size = New System.Drawing.Size(61, 20)
        Me.mnuAusgabe.Text = "Ausgabe"
        '
        'mnuAusgabeMusterNeu
        '
        Me.mnuAusgabeMusterNeu.Name = "mnuAusgabeMusterNeu"
        Me.mnuAusgabeMusterNeu.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeMusterNeu.Text = "Muster neu"
        '
        'mnuAusgabeMusterNeuRand
        '
        Me.mnuAusgabeMusterNeuRand.Name = "mnuAusgabeMusterNeuRand"
        Me.mnuAusgabeMusterNeuRand.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeMusterNeuRand.Text = "Muster neu (Rand)"
        '
        'mnuAusgabeMusterDaten
        '
        Me.mnuAusgabeMusterDaten.Name = "mnuAusgabeMusterDaten"
        Me.mnuAusgabeMusterDaten.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeMusterDaten.Text = "Musterdaten"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(197, 6)
        '
        'mnuAusgabeAkkordLage
        '
        Me.mnuAusgabeAkkordLage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAusgabeAkkordLageOben, Me.mnuAusgabeAkkordLageObenKursiv, Me.mnuAusgabeAkkordLageUnten, Me.mnuAusgabeAkkordLageUntenKursiv, Me.ToolStripSeparator7, Me.mnuAusgabeAkkordLageBassNoten, Me.mnuAusgabeAkkordLageKeine})
        Me.mnuAusgabeAkkordLage.Name = "mnuAusgabeAkkordLage"
        Me.mnuAusgabeAkkordLage.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeAkkordLage.Text = "Akkordlage"
        '
        'mnuAusgabeAkkordLageOben
        '
        Me.mnuAusgabeAkkordLageOben.Name = "mnuAusgabeAkkordLageOben"
        Me.mnuAusgabeAkkordLageOben.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeAkkordLageOben.Text = "Oben"
        '
        'mnuAusgabeAkkordLageObenKursiv
        '
        Me.mnuAusgabeAkkordLageObenKursiv.Name = "mnuAusgabeAkkordLageObenKursiv"
        Me.mnuAusgabeAkkordLageObenKursiv.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeAkkordLageObenKursiv.Text = "Oben kursiv"
        '
        'mnuAusgabeAkkordLageUnten
        '
        Me.mnuAusgabeAkkordLageUnten.Name = "mnuAusgabeAkkordLageUnten"
        Me.mnuAusgabeAkkordLageUnten.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeAkkordLageUnten.Text = "Unten"
        '
        'mnuAusgabeAkkordLageUntenKursiv
        '
        Me.mnuAusgabeAkkordLageUntenKursiv.Name = "mnuAusgabeAkkordLageUntenKursiv"
        Me.mnuAusgabeAkkordLageUntenKursiv.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeAkkordLageUntenKursiv.Text = "Unten kursiv"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(197, 6)
        '
        'mnuAusgabeAkkordLageBassNoten
        '
        Me.mnuAusgabeAkkordLageBassNoten.Name = "mnuAusgabeAkkordLageBassNoten"
        Me.mnuAusgabeAkkordLageBassNoten.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeAkkordLageBassNoten.Text = "Bassnoten"
        '
        'mnuAusgabeAkkordLageKeine
        '
        Me.mnuAusgabeAkkordLageKeine.Name = "mnuAusgabeAkkordLageKeine"
        Me.mnuAusgabeAkkordLageKeine.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeAkkordLageKeine.Text = "Keine"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(197, 6)
        '
        'mnuAusgabeNotenTyp
        '
        Me.mnuAusgabeNotenTyp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAusgabeNotenTypNormal, Me.mnuAusgabeNotenTypChorNoten})
        Me.mnuAusgabeNotenTyp.Name = "mnuAusgabeNotenTyp"
        Me.mnuAusgabeNotenTyp.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeNotenTyp.Text = "Notentyp"
        '
        'mnuAusgabeNotenTypNormal
        '
        Me.mnuAusgabeNotenTypNormal.Name = "mnuAusgabeNotenTypNormal"
        Me.mnuAusgabeNotenTypNormal.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeNotenTypNormal.Text = "Normal"
        '
        'mnuAusgabeNotenTypChorNoten
        '
        Me.mnuAusgabeNotenTypChorNoten.Name = "mnuAusgabeNotenTypChorNoten"
        Me.mnuAusgabeNotenTypChorNoten.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeNotenTypChorNoten.Text = "Chornoten"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(197, 6)
        '
        'mnuAusgabNotenDaten
        '
        Me.mnuAusgabNotenDaten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAusgabNotenDatenZeilen123, Me.mnuAusgabNotenDatenZeilen1234, Me.mnuAusgabNotenDatenZeilen135, Me.mnuAusgabNotenDatenZeilen246, Me.mnuAusgabNotenDatenZeilen1245, Me.mnuAusgabNotenDatenZeilen147, Me.mnuAusgabNotenDatenZeilen258})
        Me.mnuAusgabNotenDaten.Name = "mnuAusgabNotenDaten"
        Me.mnuAusgabNotenDaten.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabNotenDaten.Text = "Notendaten"
        '
        'mnuAusgabNotenDatenZeilen123
        '
        Me.mnuAusgabNotenDatenZeilen123.Name = "mnuAusgabNotenDatenZeilen123"
        Me.mnuAusgabNotenDatenZeilen123.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabNotenDatenZeilen123.Text = "Zeilen 123"
        '
        'mnuAusgabNotenDatenZeilen1234
        '
        Me.mnuAusgabNotenDatenZeilen1234.Name = "mnuAusgabNotenDatenZeilen1234"
        Me.mnuAusgabNotenDatenZeilen1234.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabNotenDatenZeilen1234.Text = "Zeilen 1234"
        '
        'mnuAusgabNotenDatenZeilen135
        '
        Me.mnuAusgabNotenDatenZeilen135.Name = "mnuAusgabNotenDatenZeilen135"
        Me.mnuAusgabNotenDatenZeilen135.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabNotenDatenZeilen135.Text = "Zeilen 135"
        '
        'mnuAusgabNotenDatenZeilen246
        '
        Me.mnuAusgabNotenDatenZeilen246.Name = "mnuAusgabNotenDatenZeilen246"
        Me.mnuAusgabNotenDatenZeilen246.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabNotenDatenZeilen246.Text = "Zeilen 246"
        '
        'mnuAusgabNotenDatenZeilen1245
        '
        Me.mnuAusgabNotenDatenZeilen1245.Name = "mnuAusgabNotenDatenZeilen1245"
        Me.mnuAusgabNotenDatenZeilen1245.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabNotenDatenZeilen1245.Text = "Zeilen 1245"
        '
        'mnuAusgabNotenDatenZeilen147
        '
        Me.mnuAusgabNotenDatenZeilen147.Name = "mnuAusgabNotenDatenZeilen147"
        Me.mnuAusgabNotenDatenZeilen147.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabNotenDatenZeilen147.Text = "Zeilen 147"
        '
        'mnuAusgabNotenDatenZeilen258
        '
        Me.mnuAusgabNotenDatenZeilen258.Name = "mnuAusgabNotenDatenZeilen258"
        Me.mnuAusgabNotenDatenZeilen258.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabNotenDatenZeilen258.Text = "Zeilen 258"
        '
        'mnuAusgabeZeilenBereich
        '
        Me.mnuAusgabeZeilenBereich.Name = "mnuAusgabeZeilenBereich"
        Me.mnuAusgabeZeilenBereich.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeZeilenBereich.Text = "Zeilenbereich"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(197, 6)
        '
        'mnuAusgabeAbbrechen
        '
        Me.mnuAusgabeAbbrechen.Name = "mnuAusgabeAbbrechen"
        Me.mnuAusgabeAbbrechen.Size = New System.Drawing.Size(200, 22)
        Me.mnuAusgabeAbbrechen.Text = "Abbrechen"
        '
        'mnuTestAnzeige
        '
        Me.mnuTestAnzeige.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTestAnzeigeLinienMarkierenEin})
        Me.mnuTestAnzeige.Enabled = False
        Me.mnuTestAnzeige.Name = "mnuTestAnzeige"
        Me.mnuTestAnzeige.Size = New System.Drawing.Size(96, 20)
        Me.mnuTestAnzeige.Text = "Test-Anzeige"
        '
        'mnuTestAnzeigeLinienMarkierenEin
        '
        Me.mnuTestAnzeigeLinienMarkierenEin.Enabled = False
        Me.mnuTestAnzeigeLinienMarkierenEin.Name = "mnuTestAnzeigeLinienMarkierenEin"
        Me.mnuTestAnzeigeLinienMarkierenEin.Size = New System.Drawing.Size(200, 22)
        Me.mnuTestAnzeigeLinienMarkierenEin.Text = "Linien markieren ein"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(12, 30)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 600)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(790, 590)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'vscBild
        '
        Me.vscBild.LargeChange = 1
        Me.vscBild.Location = New System.Drawing.Point(815, 30)
        Me.vscBild.Maximum = 1
        Me.vscBild.Name = "vscBild"
        Me.vscBild.Size = New System.Drawing.Size(17, 600)
        Me.vscBild.TabIndex = 3
        '
        'hscBild
        '
        Me.hscBild.LargeChange = 1
        Me.hscBild.Location = New System.Drawing.Point(12, 633)
        Me.hscBild.Maximum = 1
        Me.hscBild.Name = "hscBild"
        Me.hscBild.Size = New System.Drawing.Size(800, 17)
        Me.hscBild.TabIndex = 4
        '
        'gbxBildInfoNeu
        '
        Me.gbxBildInfoNeu.Controls.Add(Me.lblBildInfoNeu)
        Me.gbxBildInfoNeu.Location = New System.Drawing.Point(845, 30)
        Me.gbxBildInfoNeu.Name = "gbxBildInfoNeu"
        Me.gbxBildInfoNeu.Size = New System.Drawing.Size(300, 200)
        Me.gbxBildInfoNeu.TabIndex = 5
        Me.gbxBildInfoNeu.Text = "Bild-Info"
        '
        'gbxDekoderInfo
        '
        Me.gbxDekoderInfo.Controls.Add(Me.lblDekoderInfo)
        Me.gbxDekoderInfo.Location = New System.Drawing.Point(845, 240)
        Me.gbxDekoderInfo.Name = "gbxDekoderInfo"
        Me.gbxDekoderInfo.Size = New System.Drawing.Size(300, 200)
        Me.gbxDekoderInfo.TabIndex = 6
        Me.gbxDekoderInfo.Text = "Dekoder-Info"
        '
        'lblBildInfoNeu
        '
        Me.lblBildInfoNeu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBildInfoNeu.Name = "lblBildInfoNeu"
        Me.lblBildInfoNeu.Text = ""
        '
        'lblDekoderInfo
        '
        Me.lblDekoderInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDekoderInfo.Name = "lblDekoderInfo"
        Me.lblDekoderInfo.Text = ""
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(845, 460)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(300, 23)
        Me.ProgressBar1.TabIndex = 7
        Me.ProgressBar1.Visible = False
        '
        'lblFortSchritt
        '
        Me.lblFortSchritt.Location = New System.Drawing.Point(845, 490)
        Me.lblFortSchritt.Name = "lblFortSchritt"
        Me.lblFortSchritt.Size = New System.Drawing.Size(300, 20)
        Me.lblFortSchritt.TabIndex = 8
        Me.lblFortSchritt.Text = ""
        Me.lblFortSchritt.Visible = False
        '
        'gbxLupe
        '
        Me.gbxLupe.Controls.Add(Me.optLupeOriginal)
        Me.gbxLupe.Controls.Add(Me.optLupeMal1)
        Me.gbxLupe.Controls.Add(Me.optLupeMal2)
        Me.gbxLupe.Controls.Add(Me.optLupeMal4)
        Me.gbxLupe.Controls.Add(Me.optLupeMal6)
        Me.gbxLupe.Location = New System.Drawing.Point(1170, 30)
        Me.gbxLupe.Name = "gbxLupe"
        Me.gbxLupe.Size = New System.Drawing.Size(140, 160)
        Me.gbxLupe.TabIndex = 9
        Me.gbxLupe.Text = "Lupe"
        '
        'optLupeOriginal
        '
        Me.optLupeOriginal.AutoSize = True
        Me.optLupeOriginal.Checked = True
        Me.optLupeOriginal.Location = New System.Drawing.Point(10, 20)
        Me.optLupeOriginal.Name = "optLupeOriginal"
        Me.optLupeOriginal.TabIndex = 10
        Me.optLupeOriginal.TabStop = True
        Me.optLupeOriginal.Text = "Original"
        '
        'optLupeMal1
        '
        Me.optLupeMal1.AutoSize = True
        Me.optLupeMal1.Location = New System.Drawing.Point(10, 45)
        Me.optLupeMal1.Name = "optLupeMal1"
        Me.optLupeMal1.TabIndex = 11
        Me.optLupeMal1.Text = "x 1"
        '
        'optLupeMal2
        '
        Me.optLupeMal2.AutoSize = True
        Me.optLupeMal2.Location = New System.Drawing.Point(10, 70)
        Me.optLupeMal2.Name = "optLupeMal2"
        Me.optLupeMal2.TabIndex = 12
        Me.optLupeMal2.Text = "x 2"
        '
        'optLupeMal4
        '
        Me.optLupeMal4.AutoSize = True
        Me.optLupeMal4.Location = New System.Drawing.Point(10, 95)
        Me.optLupeMal4.Name = "optLupeMal4"
        Me.optLupeMal4.TabIndex = 13
        Me.optLupeMal4.Text = "x 4"
        '
        'optLupeMal6
        '
        Me.optLupeMal6.AutoSize = True
        Me.optLupeMal6.Location = New System.Drawing.Point(10, 120)
        Me.optLupeMal6.Name = "optLupeMal6"
        Me.optLupeMal6.TabIndex = 14
        Me.optLupeMal6.Text = "x 6"
        '
        'gbxBildInfo
        '
        Me.gbxBildInfo.Location = New System.Drawing.Point(1320, 30)
        Me.gbxBildInfo.Name = "gbxBildInfo"
        Me.gbxBildInfo.Size = New System.Drawing.Size(150, 160)
        Me.gbxBildInfo.TabIndex = 15
        Me.gbxBildInfo.Text = "Bild-Info (Test)"
        '
        'gbxSchwellWert
        '
        Me.gbxSchwellWert.Controls.Add(Me.hscSchwellWert)
        Me.gbxSchwellWert.Controls.Add(Me.lblSchwellWert)
        Me.gbxSchwellWert.Location = New System.Drawing.Point(1170, 200)
        Me.gbxSchwellWert.Name = "gbxSchwellWert"
        Me.gbxSchwellWert.Size = New System.Drawing.Size(300, 60)
        Me.gbxSchwellWert.TabIndex = 16
        Me.gbxSchwellWert.Text = "Schwelle Schwarz/Weiss"
        '
        'hscSchwellWert
        '
        Me.hscSchwellWert.LargeChange = 10
        Me.hscSchwellWert.Location = New System.Drawing.Point(10, 25)
        Me.hscSchwellWert.Maximum = 264
        Me.hscSchwellWert.Name = "hscSchwellWert"
        Me.hscSchwellWert.Size = New System.Drawing.Size(220, 17)
        Me.hscSchwellWert.TabIndex = 17
        Me.hscSchwellWert.Value = 180
        '
        'lblSchwellWert
        '
        Me.lblSchwellWert.Location = New System.Drawing.Point(240, 25)
        Me.lblSchwellWert.Name = "lblSchwellWert"
        Me.lblSchwellWert.Size = New System.Drawing.Size(50, 17)
        Me.lblSchwellWert.TabIndex = 18
        Me.lblSchwellWert.Text = "180"
        '
        'gbxAnzeige
        '
        Me.gbxAnzeige.Controls.Add(Me.butSWBild)
        Me.gbxAnzeige.Controls.Add(Me.chbMusterZeichnen)
        Me.gbxAnzeige.Location = New System.Drawing.Point(1170, 270)
        Me.gbxAnzeige.Name = "gbxAnzeige"
        Me.gbxAnzeige.Size = New System.Drawing.Size(300, 60)
        Me.gbxAnzeige.TabIndex = 19
        Me.gbxAnzeige.Text = "Anzeige"
        '
        'butSWBild
        '
        Me.butSWBild.Location = New System.Drawing.Point(10, 22)
        Me.butSWBild.Name = "butSWBild"
        Me.butSWBild.Size = New System.Drawing.Size(120, 25)
        Me.butSWBild.TabIndex = 20
        Me.butSWBild.Text = "Schwarz/Weiss"
        Me.butSWBild.UseVisualStyleBackColor = True
        '
        'chbMusterZeichnen
        '
        Me.chbMusterZeichnen.AutoSize = True
        Me.chbMusterZeichnen.Checked = True
        Me.chbMusterZeichnen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbMusterZeichnen.Location = New System.Drawing.Point(145, 26)
        Me.chbMusterZeichnen.Name = "chbMusterZeichnen"
        Me.chbMusterZeichnen.TabIndex = 21
        Me.chbMusterZeichnen.Text = "Muster zeichnen"
        '
        'gbxSuchParameter
        '
        Me.gbxSuchParameter.Location = New System.Drawing.Point(1170, 340)
        Me.gbxSuchParameter.Name = "gbxSuchParameter"
        Me.gbxSuchParameter.Size = New System.Drawing.Size(300, 60)
        Me.gbxSuchParameter.TabIndex = 22
        Me.gbxSuchParameter.Text = "Such-Parameter"
        '
        'gbxZeilenBereich
        '
        Me.gbxZeilenBereich.Location = New System.Drawing.Point(1170, 410)
        Me.gbxZeilenBereich.Name = "gbxZeilenBereich"
        Me.gbxZeilenBereich.Size = New System.Drawing.Size(300, 60)
        Me.gbxZeilenBereich.TabIndex = 23
        Me.gbxZeilenBereich.Text = "Zeilenbereich"
        '
        'panTestGrafik
        '
        Me.panTestGrafik.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panTestGrafik.Controls.Add(Me.butTestGrafikOk)
        Me.panTestGrafik.Location = New System.Drawing.Point(1170, 480)
        Me.panTestGrafik.Name = "panTestGrafik"
        Me.panTestGrafik.Size = New System.Drawing.Size(300, 60)
        Me.panTestGrafik.TabIndex = 24
        '
        'butTestGrafikOk
        '
        Me.butTestGrafikOk.Location = New System.Drawing.Point(10, 16)
        Me.butTestGrafikOk.Name = "butTestGrafikOk"
        Me.butTestGrafikOk.Size = New System.Drawing.Size(120, 25)
        Me.butTestGrafikOk.TabIndex = 25
        Me.butTestGrafikOk.Text = "Test-Grafik Ok"
        Me.butTestGrafikOk.UseVisualStyleBackColor = True
        '
        'butMarkierenNeu
        '
        Me.butMarkierenNeu.Location = New System.Drawing.Point(1170, 550)
        Me.butMarkierenNeu.Name = "butMarkierenNeu"
        Me.butMarkierenNeu.Size = New System.Drawing.Size(95, 25)
        Me.butMarkierenNeu.TabIndex = 26
        Me.butMarkierenNeu.Text = "Markieren neu"
        Me.butMarkierenNeu.UseVisualStyleBackColor = True
        '
        'butNeuZeichnen
        '
        Me.butNeuZeichnen.Location = New System.Drawing.Point(1272, 550)
        Me.butNeuZeichnen.Name = "butNeuZeichnen"
        Me.butNeuZeichnen.Size = New System.Drawing.Size(95, 25)
        Me.butNeuZeichnen.TabIndex = 27
        Me.butNeuZeichnen.Text = "Neu zeichnen"
        Me.butNeuZeichnen.UseVisualStyleBackColor = True
        '
        'butAbbruch
        '
        Me.butAbbruch.Location = New System.Drawing.Point(1374, 550)
        Me.butAbbruch.Name = "butAbbruch"
        Me.butAbbruch.Size = New System.Drawing.Size(95, 25)
        Me.butAbbruch.TabIndex = 28
        Me.butAbbruch.Text = "Abbruch"
        Me.butAbbruch.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(1170, 585)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(300, 50)
        Me.lblInfo.TabIndex = 29
        Me.lblInfo.Text = ""
        '
        'lblTest
        '
        Me.lblTest.Location = New System.Drawing.Point(1170, 640)
        Me.lblTest.Name = "lblTest"
        Me.lblTest.Size = New System.Drawing.Size(300, 20)
        Me.lblTest.TabIndex = 30
        Me.lblTest.Text = ""
        '
        'Timer1
        '
        Me.Timer1.Interval = 100
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = ""
        '
        'ZitherScanner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1484, 670)
        Me.Controls.Add(Me.lblTest)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.butAbbruch)
        Me.Controls.Add(Me.butNeuZeichnen)
        Me.Controls.Add(Me.butMarkierenNeu)
        Me.Controls.Add(Me.panTestGrafik)
        Me.Controls.Add(Me.gbxZeilenBereich)
        Me.Controls.Add(Me.gbxSuchParameter)
        Me.Controls.Add(Me.gbxAnzeige)
        Me.Controls.Add(Me.gbxSchwellWert)
        Me.Controls.Add(Me.gbxBildInfo)
        Me.Controls.Add(Me.gbxLupe)
        Me.Controls.Add(Me.lblFortSchritt)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.gbxDekoderInfo)
        Me.Controls.Add(Me.gbxBildInfoNeu)
        Me.Controls.Add(Me.hscBild)
        Me.Controls.Add(Me.vscBild)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "ZitherScanner"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Zither-Scanner"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.gbxBildInfoNeu.ResumeLayout(False)
        Me.gbxDekoderInfo.ResumeLayout(False)
        Me.gbxLupe.ResumeLayout(False)
        Me.gbxLupe.PerformLayout()
        Me.gbxBildInfo.ResumeLayout(False)
        Me.gbxSchwellWert.ResumeLayout(False)
        Me.gbxSchwellWert.PerformLayout()
        Me.gbxAnzeige.ResumeLayout(False)
        Me.gbxAnzeige.PerformLayout()
        Me.gbxSuchParameter.ResumeLayout(False)
        Me.gbxZeilenBereich.ResumeLayout(False)
        Me.panTestGrafik.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuDatei As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDateiÖffnenNeu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDateiStimme1Lesen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDateiStimme2Lesen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDateiBeenden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUntersuchen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUntersuchenStoppunktSetzen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUntersuchenNotenLinienMarkieren As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUntersuchenNotenLinienEntfernen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUntersuchenMusterVergleich As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUntersuchenAusgabeOhneDekodierung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBearbeiten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBearbeitenStimmenReduzieren As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBearbeitenZusammenfügen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBearbeitenAkkordeLöschen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabeMusterNeu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabeMusterNeuRand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabeMusterDaten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAusgabNotenDaten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabNotenDatenZeilen123 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabNotenDatenZeilen1234 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabNotenDatenZeilen135 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabNotenDatenZeilen246 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabNotenDatenZeilen1245 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabNotenDatenZeilen147 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabNotenDatenZeilen258 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAusgabeZeilenBereich As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAusgabeAbbrechen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTestAnzeige As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTestAnzeigeLinienMarkierenEin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents vscBild As System.Windows.Forms.VScrollBar
    Friend WithEvents hscBild As System.Windows.Forms.HScrollBar
    Friend WithEvents gbxBildInfoNeu As System.Windows.Forms.GroupBox
    Friend WithEvents gbxDekoderInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lblBildInfoNeu As System.Windows.Forms.Label
    Friend WithEvents lblDekoderInfo As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFortSchritt As System.Windows.Forms.Label
    Friend WithEvents gbxLupe As System.Windows.Forms.GroupBox
    Friend WithEvents optLupeOriginal As System.Windows.Forms.RadioButton
    Friend WithEvents optLupeMal1 As System.Windows.Forms.RadioButton
    Friend WithEvents optLupeMal2 As System.Windows.Forms.RadioButton
    Friend WithEvents optLupeMal4 As System.Windows.Forms.RadioButton
    Friend WithEvents optLupeMal6 As System.Windows.Forms.RadioButton
    Friend WithEvents gbxBildInfo As System.Windows.Forms.GroupBox
    Friend WithEvents gbxSchwellWert As System.Windows.Forms.GroupBox
    Friend WithEvents hscSchwellWert As System.Windows.Forms.HScrollBar
    Friend WithEvents lblSchwellWert As System.Windows.Forms.Label
    Friend WithEvents gbxAnzeige As System.Windows.Forms.GroupBox
    Friend WithEvents butSWBild As System.Windows.Forms.Button
    Friend WithEvents chbMusterZeichnen As System.Windows.Forms.CheckBox
    Friend WithEvents gbxSuchParameter As System.Windows.Forms.GroupBox
    Friend WithEvents gbxZeilenBereich As System.Windows.Forms.GroupBox
    Friend WithEvents panTestGrafik As System.Windows.Forms.Panel
    Friend WithEvents butTestGrafikOk As System.Windows.Forms.Button
    Friend WithEvents butMarkierenNeu As System.Windows.Forms.Button
    Friend WithEvents butNeuZeichnen As System.Windows.Forms.Button
    Friend WithEvents butAbbruch As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblTest As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
End Class
