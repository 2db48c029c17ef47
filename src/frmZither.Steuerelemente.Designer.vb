Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZither))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbxQuelle = New System.Windows.Forms.GroupBox()
        Me.optZeichenQuelle = New System.Windows.Forms.RadioButton()
        Me.optNotenQuelle = New System.Windows.Forms.RadioButton()
        Me.chkLinieAuf = New System.Windows.Forms.CheckBox()
        Me.gbxAkkorde = New System.Windows.Forms.GroupBox()
        Me.hscAkkordGrösser = New System.Windows.Forms.HScrollBar()
        Me.lblAkkordGrösserWert = New System.Windows.Forms.Label()
        Me.chkAkkordeBeiPausenSchlag1 = New System.Windows.Forms.CheckBox()
        Me.lblAkkordGrösser = New System.Windows.Forms.Label()
        Me.chkAkkordeMollX = New System.Windows.Forms.CheckBox()
        Me.chkAkkordeBeiPausen = New System.Windows.Forms.CheckBox()
        Me.optBuchstabenNeu = New System.Windows.Forms.RadioButton()
        Me.chkSchlag13 = New System.Windows.Forms.CheckBox()
        Me.optKeineAkkorde = New System.Windows.Forms.RadioButton()
        Me.optZiffernImmer = New System.Windows.Forms.RadioButton()
        Me.chkNurErsterSchlag = New System.Windows.Forms.CheckBox()
        Me.optBuchstaben = New System.Windows.Forms.RadioButton()
        Me.optZiffernDur = New System.Windows.Forms.RadioButton()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.cmdSchrift = New System.Windows.Forms.Button()
        Me.lblTrennLinie = New System.Windows.Forms.Label()
        Me.hscReferenzSaite = New System.Windows.Forms.HScrollBar()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.lblInstrument = New System.Windows.Forms.Label()
        Me.vscLinkerRand = New System.Windows.Forms.VScrollBar()
        Me.lblLinkerRand = New System.Windows.Forms.Label()
        Me.gbxRand = New System.Windows.Forms.GroupBox()
        Me.lblLinkerRandText = New System.Windows.Forms.Label()
        Me.lblUntererRandText = New System.Windows.Forms.Label()
        Me.lblUntererRand = New System.Windows.Forms.Label()
        Me.vscUntererRand = New System.Windows.Forms.VScrollBar()
        Me.gbxZitherblatt = New System.Windows.Forms.GroupBox()
        Me.chkQuerformat = New System.Windows.Forms.CheckBox()
        Me.gbxKorrekturen = New System.Windows.Forms.GroupBox()
        Me.chkTextMitRahmen = New System.Windows.Forms.CheckBox()
        Me.chkLinienSchwarz = New System.Windows.Forms.CheckBox()
        Me.chkKorrekturFarben = New System.Windows.Forms.CheckBox()
        Me.gbxInstrument = New System.Windows.Forms.GroupBox()
        Me.vscInstrument = New System.Windows.Forms.VScrollBar()
        Me.gbxNotenAbstand = New System.Windows.Forms.GroupBox()
        Me.vscNotenAbstand2 = New System.Windows.Forms.VScrollBar()
        Me.lblNotenAbstand2 = New System.Windows.Forms.Label()
        Me.lblNotenAbstand2Text = New System.Windows.Forms.Label()
        Me.lblNotenAbstand1Text = New System.Windows.Forms.Label()
        Me.vscNotenAbstand1 = New System.Windows.Forms.VScrollBar()
        Me.lblNotenAbstand1 = New System.Windows.Forms.Label()
        Me.gbxNotenHöhe = New System.Windows.Forms.GroupBox()
        Me.vscNotenHöhe2 = New System.Windows.Forms.VScrollBar()
        Me.lblNotenHöhe2 = New System.Windows.Forms.Label()
        Me.lblNotenHöhe2Text = New System.Windows.Forms.Label()
        Me.lblNotenhöhe1Text = New System.Windows.Forms.Label()
        Me.vscNotenHöhe1 = New System.Windows.Forms.VScrollBar()
        Me.lblNotenHöhe1 = New System.Windows.Forms.Label()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuDatei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiÖffnenXML = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiÖffnenBild = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiÖffnenScanner = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiAnfügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDateiSpeichern = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiSpeichernUnter = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDateiLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiSuchen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiVergleichen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDateiBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStück = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStückTitel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStückKomponist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStückStimmeBezeichnung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStückStimmeBezeichnungStimme1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStückStimmeBezeichnungStimme2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTaktart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTaktartZweiviertel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTaktartDreiviertel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTaktartVierViertel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTaktartDreiAchtel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTaktartSechsAchtel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTaktartNeunAchtel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTaktartOffen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTonart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTonartEDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTonartADur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTonartDDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTonartGDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTonartCDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTonartFDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTonartBDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTonartEsDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTonartAsDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnsicht = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnsichtOriginal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAnsichtErsteStimmeOriginal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnsichtZweiteStimmeOriginal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAnsichtErsteStimmeNotenGerecht = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAnsichtZweiteStimmeNotenGerecht = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAnsichtStückInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTransponierenOriginal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTransponierenNachEDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachEDurHöher = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachEDurTiefer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachADur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachADurHöher = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachADurTiefer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachDDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachDDurHöher = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachDDurTiefer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachGDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachGDurHöher = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachGDurTiefer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTransponierenNachCDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachCDurHöher = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachCDurTiefer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTransponierenNachFDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachFDurHöher = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachFDurTiefer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachBDur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachBDurHöher = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponierenNachBDurTiefer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTransponierenNachViertelTakt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponieren2Stimme = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponieren2StimmeHöher = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransponieren2StimmeTiefer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZitherBlatt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZitherBlattErsteStimme = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZitherBlattZweiteStimme = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuZitherBlattBeideStimmen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZitherBlattZweiStimmig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZitherBlattStimme1TiefHoch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZitherBlattStimme2TiefHoch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZitherBlatt12ZurückSetzen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuZitherBlattRaster = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuZitherBlattEinstellungVon = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZitherBlattEinstellungVonLesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZitherBlattEinstellungVonSpeichern = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZitherBlattEinstellungVonOriginal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZitherBlattKontrolle = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuZitherBlattDekodieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDrucken = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenSchwarzWeiss = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenFarbig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDruckenDruckvorschau = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenDruckvorschauEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenDruckvorschauAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenDruckbereichAnzeigen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDruckenStückListe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenStückListeTitelKomplet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenStückListeTitelOhneKlammer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenStückListeTitelAufDateiKomplet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenStücklisteTitelAufDateiOhneKlammer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenStückListeLetzteMonate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenStückListeLetzteMonateAlles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenStückListeLetzteMonate6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenStückListeLetzteMonate12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenStückListeLetzteMonate24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDruckenStückListeLetzteMonate36 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHören = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenAkkordeNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenAkkordeErsterSchlag = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenAkkordeSchlag13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenOhneAkkorde = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenOhneMelodie = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHörenTempo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenTempoLangsamer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenTempoSchneller = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenTempoNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenStartVerzögerung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenStartVerzögerungAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHörenStartVerzögerung2Sekunden = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenStartVerzögerung4Sekunden = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenStartVerzögerung6Sekunden = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenVorschläge = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenVorschlägeZwei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenVorschlägeDrei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenVorschlägeVier = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenWiederholungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenWiederholungenKeine = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHörenWiederholungenEine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenWiederholungenZwei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenWiederholungenFünf = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHörenWiederholungenZehn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenAnsichtOriginal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNotenblattBearbeitenLeerzeile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenLeerTakt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenStückInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenAkkordeEinfügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenAkkordeEinfügenNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenAkkordeEinfügenEinfach = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenAkkordeEinfügenMoll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeiten2StimmeEinfügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNotenblattBearbeitenZusammenSchieben = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenZusammenSchieben150Prozent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenZusammenSchieben120Prozent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenZusammenSchieben100Prozent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenZusammenSchieben90Prozent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenZusammenSchieben80Prozent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenZusammenSchieben70Prozent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenZusammenSchieben60Prozent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenZusammenSchieben50Prozent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenTeilNachOben = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenTeilNachOben1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenTeilNachOben2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenTeilNachOben3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenTeilNachOben4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenTeilLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenTeilLöschenTeil1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenTeilLöschenTeil2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenTeilLöschenTeil3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenTeilLöschenTeil4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenStimmeLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenStimmeLöschenStimme1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenStimmeLöschenStimme2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenStimmeAustauschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuNotenblattBearbeitenNotenBereich = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuNotenblattBearbeitenNotenBereichMarkieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuNotenblattBearbeitenNotenBereichAusschneiden = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuNotenblattBearbeitenNotenBereichEinfügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNotenblattBearbeitenRastern = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenWHEntfernen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenOktaveEntfernen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNotenblattBearbeitenKomprimieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenKomprimieren4Takte = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenKomprimieren3Takte = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenKomprimieren2Takte = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNotenblattBearbeitenXMLAutoVerarbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenXMLTakteFreistellen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenblattBearbeitenXMLDateiInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenAlteEinstellungLesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenNotenText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenNotenTextBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenStückTextBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenNotenTextSpeichern = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenNotenTextSchliessen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenInstrument = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEinstellungenZitherblattLinkerRand = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattUntererRand = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattNotenabstand = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattNotenhöhe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattTextMitRahmen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattTextOhneRahmen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattAbschneidDreieck = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattAbschneidDreieck5Akkord = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattAbschneidDreieck6Akkord = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEinstellungenZitherblattLinienbreite = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattLinienbreite02mm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattLinienbreite03mm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattLinienbreite04mm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattSchlusslinie = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattSchlusslinieNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattSchlusslinieGestrichelt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattWiederholLinie = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattWiederholLinieEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattWiederholLinieAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattTeilLinie = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattTeilLinieEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattTeilLinieAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattMarkierung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattMarkierungSchwach = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattMarkierungStark = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattMarkierungAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattPfeile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattPfeileEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenZitherblattPfeileAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenKursivFettMarkieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenKursivFettMarkierenEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenKursivFettMarkierenAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEinstellungenSchrägerblickKorrektur = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenSchrägerblickEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenSchrägerblickAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenSchrägerblickProzent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenFussZeile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenFussZeileMitPfad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenFussZeileOhnePfad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenDruckMitDatum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenDruckMitDatumEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenDruckMitDatumAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenTeilbezeichnung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenTeilbezeichnung1234 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenTeilbezeichnungABCD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenTeilbezeichnung1234Markiert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenTeilbezeichnungABCDMarkiert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenSaitenBezeichnung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenSaitenBezeichnungEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenSaitenBezeichnungAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEinstellungenNotenblattKontrolle = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenNotenblattKontrolleEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenNotenblattKontrolleAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenNotennameAnzeige = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenNotannameAnzeigeEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenNotannameAnzeigeAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenAkkordGeneratorAnzeige = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenAkkordGeneratorAnzeigeAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenTaktnummerierung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenTaktnummerierungEinOhneAuftakt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenTaktnummerierungEinMitAuftakt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenTaktnummerierungEinMitXMLTakt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenTaktnummerierungAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEinstellungenSprache = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEinstellungenVergrösserung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNeuesInstrument = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNeuesInstrumentEinlesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNeuesInstrumentLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNeuesInstrumentListe = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNeuesInstrumentProgrammieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNeuesInstrumentZitherBild = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNeuesInstrumentSpeichern = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNeuesInstrumentAbbrechen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHilfe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHilfeBedienung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHilfeBeschreibung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHilfeNeues = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHilfeInstrumentDatei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHilfeZitherDekoder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHilfeInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrCursor = New System.Windows.Forms.Timer(Me.components)
        Me.tmrBedienung = New System.Windows.Forms.Timer(Me.components)
        Me.CommonDialogDateiOpen = New System.Windows.Forms.OpenFileDialog()
        Me.CommonDialogDateiSave = New System.Windows.Forms.SaveFileDialog()
        Me.panNotenblatt = New System.Windows.Forms.Panel()
        Me.TextBox_NotenText = New System.Windows.Forms.TextBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.picBild = New System.Windows.Forms.PictureBox()
        Me.lblXML_DateiInfo = New System.Windows.Forms.Label()
        Me.lblZeichenErklärung = New System.Windows.Forms.Label()
        Me.gbxPlayer = New System.Windows.Forms.GroupBox()
        Me.chkCursor = New System.Windows.Forms.CheckBox()
        Me.cmdAbspielenSchliessen = New System.Windows.Forms.Button()
        Me.Player = New AxWMPLib.AxWindowsMediaPlayer()
        Me.lblCursor = New System.Windows.Forms.Label()
        Me.lblTaktstrich = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblTeilNr = New System.Windows.Forms.Label()
        Me.lblZeichen = New System.Windows.Forms.Label()
        Me.lblTitelStimme = New System.Windows.Forms.Label()
        Me.lblAkkorde = New System.Windows.Forms.Label()
        Me.lblDateiName = New System.Windows.Forms.Label()
        Me.lblPapierkorbText = New System.Windows.Forms.Label()
        Me.lblKomponist = New System.Windows.Forms.Label()
        Me.lblTitel = New System.Windows.Forms.Label()
        Me.lblinfo = New System.Windows.Forms.Label()
        Me.PrintPreviewNotenblatt = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintNotenblatt = New System.Drawing.Printing.PrintDocument()
        Me.PrintZitherblatt = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewZitherblatt = New System.Windows.Forms.PrintPreviewDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.lblReferenzSaite = New System.Windows.Forms.Label()
        Me.PrintStückListe = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewStückListe = New System.Windows.Forms.PrintPreviewDialog()
        Me.gbxReferenzSaite = New System.Windows.Forms.GroupBox()
        Me.lblZitherBlattTextFelder = New System.Windows.Forms.Label()
        Me.tmrZeichenErklärung = New System.Windows.Forms.Timer(Me.components)
        Me.PrintRasterblatt = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewRasterblatt = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintZitherblattDialog = New System.Windows.Forms.PrintDialog()
        Me.MnuNotenblattBearbeitenNotenBereichAbbrechen = New System.Windows.Forms.ToolStripMenuItem()
        Me.gbxQuelle.SuspendLayout()
        Me.gbxAkkorde.SuspendLayout()
        Me.gbxRand.SuspendLayout()
        Me.gbxZitherblatt.SuspendLayout()
        Me.gbxKorrekturen.SuspendLayout()
        Me.gbxInstrument.SuspendLayout()
        Me.gbxNotenAbstand.SuspendLayout()
        Me.gbxNotenHöhe.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.panNotenblatt.SuspendLayout()
        CType(Me.picBild, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxPlayer.SuspendLayout()
        CType(Me.Player, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxReferenzSaite.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxQuelle
        '
        Me.gbxQuelle.BackColor = System.Drawing.SystemColors.Control
        Me.gbxQuelle.Controls.Add(Me.optZeichenQuelle)
        Me.gbxQuelle.Controls.Add(Me.optNotenQuelle)
        Me.gbxQuelle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxQuelle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbxQuelle.Location = New System.Drawing.Point(280, 592)
        Me.gbxQuelle.Margin = New System.Windows.Forms.Padding(2)
        Me.gbxQuelle.Name = "gbxQuelle"
        Me.gbxQuelle.Padding = New System.Windows.Forms.Padding(0)
        Me.gbxQuelle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gbxQuelle.Size = New System.Drawing.Size(232, 40)
        Me.gbxQuelle.TabIndex = 1
        Me.gbxQuelle.TabStop = False
        Me.gbxQuelle.Text = "Quelle"
        Me.ToolTip1.SetToolTip(Me.gbxQuelle, "Umschalten der Noten- und Zeichen-Quelle (auch mit mittlerer Maustaste (Rad) möglich)")
        '
        'optZeichenQuelle
        '
        Me.optZeichenQuelle.BackColor = System.Drawing.SystemColors.Control
        Me.optZeichenQuelle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optZeichenQuelle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optZeichenQuelle.Location = New System.Drawing.Point(135, 16)
        Me.optZeichenQuelle.Margin = New System.Windows.Forms.Padding(2)
        Me.optZeichenQuelle.Name = "optZeichenQuelle"
        Me.optZeichenQuelle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optZeichenQuelle.Size = New System.Drawing.Size(85, 20)
        Me.optZeichenQuelle.TabIndex = 3
        Me.optZeichenQuelle.TabStop = True
        Me.optZeichenQuelle.Text = "Zeichen"
        Me.optZeichenQuelle.UseVisualStyleBackColor = False
        '
        'optNotenQuelle
        '
        Me.optNotenQuelle.BackColor = System.Drawing.SystemColors.Control
        Me.optNotenQuelle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNotenQuelle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNotenQuelle.Location = New System.Drawing.Point(64, 16)
        Me.optNotenQuelle.Margin = New System.Windows.Forms.Padding(2)
        Me.optNotenQuelle.Name = "optNotenQuelle"
        Me.optNotenQuelle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optNotenQuelle.Size = New System.Drawing.Size(72, 20)
        Me.optNotenQuelle.TabIndex = 2
        Me.optNotenQuelle.TabStop = True
        Me.optNotenQuelle.Text = "Noten"
        Me.optNotenQuelle.UseVisualStyleBackColor = False
        '
        'chkLinieAuf
        '
        Me.chkLinieAuf.AutoSize = True
        Me.chkLinieAuf.Location = New System.Drawing.Point(8, 16)
        Me.chkLinieAuf.Margin = New System.Windows.Forms.Padding(2)
        Me.chkLinieAuf.Name = "chkLinieAuf"
        Me.chkLinieAuf.Size = New System.Drawing.Size(98, 19)
        Me.chkLinieAuf.TabIndex = 1
        Me.chkLinieAuf.Text = "Linie auf steil"
        Me.ToolTip1.SetToolTip(Me.chkLinieAuf, "Linie aufwärts wird von 20% auf 50% Steilheit umgeschaltet")
        Me.chkLinieAuf.UseVisualStyleBackColor = True
        '
        'gbxAkkorde
        '
        Me.gbxAkkorde.Controls.Add(Me.hscAkkordGrösser)
        Me.gbxAkkorde.Controls.Add(Me.lblAkkordGrösserWert)
        Me.gbxAkkorde.Controls.Add(Me.chkAkkordeBeiPausenSchlag1)
        Me.gbxAkkorde.Controls.Add(Me.lblAkkordGrösser)
        Me.gbxAkkorde.Controls.Add(Me.chkAkkordeMollX)
        Me.gbxAkkorde.Controls.Add(Me.chkAkkordeBeiPausen)
        Me.gbxAkkorde.Controls.Add(Me.optBuchstabenNeu)
        Me.gbxAkkorde.Controls.Add(Me.chkSchlag13)
        Me.gbxAkkorde.Controls.Add(Me.optKeineAkkorde)
        Me.gbxAkkorde.Controls.Add(Me.optZiffernImmer)
        Me.gbxAkkorde.Controls.Add(Me.chkNurErsterSchlag)
        Me.gbxAkkorde.Controls.Add(Me.optBuchstaben)
        Me.gbxAkkorde.Controls.Add(Me.optZiffernDur)
        Me.gbxAkkorde.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxAkkorde.Location = New System.Drawing.Point(8, 376)
        Me.gbxAkkorde.Margin = New System.Windows.Forms.Padding(2)
        Me.gbxAkkorde.Name = "gbxAkkorde"
        Me.gbxAkkorde.Padding = New System.Windows.Forms.Padding(2)
        Me.gbxAkkorde.Size = New System.Drawing.Size(168, 176)
        Me.gbxAkkorde.TabIndex = 18
        Me.gbxAkkorde.TabStop = False
        Me.gbxAkkorde.Text = "Akkorde"
        Me.ToolTip1.SetToolTip(Me.gbxAkkorde, "Darstellung der Akkord-Begleitung auf dem Zitherblatt")
        '
        'hscAkkordGrösser
        '
        Me.hscAkkordGrösser.LargeChange = 1
        Me.hscAkkordGrösser.Location = New System.Drawing.Point(80, 154)
        Me.hscAkkordGrösser.Maximum = 6
        Me.hscAkkordGrösser.Name = "hscAkkordGrösser"
        Me.hscAkkordGrösser.Size = New System.Drawing.Size(32, 17)
        Me.hscAkkordGrösser.TabIndex = 14
        '
        'lblAkkordGrösserWert
        '
        Me.lblAkkordGrösserWert.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.lblAkkordGrösserWert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkkordGrösserWert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAkkordGrösserWert.Location = New System.Drawing.Point(120, 152)
        Me.lblAkkordGrösserWert.Name = "lblAkkordGrösserWert"
        Me.lblAkkordGrösserWert.Size = New System.Drawing.Size(32, 20)
        Me.lblAkkordGrösserWert.TabIndex = 13
        Me.lblAkkordGrösserWert.Text = "0"
        Me.lblAkkordGrösserWert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkAkkordeBeiPausenSchlag1
        '
        Me.chkAkkordeBeiPausenSchlag1.AutoSize = True
        Me.chkAkkordeBeiPausenSchlag1.Location = New System.Drawing.Point(96, 104)
        Me.chkAkkordeBeiPausenSchlag1.Name = "chkAkkordeBeiPausenSchlag1"
        Me.chkAkkordeBeiPausenSchlag1.Size = New System.Drawing.Size(71, 19)
        Me.chkAkkordeBeiPausenSchlag1.TabIndex = 12
        Me.chkAkkordeBeiPausenSchlag1.Text = "Schlag1"
        Me.chkAkkordeBeiPausenSchlag1.UseVisualStyleBackColor = True
        '
        'lblAkkordGrösser
        '
        Me.lblAkkordGrösser.Location = New System.Drawing.Point(8, 154)
        Me.lblAkkordGrösser.Name = "lblAkkordGrösser"
        Me.lblAkkordGrösser.Size = New System.Drawing.Size(64, 15)
        Me.lblAkkordGrösser.TabIndex = 11
        Me.lblAkkordGrösser.Text = "grösser"
        Me.lblAkkordGrösser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAkkordeMollX
        '
        Me.chkAkkordeMollX.AutoSize = True
        Me.chkAkkordeMollX.Location = New System.Drawing.Point(8, 138)
        Me.chkAkkordeMollX.Name = "chkAkkordeMollX"
        Me.chkAkkordeMollX.Size = New System.Drawing.Size(69, 19)
        Me.chkAkkordeMollX.TabIndex = 9
        Me.chkAkkordeMollX.Text = "Moll = x"
        Me.chkAkkordeMollX.UseVisualStyleBackColor = True
        '
        'chkAkkordeBeiPausen
        '
        Me.chkAkkordeBeiPausen.AutoSize = True
        Me.chkAkkordeBeiPausen.Location = New System.Drawing.Point(8, 104)
        Me.chkAkkordeBeiPausen.Name = "chkAkkordeBeiPausen"
        Me.chkAkkordeBeiPausen.Size = New System.Drawing.Size(81, 19)
        Me.chkAkkordeBeiPausen.TabIndex = 8
        Me.chkAkkordeBeiPausen.Text = "bei Pause"
        Me.chkAkkordeBeiPausen.UseVisualStyleBackColor = True
        '
        'optBuchstabenNeu
        '
        Me.optBuchstabenNeu.AutoSize = True
        Me.optBuchstabenNeu.Location = New System.Drawing.Point(8, 64)
        Me.optBuchstabenNeu.Margin = New System.Windows.Forms.Padding(2)
        Me.optBuchstabenNeu.Name = "optBuchstabenNeu"
        Me.optBuchstabenNeu.Size = New System.Drawing.Size(114, 19)
        Me.optBuchstabenNeu.TabIndex = 7
        Me.optBuchstabenNeu.TabStop = True
        Me.optBuchstabenNeu.Text = "Buchstaben neu"
        Me.optBuchstabenNeu.UseVisualStyleBackColor = True
        '
        'chkSchlag13
        '
        Me.chkSchlag13.AutoSize = True
        Me.chkSchlag13.Location = New System.Drawing.Point(88, 120)
        Me.chkSchlag13.Margin = New System.Windows.Forms.Padding(2)
        Me.chkSchlag13.Name = "chkSchlag13"
        Me.chkSchlag13.Size = New System.Drawing.Size(47, 19)
        Me.chkSchlag13.TabIndex = 6
        Me.chkSchlag13.Text = "1+3"
        Me.chkSchlag13.UseVisualStyleBackColor = True
        '
        'optKeineAkkorde
        '
        Me.optKeineAkkorde.AutoSize = True
        Me.optKeineAkkorde.Location = New System.Drawing.Point(8, 80)
        Me.optKeineAkkorde.Margin = New System.Windows.Forms.Padding(2)
        Me.optKeineAkkorde.Name = "optKeineAkkorde"
        Me.optKeineAkkorde.Size = New System.Drawing.Size(55, 19)
        Me.optKeineAkkorde.TabIndex = 4
        Me.optKeineAkkorde.TabStop = True
        Me.optKeineAkkorde.Text = "keine"
        Me.optKeineAkkorde.UseVisualStyleBackColor = True
        '
        'optZiffernImmer
        '
        Me.optZiffernImmer.AutoSize = True
        Me.optZiffernImmer.Location = New System.Drawing.Point(8, 32)
        Me.optZiffernImmer.Margin = New System.Windows.Forms.Padding(2)
        Me.optZiffernImmer.Name = "optZiffernImmer"
        Me.optZiffernImmer.Size = New System.Drawing.Size(98, 19)
        Me.optZiffernImmer.TabIndex = 3
        Me.optZiffernImmer.TabStop = True
        Me.optZiffernImmer.Text = "Ziffern immer"
        Me.optZiffernImmer.UseVisualStyleBackColor = True
        '
        'chkNurErsterSchlag
        '
        Me.chkNurErsterSchlag.AutoSize = True
        Me.chkNurErsterSchlag.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNurErsterSchlag.Location = New System.Drawing.Point(8, 120)
        Me.chkNurErsterSchlag.Margin = New System.Windows.Forms.Padding(2)
        Me.chkNurErsterSchlag.Name = "chkNurErsterSchlag"
        Me.chkNurErsterSchlag.Size = New System.Drawing.Size(74, 19)
        Me.chkNurErsterSchlag.TabIndex = 2
        Me.chkNurErsterSchlag.Text = "Schlag 1"
        Me.chkNurErsterSchlag.UseVisualStyleBackColor = True
        '
        'optBuchstaben
        '
        Me.optBuchstaben.AutoSize = True
        Me.optBuchstaben.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBuchstaben.Location = New System.Drawing.Point(8, 48)
        Me.optBuchstaben.Margin = New System.Windows.Forms.Padding(2)
        Me.optBuchstaben.Name = "optBuchstaben"
        Me.optBuchstaben.Size = New System.Drawing.Size(106, 19)
        Me.optBuchstaben.TabIndex = 1
        Me.optBuchstaben.TabStop = True
        Me.optBuchstaben.Text = "Buchstaben alt"
        Me.optBuchstaben.UseVisualStyleBackColor = True
        '
        'optZiffernDur
        '
        Me.optZiffernDur.AutoSize = True
        Me.optZiffernDur.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optZiffernDur.Location = New System.Drawing.Point(8, 16)
        Me.optZiffernDur.Margin = New System.Windows.Forms.Padding(2)
        Me.optZiffernDur.Name = "optZiffernDur"
        Me.optZiffernDur.Size = New System.Drawing.Size(82, 19)
        Me.optZiffernDur.TabIndex = 0
        Me.optZiffernDur.TabStop = True
        Me.optZiffernDur.Text = "Ziffern Dur"
        Me.optZiffernDur.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(576, 616)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(24, 24)
        Me.TextBox2.TabIndex = 28
        Me.TextBox2.Text = "1.2"
        Me.ToolTip1.SetToolTip(Me.TextBox2, "Textfeld 2 zum Beschriften des Zitherblatts der 1. Stimme")
        Me.TextBox2.WordWrap = False
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(608, 616)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(24, 24)
        Me.TextBox3.TabIndex = 27
        Me.TextBox3.Text = "1.3"
        Me.ToolTip1.SetToolTip(Me.TextBox3, "Textfeld 3 zum Beschriften des Zitherblatts der 1. Stimme")
        Me.TextBox3.WordWrap = False
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(639, 616)
        Me.TextBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(24, 24)
        Me.TextBox4.TabIndex = 26
        Me.TextBox4.Text = "2.1"
        Me.ToolTip1.SetToolTip(Me.TextBox4, "Textfeld 1 zum Beschriften des Zitherblatts der 2. Stimme")
        Me.TextBox4.WordWrap = False
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox5.Location = New System.Drawing.Point(672, 616)
        Me.TextBox5.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(24, 24)
        Me.TextBox5.TabIndex = 25
        Me.TextBox5.Text = "2.2"
        Me.ToolTip1.SetToolTip(Me.TextBox5, "Textfeld 2 zum Beschriften des Zitherblatts der 2. Stimme")
        Me.TextBox5.WordWrap = False
        '
        'TextBox6
        '
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox6.Location = New System.Drawing.Point(705, 616)
        Me.TextBox6.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(24, 24)
        Me.TextBox6.TabIndex = 24
        Me.TextBox6.Text = "2.3"
        Me.ToolTip1.SetToolTip(Me.TextBox6, "Textfeld 3 zum Beschriften des Zitherblatts der 2. Stimme")
        Me.TextBox6.WordWrap = False
        '
        'cmdSchrift
        '
        Me.cmdSchrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSchrift.Location = New System.Drawing.Point(736, 608)
        Me.cmdSchrift.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdSchrift.Name = "cmdSchrift"
        Me.cmdSchrift.Size = New System.Drawing.Size(79, 40)
        Me.cmdSchrift.TabIndex = 1
        Me.cmdSchrift.Text = "Schrift Textfelder"
        Me.ToolTip1.SetToolTip(Me.cmdSchrift, "Schrift für das aktive grüne Textfeld wählen")
        Me.cmdSchrift.UseVisualStyleBackColor = True
        '
        'lblTrennLinie
        '
        Me.lblTrennLinie.BackColor = System.Drawing.Color.Red
        Me.lblTrennLinie.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTrennLinie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrennLinie.ForeColor = System.Drawing.Color.White
        Me.lblTrennLinie.Location = New System.Drawing.Point(16, 432)
        Me.lblTrennLinie.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTrennLinie.Name = "lblTrennLinie"
        Me.lblTrennLinie.Size = New System.Drawing.Size(120, 24)
        Me.lblTrennLinie.TabIndex = 25
        Me.lblTrennLinie.Text = "Blatt 1 // Blatt 2"
        Me.lblTrennLinie.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblTrennLinie, "Blatt-Trennlinie aktivieren (wenn grün, kann die Linie angeklickt und neu positioniert werden)")
        '
        'hscReferenzSaite
        '
        Me.hscReferenzSaite.LargeChange = 1
        Me.hscReferenzSaite.Location = New System.Drawing.Point(8, 16)
        Me.hscReferenzSaite.Maximum = 9
        Me.hscReferenzSaite.Name = "hscReferenzSaite"
        Me.hscReferenzSaite.Size = New System.Drawing.Size(40, 24)
        Me.hscReferenzSaite.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.hscReferenzSaite, "Wahl der Referenz-Saite (bei ""Aut"" wird sie automatisch erzeugt)")
        Me.hscReferenzSaite.Value = 1
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(544, 616)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(24, 24)
        Me.TextBox1.TabIndex = 31
        Me.TextBox1.Text = "1.1"
        Me.ToolTip1.SetToolTip(Me.TextBox1, "Textfeld 1 zum Beschriften des Zitherblatts der 1. Stimme")
        Me.TextBox1.WordWrap = False
        '
        'lblInstrument
        '
        Me.lblInstrument.BackColor = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.lblInstrument.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInstrument.Location = New System.Drawing.Point(8, 16)
        Me.lblInstrument.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblInstrument.Name = "lblInstrument"
        Me.lblInstrument.Size = New System.Drawing.Size(96, 56)
        Me.lblInstrument.TabIndex = 0
        Me.lblInstrument.Text = "Instrument"
        Me.lblInstrument.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'vscLinkerRand
        '
        Me.vscLinkerRand.LargeChange = 1
        Me.vscLinkerRand.Location = New System.Drawing.Point(96, 51)
        Me.vscLinkerRand.Maximum = 40
        Me.vscLinkerRand.Minimum = 5
        Me.vscLinkerRand.Name = "vscLinkerRand"
        Me.vscLinkerRand.Size = New System.Drawing.Size(24, 32)
        Me.vscLinkerRand.TabIndex = 1
        Me.vscLinkerRand.Value = 10
        '
        'lblLinkerRand
        '
        Me.lblLinkerRand.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.lblLinkerRand.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLinkerRand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkerRand.Location = New System.Drawing.Point(56, 56)
        Me.lblLinkerRand.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLinkerRand.Name = "lblLinkerRand"
        Me.lblLinkerRand.Size = New System.Drawing.Size(33, 24)
        Me.lblLinkerRand.TabIndex = 0
        Me.lblLinkerRand.Text = "00"
        Me.lblLinkerRand.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbxRand
        '
        Me.gbxRand.BackColor = System.Drawing.SystemColors.Control
        Me.gbxRand.Controls.Add(Me.lblLinkerRandText)
        Me.gbxRand.Controls.Add(Me.lblUntererRandText)
        Me.gbxRand.Controls.Add(Me.lblLinkerRand)
        Me.gbxRand.Controls.Add(Me.vscLinkerRand)
        Me.gbxRand.Controls.Add(Me.lblUntererRand)
        Me.gbxRand.Controls.Add(Me.vscUntererRand)
        Me.gbxRand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxRand.Location = New System.Drawing.Point(16, 112)
        Me.gbxRand.Margin = New System.Windows.Forms.Padding(2)
        Me.gbxRand.Name = "gbxRand"
        Me.gbxRand.Padding = New System.Windows.Forms.Padding(2)
        Me.gbxRand.Size = New System.Drawing.Size(152, 88)
        Me.gbxRand.TabIndex = 0
        Me.gbxRand.TabStop = False
        Me.gbxRand.Text = "Rand  (mm)"
        '
        'lblLinkerRandText
        '
        Me.lblLinkerRandText.Location = New System.Drawing.Point(8, 57)
        Me.lblLinkerRandText.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLinkerRandText.Name = "lblLinkerRandText"
        Me.lblLinkerRandText.Size = New System.Drawing.Size(48, 24)
        Me.lblLinkerRandText.TabIndex = 3
        Me.lblLinkerRandText.Text = "links"
        Me.lblLinkerRandText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUntererRandText
        '
        Me.lblUntererRandText.Location = New System.Drawing.Point(8, 24)
        Me.lblUntererRandText.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUntererRandText.Name = "lblUntererRandText"
        Me.lblUntererRandText.Size = New System.Drawing.Size(48, 24)
        Me.lblUntererRandText.TabIndex = 2
        Me.lblUntererRandText.Text = "unten"
        Me.lblUntererRandText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUntererRand
        '
        Me.lblUntererRand.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.lblUntererRand.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUntererRand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUntererRand.Location = New System.Drawing.Point(56, 24)
        Me.lblUntererRand.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUntererRand.Name = "lblUntererRand"
        Me.lblUntererRand.Size = New System.Drawing.Size(33, 24)
        Me.lblUntererRand.TabIndex = 1
        Me.lblUntererRand.Text = "00"
        Me.lblUntererRand.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'vscUntererRand
        '
        Me.vscUntererRand.LargeChange = 1
        Me.vscUntererRand.Location = New System.Drawing.Point(96, 19)
        Me.vscUntererRand.Minimum = 10
        Me.vscUntererRand.Name = "vscUntererRand"
        Me.vscUntererRand.Size = New System.Drawing.Size(24, 32)
        Me.vscUntererRand.TabIndex = 0
        Me.vscUntererRand.Value = 15
        '
        'gbxZitherblatt
        '
        Me.gbxZitherblatt.Controls.Add(Me.chkQuerformat)
        Me.gbxZitherblatt.Controls.Add(Me.gbxKorrekturen)
        Me.gbxZitherblatt.Controls.Add(Me.gbxRand)
        Me.gbxZitherblatt.Controls.Add(Me.gbxInstrument)
        Me.gbxZitherblatt.Controls.Add(Me.gbxAkkorde)
        Me.gbxZitherblatt.Controls.Add(Me.gbxNotenAbstand)
        Me.gbxZitherblatt.Controls.Add(Me.gbxNotenHöhe)
        Me.gbxZitherblatt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxZitherblatt.Location = New System.Drawing.Point(840, 24)
        Me.gbxZitherblatt.Margin = New System.Windows.Forms.Padding(2)
        Me.gbxZitherblatt.Name = "gbxZitherblatt"
        Me.gbxZitherblatt.Padding = New System.Windows.Forms.Padding(2)
        Me.gbxZitherblatt.Size = New System.Drawing.Size(184, 656)
        Me.gbxZitherblatt.TabIndex = 17
        Me.gbxZitherblatt.TabStop = False
        Me.gbxZitherblatt.Text = "  Zitherblatt"
        '
        'chkQuerformat
        '
        Me.chkQuerformat.AutoSize = True
        Me.chkQuerformat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuerformat.Location = New System.Drawing.Point(16, 18)
        Me.chkQuerformat.Name = "chkQuerformat"
        Me.chkQuerformat.Size = New System.Drawing.Size(88, 19)
        Me.chkQuerformat.TabIndex = 22
        Me.chkQuerformat.Text = "Querformat"
        Me.chkQuerformat.UseVisualStyleBackColor = True
        '
        'gbxKorrekturen
        '
        Me.gbxKorrekturen.Controls.Add(Me.chkTextMitRahmen)
        Me.gbxKorrekturen.Controls.Add(Me.chkLinienSchwarz)
        Me.gbxKorrekturen.Controls.Add(Me.chkKorrekturFarben)
        Me.gbxKorrekturen.Controls.Add(Me.chkLinieAuf)
        Me.gbxKorrekturen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxKorrekturen.Location = New System.Drawing.Point(8, 552)
        Me.gbxKorrekturen.Margin = New System.Windows.Forms.Padding(2)
        Me.gbxKorrekturen.Name = "gbxKorrekturen"
        Me.gbxKorrekturen.Padding = New System.Windows.Forms.Padding(2)
        Me.gbxKorrekturen.Size = New System.Drawing.Size(168, 96)
        Me.gbxKorrekturen.TabIndex = 21
        Me.gbxKorrekturen.TabStop = False
        Me.gbxKorrekturen.Text = "Korrekturen"
        '
        'chkTextMitRahmen
        '
        Me.chkTextMitRahmen.AutoSize = True
        Me.chkTextMitRahmen.Location = New System.Drawing.Point(8, 72)
        Me.chkTextMitRahmen.Margin = New System.Windows.Forms.Padding(2)
        Me.chkTextMitRahmen.Name = "chkTextMitRahmen"
        Me.chkTextMitRahmen.Size = New System.Drawing.Size(140, 19)
        Me.chkTextMitRahmen.TabIndex = 0
        Me.chkTextMitRahmen.Text = "Textfeld mit Rahmen"
        Me.chkTextMitRahmen.UseVisualStyleBackColor = True
        '
        'chkLinienSchwarz
        '
        Me.chkLinienSchwarz.AutoSize = True
        Me.chkLinienSchwarz.Location = New System.Drawing.Point(8, 50)
        Me.chkLinienSchwarz.Name = "chkLinienSchwarz"
        Me.chkLinienSchwarz.Size = New System.Drawing.Size(108, 19)
        Me.chkLinienSchwarz.TabIndex = 3
        Me.chkLinienSchwarz.Text = "Linien schwarz"
        Me.chkLinienSchwarz.UseVisualStyleBackColor = True
        '
        'chkKorrekturFarben
        '
        Me.chkKorrekturFarben.AutoSize = True
        Me.chkKorrekturFarben.Location = New System.Drawing.Point(8, 33)
        Me.chkKorrekturFarben.Margin = New System.Windows.Forms.Padding(2)
        Me.chkKorrekturFarben.Name = "chkKorrekturFarben"
        Me.chkKorrekturFarben.Size = New System.Drawing.Size(151, 19)
        Me.chkKorrekturFarben.TabIndex = 2
        Me.chkKorrekturFarben.Text = "Linien/Noten 3 Farben "
        Me.chkKorrekturFarben.UseVisualStyleBackColor = True
        '
        'gbxInstrument
        '
        Me.gbxInstrument.Controls.Add(Me.vscInstrument)
        Me.gbxInstrument.Controls.Add(Me.lblInstrument)
        Me.gbxInstrument.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxInstrument.Location = New System.Drawing.Point(16, 37)
        Me.gbxInstrument.Margin = New System.Windows.Forms.Padding(2)
        Me.gbxInstrument.Name = "gbxInstrument"
        Me.gbxInstrument.Padding = New System.Windows.Forms.Padding(2)
        Me.gbxInstrument.Size = New System.Drawing.Size(152, 76)
        Me.gbxInstrument.TabIndex = 19
        Me.gbxInstrument.TabStop = False
        Me.gbxInstrument.Text = "Instrument"
        '
        'vscInstrument
        '
        Me.vscInstrument.LargeChange = 1
        Me.vscInstrument.Location = New System.Drawing.Point(112, 24)
        Me.vscInstrument.Maximum = 2
        Me.vscInstrument.Minimum = 1
        Me.vscInstrument.Name = "vscInstrument"
        Me.vscInstrument.Size = New System.Drawing.Size(24, 40)
        Me.vscInstrument.TabIndex = 1
        Me.vscInstrument.Value = 1
        '
        'gbxNotenAbstand
        '
        Me.gbxNotenAbstand.Controls.Add(Me.vscNotenAbstand2)
        Me.gbxNotenAbstand.Controls.Add(Me.lblNotenAbstand2)
        Me.gbxNotenAbstand.Controls.Add(Me.lblNotenAbstand2Text)
        Me.gbxNotenAbstand.Controls.Add(Me.lblNotenAbstand1Text)
        Me.gbxNotenAbstand.Controls.Add(Me.vscNotenAbstand1)
        Me.gbxNotenAbstand.Controls.Add(Me.lblNotenAbstand1)
        Me.gbxNotenAbstand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxNotenAbstand.Location = New System.Drawing.Point(16, 288)
        Me.gbxNotenAbstand.Margin = New System.Windows.Forms.Padding(2)
        Me.gbxNotenAbstand.Name = "gbxNotenAbstand"
        Me.gbxNotenAbstand.Padding = New System.Windows.Forms.Padding(2)
        Me.gbxNotenAbstand.Size = New System.Drawing.Size(152, 88)
        Me.gbxNotenAbstand.TabIndex = 3
        Me.gbxNotenAbstand.TabStop = False
        Me.gbxNotenAbstand.Text = "Noten-Abstand (mm)"
        '
        'vscNotenAbstand2
        '
        Me.vscNotenAbstand2.LargeChange = 1
        Me.vscNotenAbstand2.Location = New System.Drawing.Point(96, 51)
        Me.vscNotenAbstand2.Maximum = 50
        Me.vscNotenAbstand2.Minimum = 1
        Me.vscNotenAbstand2.Name = "vscNotenAbstand2"
        Me.vscNotenAbstand2.Size = New System.Drawing.Size(24, 32)
        Me.vscNotenAbstand2.TabIndex = 5
        Me.vscNotenAbstand2.Value = 20
        '
        'lblNotenAbstand2
        '
        Me.lblNotenAbstand2.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.lblNotenAbstand2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNotenAbstand2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotenAbstand2.Location = New System.Drawing.Point(56, 56)
        Me.lblNotenAbstand2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNotenAbstand2.Name = "lblNotenAbstand2"
        Me.lblNotenAbstand2.Size = New System.Drawing.Size(33, 24)
        Me.lblNotenAbstand2.TabIndex = 4
        Me.lblNotenAbstand2.Text = "0.0"
        Me.lblNotenAbstand2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNotenAbstand2Text
        '
        Me.lblNotenAbstand2Text.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotenAbstand2Text.Location = New System.Drawing.Point(16, 56)
        Me.lblNotenAbstand2Text.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNotenAbstand2Text.Name = "lblNotenAbstand2Text"
        Me.lblNotenAbstand2Text.Size = New System.Drawing.Size(40, 24)
        Me.lblNotenAbstand2Text.TabIndex = 3
        Me.lblNotenAbstand2Text.Text = "2.St."
        Me.lblNotenAbstand2Text.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNotenAbstand1Text
        '
        Me.lblNotenAbstand1Text.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotenAbstand1Text.Location = New System.Drawing.Point(16, 24)
        Me.lblNotenAbstand1Text.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNotenAbstand1Text.Name = "lblNotenAbstand1Text"
        Me.lblNotenAbstand1Text.Size = New System.Drawing.Size(40, 24)
        Me.lblNotenAbstand1Text.TabIndex = 2
        Me.lblNotenAbstand1Text.Text = "1.St."
        Me.lblNotenAbstand1Text.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'vscNotenAbstand1
        '
        Me.vscNotenAbstand1.LargeChange = 1
        Me.vscNotenAbstand1.Location = New System.Drawing.Point(96, 19)
        Me.vscNotenAbstand1.Maximum = 50
        Me.vscNotenAbstand1.Minimum = 1
        Me.vscNotenAbstand1.Name = "vscNotenAbstand1"
        Me.vscNotenAbstand1.Size = New System.Drawing.Size(24, 32)
        Me.vscNotenAbstand1.TabIndex = 1
        Me.vscNotenAbstand1.Value = 20
        '
        'lblNotenAbstand1
        '
        Me.lblNotenAbstand1.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.lblNotenAbstand1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNotenAbstand1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotenAbstand1.Location = New System.Drawing.Point(56, 24)
        Me.lblNotenAbstand1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNotenAbstand1.Name = "lblNotenAbstand1"
        Me.lblNotenAbstand1.Size = New System.Drawing.Size(33, 24)
        Me.lblNotenAbstand1.TabIndex = 0
        Me.lblNotenAbstand1.Text = "0.0"
        Me.lblNotenAbstand1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbxNotenHöhe
        '
        Me.gbxNotenHöhe.Controls.Add(Me.vscNotenHöhe2)
        Me.gbxNotenHöhe.Controls.Add(Me.lblNotenHöhe2)
        Me.gbxNotenHöhe.Controls.Add(Me.lblNotenHöhe2Text)
        Me.gbxNotenHöhe.Controls.Add(Me.lblNotenhöhe1Text)
        Me.gbxNotenHöhe.Controls.Add(Me.vscNotenHöhe1)
        Me.gbxNotenHöhe.Controls.Add(Me.lblNotenHöhe1)
        Me.gbxNotenHöhe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxNotenHöhe.Location = New System.Drawing.Point(16, 200)
        Me.gbxNotenHöhe.Margin = New System.Windows.Forms.Padding(2)
        Me.gbxNotenHöhe.Name = "gbxNotenHöhe"
        Me.gbxNotenHöhe.Padding = New System.Windows.Forms.Padding(2)
        Me.gbxNotenHöhe.Size = New System.Drawing.Size(152, 88)
        Me.gbxNotenHöhe.TabIndex = 2
        Me.gbxNotenHöhe.TabStop = False
        Me.gbxNotenHöhe.Text = "Noten-Höhe (mm)"
        '
        'vscNotenHöhe2
        '
        Me.vscNotenHöhe2.LargeChange = 1
        Me.vscNotenHöhe2.Location = New System.Drawing.Point(96, 51)
        Me.vscNotenHöhe2.Maximum = 60
        Me.vscNotenHöhe2.Minimum = 5
        Me.vscNotenHöhe2.Name = "vscNotenHöhe2"
        Me.vscNotenHöhe2.Size = New System.Drawing.Size(24, 32)
        Me.vscNotenHöhe2.TabIndex = 5
        Me.vscNotenHöhe2.Value = 35
        '
        'lblNotenHöhe2
        '
        Me.lblNotenHöhe2.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.lblNotenHöhe2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNotenHöhe2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotenHöhe2.Location = New System.Drawing.Point(56, 56)
        Me.lblNotenHöhe2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNotenHöhe2.Name = "lblNotenHöhe2"
        Me.lblNotenHöhe2.Size = New System.Drawing.Size(33, 24)
        Me.lblNotenHöhe2.TabIndex = 4
        Me.lblNotenHöhe2.Text = "0.0"
        Me.lblNotenHöhe2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNotenHöhe2Text
        '
        Me.lblNotenHöhe2Text.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotenHöhe2Text.Location = New System.Drawing.Point(16, 56)
        Me.lblNotenHöhe2Text.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNotenHöhe2Text.Name = "lblNotenHöhe2Text"
        Me.lblNotenHöhe2Text.Size = New System.Drawing.Size(40, 24)
        Me.lblNotenHöhe2Text.TabIndex = 3
        Me.lblNotenHöhe2Text.Text = "2.St."
        Me.lblNotenHöhe2Text.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNotenhöhe1Text
        '
        Me.lblNotenhöhe1Text.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotenhöhe1Text.Location = New System.Drawing.Point(16, 24)
        Me.lblNotenhöhe1Text.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNotenhöhe1Text.Name = "lblNotenhöhe1Text"
        Me.lblNotenhöhe1Text.Size = New System.Drawing.Size(40, 24)
        Me.lblNotenhöhe1Text.TabIndex = 2
        Me.lblNotenhöhe1Text.Text = "1.St."
        Me.lblNotenhöhe1Text.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'vscNotenHöhe1
        '
        Me.vscNotenHöhe1.LargeChange = 1
        Me.vscNotenHöhe1.Location = New System.Drawing.Point(96, 19)
        Me.vscNotenHöhe1.Maximum = 60
        Me.vscNotenHöhe1.Minimum = 5
        Me.vscNotenHöhe1.Name = "vscNotenHöhe1"
        Me.vscNotenHöhe1.Size = New System.Drawing.Size(24, 32)
        Me.vscNotenHöhe1.TabIndex = 1
        Me.vscNotenHöhe1.Value = 35
        '
        'lblNotenHöhe1
        '
        Me.lblNotenHöhe1.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.lblNotenHöhe1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNotenHöhe1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotenHöhe1.Location = New System.Drawing.Point(56, 24)
        Me.lblNotenHöhe1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNotenHöhe1.Name = "lblNotenHöhe1"
        Me.lblNotenHöhe1.Size = New System.Drawing.Size(33, 24)
        Me.lblNotenHöhe1.TabIndex = 0
        Me.lblNotenHöhe1.Text = "0.0"
        Me.lblNotenHöhe1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HScrollBar1
        '
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Location = New System.Drawing.Point(320, 584)
        Me.HScrollBar1.Maximum = 7
        Me.HScrollBar1.Minimum = 1
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(208, 24)
        Me.HScrollBar1.TabIndex = 32
        Me.HScrollBar1.Value = 1
        '
        'VScrollBar1
        '
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Location = New System.Drawing.Point(808, 136)
        Me.VScrollBar1.Maximum = 9
        Me.VScrollBar1.Minimum = 1
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(24, 336)
        Me.VScrollBar1.TabIndex = 15
        Me.VScrollBar1.Value = 1
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDatei, Me.mnuStück, Me.mnuTaktart, Me.mnuTonart, Me.mnuAnsicht, Me.mnuTransponieren, Me.mnuZitherBlatt, Me.mnuDrucken, Me.mnuHören, Me.mnuNotenblattBearbeiten, Me.mnuEinstellungen, Me.mnuNeuesInstrument, Me.mnuHilfe})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MainMenu1.Size = New System.Drawing.Size(1030, 24)
        Me.MainMenu1.TabIndex = 14
        '
        'mnuDatei
        '
        Me.mnuDatei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDateiNeu, Me.mnuDateiÖffnen, Me.mnuDateiÖffnenXML, Me.mnuDateiÖffnenBild, Me.mnuDateiÖffnenScanner, Me.mnuDateiAnfügen, Me.ToolStripSeparator1, Me.mnuDateiSpeichern, Me.mnuDateiSpeichernUnter, Me.ToolStripSeparator2, Me.mnuDateiLöschen, Me.mnuDateiSuchen, Me.mnuDateiVergleichen, Me.ToolStripSeparator7, Me.mnuDateiBeenden})
        Me.mnuDatei.Name = "mnuDatei"
        Me.mnuDatei.Size = New System.Drawing.Size(46, 20)
        Me.mnuDatei.Text = "Datei"
        '
        'mnuDateiNeu
        '
        Me.mnuDateiNeu.Name = "mnuDateiNeu"
        Me.mnuDateiNeu.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiNeu.Text = "Neu"
        '
        'mnuDateiÖffnen
        '
        Me.mnuDateiÖffnen.ForeColor = System.Drawing.Color.Black
        Me.mnuDateiÖffnen.Name = "mnuDateiÖffnen"
        Me.mnuDateiÖffnen.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiÖffnen.Text = "Öffnen"
        '
        'mnuDateiÖffnenXML
        '
        Me.mnuDateiÖffnenXML.Name = "mnuDateiÖffnenXML"
        Me.mnuDateiÖffnenXML.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiÖffnenXML.Text = "Öffnen MusicXML"
        '
        'mnuDateiÖffnenBild
        '
        Me.mnuDateiÖffnenBild.Name = "mnuDateiÖffnenBild"
        Me.mnuDateiÖffnenBild.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiÖffnenBild.Text = "Öffnen Bild"
        '
        'mnuDateiÖffnenScanner
        '
        Me.mnuDateiÖffnenScanner.Name = "mnuDateiÖffnenScanner"
        Me.mnuDateiÖffnenScanner.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiÖffnenScanner.Text = "Öffnen Scanner"
        '
        'mnuDateiAnfügen
        '
        Me.mnuDateiAnfügen.Name = "mnuDateiAnfügen"
        Me.mnuDateiAnfügen.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiAnfügen.Text = "Anfügen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(167, 6)
        '
        'mnuDateiSpeichern
        '
        Me.mnuDateiSpeichern.Name = "mnuDateiSpeichern"
        Me.mnuDateiSpeichern.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiSpeichern.Text = "Speichern"
        '
        'mnuDateiSpeichernUnter
        '
        Me.mnuDateiSpeichernUnter.Name = "mnuDateiSpeichernUnter"
        Me.mnuDateiSpeichernUnter.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiSpeichernUnter.Text = "Speichern unter ..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(167, 6)
        '
        'mnuDateiLöschen
        '
        Me.mnuDateiLöschen.Name = "mnuDateiLöschen"
        Me.mnuDateiLöschen.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiLöschen.Text = "Löschen"
        '
        'mnuDateiSuchen
        '
        Me.mnuDateiSuchen.Name = "mnuDateiSuchen"
        Me.mnuDateiSuchen.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiSuchen.Text = "Suchen"
        '
        'mnuDateiVergleichen
        '
        Me.mnuDateiVergleichen.Name = "mnuDateiVergleichen"
        Me.mnuDateiVergleichen.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiVergleichen.Text = "Vergleichen"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(167, 6)
        '
        'mnuDateiBeenden
        '
        Me.mnuDateiBeenden.Name = "mnuDateiBeenden"
        Me.mnuDateiBeenden.Size = New System.Drawing.Size(170, 22)
        Me.mnuDateiBeenden.Text = "Beenden"
        '
        'mnuStück
        '
        Me.mnuStück.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStückTitel, Me.mnuStückKomponist, Me.mnuStückStimmeBezeichnung})
        Me.mnuStück.Name = "mnuStück"
        Me.mnuStück.Size = New System.Drawing.Size(48, 20)
        Me.mnuStück.Text = "Stück"
        '
        'mnuStückTitel
        '
        Me.mnuStückTitel.Name = "mnuStückTitel"
        Me.mnuStückTitel.Size = New System.Drawing.Size(188, 22)
        Me.mnuStückTitel.Text = "Titel"
        '
        'mnuStückKomponist
        '
        Me.mnuStückKomponist.Name = "mnuStückKomponist"
        Me.mnuStückKomponist.Size = New System.Drawing.Size(188, 22)
        Me.mnuStückKomponist.Text = "Komponist"
        '
        'mnuStückStimmeBezeichnung
        '
        Me.mnuStückStimmeBezeichnung.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStückStimmeBezeichnungStimme1, Me.mnuStückStimmeBezeichnungStimme2})
        Me.mnuStückStimmeBezeichnung.Name = "mnuStückStimmeBezeichnung"
        Me.mnuStückStimmeBezeichnung.Size = New System.Drawing.Size(188, 22)
        Me.mnuStückStimmeBezeichnung.Text = "Stimme-Bezeichnung"
        '
        'mnuStückStimmeBezeichnungStimme1
        '
        Me.mnuStückStimmeBezeichnungStimme1.Name = "mnuStückStimmeBezeichnungStimme1"
        Me.mnuStückStimmeBezeichnungStimme1.Size = New System.Drawing.Size(124, 22)
        Me.mnuStückStimmeBezeichnungStimme1.Text = "1.Stimme"
        '
        'mnuStückStimmeBezeichnungStimme2
        '
        Me.mnuStückStimmeBezeichnungStimme2.Name = "mnuStückStimmeBezeichnungStimme2"
        Me.mnuStückStimmeBezeichnungStimme2.Size = New System.Drawing.Size(124, 22)
        Me.mnuStückStimmeBezeichnungStimme2.Text = "2.Stimme"
        '
        'mnuTaktart
        '
        Me.mnuTaktart.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTaktartZweiviertel, Me.mnuTaktartDreiviertel, Me.mnuTaktartVierViertel, Me.ToolStripSeparator23, Me.mnuTaktartDreiAchtel, Me.mnuTaktartSechsAchtel, Me.mnuTaktartNeunAchtel, Me.ToolStripSeparator35, Me.mnuTaktartOffen})
        Me.mnuTaktart.Name = "mnuTaktart"
        Me.mnuTaktart.Size = New System.Drawing.Size(41, 20)
        Me.mnuTaktart.Text = "Takt"
        '
        'mnuTaktartZweiviertel
        '
        Me.mnuTaktartZweiviertel.Name = "mnuTaktartZweiviertel"
        Me.mnuTaktartZweiviertel.Size = New System.Drawing.Size(132, 22)
        Me.mnuTaktartZweiviertel.Text = "2/4  (4/8)"
        '
        'mnuTaktartDreiviertel
        '
        Me.mnuTaktartDreiviertel.Name = "mnuTaktartDreiviertel"
        Me.mnuTaktartDreiviertel.Size = New System.Drawing.Size(132, 22)
        Me.mnuTaktartDreiviertel.Text = "3/4"
        '
        'mnuTaktartVierViertel
        '
        Me.mnuTaktartVierViertel.Name = "mnuTaktartVierViertel"
        Me.mnuTaktartVierViertel.Size = New System.Drawing.Size(132, 22)
        Me.mnuTaktartVierViertel.Text = "4/4  (c)"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(129, 6)
        '
        'mnuTaktartDreiAchtel
        '
        Me.mnuTaktartDreiAchtel.Name = "mnuTaktartDreiAchtel"
        Me.mnuTaktartDreiAchtel.Size = New System.Drawing.Size(132, 22)
        Me.mnuTaktartDreiAchtel.Text = "3/8"
        '
        'mnuTaktartSechsAchtel
        '
        Me.mnuTaktartSechsAchtel.Name = "mnuTaktartSechsAchtel"
        Me.mnuTaktartSechsAchtel.Size = New System.Drawing.Size(132, 22)
        Me.mnuTaktartSechsAchtel.Text = "6/8"
        '
        'mnuTaktartNeunAchtel
        '
        Me.mnuTaktartNeunAchtel.Name = "mnuTaktartNeunAchtel"
        Me.mnuTaktartNeunAchtel.Size = New System.Drawing.Size(132, 22)
        Me.mnuTaktartNeunAchtel.Text = "9/8"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(129, 6)
        '
        'mnuTaktartOffen
        '
        Me.mnuTaktartOffen.Name = "mnuTaktartOffen"
        Me.mnuTaktartOffen.Size = New System.Drawing.Size(132, 22)
        Me.mnuTaktartOffen.Text = "1/1 (Offen)"
        '
        'mnuTonart
        '
        Me.mnuTonart.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTonartEDur, Me.mnuTonartADur, Me.mnuTonartDDur, Me.mnuTonartGDur, Me.ToolStripSeparator3, Me.mnuTonartCDur, Me.ToolStripSeparator4, Me.mnuTonartFDur, Me.mnuTonartBDur, Me.mnuTonartEsDur, Me.mnuTonartAsDur})
        Me.mnuTonart.Name = "mnuTonart"
        Me.mnuTonart.Size = New System.Drawing.Size(53, 20)
        Me.mnuTonart.Text = "Tonart"
        '
        'mnuTonartEDur
        '
        Me.mnuTonartEDur.Name = "mnuTonartEDur"
        Me.mnuTonartEDur.Size = New System.Drawing.Size(129, 22)
        Me.mnuTonartEDur.Text = "E   (####)"
        '
        'mnuTonartADur
        '
        Me.mnuTonartADur.Name = "mnuTonartADur"
        Me.mnuTonartADur.Size = New System.Drawing.Size(129, 22)
        Me.mnuTonartADur.Text = "A   (###)"
        '
        'mnuTonartDDur
        '
        Me.mnuTonartDDur.Name = "mnuTonartDDur"
        Me.mnuTonartDDur.Size = New System.Drawing.Size(129, 22)
        Me.mnuTonartDDur.Text = "D   (##)"
        '
        'mnuTonartGDur
        '
        Me.mnuTonartGDur.Name = "mnuTonartGDur"
        Me.mnuTonartGDur.Size = New System.Drawing.Size(129, 22)
        Me.mnuTonartGDur.Text = "G   (#)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(126, 6)
        '
        'mnuTonartCDur
        '
        Me.mnuTonartCDur.Name = "mnuTonartCDur"
        Me.mnuTonartCDur.Size = New System.Drawing.Size(129, 22)
        Me.mnuTonartCDur.Text = "C"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(126, 6)
        '
        'mnuTonartFDur
        '
        Me.mnuTonartFDur.Name = "mnuTonartFDur"
        Me.mnuTonartFDur.Size = New System.Drawing.Size(129, 22)
        Me.mnuTonartFDur.Text = "F    (b)"
        '
        'mnuTonartBDur
        '
        Me.mnuTonartBDur.Name = "mnuTonartBDur"
        Me.mnuTonartBDur.Size = New System.Drawing.Size(129, 22)
        Me.mnuTonartBDur.Text = "B    (bb)"
        '
        'mnuTonartEsDur
        '
        Me.mnuTonartEsDur.Name = "mnuTonartEsDur"
        Me.mnuTonartEsDur.Size = New System.Drawing.Size(129, 22)
        Me.mnuTonartEsDur.Text = "Es   (bbb)"
        '
        'mnuTonartAsDur
        '
        Me.mnuTonartAsDur.Name = "mnuTonartAsDur"
        Me.mnuTonartAsDur.Size = New System.Drawing.Size(129, 22)
        Me.mnuTonartAsDur.Text = "As  (bbbb)"
        '
        'mnuAnsicht
        '
        Me.mnuAnsicht.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAnsichtOriginal, Me.ToolStripSeparator5, Me.mnuAnsichtErsteStimmeOriginal, Me.mnuAnsichtZweiteStimmeOriginal, Me.ToolStripSeparator6, Me.mnuAnsichtErsteStimmeNotenGerecht, Me.mnuAnsichtZweiteStimmeNotenGerecht, Me.ToolStripSeparator34, Me.mnuAnsichtStückInfo})
        Me.mnuAnsicht.Name = "mnuAnsicht"
        Me.mnuAnsicht.Size = New System.Drawing.Size(59, 20)
        Me.mnuAnsicht.Text = "Ansicht"
        '
        'mnuAnsichtOriginal
        '
        Me.mnuAnsichtOriginal.Name = "mnuAnsichtOriginal"
        Me.mnuAnsichtOriginal.Size = New System.Drawing.Size(203, 22)
        Me.mnuAnsichtOriginal.Text = "Original"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(200, 6)
        '
        'mnuAnsichtErsteStimmeOriginal
        '
        Me.mnuAnsichtErsteStimmeOriginal.Name = "mnuAnsichtErsteStimmeOriginal"
        Me.mnuAnsichtErsteStimmeOriginal.Size = New System.Drawing.Size(203, 22)
        Me.mnuAnsichtErsteStimmeOriginal.Text = "1.Stimme Original"
        '
        'mnuAnsichtZweiteStimmeOriginal
        '
        Me.mnuAnsichtZweiteStimmeOriginal.Name = "mnuAnsichtZweiteStimmeOriginal"
        Me.mnuAnsichtZweiteStimmeOriginal.Size = New System.Drawing.Size(203, 22)
        Me.mnuAnsichtZweiteStimmeOriginal.Text = "2.Stimme Original"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(200, 6)
        '
        'mnuAnsichtErsteStimmeNotenGerecht
        '
        Me.mnuAnsichtErsteStimmeNotenGerecht.Name = "mnuAnsichtErsteStimmeNotenGerecht"
        Me.mnuAnsichtErsteStimmeNotenGerecht.Size = New System.Drawing.Size(203, 22)
        Me.mnuAnsichtErsteStimmeNotenGerecht.Text = "1.Stimme Notengerecht"
        '
        'mnuAnsichtZweiteStimmeNotenGerecht
        '
        Me.mnuAnsichtZweiteStimmeNotenGerecht.Name = "mnuAnsichtZweiteStimmeNotenGerecht"
        Me.mnuAnsichtZweiteStimmeNotenGerecht.Size = New System.Drawing.Size(203, 22)
        Me.mnuAnsichtZweiteStimmeNotenGerecht.Text = "2. Stimme Notengerecht"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(200, 6)
        '
        'mnuAnsichtStückInfo
        '
        Me.mnuAnsichtStückInfo.Name = "mnuAnsichtStückInfo"
        Me.mnuAnsichtStückInfo.Size = New System.Drawing.Size(203, 22)
        Me.mnuAnsichtStückInfo.Text = "Stück Information"
        '
        'mnuTransponieren
        '
        Me.mnuTransponieren.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator9, Me.mnuTransponierenOriginal, Me.ToolStripSeparator10, Me.mnuTransponierenNachEDur, Me.mnuTransponierenNachADur, Me.mnuTransponierenNachDDur, Me.mnuTransponierenNachGDur, Me.ToolStripSeparator25, Me.mnuTransponierenNachCDur, Me.ToolStripSeparator26, Me.mnuTransponierenNachFDur, Me.mnuTransponierenNachBDur, Me.ToolStripSeparator11, Me.mnuTransponierenNachViertelTakt, Me.mnuTransponieren2Stimme})
        Me.mnuTransponieren.Name = "mnuTransponieren"
        Me.mnuTransponieren.Size = New System.Drawing.Size(94, 20)
        Me.mnuTransponieren.Text = "Transponieren"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(177, 6)
        '
        'mnuTransponierenOriginal
        '
        Me.mnuTransponierenOriginal.Name = "mnuTransponierenOriginal"
        Me.mnuTransponierenOriginal.Size = New System.Drawing.Size(180, 22)
        Me.mnuTransponierenOriginal.Text = "zurück zum Original"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(177, 6)
        '
        'mnuTransponierenNachEDur
        '
        Me.mnuTransponierenNachEDur.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTransponierenNachEDurHöher, Me.mnuTransponierenNachEDurTiefer})
        Me.mnuTransponierenNachEDur.Name = "mnuTransponierenNachEDur"
        Me.mnuTransponierenNachEDur.Size = New System.Drawing.Size(180, 22)
        Me.mnuTransponierenNachEDur.Text = "--> E   (####)"
        '
        'mnuTransponierenNachEDurHöher
        '
        Me.mnuTransponierenNachEDurHöher.Name = "mnuTransponierenNachEDurHöher"
        Me.mnuTransponierenNachEDurHöher.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachEDurHöher.Text = "höher"
        '
        'mnuTransponierenNachEDurTiefer
        '
        Me.mnuTransponierenNachEDurTiefer.Name = "mnuTransponierenNachEDurTiefer"
        Me.mnuTransponierenNachEDurTiefer.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachEDurTiefer.Text = "tiefer"
        '
        'mnuTransponierenNachADur
        '
        Me.mnuTransponierenNachADur.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTransponierenNachADurHöher, Me.mnuTransponierenNachADurTiefer})
        Me.mnuTransponierenNachADur.Name = "mnuTransponierenNachADur"
        Me.mnuTransponierenNachADur.Size = New System.Drawing.Size(180, 22)
        Me.mnuTransponierenNachADur.Text = "--> A   (###)"
        '
        'mnuTransponierenNachADurHöher
        '
        Me.mnuTransponierenNachADurHöher.Name = "mnuTransponierenNachADurHöher"
        Me.mnuTransponierenNachADurHöher.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachADurHöher.Text = "höher"
        '
        'mnuTransponierenNachADurTiefer
        '
        Me.mnuTransponierenNachADurTiefer.Name = "mnuTransponierenNachADurTiefer"
        Me.mnuTransponierenNachADurTiefer.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachADurTiefer.Text = "tiefer"
        '
        'mnuTransponierenNachDDur
        '
        Me.mnuTransponierenNachDDur.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTransponierenNachDDurHöher, Me.mnuTransponierenNachDDurTiefer})
        Me.mnuTransponierenNachDDur.Name = "mnuTransponierenNachDDur"
        Me.mnuTransponierenNachDDur.Size = New System.Drawing.Size(180, 22)
        Me.mnuTransponierenNachDDur.Text = "--> D   (##)"
        '
        'mnuTransponierenNachDDurHöher
        '
        Me.mnuTransponierenNachDDurHöher.Name = "mnuTransponierenNachDDurHöher"
        Me.mnuTransponierenNachDDurHöher.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachDDurHöher.Text = "höher"
        '
        'mnuTransponierenNachDDurTiefer
        '
        Me.mnuTransponierenNachDDurTiefer.Name = "mnuTransponierenNachDDurTiefer"
        Me.mnuTransponierenNachDDurTiefer.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachDDurTiefer.Text = "tiefer"
        '
        'mnuTransponierenNachGDur
        '
        Me.mnuTransponierenNachGDur.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTransponierenNachGDurHöher, Me.mnuTransponierenNachGDurTiefer})
        Me.mnuTransponierenNachGDur.Name = "mnuTransponierenNachGDur"
        Me.mnuTransponierenNachGDur.Size = New System.Drawing.Size(180, 22)
        Me.mnuTransponierenNachGDur.Text = "--> G   (#)"
        '
        'mnuTransponierenNachGDurHöher
        '
        Me.mnuTransponierenNachGDurHöher.Name = "mnuTransponierenNachGDurHöher"
        Me.mnuTransponierenNachGDurHöher.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachGDurHöher.Text = "höher"
        '
        'mnuTransponierenNachGDurTiefer
        '
        Me.mnuTransponierenNachGDurTiefer.Name = "mnuTransponierenNachGDurTiefer"
        Me.mnuTransponierenNachGDurTiefer.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachGDurTiefer.Text = "tiefer"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(177, 6)
        '
        'mnuTransponierenNachCDur
        '
        Me.mnuTransponierenNachCDur.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTransponierenNachCDurHöher, Me.mnuTransponierenNachCDurTiefer})
        Me.mnuTransponierenNachCDur.Name = "mnuTransponierenNachCDur"
        Me.mnuTransponierenNachCDur.Size = New System.Drawing.Size(180, 22)
        Me.mnuTransponierenNachCDur.Text = "--> C"
        '
        'mnuTransponierenNachCDurHöher
        '
        Me.mnuTransponierenNachCDurHöher.Name = "mnuTransponierenNachCDurHöher"
        Me.mnuTransponierenNachCDurHöher.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachCDurHöher.Text = "höher"
        '
        'mnuTransponierenNachCDurTiefer
        '
        Me.mnuTransponierenNachCDurTiefer.Name = "mnuTransponierenNachCDurTiefer"
        Me.mnuTransponierenNachCDurTiefer.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachCDurTiefer.Text = "tiefer"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(177, 6)
        '
        'mnuTransponierenNachFDur
        '
        Me.mnuTransponierenNachFDur.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTransponierenNachFDurHöher, Me.mnuTransponierenNachFDurTiefer})
        Me.mnuTransponierenNachFDur.Name = "mnuTransponierenNachFDur"
        Me.mnuTransponierenNachFDur.Size = New System.Drawing.Size(180, 22)
        Me.mnuTransponierenNachFDur.Text = "--> F    (b)"
        '
        'mnuTransponierenNachFDurHöher
        '
        Me.mnuTransponierenNachFDurHöher.Name = "mnuTransponierenNachFDurHöher"
        Me.mnuTransponierenNachFDurHöher.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachFDurHöher.Text = "höher"
        '
        'mnuTransponierenNachFDurTiefer
        '
        Me.mnuTransponierenNachFDurTiefer.Name = "mnuTransponierenNachFDurTiefer"
        Me.mnuTransponierenNachFDurTiefer.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachFDurTiefer.Text = "tiefer"
        '
        'mnuTransponierenNachBDur
        '
        Me.mnuTransponierenNachBDur.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTransponierenNachBDurHöher, Me.mnuTransponierenNachBDurTiefer})
        Me.mnuTransponierenNachBDur.Name = "mnuTransponierenNachBDur"
        Me.mnuTransponierenNachBDur.Size = New System.Drawing.Size(180, 22)
        Me.mnuTransponierenNachBDur.Text = "--> B  (bb)"
        '
        'mnuTransponierenNachBDurHöher
        '
        Me.mnuTransponierenNachBDurHöher.Name = "mnuTransponierenNachBDurHöher"
        Me.mnuTransponierenNachBDurHöher.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachBDurHöher.Text = "höher"
        '
        'mnuTransponierenNachBDurTiefer
        '
        Me.mnuTransponierenNachBDurTiefer.Name = "mnuTransponierenNachBDurTiefer"
        Me.mnuTransponierenNachBDurTiefer.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponierenNachBDurTiefer.Text = "tiefer"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(177, 6)
        '
        'mnuTransponierenNachViertelTakt
        '
        Me.mnuTransponierenNachViertelTakt.Name = "mnuTransponierenNachViertelTakt"
        Me.mnuTransponierenNachViertelTakt.Size = New System.Drawing.Size(180, 22)
        Me.mnuTransponierenNachViertelTakt.Text = "--> Viertel Takt"
        '
        'mnuTransponieren2Stimme
        '
        Me.mnuTransponieren2Stimme.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTransponieren2StimmeHöher, Me.mnuTransponieren2StimmeTiefer})
        Me.mnuTransponieren2Stimme.Name = "mnuTransponieren2Stimme"
        Me.mnuTransponieren2Stimme.Size = New System.Drawing.Size(180, 22)
        Me.mnuTransponieren2Stimme.Text = "--> 2. Stimme"
        '
        'mnuTransponieren2StimmeHöher
        '
        Me.mnuTransponieren2StimmeHöher.Name = "mnuTransponieren2StimmeHöher"
        Me.mnuTransponieren2StimmeHöher.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponieren2StimmeHöher.Text = "höher"
        '
        'mnuTransponieren2StimmeTiefer
        '
        Me.mnuTransponieren2StimmeTiefer.Name = "mnuTransponieren2StimmeTiefer"
        Me.mnuTransponieren2StimmeTiefer.Size = New System.Drawing.Size(105, 22)
        Me.mnuTransponieren2StimmeTiefer.Text = "tiefer"
        '
        'mnuZitherBlatt
        '
        Me.mnuZitherBlatt.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuZitherBlattErsteStimme, Me.mnuZitherBlattZweiteStimme, Me.ToolStripSeparator36, Me.mnuZitherBlattBeideStimmen, Me.mnuZitherBlattZweiStimmig, Me.mnuZitherBlattStimme1TiefHoch, Me.mnuZitherBlattStimme2TiefHoch, Me.mnuZitherBlatt12ZurückSetzen, Me.ToolStripSeparator31, Me.mnuZitherBlattRaster, Me.ToolStripSeparator8, Me.mnuZitherBlattEinstellungVon, Me.mnuZitherBlattKontrolle, Me.ToolStripSeparator30, Me.mnuZitherBlattDekodieren})
        Me.mnuZitherBlatt.Name = "mnuZitherBlatt"
        Me.mnuZitherBlatt.Size = New System.Drawing.Size(74, 20)
        Me.mnuZitherBlatt.Text = "Zitherblatt"
        '
        'mnuZitherBlattErsteStimme
        '
        Me.mnuZitherBlattErsteStimme.Name = "mnuZitherBlattErsteStimme"
        Me.mnuZitherBlattErsteStimme.Size = New System.Drawing.Size(201, 22)
        Me.mnuZitherBlattErsteStimme.Text = "1.Stimme"
        '
        'mnuZitherBlattZweiteStimme
        '
        Me.mnuZitherBlattZweiteStimme.Name = "mnuZitherBlattZweiteStimme"
        Me.mnuZitherBlattZweiteStimme.Size = New System.Drawing.Size(201, 22)
        Me.mnuZitherBlattZweiteStimme.Text = "2.Stimme"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(198, 6)
        '
        'mnuZitherBlattBeideStimmen
        '
        Me.mnuZitherBlattBeideStimmen.Name = "mnuZitherBlattBeideStimmen"
        Me.mnuZitherBlattBeideStimmen.Size = New System.Drawing.Size(201, 22)
        Me.mnuZitherBlattBeideStimmen.Text = "1.Stimme + 2.Stimme"
        '
        'mnuZitherBlattZweiStimmig
        '
        Me.mnuZitherBlattZweiStimmig.Name = "mnuZitherBlattZweiStimmig"
        Me.mnuZitherBlattZweiStimmig.Size = New System.Drawing.Size(201, 22)
        Me.mnuZitherBlattZweiStimmig.Text = "2.Stimme -- 1.Stimme"
        '
        'mnuZitherBlattStimme1TiefHoch
        '
        Me.mnuZitherBlattStimme1TiefHoch.Name = "mnuZitherBlattStimme1TiefHoch"
        Me.mnuZitherBlattStimme1TiefHoch.Size = New System.Drawing.Size(201, 22)
        Me.mnuZitherBlattStimme1TiefHoch.Text = "1.Stimme <-- 1.Stimme"
        '
        'mnuZitherBlattStimme2TiefHoch
        '
        Me.mnuZitherBlattStimme2TiefHoch.Name = "mnuZitherBlattStimme2TiefHoch"
        Me.mnuZitherBlattStimme2TiefHoch.Size = New System.Drawing.Size(201, 22)
        Me.mnuZitherBlattStimme2TiefHoch.Text = "2.Stimme --> 2.Stimme"
        '
        'mnuZitherBlatt12ZurückSetzen
        '
        Me.mnuZitherBlatt12ZurückSetzen.Name = "mnuZitherBlatt12ZurückSetzen"
        Me.mnuZitherBlatt12ZurückSetzen.Size = New System.Drawing.Size(201, 22)
        Me.mnuZitherBlatt12ZurückSetzen.Text = "(1+2) (2-1) zurücksetzen"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(198, 6)
        '
        'mnuZitherBlattRaster
        '
        Me.mnuZitherBlattRaster.Name = "mnuZitherBlattRaster"
        Me.mnuZitherBlattRaster.Size = New System.Drawing.Size(201, 22)
        Me.mnuZitherBlattRaster.Text = "Raster"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(198, 6)
        '
        'mnuZitherBlattEinstellungVon
        '
        Me.mnuZitherBlattEinstellungVon.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuZitherBlattEinstellungVonLesen, Me.mnuZitherBlattEinstellungVonSpeichern, Me.mnuZitherBlattEinstellungVonOriginal})
        Me.mnuZitherBlattEinstellungVon.Name = "mnuZitherBlattEinstellungVon"
        Me.mnuZitherBlattEinstellungVon.Size = New System.Drawing.Size(201, 22)
        Me.mnuZitherBlattEinstellungVon.Text = "Einstellung von ..."
        '
        'mnuZitherBlattEinstellungVonLesen
        '
        Me.mnuZitherBlattEinstellungVonLesen.Name = "mnuZitherBlattEinstellungVonLesen"
        Me.mnuZitherBlattEinstellungVonLesen.Size = New System.Drawing.Size(126, 22)
        Me.mnuZitherBlattEinstellungVonLesen.Text = "Lesen"
        '
        'mnuZitherBlattEinstellungVonSpeichern
        '
        Me.mnuZitherBlattEinstellungVonSpeichern.Name = "mnuZitherBlattEinstellungVonSpeichern"
        Me.mnuZitherBlattEinstellungVonSpeichern.Size = New System.Drawing.Size(126, 22)
        Me.mnuZitherBlattEinstellungVonSpeichern.Text = "Speichern"
        '
        'mnuZitherBlattEinstellungVonOriginal
        '
        Me.mnuZitherBlattEinstellungVonOriginal.Name = "mnuZitherBlattEinstellungVonOriginal"
        Me.mnuZitherBlattEinstellungVonOriginal.Size = New System.Drawing.Size(126, 22)
        Me.mnuZitherBlattEinstellungVonOriginal.Text = "Original"
        '
        'mnuZitherBlattKontrolle
        '
        Me.mnuZitherBlattKontrolle.Name = "mnuZitherBlattKontrolle"
        Me.mnuZitherBlattKontrolle.Size = New System.Drawing.Size(201, 22)
        Me.mnuZitherBlattKontrolle.Text = "Kontrolle"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(198, 6)
        '
        'mnuZitherBlattDekodieren
        '
        Me.mnuZitherBlattDekodieren.Name = "mnuZitherBlattDekodieren"
        Me.mnuZitherBlattDekodieren.Size = New System.Drawing.Size(201, 22)
        Me.mnuZitherBlattDekodieren.Text = "Dekodieren"
        '
        'mnuDrucken
        '
        Me.mnuDrucken.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDruckenSchwarzWeiss, Me.mnuDruckenFarbig, Me.mnuDruckenPDF, Me.ToolStripSeparator19, Me.mnuDruckenDruckvorschau, Me.mnuDruckenDruckbereichAnzeigen, Me.ToolStripSeparator24, Me.mnuDruckenStückListe, Me.mnuDruckenStückListeLetzteMonate})
        Me.mnuDrucken.Name = "mnuDrucken"
        Me.mnuDrucken.Size = New System.Drawing.Size(63, 20)
        Me.mnuDrucken.Text = "Drucken"
        '
        'mnuDruckenSchwarzWeiss
        '
        Me.mnuDruckenSchwarzWeiss.Name = "mnuDruckenSchwarzWeiss"
        Me.mnuDruckenSchwarzWeiss.Size = New System.Drawing.Size(213, 22)
        Me.mnuDruckenSchwarzWeiss.Text = "schwarz-weiss"
        '
        'mnuDruckenFarbig
        '
        Me.mnuDruckenFarbig.Name = "mnuDruckenFarbig"
        Me.mnuDruckenFarbig.Size = New System.Drawing.Size(213, 22)
        Me.mnuDruckenFarbig.Text = "farbig"
        '
        'mnuDruckenPDF
        '
        Me.mnuDruckenPDF.Name = "mnuDruckenPDF"
        Me.mnuDruckenPDF.Size = New System.Drawing.Size(213, 22)
        Me.mnuDruckenPDF.Text = "PDF-Datei"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(210, 6)
        '
        'mnuDruckenDruckvorschau
        '
        Me.mnuDruckenDruckvorschau.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDruckenDruckvorschauEin, Me.mnuDruckenDruckvorschauAus})
        Me.mnuDruckenDruckvorschau.Name = "mnuDruckenDruckvorschau"
        Me.mnuDruckenDruckvorschau.Size = New System.Drawing.Size(213, 22)
        Me.mnuDruckenDruckvorschau.Text = "Druckvorschau"
        '
        'mnuDruckenDruckvorschauEin
        '
        Me.mnuDruckenDruckvorschauEin.Name = "mnuDruckenDruckvorschauEin"
        Me.mnuDruckenDruckvorschauEin.Size = New System.Drawing.Size(94, 22)
        Me.mnuDruckenDruckvorschauEin.Text = "Ein"
        '
        'mnuDruckenDruckvorschauAus
        '
        Me.mnuDruckenDruckvorschauAus.Name = "mnuDruckenDruckvorschauAus"
        Me.mnuDruckenDruckvorschauAus.Size = New System.Drawing.Size(94, 22)
        Me.mnuDruckenDruckvorschauAus.Text = "Aus"
        '
        'mnuDruckenDruckbereichAnzeigen
        '
        Me.mnuDruckenDruckbereichAnzeigen.Name = "mnuDruckenDruckbereichAnzeigen"
        Me.mnuDruckenDruckbereichAnzeigen.Size = New System.Drawing.Size(213, 22)
        Me.mnuDruckenDruckbereichAnzeigen.Text = "Druckbereich anzeigen"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(210, 6)
        '
        'mnuDruckenStückListe
        '
        Me.mnuDruckenStückListe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDruckenStückListeTitelKomplet, Me.mnuDruckenStückListeTitelOhneKlammer, Me.mnuDruckenStückListeTitelAufDateiKomplet, Me.mnuDruckenStücklisteTitelAufDateiOhneKlammer})
        Me.mnuDruckenStückListe.Name = "mnuDruckenStückListe"
        Me.mnuDruckenStückListe.Size = New System.Drawing.Size(213, 22)
        Me.mnuDruckenStückListe.Text = "Stück-Liste"
        '
        'mnuDruckenStückListeTitelKomplet
        '
        Me.mnuDruckenStückListeTitelKomplet.Name = "mnuDruckenStückListeTitelKomplet"
        Me.mnuDruckenStückListeTitelKomplet.Size = New System.Drawing.Size(223, 22)
        Me.mnuDruckenStückListeTitelKomplet.Text = "Titel komplet"
        '
        'mnuDruckenStückListeTitelOhneKlammer
        '
        Me.mnuDruckenStückListeTitelOhneKlammer.Name = "mnuDruckenStückListeTitelOhneKlammer"
        Me.mnuDruckenStückListeTitelOhneKlammer.Size = New System.Drawing.Size(223, 22)
        Me.mnuDruckenStückListeTitelOhneKlammer.Text = "Titel ohne (...)"
        '
        'mnuDruckenStückListeTitelAufDateiKomplet
        '
        Me.mnuDruckenStückListeTitelAufDateiKomplet.Name = "mnuDruckenStückListeTitelAufDateiKomplet"
        Me.mnuDruckenStückListeTitelAufDateiKomplet.Size = New System.Drawing.Size(223, 22)
        Me.mnuDruckenStückListeTitelAufDateiKomplet.Text = "Titel auf PDF-Datei komplet"
        '
        'mnuDruckenStücklisteTitelAufDateiOhneKlammer
        '
        Me.mnuDruckenStücklisteTitelAufDateiOhneKlammer.Name = "mnuDruckenStücklisteTitelAufDateiOhneKlammer"
        Me.mnuDruckenStücklisteTitelAufDateiOhneKlammer.Size = New System.Drawing.Size(223, 22)
        Me.mnuDruckenStücklisteTitelAufDateiOhneKlammer.Text = "Titel auf PDF-Datei ohne (...)"
        '
        'mnuDruckenStückListeLetzteMonate
        '
        Me.mnuDruckenStückListeLetzteMonate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDruckenStückListeLetzteMonateAlles, Me.mnuDruckenStückListeLetzteMonate6, Me.mnuDruckenStückListeLetzteMonate12, Me.mnuDruckenStückListeLetzteMonate24, Me.mnuDruckenStückListeLetzteMonate36})
        Me.mnuDruckenStückListeLetzteMonate.Name = "mnuDruckenStückListeLetzteMonate"
        Me.mnuDruckenStückListeLetzteMonate.Size = New System.Drawing.Size(213, 22)
        Me.mnuDruckenStückListeLetzteMonate.Text = "Stück-Liste Letzte  Monate"
        '
        'mnuDruckenStückListeLetzteMonateAlles
        '
        Me.mnuDruckenStückListeLetzteMonateAlles.Name = "mnuDruckenStückListeLetzteMonateAlles"
        Me.mnuDruckenStückListeLetzteMonateAlles.Size = New System.Drawing.Size(99, 22)
        Me.mnuDruckenStückListeLetzteMonateAlles.Text = "Alles"
        '
        'mnuDruckenStückListeLetzteMonate6
        '
        Me.mnuDruckenStückListeLetzteMonate6.Name = "mnuDruckenStückListeLetzteMonate6"
        Me.mnuDruckenStückListeLetzteMonate6.Size = New System.Drawing.Size(99, 22)
        Me.mnuDruckenStückListeLetzteMonate6.Text = "6"
        '
        'mnuDruckenStückListeLetzteMonate12
        '
        Me.mnuDruckenStückListeLetzteMonate12.Name = "mnuDruckenStückListeLetzteMonate12"
        Me.mnuDruckenStückListeLetzteMonate12.Size = New System.Drawing.Size(99, 22)
        Me.mnuDruckenStückListeLetzteMonate12.Text = "12"
        '
        'mnuDruckenStückListeLetzteMonate24
        '
        Me.mnuDruckenStückListeLetzteMonate24.Name = "mnuDruckenStückListeLetzteMonate24"
        Me.mnuDruckenStückListeLetzteMonate24.Size = New System.Drawing.Size(99, 22)
        Me.mnuDruckenStückListeLetzteMonate24.Text = "24"
        '
        'mnuDruckenStückListeLetzteMonate36
        '
        Me.mnuDruckenStückListeLetzteMonate36.Name = "mnuDruckenStückListeLetzteMonate36"
        Me.mnuDruckenStückListeLetzteMonate36.Size = New System.Drawing.Size(99, 22)
        Me.mnuDruckenStückListeLetzteMonate36.Text = "36"
        '
        'mnuHören
        '
        Me.mnuHören.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHörenAkkordeNormal, Me.mnuHörenAkkordeErsterSchlag, Me.mnuHörenAkkordeSchlag13, Me.mnuHörenOhneAkkorde, Me.mnuHörenOhneMelodie, Me.ToolStripSeparator14, Me.mnuHörenTempo, Me.mnuHörenStartVerzögerung, Me.mnuHörenVorschläge, Me.mnuHörenWiederholungen})
        Me.mnuHören.Name = "mnuHören"
        Me.mnuHören.Size = New System.Drawing.Size(52, 20)
        Me.mnuHören.Text = "Hören"
        '
        'mnuHörenAkkordeNormal
        '
        Me.mnuHörenAkkordeNormal.Name = "mnuHörenAkkordeNormal"
        Me.mnuHörenAkkordeNormal.Size = New System.Drawing.Size(243, 22)
        Me.mnuHörenAkkordeNormal.Text = "mit Akkorde normal"
        '
        'mnuHörenAkkordeErsterSchlag
        '
        Me.mnuHörenAkkordeErsterSchlag.Name = "mnuHörenAkkordeErsterSchlag"
        Me.mnuHörenAkkordeErsterSchlag.Size = New System.Drawing.Size(243, 22)
        Me.mnuHörenAkkordeErsterSchlag.Text = "mit Akkorde nur 1.Schlag"
        '
        'mnuHörenAkkordeSchlag13
        '
        Me.mnuHörenAkkordeSchlag13.Name = "mnuHörenAkkordeSchlag13"
        Me.mnuHörenAkkordeSchlag13.Size = New System.Drawing.Size(243, 22)
        Me.mnuHörenAkkordeSchlag13.Text = "mit Akkorde Schlag 1+3"
        '
        'mnuHörenOhneAkkorde
        '
        Me.mnuHörenOhneAkkorde.Name = "mnuHörenOhneAkkorde"
        Me.mnuHörenOhneAkkorde.Size = New System.Drawing.Size(243, 22)
        Me.mnuHörenOhneAkkorde.Text = "ohne Akkorde"
        '
        'mnuHörenOhneMelodie
        '
        Me.mnuHörenOhneMelodie.Name = "mnuHörenOhneMelodie"
        Me.mnuHörenOhneMelodie.Size = New System.Drawing.Size(243, 22)
        Me.mnuHörenOhneMelodie.Text = "ohne Melodie (Akkorde normal)"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(240, 6)
        '
        'mnuHörenTempo
        '
        Me.mnuHörenTempo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHörenTempoLangsamer, Me.mnuHörenTempoSchneller, Me.mnuHörenTempoNormal})
        Me.mnuHörenTempo.Name = "mnuHörenTempo"
        Me.mnuHörenTempo.Size = New System.Drawing.Size(243, 22)
        Me.mnuHörenTempo.Text = "Tempo"
        '
        'mnuHörenTempoLangsamer
        '
        Me.mnuHörenTempoLangsamer.Name = "mnuHörenTempoLangsamer"
        Me.mnuHörenTempoLangsamer.Size = New System.Drawing.Size(132, 22)
        Me.mnuHörenTempoLangsamer.Text = "Langsamer"
        '
        'mnuHörenTempoSchneller
        '
        Me.mnuHörenTempoSchneller.Name = "mnuHörenTempoSchneller"
        Me.mnuHörenTempoSchneller.Size = New System.Drawing.Size(132, 22)
        Me.mnuHörenTempoSchneller.Text = "Schneller"
        '
        'mnuHörenTempoNormal
        '
        Me.mnuHörenTempoNormal.Name = "mnuHörenTempoNormal"
        Me.mnuHörenTempoNormal.Size = New System.Drawing.Size(132, 22)
        Me.mnuHörenTempoNormal.Text = "Normal"
        '
        'mnuHörenStartVerzögerung
        '
        Me.mnuHörenStartVerzögerung.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHörenStartVerzögerungAus, Me.ToolStripSeparator17, Me.mnuHörenStartVerzögerung2Sekunden, Me.mnuHörenStartVerzögerung4Sekunden, Me.mnuHörenStartVerzögerung6Sekunden})
        Me.mnuHörenStartVerzögerung.Name = "mnuHörenStartVerzögerung"
        Me.mnuHörenStartVerzögerung.Size = New System.Drawing.Size(243, 22)
        Me.mnuHörenStartVerzögerung.Text = "Start-Verzögerung"
        '
        'mnuHörenStartVerzögerungAus
        '
        Me.mnuHörenStartVerzögerungAus.Name = "mnuHörenStartVerzögerungAus"
        Me.mnuHörenStartVerzögerungAus.Size = New System.Drawing.Size(135, 22)
        Me.mnuHörenStartVerzögerungAus.Text = "Aus"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(132, 6)
        '
        'mnuHörenStartVerzögerung2Sekunden
        '
        Me.mnuHörenStartVerzögerung2Sekunden.Name = "mnuHörenStartVerzögerung2Sekunden"
        Me.mnuHörenStartVerzögerung2Sekunden.Size = New System.Drawing.Size(135, 22)
        Me.mnuHörenStartVerzögerung2Sekunden.Text = "2 Sekunden"
        '
        'mnuHörenStartVerzögerung4Sekunden
        '
        Me.mnuHörenStartVerzögerung4Sekunden.Name = "mnuHörenStartVerzögerung4Sekunden"
        Me.mnuHörenStartVerzögerung4Sekunden.Size = New System.Drawing.Size(135, 22)
        Me.mnuHörenStartVerzögerung4Sekunden.Text = "4 Sekunden"
        '
        'mnuHörenStartVerzögerung6Sekunden
        '
        Me.mnuHörenStartVerzögerung6Sekunden.Name = "mnuHörenStartVerzögerung6Sekunden"
        Me.mnuHörenStartVerzögerung6Sekunden.Size = New System.Drawing.Size(135, 22)
        Me.mnuHörenStartVerzögerung6Sekunden.Text = "6 Sekunden"
        '
        'mnuHörenVorschläge
        '
        Me.mnuHörenVorschläge.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHörenVorschlägeZwei, Me.mnuHörenVorschlägeDrei, Me.mnuHörenVorschlägeVier})
        Me.mnuHörenVorschläge.Name = "mnuHörenVorschläge"
        Me.mnuHörenVorschläge.Size = New System.Drawing.Size(243, 22)
        Me.mnuHörenVorschläge.Text = "Vorschläge"
        '
        'mnuHörenVorschlägeZwei
        '
        Me.mnuHörenVorschlägeZwei.Name = "mnuHörenVorschlägeZwei"
        Me.mnuHörenVorschlägeZwei.Size = New System.Drawing.Size(99, 22)
        Me.mnuHörenVorschlägeZwei.Text = "Zwei"
        '
        'mnuHörenVorschlägeDrei
        '
        Me.mnuHörenVorschlägeDrei.Name = "mnuHörenVorschlägeDrei"
        Me.mnuHörenVorschlägeDrei.Size = New System.Drawing.Size(99, 22)
        Me.mnuHörenVorschlägeDrei.Text = "Drei"
        '
        'mnuHörenVorschlägeVier
        '
        Me.mnuHörenVorschlägeVier.Name = "mnuHörenVorschlägeVier"
        Me.mnuHörenVorschlägeVier.Size = New System.Drawing.Size(99, 22)
        Me.mnuHörenVorschlägeVier.Text = "Vier"
        '
        'mnuHörenWiederholungen
        '
        Me.mnuHörenWiederholungen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHörenWiederholungenKeine, Me.ToolStripSeparator15, Me.mnuHörenWiederholungenEine, Me.mnuHörenWiederholungenZwei, Me.mnuHörenWiederholungenFünf, Me.mnuHörenWiederholungenZehn})
        Me.mnuHörenWiederholungen.Name = "mnuHörenWiederholungen"
        Me.mnuHörenWiederholungen.Size = New System.Drawing.Size(243, 22)
        Me.mnuHörenWiederholungen.Text = "Wiederholungen"
        '
        'mnuHörenWiederholungenKeine
        '
        Me.mnuHörenWiederholungenKeine.Name = "mnuHörenWiederholungenKeine"
        Me.mnuHörenWiederholungenKeine.Size = New System.Drawing.Size(103, 22)
        Me.mnuHörenWiederholungenKeine.Text = "Keine"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(100, 6)
        '
        'mnuHörenWiederholungenEine
        '
        Me.mnuHörenWiederholungenEine.Name = "mnuHörenWiederholungenEine"
        Me.mnuHörenWiederholungenEine.Size = New System.Drawing.Size(103, 22)
        Me.mnuHörenWiederholungenEine.Text = "Eine"
        '
        'mnuHörenWiederholungenZwei
        '
        Me.mnuHörenWiederholungenZwei.Name = "mnuHörenWiederholungenZwei"
        Me.mnuHörenWiederholungenZwei.Size = New System.Drawing.Size(103, 22)
        Me.mnuHörenWiederholungenZwei.Text = "Zwei"
        '
        'mnuHörenWiederholungenFünf
        '
        Me.mnuHörenWiederholungenFünf.Name = "mnuHörenWiederholungenFünf"
        Me.mnuHörenWiederholungenFünf.Size = New System.Drawing.Size(103, 22)
        Me.mnuHörenWiederholungenFünf.Text = "Fünf"
        '
        'mnuHörenWiederholungenZehn
        '
        Me.mnuHörenWiederholungenZehn.Name = "mnuHörenWiederholungenZehn"
        Me.mnuHörenWiederholungenZehn.Size = New System.Drawing.Size(103, 22)
        Me.mnuHörenWiederholungenZehn.Text = "Zehn"
        '
        'mnuNotenblattBearbeiten
        '
        Me.mnuNotenblattBearbeiten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotenblattBearbeitenAnsichtOriginal, Me.ToolStripSeparator20, Me.mnuNotenblattBearbeitenLeerzeile, Me.mnuNotenblattBearbeitenLeerTakt, Me.mnuNotenblattBearbeitenStückInfo, Me.mnuNotenblattBearbeitenAkkordeEinfügen, Me.mnuNotenblattBearbeiten2StimmeEinfügen, Me.ToolStripSeparator22, Me.mnuNotenblattBearbeitenZusammenSchieben, Me.mnuNotenblattBearbeitenTeilNachOben, Me.mnuNotenblattBearbeitenTeilLöschen, Me.mnuNotenblattBearbeitenStimmeLöschen, Me.mnuNotenblattBearbeitenStimmeAustauschen, Me.MnuNotenblattBearbeitenNotenBereich, Me.ToolStripSeparator32, Me.mnuNotenblattBearbeitenRastern, Me.mnuNotenblattBearbeitenWHEntfernen, Me.mnuNotenblattBearbeitenOktaveEntfernen, Me.ToolStripSeparator16, Me.mnuNotenblattBearbeitenKomprimieren, Me.ToolStripSeparator33, Me.mnuNotenblattBearbeitenXMLAutoVerarbeiten, Me.mnuNotenblattBearbeitenXMLTakteFreistellen, Me.mnuNotenblattBearbeitenXMLDateiInfo})
        Me.mnuNotenblattBearbeiten.Name = "mnuNotenblattBearbeiten"
        Me.mnuNotenblattBearbeiten.Size = New System.Drawing.Size(75, 20)
        Me.mnuNotenblattBearbeiten.Text = "Bearbeiten"
        '
        'mnuNotenblattBearbeitenAnsichtOriginal
        '
        Me.mnuNotenblattBearbeitenAnsichtOriginal.Name = "mnuNotenblattBearbeitenAnsichtOriginal"
        Me.mnuNotenblattBearbeitenAnsichtOriginal.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenAnsichtOriginal.Text = "Ansicht original"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(231, 6)
        '
        'mnuNotenblattBearbeitenLeerzeile
        '
        Me.mnuNotenblattBearbeitenLeerzeile.Name = "mnuNotenblattBearbeitenLeerzeile"
        Me.mnuNotenblattBearbeitenLeerzeile.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenLeerzeile.Text = "Leerzeile oben einfügen"
        Me.mnuNotenblattBearbeitenLeerzeile.ToolTipText = "Fügt an der obersten angezeigten Zeile eine Leerzeile ein"
        '
        'mnuNotenblattBearbeitenLeerTakt
        '
        Me.mnuNotenblattBearbeitenLeerTakt.Name = "mnuNotenblattBearbeitenLeerTakt"
        Me.mnuNotenblattBearbeitenLeerTakt.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenLeerTakt.Text = "Leertakt einfügen"
        '
        'mnuNotenblattBearbeitenStückInfo
        '
        Me.mnuNotenblattBearbeitenStückInfo.Name = "mnuNotenblattBearbeitenStückInfo"
        Me.mnuNotenblattBearbeitenStückInfo.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenStückInfo.Text = "Stück Info einfügen"
        '
        'mnuNotenblattBearbeitenAkkordeEinfügen
        '
        Me.mnuNotenblattBearbeitenAkkordeEinfügen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotenblattBearbeitenAkkordeEinfügenNormal, Me.mnuNotenblattBearbeitenAkkordeEinfügenEinfach, Me.mnuNotenblattBearbeitenAkkordeEinfügenMoll})
        Me.mnuNotenblattBearbeitenAkkordeEinfügen.Name = "mnuNotenblattBearbeitenAkkordeEinfügen"
        Me.mnuNotenblattBearbeitenAkkordeEinfügen.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenAkkordeEinfügen.Text = "Akkord einfügen"
        '
        'mnuNotenblattBearbeitenAkkordeEinfügenNormal
        '
        Me.mnuNotenblattBearbeitenAkkordeEinfügenNormal.Name = "mnuNotenblattBearbeitenAkkordeEinfügenNormal"
        Me.mnuNotenblattBearbeitenAkkordeEinfügenNormal.Size = New System.Drawing.Size(178, 22)
        Me.mnuNotenblattBearbeitenAkkordeEinfügenNormal.Text = "Normal"
        '
        'mnuNotenblattBearbeitenAkkordeEinfügenEinfach
        '
        Me.mnuNotenblattBearbeitenAkkordeEinfügenEinfach.Name = "mnuNotenblattBearbeitenAkkordeEinfügenEinfach"
        Me.mnuNotenblattBearbeitenAkkordeEinfügenEinfach.Size = New System.Drawing.Size(178, 22)
        Me.mnuNotenblattBearbeitenAkkordeEinfügenEinfach.Text = "Einfach (ohne moll)"
        '
        'mnuNotenblattBearbeitenAkkordeEinfügenMoll
        '
        Me.mnuNotenblattBearbeitenAkkordeEinfügenMoll.Name = "mnuNotenblattBearbeitenAkkordeEinfügenMoll"
        Me.mnuNotenblattBearbeitenAkkordeEinfügenMoll.Size = New System.Drawing.Size(178, 22)
        Me.mnuNotenblattBearbeitenAkkordeEinfügenMoll.Text = "Nur moll"
        '
        'mnuNotenblattBearbeiten2StimmeEinfügen
        '
        Me.mnuNotenblattBearbeiten2StimmeEinfügen.Name = "mnuNotenblattBearbeiten2StimmeEinfügen"
        Me.mnuNotenblattBearbeiten2StimmeEinfügen.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeiten2StimmeEinfügen.Text = "2. Stimme einfügen"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(231, 6)
        '
        'mnuNotenblattBearbeitenZusammenSchieben
        '
        Me.mnuNotenblattBearbeitenZusammenSchieben.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotenblattBearbeitenZusammenSchieben150Prozent, Me.mnuNotenblattBearbeitenZusammenSchieben120Prozent, Me.mnuNotenblattBearbeitenZusammenSchieben100Prozent, Me.mnuNotenblattBearbeitenZusammenSchieben90Prozent, Me.mnuNotenblattBearbeitenZusammenSchieben80Prozent, Me.mnuNotenblattBearbeitenZusammenSchieben70Prozent, Me.mnuNotenblattBearbeitenZusammenSchieben60Prozent, Me.mnuNotenblattBearbeitenZusammenSchieben50Prozent})
        Me.mnuNotenblattBearbeitenZusammenSchieben.Name = "mnuNotenblattBearbeitenZusammenSchieben"
        Me.mnuNotenblattBearbeitenZusammenSchieben.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenZusammenSchieben.Text = "Zusammen schieben"
        '
        'mnuNotenblattBearbeitenZusammenSchieben150Prozent
        '
        Me.mnuNotenblattBearbeitenZusammenSchieben150Prozent.Name = "mnuNotenblattBearbeitenZusammenSchieben150Prozent"
        Me.mnuNotenblattBearbeitenZusammenSchieben150Prozent.Size = New System.Drawing.Size(102, 22)
        Me.mnuNotenblattBearbeitenZusammenSchieben150Prozent.Text = "150%"
        '
        'mnuNotenblattBearbeitenZusammenSchieben120Prozent
        '
        Me.mnuNotenblattBearbeitenZusammenSchieben120Prozent.Name = "mnuNotenblattBearbeitenZusammenSchieben120Prozent"
        Me.mnuNotenblattBearbeitenZusammenSchieben120Prozent.Size = New System.Drawing.Size(102, 22)
        Me.mnuNotenblattBearbeitenZusammenSchieben120Prozent.Text = "120%"
        '
        'mnuNotenblattBearbeitenZusammenSchieben100Prozent
        '
        Me.mnuNotenblattBearbeitenZusammenSchieben100Prozent.Name = "mnuNotenblattBearbeitenZusammenSchieben100Prozent"
        Me.mnuNotenblattBearbeitenZusammenSchieben100Prozent.Size = New System.Drawing.Size(102, 22)
        Me.mnuNotenblattBearbeitenZusammenSchieben100Prozent.Text = "100%"
        '
        'mnuNotenblattBearbeitenZusammenSchieben90Prozent
        '
        Me.mnuNotenblattBearbeitenZusammenSchieben90Prozent.Name = "mnuNotenblattBearbeitenZusammenSchieben90Prozent"
        Me.mnuNotenblattBearbeitenZusammenSchieben90Prozent.Size = New System.Drawing.Size(102, 22)
        Me.mnuNotenblattBearbeitenZusammenSchieben90Prozent.Text = "90%"
        '
        'mnuNotenblattBearbeitenZusammenSchieben80Prozent
        '
        Me.mnuNotenblattBearbeitenZusammenSchieben80Prozent.Name = "mnuNotenblattBearbeitenZusammenSchieben80Prozent"
        Me.mnuNotenblattBearbeitenZusammenSchieben80Prozent.Size = New System.Drawing.Size(102, 22)
        Me.mnuNotenblattBearbeitenZusammenSchieben80Prozent.Text = "80%"
        '
        'mnuNotenblattBearbeitenZusammenSchieben70Prozent
        '
        Me.mnuNotenblattBearbeitenZusammenSchieben70Prozent.Name = "mnuNotenblattBearbeitenZusammenSchieben70Prozent"
        Me.mnuNotenblattBearbeitenZusammenSchieben70Prozent.Size = New System.Drawing.Size(102, 22)
        Me.mnuNotenblattBearbeitenZusammenSchieben70Prozent.Text = "70%"
        '
        'mnuNotenblattBearbeitenZusammenSchieben60Prozent
        '
        Me.mnuNotenblattBearbeitenZusammenSchieben60Prozent.Name = "mnuNotenblattBearbeitenZusammenSchieben60Prozent"
        Me.mnuNotenblattBearbeitenZusammenSchieben60Prozent.Size = New System.Drawing.Size(102, 22)
        Me.mnuNotenblattBearbeitenZusammenSchieben60Prozent.Text = "60%"
        '
        'mnuNotenblattBearbeitenZusammenSchieben50Prozent
        '
        Me.mnuNotenblattBearbeitenZusammenSchieben50Prozent.Name = "mnuNotenblattBearbeitenZusammenSchieben50Prozent"
        Me.mnuNotenblattBearbeitenZusammenSchieben50Prozent.Size = New System.Drawing.Size(102, 22)
        Me.mnuNotenblattBearbeitenZusammenSchieben50Prozent.Text = "50%"
        '
        'mnuNotenblattBearbeitenTeilNachOben
        '
        Me.mnuNotenblattBearbeitenTeilNachOben.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotenblattBearbeitenTeilNachOben1, Me.mnuNotenblattBearbeitenTeilNachOben2, Me.mnuNotenblattBearbeitenTeilNachOben3, Me.mnuNotenblattBearbeitenTeilNachOben4})
        Me.mnuNotenblattBearbeitenTeilNachOben.Name = "mnuNotenblattBearbeitenTeilNachOben"
        Me.mnuNotenblattBearbeitenTeilNachOben.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenTeilNachOben.Text = "Teil nach oben schieben"
        '
        'mnuNotenblattBearbeitenTeilNachOben1
        '
        Me.mnuNotenblattBearbeitenTeilNachOben1.Name = "mnuNotenblattBearbeitenTeilNachOben1"
        Me.mnuNotenblattBearbeitenTeilNachOben1.Size = New System.Drawing.Size(88, 22)
        Me.mnuNotenblattBearbeitenTeilNachOben1.Text = "(1)"
        '
        'mnuNotenblattBearbeitenTeilNachOben2
        '
        Me.mnuNotenblattBearbeitenTeilNachOben2.Name = "mnuNotenblattBearbeitenTeilNachOben2"
        Me.mnuNotenblattBearbeitenTeilNachOben2.Size = New System.Drawing.Size(88, 22)
        Me.mnuNotenblattBearbeitenTeilNachOben2.Text = "(2)"
        '
        'mnuNotenblattBearbeitenTeilNachOben3
        '
        Me.mnuNotenblattBearbeitenTeilNachOben3.Name = "mnuNotenblattBearbeitenTeilNachOben3"
        Me.mnuNotenblattBearbeitenTeilNachOben3.Size = New System.Drawing.Size(88, 22)
        Me.mnuNotenblattBearbeitenTeilNachOben3.Text = "(3)"
        '
        'mnuNotenblattBearbeitenTeilNachOben4
        '
        Me.mnuNotenblattBearbeitenTeilNachOben4.Name = "mnuNotenblattBearbeitenTeilNachOben4"
        Me.mnuNotenblattBearbeitenTeilNachOben4.Size = New System.Drawing.Size(88, 22)
        Me.mnuNotenblattBearbeitenTeilNachOben4.Text = "(4)"
        '
        'mnuNotenblattBearbeitenTeilLöschen
        '
        Me.mnuNotenblattBearbeitenTeilLöschen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotenblattBearbeitenTeilLöschenTeil1, Me.mnuNotenblattBearbeitenTeilLöschenTeil2, Me.mnuNotenblattBearbeitenTeilLöschenTeil3, Me.mnuNotenblattBearbeitenTeilLöschenTeil4})
        Me.mnuNotenblattBearbeitenTeilLöschen.Name = "mnuNotenblattBearbeitenTeilLöschen"
        Me.mnuNotenblattBearbeitenTeilLöschen.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenTeilLöschen.Text = "Teil löschen"
        '
        'mnuNotenblattBearbeitenTeilLöschenTeil1
        '
        Me.mnuNotenblattBearbeitenTeilLöschenTeil1.Name = "mnuNotenblattBearbeitenTeilLöschenTeil1"
        Me.mnuNotenblattBearbeitenTeilLöschenTeil1.Size = New System.Drawing.Size(88, 22)
        Me.mnuNotenblattBearbeitenTeilLöschenTeil1.Text = "(1)"
        '
        'mnuNotenblattBearbeitenTeilLöschenTeil2
        '
        Me.mnuNotenblattBearbeitenTeilLöschenTeil2.Name = "mnuNotenblattBearbeitenTeilLöschenTeil2"
        Me.mnuNotenblattBearbeitenTeilLöschenTeil2.Size = New System.Drawing.Size(88, 22)
        Me.mnuNotenblattBearbeitenTeilLöschenTeil2.Text = "(2)"
        '
        'mnuNotenblattBearbeitenTeilLöschenTeil3
        '
        Me.mnuNotenblattBearbeitenTeilLöschenTeil3.Name = "mnuNotenblattBearbeitenTeilLöschenTeil3"
        Me.mnuNotenblattBearbeitenTeilLöschenTeil3.Size = New System.Drawing.Size(88, 22)
        Me.mnuNotenblattBearbeitenTeilLöschenTeil3.Text = "(3)"
        '
        'mnuNotenblattBearbeitenTeilLöschenTeil4
        '
        Me.mnuNotenblattBearbeitenTeilLöschenTeil4.Name = "mnuNotenblattBearbeitenTeilLöschenTeil4"
        Me.mnuNotenblattBearbeitenTeilLöschenTeil4.Size = New System.Drawing.Size(88, 22)
        Me.mnuNotenblattBearbeitenTeilLöschenTeil4.Text = "(4)"
        '
        'mnuNotenblattBearbeitenStimmeLöschen
        '
        Me.mnuNotenblattBearbeitenStimmeLöschen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotenblattBearbeitenStimmeLöschenStimme1, Me.mnuNotenblattBearbeitenStimmeLöschenStimme2})
        Me.mnuNotenblattBearbeitenStimmeLöschen.Name = "mnuNotenblattBearbeitenStimmeLöschen"
        Me.mnuNotenblattBearbeitenStimmeLöschen.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenStimmeLöschen.Text = "Stimme löschen"
        '
        'mnuNotenblattBearbeitenStimmeLöschenStimme1
        '
        Me.mnuNotenblattBearbeitenStimmeLöschenStimme1.Name = "mnuNotenblattBearbeitenStimmeLöschenStimme1"
        Me.mnuNotenblattBearbeitenStimmeLöschenStimme1.Size = New System.Drawing.Size(124, 22)
        Me.mnuNotenblattBearbeitenStimmeLöschenStimme1.Text = "1.Stimme"
        '
        'mnuNotenblattBearbeitenStimmeLöschenStimme2
        '
        Me.mnuNotenblattBearbeitenStimmeLöschenStimme2.Name = "mnuNotenblattBearbeitenStimmeLöschenStimme2"
        Me.mnuNotenblattBearbeitenStimmeLöschenStimme2.Size = New System.Drawing.Size(124, 22)
        Me.mnuNotenblattBearbeitenStimmeLöschenStimme2.Text = "2.Stimme"
        '
        'mnuNotenblattBearbeitenStimmeAustauschen
        '
        Me.mnuNotenblattBearbeitenStimmeAustauschen.Name = "mnuNotenblattBearbeitenStimmeAustauschen"
        Me.mnuNotenblattBearbeitenStimmeAustauschen.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenStimmeAustauschen.Text = "Stimmen austauschen"
        '
        'MnuNotenblattBearbeitenNotenBereich
        '
        Me.MnuNotenblattBearbeitenNotenBereich.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuNotenblattBearbeitenNotenBereichMarkieren, Me.MnuNotenblattBearbeitenNotenBereichAusschneiden, Me.MnuNotenblattBearbeitenNotenBereichEinfügen, Me.MnuNotenblattBearbeitenNotenBereichAbbrechen})
        Me.MnuNotenblattBearbeitenNotenBereich.Name = "MnuNotenblattBearbeitenNotenBereich"
        Me.MnuNotenblattBearbeitenNotenBereich.Size = New System.Drawing.Size(234, 22)
        Me.MnuNotenblattBearbeitenNotenBereich.Text = "Noten-Bereich"
        '
        'MnuNotenblattBearbeitenNotenBereichMarkieren
        '
        Me.MnuNotenblattBearbeitenNotenBereichMarkieren.Name = "MnuNotenblattBearbeitenNotenBereichMarkieren"
        Me.MnuNotenblattBearbeitenNotenBereichMarkieren.Size = New System.Drawing.Size(180, 22)
        Me.MnuNotenblattBearbeitenNotenBereichMarkieren.Text = "Markieren"
        '
        'MnuNotenblattBearbeitenNotenBereichAusschneiden
        '
        Me.MnuNotenblattBearbeitenNotenBereichAusschneiden.Name = "MnuNotenblattBearbeitenNotenBereichAusschneiden"
        Me.MnuNotenblattBearbeitenNotenBereichAusschneiden.Size = New System.Drawing.Size(180, 22)
        Me.MnuNotenblattBearbeitenNotenBereichAusschneiden.Text = "Ausschneiden"
        '
        'MnuNotenblattBearbeitenNotenBereichEinfügen
        '
        Me.MnuNotenblattBearbeitenNotenBereichEinfügen.Name = "MnuNotenblattBearbeitenNotenBereichEinfügen"
        Me.MnuNotenblattBearbeitenNotenBereichEinfügen.Size = New System.Drawing.Size(180, 22)
        Me.MnuNotenblattBearbeitenNotenBereichEinfügen.Text = "Einfügen"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(231, 6)
        '
        'mnuNotenblattBearbeitenRastern
        '
        Me.mnuNotenblattBearbeitenRastern.Name = "mnuNotenblattBearbeitenRastern"
        Me.mnuNotenblattBearbeitenRastern.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenRastern.Text = "Noten Rastern"
        '
        'mnuNotenblattBearbeitenWHEntfernen
        '
        Me.mnuNotenblattBearbeitenWHEntfernen.Name = "mnuNotenblattBearbeitenWHEntfernen"
        Me.mnuNotenblattBearbeitenWHEntfernen.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenWHEntfernen.Text = "Wiederholungen entfernen"
        '
        'mnuNotenblattBearbeitenOktaveEntfernen
        '
        Me.mnuNotenblattBearbeitenOktaveEntfernen.Name = "mnuNotenblattBearbeitenOktaveEntfernen"
        Me.mnuNotenblattBearbeitenOktaveEntfernen.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenOktaveEntfernen.Text = "Oktave (8) entfernen"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(231, 6)
        '
        'mnuNotenblattBearbeitenKomprimieren
        '
        Me.mnuNotenblattBearbeitenKomprimieren.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotenblattBearbeitenKomprimieren4Takte, Me.mnuNotenblattBearbeitenKomprimieren3Takte, Me.mnuNotenblattBearbeitenKomprimieren2Takte})
        Me.mnuNotenblattBearbeitenKomprimieren.Name = "mnuNotenblattBearbeitenKomprimieren"
        Me.mnuNotenblattBearbeitenKomprimieren.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenKomprimieren.Text = "Komprimieren"
        '
        'mnuNotenblattBearbeitenKomprimieren4Takte
        '
        Me.mnuNotenblattBearbeitenKomprimieren4Takte.Name = "mnuNotenblattBearbeitenKomprimieren4Takte"
        Me.mnuNotenblattBearbeitenKomprimieren4Takte.Size = New System.Drawing.Size(111, 22)
        Me.mnuNotenblattBearbeitenKomprimieren4Takte.Text = "4 Takte"
        '
        'mnuNotenblattBearbeitenKomprimieren3Takte
        '
        Me.mnuNotenblattBearbeitenKomprimieren3Takte.Name = "mnuNotenblattBearbeitenKomprimieren3Takte"
        Me.mnuNotenblattBearbeitenKomprimieren3Takte.Size = New System.Drawing.Size(111, 22)
        Me.mnuNotenblattBearbeitenKomprimieren3Takte.Text = "3 Takte"
        '
        'mnuNotenblattBearbeitenKomprimieren2Takte
        '
        Me.mnuNotenblattBearbeitenKomprimieren2Takte.Name = "mnuNotenblattBearbeitenKomprimieren2Takte"
        Me.mnuNotenblattBearbeitenKomprimieren2Takte.Size = New System.Drawing.Size(111, 22)
        Me.mnuNotenblattBearbeitenKomprimieren2Takte.Text = "2 Takte"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(231, 6)
        '
        'mnuNotenblattBearbeitenXMLAutoVerarbeiten
        '
        Me.mnuNotenblattBearbeitenXMLAutoVerarbeiten.Name = "mnuNotenblattBearbeitenXMLAutoVerarbeiten"
        Me.mnuNotenblattBearbeitenXMLAutoVerarbeiten.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenXMLAutoVerarbeiten.Text = "XML Automatisch Verarbeiten "
        '
        'mnuNotenblattBearbeitenXMLTakteFreistellen
        '
        Me.mnuNotenblattBearbeitenXMLTakteFreistellen.Name = "mnuNotenblattBearbeitenXMLTakteFreistellen"
        Me.mnuNotenblattBearbeitenXMLTakteFreistellen.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenXMLTakteFreistellen.Text = "XML Takte Freistellen"
        '
        'mnuNotenblattBearbeitenXMLDateiInfo
        '
        Me.mnuNotenblattBearbeitenXMLDateiInfo.Name = "mnuNotenblattBearbeitenXMLDateiInfo"
        Me.mnuNotenblattBearbeitenXMLDateiInfo.Size = New System.Drawing.Size(234, 22)
        Me.mnuNotenblattBearbeitenXMLDateiInfo.Text = "XML-Datei-Info"
        '
        'mnuEinstellungen
        '
        Me.mnuEinstellungen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenAlteEinstellungLesen, Me.mnuEinstellungenNotenText, Me.mnuEinstellungenInstrument, Me.ToolStripSeparator18, Me.mnuEinstellungenZitherblattLinkerRand, Me.mnuEinstellungenZitherblattUntererRand, Me.mnuEinstellungenZitherblattNotenabstand, Me.mnuEinstellungenZitherblattNotenhöhe, Me.mnuEinstellungenZitherblattText, Me.mnuEinstellungenZitherblattAbschneidDreieck, Me.ToolStripSeparator29, Me.mnuEinstellungenZitherblattLinienbreite, Me.mnuEinstellungenZitherblattSchlusslinie, Me.mnuEinstellungenZitherblattWiederholLinie, Me.mnuEinstellungenZitherblattTeilLinie, Me.mnuEinstellungenZitherblattMarkierung, Me.mnuEinstellungenZitherblattPfeile, Me.mnuEinstellungenKursivFettMarkieren, Me.ToolStripSeparator21, Me.mnuEinstellungenSchrägerblickKorrektur, Me.mnuEinstellungenFussZeile, Me.mnuEinstellungenDruckMitDatum, Me.mnuEinstellungenTeilbezeichnung, Me.mnuEinstellungenSaitenBezeichnung, Me.ToolStripSeparator12, Me.mnuEinstellungenNotenblattKontrolle, Me.mnuEinstellungenNotennameAnzeige, Me.mnuEinstellungenAkkordGeneratorAnzeige, Me.mnuEinstellungenTaktnummerierung, Me.ToolStripSeparator13, Me.mnuEinstellungenSprache, Me.mnuEinstellungenVergrösserung})
        Me.mnuEinstellungen.Name = "mnuEinstellungen"
        Me.mnuEinstellungen.Size = New System.Drawing.Size(90, 20)
        Me.mnuEinstellungen.Text = "Einstellungen"
        '
        'mnuEinstellungenAlteEinstellungLesen
        '
        Me.mnuEinstellungenAlteEinstellungLesen.Name = "mnuEinstellungenAlteEinstellungLesen"
        Me.mnuEinstellungenAlteEinstellungLesen.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenAlteEinstellungLesen.Text = "Alte Einstellung lesen"
        '
        'mnuEinstellungenNotenText
        '
        Me.mnuEinstellungenNotenText.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenNotenTextBearbeiten, Me.mnuEinstellungenStückTextBearbeiten, Me.mnuEinstellungenNotenTextSpeichern, Me.mnuEinstellungenNotenTextSchliessen})
        Me.mnuEinstellungenNotenText.Name = "mnuEinstellungenNotenText"
        Me.mnuEinstellungenNotenText.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenNotenText.Text = "Notenblatt-Text"
        '
        'mnuEinstellungenNotenTextBearbeiten
        '
        Me.mnuEinstellungenNotenTextBearbeiten.Name = "mnuEinstellungenNotenTextBearbeiten"
        Me.mnuEinstellungenNotenTextBearbeiten.Size = New System.Drawing.Size(196, 22)
        Me.mnuEinstellungenNotenTextBearbeiten.Text = "Meine Texte bearbeiten"
        '
        'mnuEinstellungenStückTextBearbeiten
        '
        Me.mnuEinstellungenStückTextBearbeiten.Name = "mnuEinstellungenStückTextBearbeiten"
        Me.mnuEinstellungenStückTextBearbeiten.Size = New System.Drawing.Size(196, 22)
        Me.mnuEinstellungenStückTextBearbeiten.Text = "Stücktexte bearbeiten"
        '
        'mnuEinstellungenNotenTextSpeichern
        '
        Me.mnuEinstellungenNotenTextSpeichern.Enabled = False
        Me.mnuEinstellungenNotenTextSpeichern.Name = "mnuEinstellungenNotenTextSpeichern"
        Me.mnuEinstellungenNotenTextSpeichern.Size = New System.Drawing.Size(196, 22)
        Me.mnuEinstellungenNotenTextSpeichern.Text = "Meine Texte speichern"
        '
        'mnuEinstellungenNotenTextSchliessen
        '
        Me.mnuEinstellungenNotenTextSchliessen.Name = "mnuEinstellungenNotenTextSchliessen"
        Me.mnuEinstellungenNotenTextSchliessen.Size = New System.Drawing.Size(196, 22)
        Me.mnuEinstellungenNotenTextSchliessen.Text = "Schliessen"
        '
        'mnuEinstellungenInstrument
        '
        Me.mnuEinstellungenInstrument.Name = "mnuEinstellungenInstrument"
        Me.mnuEinstellungenInstrument.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenInstrument.Text = "Standard-Instrument"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(249, 6)
        '
        'mnuEinstellungenZitherblattLinkerRand
        '
        Me.mnuEinstellungenZitherblattLinkerRand.Name = "mnuEinstellungenZitherblattLinkerRand"
        Me.mnuEinstellungenZitherblattLinkerRand.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattLinkerRand.Text = "Zitherblatt Linker Rand (Standard)"
        '
        'mnuEinstellungenZitherblattUntererRand
        '
        Me.mnuEinstellungenZitherblattUntererRand.Name = "mnuEinstellungenZitherblattUntererRand"
        Me.mnuEinstellungenZitherblattUntererRand.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattUntererRand.Text = "Zitherblatt Unterer Rand"
        '
        'mnuEinstellungenZitherblattNotenabstand
        '
        Me.mnuEinstellungenZitherblattNotenabstand.Name = "mnuEinstellungenZitherblattNotenabstand"
        Me.mnuEinstellungenZitherblattNotenabstand.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattNotenabstand.Text = "Zitherblatt Notenabstand"
        '
        'mnuEinstellungenZitherblattNotenhöhe
        '
        Me.mnuEinstellungenZitherblattNotenhöhe.Name = "mnuEinstellungenZitherblattNotenhöhe"
        Me.mnuEinstellungenZitherblattNotenhöhe.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattNotenhöhe.Text = "Zitherblatt Notenhöhe"
        '
        'mnuEinstellungenZitherblattText
        '
        Me.mnuEinstellungenZitherblattText.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenZitherblattTextMitRahmen, Me.mnuEinstellungenZitherblattTextOhneRahmen})
        Me.mnuEinstellungenZitherblattText.Name = "mnuEinstellungenZitherblattText"
        Me.mnuEinstellungenZitherblattText.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattText.Text = "Zitherblatt-Text"
        '
        'mnuEinstellungenZitherblattTextMitRahmen
        '
        Me.mnuEinstellungenZitherblattTextMitRahmen.Name = "mnuEinstellungenZitherblattTextMitRahmen"
        Me.mnuEinstellungenZitherblattTextMitRahmen.Size = New System.Drawing.Size(148, 22)
        Me.mnuEinstellungenZitherblattTextMitRahmen.Text = "mit Rahmen"
        '
        'mnuEinstellungenZitherblattTextOhneRahmen
        '
        Me.mnuEinstellungenZitherblattTextOhneRahmen.Name = "mnuEinstellungenZitherblattTextOhneRahmen"
        Me.mnuEinstellungenZitherblattTextOhneRahmen.Size = New System.Drawing.Size(148, 22)
        Me.mnuEinstellungenZitherblattTextOhneRahmen.Text = "ohne Rahmen"
        '
        'mnuEinstellungenZitherblattAbschneidDreieck
        '
        Me.mnuEinstellungenZitherblattAbschneidDreieck.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenZitherblattAbschneidDreieck5Akkord, Me.mnuEinstellungenZitherblattAbschneidDreieck6Akkord})
        Me.mnuEinstellungenZitherblattAbschneidDreieck.Name = "mnuEinstellungenZitherblattAbschneidDreieck"
        Me.mnuEinstellungenZitherblattAbschneidDreieck.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattAbschneidDreieck.Text = "Zitherblatt Abschneide-Dreieck"
        '
        'mnuEinstellungenZitherblattAbschneidDreieck5Akkord
        '
        Me.mnuEinstellungenZitherblattAbschneidDreieck5Akkord.Name = "mnuEinstellungenZitherblattAbschneidDreieck5Akkord"
        Me.mnuEinstellungenZitherblattAbschneidDreieck5Akkord.Size = New System.Drawing.Size(123, 22)
        Me.mnuEinstellungenZitherblattAbschneidDreieck5Akkord.Text = "5-Akkord"
        '
        'mnuEinstellungenZitherblattAbschneidDreieck6Akkord
        '
        Me.mnuEinstellungenZitherblattAbschneidDreieck6Akkord.Name = "mnuEinstellungenZitherblattAbschneidDreieck6Akkord"
        Me.mnuEinstellungenZitherblattAbschneidDreieck6Akkord.Size = New System.Drawing.Size(123, 22)
        Me.mnuEinstellungenZitherblattAbschneidDreieck6Akkord.Text = "6-Akkord"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(249, 6)
        '
        'mnuEinstellungenZitherblattLinienbreite
        '
        Me.mnuEinstellungenZitherblattLinienbreite.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenZitherblattLinienbreite02mm, Me.mnuEinstellungenZitherblattLinienbreite03mm, Me.mnuEinstellungenZitherblattLinienbreite04mm})
        Me.mnuEinstellungenZitherblattLinienbreite.Name = "mnuEinstellungenZitherblattLinienbreite"
        Me.mnuEinstellungenZitherblattLinienbreite.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattLinienbreite.Text = "Zitherblatt Linienbreite"
        '
        'mnuEinstellungenZitherblattLinienbreite02mm
        '
        Me.mnuEinstellungenZitherblattLinienbreite02mm.Name = "mnuEinstellungenZitherblattLinienbreite02mm"
        Me.mnuEinstellungenZitherblattLinienbreite02mm.Size = New System.Drawing.Size(114, 22)
        Me.mnuEinstellungenZitherblattLinienbreite02mm.Text = "0.2 mm"
        '
        'mnuEinstellungenZitherblattLinienbreite03mm
        '
        Me.mnuEinstellungenZitherblattLinienbreite03mm.Name = "mnuEinstellungenZitherblattLinienbreite03mm"
        Me.mnuEinstellungenZitherblattLinienbreite03mm.Size = New System.Drawing.Size(114, 22)
        Me.mnuEinstellungenZitherblattLinienbreite03mm.Text = "0.3 mm"
        '
        'mnuEinstellungenZitherblattLinienbreite04mm
        '
        Me.mnuEinstellungenZitherblattLinienbreite04mm.Name = "mnuEinstellungenZitherblattLinienbreite04mm"
        Me.mnuEinstellungenZitherblattLinienbreite04mm.Size = New System.Drawing.Size(114, 22)
        Me.mnuEinstellungenZitherblattLinienbreite04mm.Text = "0.4 mm"
        '
        'mnuEinstellungenZitherblattSchlusslinie
        '
        Me.mnuEinstellungenZitherblattSchlusslinie.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenZitherblattSchlusslinieNormal, Me.mnuEinstellungenZitherblattSchlusslinieGestrichelt})
        Me.mnuEinstellungenZitherblattSchlusslinie.Name = "mnuEinstellungenZitherblattSchlusslinie"
        Me.mnuEinstellungenZitherblattSchlusslinie.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattSchlusslinie.Text = "Zitherblatt Schluss-Linie"
        '
        'mnuEinstellungenZitherblattSchlusslinieNormal
        '
        Me.mnuEinstellungenZitherblattSchlusslinieNormal.Name = "mnuEinstellungenZitherblattSchlusslinieNormal"
        Me.mnuEinstellungenZitherblattSchlusslinieNormal.Size = New System.Drawing.Size(130, 22)
        Me.mnuEinstellungenZitherblattSchlusslinieNormal.Text = "Normal"
        '
        'mnuEinstellungenZitherblattSchlusslinieGestrichelt
        '
        Me.mnuEinstellungenZitherblattSchlusslinieGestrichelt.Name = "mnuEinstellungenZitherblattSchlusslinieGestrichelt"
        Me.mnuEinstellungenZitherblattSchlusslinieGestrichelt.Size = New System.Drawing.Size(130, 22)
        Me.mnuEinstellungenZitherblattSchlusslinieGestrichelt.Text = "Gestrichelt"
        '
        'mnuEinstellungenZitherblattWiederholLinie
        '
        Me.mnuEinstellungenZitherblattWiederholLinie.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenZitherblattWiederholLinieEin, Me.mnuEinstellungenZitherblattWiederholLinieAus})
        Me.mnuEinstellungenZitherblattWiederholLinie.Name = "mnuEinstellungenZitherblattWiederholLinie"
        Me.mnuEinstellungenZitherblattWiederholLinie.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattWiederholLinie.Text = "Zitherblatt Wiederhol-Linie"
        '
        'mnuEinstellungenZitherblattWiederholLinieEin
        '
        Me.mnuEinstellungenZitherblattWiederholLinieEin.Name = "mnuEinstellungenZitherblattWiederholLinieEin"
        Me.mnuEinstellungenZitherblattWiederholLinieEin.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenZitherblattWiederholLinieEin.Text = "Ein"
        '
        'mnuEinstellungenZitherblattWiederholLinieAus
        '
        Me.mnuEinstellungenZitherblattWiederholLinieAus.Name = "mnuEinstellungenZitherblattWiederholLinieAus"
        Me.mnuEinstellungenZitherblattWiederholLinieAus.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenZitherblattWiederholLinieAus.Text = "Aus"
        '
        'mnuEinstellungenZitherblattTeilLinie
        '
        Me.mnuEinstellungenZitherblattTeilLinie.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenZitherblattTeilLinieEin, Me.mnuEinstellungenZitherblattTeilLinieAus})
        Me.mnuEinstellungenZitherblattTeilLinie.Name = "mnuEinstellungenZitherblattTeilLinie"
        Me.mnuEinstellungenZitherblattTeilLinie.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattTeilLinie.Text = "Zitherblatt Teil-Linie"
        '
        'mnuEinstellungenZitherblattTeilLinieEin
        '
        Me.mnuEinstellungenZitherblattTeilLinieEin.Name = "mnuEinstellungenZitherblattTeilLinieEin"
        Me.mnuEinstellungenZitherblattTeilLinieEin.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenZitherblattTeilLinieEin.Text = "Ein"
        '
        'mnuEinstellungenZitherblattTeilLinieAus
        '
        Me.mnuEinstellungenZitherblattTeilLinieAus.Name = "mnuEinstellungenZitherblattTeilLinieAus"
        Me.mnuEinstellungenZitherblattTeilLinieAus.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenZitherblattTeilLinieAus.Text = "Aus"
        '
        'mnuEinstellungenZitherblattMarkierung
        '
        Me.mnuEinstellungenZitherblattMarkierung.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenZitherblattMarkierungSchwach, Me.mnuEinstellungenZitherblattMarkierungStark, Me.mnuEinstellungenZitherblattMarkierungAus})
        Me.mnuEinstellungenZitherblattMarkierung.Name = "mnuEinstellungenZitherblattMarkierung"
        Me.mnuEinstellungenZitherblattMarkierung.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattMarkierung.Text = "Zitherblatt Markierung"
        '
        'mnuEinstellungenZitherblattMarkierungSchwach
        '
        Me.mnuEinstellungenZitherblattMarkierungSchwach.Name = "mnuEinstellungenZitherblattMarkierungSchwach"
        Me.mnuEinstellungenZitherblattMarkierungSchwach.Size = New System.Drawing.Size(121, 22)
        Me.mnuEinstellungenZitherblattMarkierungSchwach.Text = "Schwach"
        '
        'mnuEinstellungenZitherblattMarkierungStark
        '
        Me.mnuEinstellungenZitherblattMarkierungStark.Name = "mnuEinstellungenZitherblattMarkierungStark"
        Me.mnuEinstellungenZitherblattMarkierungStark.Size = New System.Drawing.Size(121, 22)
        Me.mnuEinstellungenZitherblattMarkierungStark.Text = "Stark"
        '
        'mnuEinstellungenZitherblattMarkierungAus
        '
        Me.mnuEinstellungenZitherblattMarkierungAus.Name = "mnuEinstellungenZitherblattMarkierungAus"
        Me.mnuEinstellungenZitherblattMarkierungAus.Size = New System.Drawing.Size(121, 22)
        Me.mnuEinstellungenZitherblattMarkierungAus.Text = "Aus"
        '
        'mnuEinstellungenZitherblattPfeile
        '
        Me.mnuEinstellungenZitherblattPfeile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenZitherblattPfeileEin, Me.mnuEinstellungenZitherblattPfeileAus})
        Me.mnuEinstellungenZitherblattPfeile.Name = "mnuEinstellungenZitherblattPfeile"
        Me.mnuEinstellungenZitherblattPfeile.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenZitherblattPfeile.Text = "Zitherblatt Pfeile"
        '
        'mnuEinstellungenZitherblattPfeileEin
        '
        Me.mnuEinstellungenZitherblattPfeileEin.Name = "mnuEinstellungenZitherblattPfeileEin"
        Me.mnuEinstellungenZitherblattPfeileEin.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenZitherblattPfeileEin.Text = "Ein"
        '
        'mnuEinstellungenZitherblattPfeileAus
        '
        Me.mnuEinstellungenZitherblattPfeileAus.Name = "mnuEinstellungenZitherblattPfeileAus"
        Me.mnuEinstellungenZitherblattPfeileAus.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenZitherblattPfeileAus.Text = "Aus"
        '
        'mnuEinstellungenKursivFettMarkieren
        '
        Me.mnuEinstellungenKursivFettMarkieren.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenKursivFettMarkierenEin, Me.mnuEinstellungenKursivFettMarkierenAus})
        Me.mnuEinstellungenKursivFettMarkieren.Name = "mnuEinstellungenKursivFettMarkieren"
        Me.mnuEinstellungenKursivFettMarkieren.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenKursivFettMarkieren.Text = "Textfeld Kursiv/Fett markieren"
        '
        'mnuEinstellungenKursivFettMarkierenEin
        '
        Me.mnuEinstellungenKursivFettMarkierenEin.Name = "mnuEinstellungenKursivFettMarkierenEin"
        Me.mnuEinstellungenKursivFettMarkierenEin.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenKursivFettMarkierenEin.Text = "Ein"
        '
        'mnuEinstellungenKursivFettMarkierenAus
        '
        Me.mnuEinstellungenKursivFettMarkierenAus.Name = "mnuEinstellungenKursivFettMarkierenAus"
        Me.mnuEinstellungenKursivFettMarkierenAus.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenKursivFettMarkierenAus.Text = "Aus"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(249, 6)
        '
        'mnuEinstellungenSchrägerblickKorrektur
        '
        Me.mnuEinstellungenSchrägerblickKorrektur.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenSchrägerblickEin, Me.mnuEinstellungenSchrägerblickAus, Me.mnuEinstellungenSchrägerblickProzent})
        Me.mnuEinstellungenSchrägerblickKorrektur.Name = "mnuEinstellungenSchrägerblickKorrektur"
        Me.mnuEinstellungenSchrägerblickKorrektur.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenSchrägerblickKorrektur.Text = "Korrektur Schräger Blick"
        '
        'mnuEinstellungenSchrägerblickEin
        '
        Me.mnuEinstellungenSchrägerblickEin.Name = "mnuEinstellungenSchrägerblickEin"
        Me.mnuEinstellungenSchrägerblickEin.Size = New System.Drawing.Size(114, 22)
        Me.mnuEinstellungenSchrägerblickEin.Text = "Ein"
        '
        'mnuEinstellungenSchrägerblickAus
        '
        Me.mnuEinstellungenSchrägerblickAus.Name = "mnuEinstellungenSchrägerblickAus"
        Me.mnuEinstellungenSchrägerblickAus.Size = New System.Drawing.Size(114, 22)
        Me.mnuEinstellungenSchrägerblickAus.Text = "Aus"
        '
        'mnuEinstellungenSchrägerblickProzent
        '
        Me.mnuEinstellungenSchrägerblickProzent.Name = "mnuEinstellungenSchrägerblickProzent"
        Me.mnuEinstellungenSchrägerblickProzent.Size = New System.Drawing.Size(114, 22)
        Me.mnuEinstellungenSchrägerblickProzent.Text = "Prozent"
        '
        'mnuEinstellungenFussZeile
        '
        Me.mnuEinstellungenFussZeile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenFussZeileMitPfad, Me.mnuEinstellungenFussZeileOhnePfad})
        Me.mnuEinstellungenFussZeile.Name = "mnuEinstellungenFussZeile"
        Me.mnuEinstellungenFussZeile.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenFussZeile.Text = "Fusszeile"
        '
        'mnuEinstellungenFussZeileMitPfad
        '
        Me.mnuEinstellungenFussZeileMitPfad.Name = "mnuEinstellungenFussZeileMitPfad"
        Me.mnuEinstellungenFussZeileMitPfad.Size = New System.Drawing.Size(128, 22)
        Me.mnuEinstellungenFussZeileMitPfad.Text = "mit Pfad"
        '
        'mnuEinstellungenFussZeileOhnePfad
        '
        Me.mnuEinstellungenFussZeileOhnePfad.Name = "mnuEinstellungenFussZeileOhnePfad"
        Me.mnuEinstellungenFussZeileOhnePfad.Size = New System.Drawing.Size(128, 22)
        Me.mnuEinstellungenFussZeileOhnePfad.Text = "ohne Pfad"
        '
        'mnuEinstellungenDruckMitDatum
        '
        Me.mnuEinstellungenDruckMitDatum.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenDruckMitDatumEin, Me.mnuEinstellungenDruckMitDatumAus})
        Me.mnuEinstellungenDruckMitDatum.Name = "mnuEinstellungenDruckMitDatum"
        Me.mnuEinstellungenDruckMitDatum.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenDruckMitDatum.Text = "Druck mit Datum"
        '
        'mnuEinstellungenDruckMitDatumEin
        '
        Me.mnuEinstellungenDruckMitDatumEin.Name = "mnuEinstellungenDruckMitDatumEin"
        Me.mnuEinstellungenDruckMitDatumEin.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenDruckMitDatumEin.Text = "Ein"
        '
        'mnuEinstellungenDruckMitDatumAus
        '
        Me.mnuEinstellungenDruckMitDatumAus.Name = "mnuEinstellungenDruckMitDatumAus"
        Me.mnuEinstellungenDruckMitDatumAus.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenDruckMitDatumAus.Text = "Aus"
        '
        'mnuEinstellungenTeilbezeichnung
        '
        Me.mnuEinstellungenTeilbezeichnung.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenTeilbezeichnung1234, Me.mnuEinstellungenTeilbezeichnungABCD, Me.mnuEinstellungenTeilbezeichnung1234Markiert, Me.mnuEinstellungenTeilbezeichnungABCDMarkiert})
        Me.mnuEinstellungenTeilbezeichnung.Name = "mnuEinstellungenTeilbezeichnung"
        Me.mnuEinstellungenTeilbezeichnung.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenTeilbezeichnung.Text = "Teil-Bezeichnung"
        '
        'mnuEinstellungenTeilbezeichnung1234
        '
        Me.mnuEinstellungenTeilbezeichnung1234.Name = "mnuEinstellungenTeilbezeichnung1234"
        Me.mnuEinstellungenTeilbezeichnung1234.Size = New System.Drawing.Size(161, 22)
        Me.mnuEinstellungenTeilbezeichnung1234.Text = "1,2,3,4"
        '
        'mnuEinstellungenTeilbezeichnungABCD
        '
        Me.mnuEinstellungenTeilbezeichnungABCD.Name = "mnuEinstellungenTeilbezeichnungABCD"
        Me.mnuEinstellungenTeilbezeichnungABCD.Size = New System.Drawing.Size(161, 22)
        Me.mnuEinstellungenTeilbezeichnungABCD.Text = "A,B,C,D"
        '
        'mnuEinstellungenTeilbezeichnung1234Markiert
        '
        Me.mnuEinstellungenTeilbezeichnung1234Markiert.Name = "mnuEinstellungenTeilbezeichnung1234Markiert"
        Me.mnuEinstellungenTeilbezeichnung1234Markiert.Size = New System.Drawing.Size(161, 22)
        Me.mnuEinstellungenTeilbezeichnung1234Markiert.Text = "1,2,3,4 markiert"
        '
        'mnuEinstellungenTeilbezeichnungABCDMarkiert
        '
        Me.mnuEinstellungenTeilbezeichnungABCDMarkiert.Name = "mnuEinstellungenTeilbezeichnungABCDMarkiert"
        Me.mnuEinstellungenTeilbezeichnungABCDMarkiert.Size = New System.Drawing.Size(161, 22)
        Me.mnuEinstellungenTeilbezeichnungABCDMarkiert.Text = "A,B,C,D markiert"
        '
        'mnuEinstellungenSaitenBezeichnung
        '
        Me.mnuEinstellungenSaitenBezeichnung.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenSaitenBezeichnungEin, Me.mnuEinstellungenSaitenBezeichnungAus})
        Me.mnuEinstellungenSaitenBezeichnung.Name = "mnuEinstellungenSaitenBezeichnung"
        Me.mnuEinstellungenSaitenBezeichnung.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenSaitenBezeichnung.Text = "Saiten-Bezeichnung"
        '
        'mnuEinstellungenSaitenBezeichnungEin
        '
        Me.mnuEinstellungenSaitenBezeichnungEin.Name = "mnuEinstellungenSaitenBezeichnungEin"
        Me.mnuEinstellungenSaitenBezeichnungEin.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenSaitenBezeichnungEin.Text = "Ein"
        '
        'mnuEinstellungenSaitenBezeichnungAus
        '
        Me.mnuEinstellungenSaitenBezeichnungAus.Name = "mnuEinstellungenSaitenBezeichnungAus"
        Me.mnuEinstellungenSaitenBezeichnungAus.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenSaitenBezeichnungAus.Text = "Aus"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(249, 6)
        '
        'mnuEinstellungenNotenblattKontrolle
        '
        Me.mnuEinstellungenNotenblattKontrolle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenNotenblattKontrolleEin, Me.mnuEinstellungenNotenblattKontrolleAus})
        Me.mnuEinstellungenNotenblattKontrolle.Name = "mnuEinstellungenNotenblattKontrolle"
        Me.mnuEinstellungenNotenblattKontrolle.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenNotenblattKontrolle.Text = "Notenblatt-Kontrolle"
        '
        'mnuEinstellungenNotenblattKontrolleEin
        '
        Me.mnuEinstellungenNotenblattKontrolleEin.Name = "mnuEinstellungenNotenblattKontrolleEin"
        Me.mnuEinstellungenNotenblattKontrolleEin.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenNotenblattKontrolleEin.Text = "Ein"
        '
        'mnuEinstellungenNotenblattKontrolleAus
        '
        Me.mnuEinstellungenNotenblattKontrolleAus.Name = "mnuEinstellungenNotenblattKontrolleAus"
        Me.mnuEinstellungenNotenblattKontrolleAus.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenNotenblattKontrolleAus.Text = "Aus"
        '
        'mnuEinstellungenNotennameAnzeige
        '
        Me.mnuEinstellungenNotennameAnzeige.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenNotannameAnzeigeEin, Me.mnuEinstellungenNotannameAnzeigeAus})
        Me.mnuEinstellungenNotennameAnzeige.Name = "mnuEinstellungenNotennameAnzeige"
        Me.mnuEinstellungenNotennameAnzeige.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenNotennameAnzeige.Text = "Notenname Anzeige"
        '
        'mnuEinstellungenNotannameAnzeigeEin
        '
        Me.mnuEinstellungenNotannameAnzeigeEin.Name = "mnuEinstellungenNotannameAnzeigeEin"
        Me.mnuEinstellungenNotannameAnzeigeEin.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenNotannameAnzeigeEin.Text = "Ein"
        '
        'mnuEinstellungenNotannameAnzeigeAus
        '
        Me.mnuEinstellungenNotannameAnzeigeAus.Name = "mnuEinstellungenNotannameAnzeigeAus"
        Me.mnuEinstellungenNotannameAnzeigeAus.Size = New System.Drawing.Size(94, 22)
        Me.mnuEinstellungenNotannameAnzeigeAus.Text = "Aus"
        '
        'mnuEinstellungenAkkordGeneratorAnzeige
        '
        Me.mnuEinstellungenAkkordGeneratorAnzeige.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenAkkordGeneratorAnzeigeEin1, Me.mnuEinstellungenAkkordGeneratorAnzeigeEin2, Me.mnuEinstellungenAkkordGeneratorAnzeigeEin3, Me.mnuEinstellungenAkkordGeneratorAnzeigeAus})
        Me.mnuEinstellungenAkkordGeneratorAnzeige.Name = "mnuEinstellungenAkkordGeneratorAnzeige"
        Me.mnuEinstellungenAkkordGeneratorAnzeige.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Akkordgenerator Anzeige"
        '
        'mnuEinstellungenAkkordGeneratorAnzeigeEin1
        '
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin1.Name = "mnuEinstellungenAkkordGeneratorAnzeigeEin1"
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin1.Size = New System.Drawing.Size(99, 22)
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin1.Text = "Ein 1"
        '
        'mnuEinstellungenAkkordGeneratorAnzeigeEin2
        '
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin2.Name = "mnuEinstellungenAkkordGeneratorAnzeigeEin2"
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin2.Size = New System.Drawing.Size(99, 22)
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin2.Text = "Ein 2"
        '
        'mnuEinstellungenAkkordGeneratorAnzeigeEin3
        '
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin3.Name = "mnuEinstellungenAkkordGeneratorAnzeigeEin3"
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin3.Size = New System.Drawing.Size(99, 22)
        Me.mnuEinstellungenAkkordGeneratorAnzeigeEin3.Text = "Ein 3"
        '
        'mnuEinstellungenAkkordGeneratorAnzeigeAus
        '
        Me.mnuEinstellungenAkkordGeneratorAnzeigeAus.Name = "mnuEinstellungenAkkordGeneratorAnzeigeAus"
        Me.mnuEinstellungenAkkordGeneratorAnzeigeAus.Size = New System.Drawing.Size(99, 22)
        Me.mnuEinstellungenAkkordGeneratorAnzeigeAus.Text = "Aus"
        '
        'mnuEinstellungenTaktnummerierung
        '
        Me.mnuEinstellungenTaktnummerierung.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEinstellungenTaktnummerierungEinOhneAuftakt, Me.mnuEinstellungenTaktnummerierungEinMitAuftakt, Me.mnuEinstellungenTaktnummerierungEinMitXMLTakt, Me.mnuEinstellungenTaktnummerierungAus})
        Me.mnuEinstellungenTaktnummerierung.Name = "mnuEinstellungenTaktnummerierung"
        Me.mnuEinstellungenTaktnummerierung.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenTaktnummerierung.Text = "Takt-Nummerierung"
        '
        'mnuEinstellungenTaktnummerierungEinOhneAuftakt
        '
        Me.mnuEinstellungenTaktnummerierungEinOhneAuftakt.Name = "mnuEinstellungenTaktnummerierungEinOhneAuftakt"
        Me.mnuEinstellungenTaktnummerierungEinOhneAuftakt.Size = New System.Drawing.Size(165, 22)
        Me.mnuEinstellungenTaktnummerierungEinOhneAuftakt.Text = "Ein ohne Auftakt"
        '
        'mnuEinstellungenTaktnummerierungEinMitAuftakt
        '
        Me.mnuEinstellungenTaktnummerierungEinMitAuftakt.Name = "mnuEinstellungenTaktnummerierungEinMitAuftakt"
        Me.mnuEinstellungenTaktnummerierungEinMitAuftakt.Size = New System.Drawing.Size(165, 22)
        Me.mnuEinstellungenTaktnummerierungEinMitAuftakt.Text = "Ein mit Auftakt"
        '
        'mnuEinstellungenTaktnummerierungEinMitXMLTakt
        '
        Me.mnuEinstellungenTaktnummerierungEinMitXMLTakt.Name = "mnuEinstellungenTaktnummerierungEinMitXMLTakt"
        Me.mnuEinstellungenTaktnummerierungEinMitXMLTakt.Size = New System.Drawing.Size(165, 22)
        Me.mnuEinstellungenTaktnummerierungEinMitXMLTakt.Text = "Ein mit XML-Takt"
        '
        'mnuEinstellungenTaktnummerierungAus
        '
        Me.mnuEinstellungenTaktnummerierungAus.Name = "mnuEinstellungenTaktnummerierungAus"
        Me.mnuEinstellungenTaktnummerierungAus.Size = New System.Drawing.Size(165, 22)
        Me.mnuEinstellungenTaktnummerierungAus.Text = "Aus"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(249, 6)
        '
        'mnuEinstellungenSprache
        '
        Me.mnuEinstellungenSprache.Name = "mnuEinstellungenSprache"
        Me.mnuEinstellungenSprache.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenSprache.Text = "Sprache"
        '
        'mnuEinstellungenVergrösserung
        '
        Me.mnuEinstellungenVergrösserung.Name = "mnuEinstellungenVergrösserung"
        Me.mnuEinstellungenVergrösserung.Size = New System.Drawing.Size(252, 22)
        Me.mnuEinstellungenVergrösserung.Text = "Vergrösserung"
        '
        'mnuNeuesInstrument
        '
        Me.mnuNeuesInstrument.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNeuesInstrumentEinlesen, Me.mnuNeuesInstrumentLöschen, Me.ToolStripSeparator28, Me.mnuNeuesInstrumentListe, Me.ToolStripSeparator27, Me.mnuNeuesInstrumentProgrammieren, Me.mnuNeuesInstrumentZitherBild, Me.mnuNeuesInstrumentSpeichern, Me.mnuNeuesInstrumentAbbrechen})
        Me.mnuNeuesInstrument.Name = "mnuNeuesInstrument"
        Me.mnuNeuesInstrument.Size = New System.Drawing.Size(77, 20)
        Me.mnuNeuesInstrument.Text = "Instrument"
        '
        'mnuNeuesInstrumentEinlesen
        '
        Me.mnuNeuesInstrumentEinlesen.Name = "mnuNeuesInstrumentEinlesen"
        Me.mnuNeuesInstrumentEinlesen.Size = New System.Drawing.Size(196, 22)
        Me.mnuNeuesInstrumentEinlesen.Text = "Einlesen"
        '
        'mnuNeuesInstrumentLöschen
        '
        Me.mnuNeuesInstrumentLöschen.Name = "mnuNeuesInstrumentLöschen"
        Me.mnuNeuesInstrumentLöschen.Size = New System.Drawing.Size(196, 22)
        Me.mnuNeuesInstrumentLöschen.Text = "Löschen"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(193, 6)
        '
        'mnuNeuesInstrumentListe
        '
        Me.mnuNeuesInstrumentListe.Name = "mnuNeuesInstrumentListe"
        Me.mnuNeuesInstrumentListe.Size = New System.Drawing.Size(196, 22)
        Me.mnuNeuesInstrumentListe.Text = "Liste"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(193, 6)
        '
        'mnuNeuesInstrumentProgrammieren
        '
        Me.mnuNeuesInstrumentProgrammieren.Name = "mnuNeuesInstrumentProgrammieren"
        Me.mnuNeuesInstrumentProgrammieren.Size = New System.Drawing.Size(196, 22)
        Me.mnuNeuesInstrumentProgrammieren.Text = "Programmieren"
        '
        'mnuNeuesInstrumentZitherBild
        '
        Me.mnuNeuesInstrumentZitherBild.Name = "mnuNeuesInstrumentZitherBild"
        Me.mnuNeuesInstrumentZitherBild.Size = New System.Drawing.Size(196, 22)
        Me.mnuNeuesInstrumentZitherBild.Text = "Zurück zum Zither-Bild"
        '
        'mnuNeuesInstrumentSpeichern
        '
        Me.mnuNeuesInstrumentSpeichern.Name = "mnuNeuesInstrumentSpeichern"
        Me.mnuNeuesInstrumentSpeichern.Size = New System.Drawing.Size(196, 22)
        Me.mnuNeuesInstrumentSpeichern.Text = "Speichern unter ..."
        '
        'mnuNeuesInstrumentAbbrechen
        '
        Me.mnuNeuesInstrumentAbbrechen.Name = "mnuNeuesInstrumentAbbrechen"
        Me.mnuNeuesInstrumentAbbrechen.Size = New System.Drawing.Size(196, 22)
        Me.mnuNeuesInstrumentAbbrechen.Text = "Abbrechen"
        '
        'mnuHilfe
        '
        Me.mnuHilfe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHilfeBedienung, Me.mnuHilfeBeschreibung, Me.mnuHilfeNeues, Me.mnuHilfeInstrumentDatei, Me.mnuHilfeZitherDekoder, Me.mnuHilfeInfo})
        Me.mnuHilfe.Name = "mnuHilfe"
        Me.mnuHilfe.Size = New System.Drawing.Size(44, 20)
        Me.mnuHilfe.Text = "Hilfe"
        '
        'mnuHilfeBedienung
        '
        Me.mnuHilfeBedienung.Name = "mnuHilfeBedienung"
        Me.mnuHilfeBedienung.Size = New System.Drawing.Size(218, 22)
        Me.mnuHilfeBedienung.Text = "Bedienung"
        '
        'mnuHilfeBeschreibung
        '
        Me.mnuHilfeBeschreibung.Name = "mnuHilfeBeschreibung"
        Me.mnuHilfeBeschreibung.Size = New System.Drawing.Size(218, 22)
        Me.mnuHilfeBeschreibung.Text = "Beschreibung"
        '
        'mnuHilfeNeues
        '
        Me.mnuHilfeNeues.Name = "mnuHilfeNeues"
        Me.mnuHilfeNeues.Size = New System.Drawing.Size(218, 22)
        Me.mnuHilfeNeues.Text = "Neues"
        '
        'mnuHilfeInstrumentDatei
        '
        Me.mnuHilfeInstrumentDatei.Name = "mnuHilfeInstrumentDatei"
        Me.mnuHilfeInstrumentDatei.Size = New System.Drawing.Size(218, 22)
        Me.mnuHilfeInstrumentDatei.Text = "Instrument Programmieren"
        '
        'mnuHilfeZitherDekoder
        '
        Me.mnuHilfeZitherDekoder.Name = "mnuHilfeZitherDekoder"
        Me.mnuHilfeZitherDekoder.Size = New System.Drawing.Size(218, 22)
        Me.mnuHilfeZitherDekoder.Text = "Zither-Dekoder"
        '
        'mnuHilfeInfo
        '
        Me.mnuHilfeInfo.Name = "mnuHilfeInfo"
        Me.mnuHilfeInfo.Size = New System.Drawing.Size(218, 22)
        Me.mnuHilfeInfo.Text = "Info On/Off"
        '
        'tmrCursor
        '
        Me.tmrCursor.Enabled = True
        '
        'tmrBedienung
        '
        Me.tmrBedienung.Enabled = True
        Me.tmrBedienung.Interval = 600
        '
        'panNotenblatt
        '
        Me.panNotenblatt.BackColor = System.Drawing.Color.White
        Me.panNotenblatt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panNotenblatt.Controls.Add(Me.TextBox_NotenText)
        Me.panNotenblatt.Controls.Add(Me.ListBox2)
        Me.panNotenblatt.Controls.Add(Me.picBild)
        Me.panNotenblatt.Controls.Add(Me.lblXML_DateiInfo)
        Me.panNotenblatt.Controls.Add(Me.lblZeichenErklärung)
        Me.panNotenblatt.Controls.Add(Me.gbxPlayer)
        Me.panNotenblatt.Controls.Add(Me.lblCursor)
        Me.panNotenblatt.Controls.Add(Me.lblTaktstrich)
        Me.panNotenblatt.Controls.Add(Me.ListBox1)
        Me.panNotenblatt.Controls.Add(Me.lblTrennLinie)
        Me.panNotenblatt.Controls.Add(Me.ProgressBar1)
        Me.panNotenblatt.Controls.Add(Me.lblTeilNr)
        Me.panNotenblatt.Controls.Add(Me.lblZeichen)
        Me.panNotenblatt.Controls.Add(Me.lblTitelStimme)
        Me.panNotenblatt.Controls.Add(Me.lblAkkorde)
        Me.panNotenblatt.Controls.Add(Me.lblDateiName)
        Me.panNotenblatt.Controls.Add(Me.lblPapierkorbText)
        Me.panNotenblatt.Controls.Add(Me.lblKomponist)
        Me.panNotenblatt.Controls.Add(Me.lblTitel)
        Me.panNotenblatt.ForeColor = System.Drawing.Color.Black
        Me.panNotenblatt.Location = New System.Drawing.Point(16, 32)
        Me.panNotenblatt.Margin = New System.Windows.Forms.Padding(2)
        Me.panNotenblatt.Name = "panNotenblatt"
        Me.panNotenblatt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.panNotenblatt.Size = New System.Drawing.Size(792, 552)
        Me.panNotenblatt.TabIndex = 0
        Me.panNotenblatt.TabStop = True
        '
        'TextBox_NotenText
        '
        Me.TextBox_NotenText.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.TextBox_NotenText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_NotenText.Location = New System.Drawing.Point(256, 72)
        Me.TextBox_NotenText.Multiline = True
        Me.TextBox_NotenText.Name = "TextBox_NotenText"
        Me.TextBox_NotenText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_NotenText.Size = New System.Drawing.Size(184, 208)
        Me.TextBox_NotenText.TabIndex = 35
        Me.TextBox_NotenText.Visible = False
        '
        'ListBox2
        '
        Me.ListBox2.BackColor = System.Drawing.Color.FromArgb(255, 192, 255)
        Me.ListBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 16
        Me.ListBox2.Location = New System.Drawing.Point(40, 120)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.ScrollAlwaysVisible = True
        Me.ListBox2.Size = New System.Drawing.Size(184, 212)
        Me.ListBox2.TabIndex = 34
        Me.ListBox2.Visible = False
        '
        'picBild
        '
        Me.picBild.BackColor = System.Drawing.Color.GreenYellow
        Me.picBild.Location = New System.Drawing.Point(24, 384)
        Me.picBild.Name = "picBild"
        Me.picBild.Size = New System.Drawing.Size(40, 24)
        Me.picBild.TabIndex = 33
        Me.picBild.TabStop = False
        Me.picBild.Visible = False
        '
        'lblXML_DateiInfo
        '
        Me.lblXML_DateiInfo.AutoSize = True
        Me.lblXML_DateiInfo.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.lblXML_DateiInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblXML_DateiInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXML_DateiInfo.Location = New System.Drawing.Point(48, 80)
        Me.lblXML_DateiInfo.Name = "lblXML_DateiInfo"
        Me.lblXML_DateiInfo.Size = New System.Drawing.Size(99, 18)
        Me.lblXML_DateiInfo.TabIndex = 32
        Me.lblXML_DateiInfo.Text = "XML_Datei Info"
        Me.lblXML_DateiInfo.UseCompatibleTextRendering = True
        Me.lblXML_DateiInfo.Visible = False
        '
        'lblZeichenErklärung
        '
        Me.lblZeichenErklärung.AutoSize = True
        Me.lblZeichenErklärung.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.lblZeichenErklärung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblZeichenErklärung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZeichenErklärung.Location = New System.Drawing.Point(16, 344)
        Me.lblZeichenErklärung.Name = "lblZeichenErklärung"
        Me.lblZeichenErklärung.Size = New System.Drawing.Size(110, 17)
        Me.lblZeichenErklärung.TabIndex = 31
        Me.lblZeichenErklärung.Text = "Zeichen-Erklärung"
        Me.lblZeichenErklärung.UseCompatibleTextRendering = True
        Me.lblZeichenErklärung.Visible = False
        '
        'gbxPlayer
        '
        Me.gbxPlayer.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.gbxPlayer.Controls.Add(Me.chkCursor)
        Me.gbxPlayer.Controls.Add(Me.cmdAbspielenSchliessen)
        Me.gbxPlayer.Controls.Add(Me.Player)
        Me.gbxPlayer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxPlayer.Location = New System.Drawing.Point(184, 424)
        Me.gbxPlayer.Margin = New System.Windows.Forms.Padding(2)
        Me.gbxPlayer.Name = "gbxPlayer"
        Me.gbxPlayer.Padding = New System.Windows.Forms.Padding(2)
        Me.gbxPlayer.Size = New System.Drawing.Size(400, 96)
        Me.gbxPlayer.TabIndex = 30
        Me.gbxPlayer.TabStop = False
        Me.gbxPlayer.Text = "Player"
        Me.gbxPlayer.Visible = False
        '
        'chkCursor
        '
        Me.chkCursor.AutoSize = True
        Me.chkCursor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCursor.Location = New System.Drawing.Point(328, 63)
        Me.chkCursor.Margin = New System.Windows.Forms.Padding(2)
        Me.chkCursor.Name = "chkCursor"
        Me.chkCursor.Size = New System.Drawing.Size(66, 20)
        Me.chkCursor.TabIndex = 30
        Me.chkCursor.Text = "Cursor"
        Me.chkCursor.UseVisualStyleBackColor = True
        '
        'cmdAbspielenSchliessen
        '
        Me.cmdAbspielenSchliessen.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.cmdAbspielenSchliessen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAbspielenSchliessen.Location = New System.Drawing.Point(328, 24)
        Me.cmdAbspielenSchliessen.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdAbspielenSchliessen.Name = "cmdAbspielenSchliessen"
        Me.cmdAbspielenSchliessen.Size = New System.Drawing.Size(23, 24)
        Me.cmdAbspielenSchliessen.TabIndex = 29
        Me.cmdAbspielenSchliessen.Text = "X"
        Me.cmdAbspielenSchliessen.UseVisualStyleBackColor = False
        '
        'Player
        '
        Me.Player.Enabled = True
        Me.Player.Location = New System.Drawing.Point(8, 24)
        Me.Player.Margin = New System.Windows.Forms.Padding(2)
        Me.Player.Name = "Player"
        Me.Player.OcxState = CType(resources.GetObject("Player.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Player.Size = New System.Drawing.Size(312, 64)
        Me.Player.TabIndex = 28
        '
        'lblCursor
        '
        Me.lblCursor.BackColor = System.Drawing.Color.Fuchsia
        Me.lblCursor.ForeColor = System.Drawing.Color.White
        Me.lblCursor.Location = New System.Drawing.Point(712, 400)
        Me.lblCursor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCursor.Name = "lblCursor"
        Me.lblCursor.Size = New System.Drawing.Size(2, 100)
        Me.lblCursor.TabIndex = 29
        Me.lblCursor.Visible = False
        '
        'lblTaktstrich
        '
        Me.lblTaktstrich.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaktstrich.Location = New System.Drawing.Point(352, 528)
        Me.lblTaktstrich.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTaktstrich.Name = "lblTaktstrich"
        Me.lblTaktstrich.Size = New System.Drawing.Size(64, 24)
        Me.lblTaktstrich.TabIndex = 27
        Me.lblTaktstrich.Text = "Takt"
        Me.lblTaktstrich.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.FromArgb(255, 192, 192)
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 16
        Me.ListBox1.Location = New System.Drawing.Point(464, 136)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(312, 292)
        Me.ListBox1.TabIndex = 26
        Me.ListBox1.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.FromArgb(192, 255, 192)
        Me.ProgressBar1.Location = New System.Drawing.Point(512, 57)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(240, 24)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 24
        Me.ProgressBar1.Visible = False
        '
        'lblTeilNr
        '
        Me.lblTeilNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTeilNr.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
        Me.lblTeilNr.Location = New System.Drawing.Point(624, 528)
        Me.lblTeilNr.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTeilNr.Name = "lblTeilNr"
        Me.lblTeilNr.Size = New System.Drawing.Size(104, 24)
        Me.lblTeilNr.TabIndex = 23
        Me.lblTeilNr.Text = "Teil-Nummer"
        '
        'lblZeichen
        '
        Me.lblZeichen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZeichen.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
        Me.lblZeichen.Location = New System.Drawing.Point(232, 528)
        Me.lblZeichen.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblZeichen.Name = "lblZeichen"
        Me.lblZeichen.Size = New System.Drawing.Size(113, 20)
        Me.lblZeichen.TabIndex = 22
        Me.lblZeichen.Text = "Zeichen"
        Me.lblZeichen.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTitelStimme
        '
        Me.lblTitelStimme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitelStimme.Location = New System.Drawing.Point(48, 48)
        Me.lblTitelStimme.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitelStimme.Name = "lblTitelStimme"
        Me.lblTitelStimme.Size = New System.Drawing.Size(448, 20)
        Me.lblTitelStimme.TabIndex = 21
        Me.lblTitelStimme.Text = "Stimme"
        '
        'lblAkkorde
        '
        Me.lblAkkorde.BackColor = System.Drawing.Color.White
        Me.lblAkkorde.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAkkorde.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
        Me.lblAkkorde.Location = New System.Drawing.Point(432, 528)
        Me.lblAkkorde.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblAkkorde.Name = "lblAkkorde"
        Me.lblAkkorde.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAkkorde.Size = New System.Drawing.Size(120, 20)
        Me.lblAkkorde.TabIndex = 18
        Me.lblAkkorde.Text = "Akkorde"
        Me.lblAkkorde.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblDateiName
        '
        Me.lblDateiName.BackColor = System.Drawing.Color.White
        Me.lblDateiName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateiName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDateiName.Location = New System.Drawing.Point(504, 0)
        Me.lblDateiName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDateiName.Name = "lblDateiName"
        Me.lblDateiName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateiName.Size = New System.Drawing.Size(280, 47)
        Me.lblDateiName.TabIndex = 12
        Me.lblDateiName.Text = "Dateiname"
        Me.lblDateiName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPapierkorbText
        '
        Me.lblPapierkorbText.BackColor = System.Drawing.Color.White
        Me.lblPapierkorbText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPapierkorbText.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
        Me.lblPapierkorbText.Location = New System.Drawing.Point(728, 512)
        Me.lblPapierkorbText.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPapierkorbText.Name = "lblPapierkorbText"
        Me.lblPapierkorbText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPapierkorbText.Size = New System.Drawing.Size(64, 40)
        Me.lblPapierkorbText.TabIndex = 8
        Me.lblPapierkorbText.Text = "Papier-  korb"
        Me.lblPapierkorbText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblKomponist
        '
        Me.lblKomponist.BackColor = System.Drawing.Color.White
        Me.lblKomponist.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKomponist.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKomponist.Location = New System.Drawing.Point(328, 0)
        Me.lblKomponist.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblKomponist.Name = "lblKomponist"
        Me.lblKomponist.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblKomponist.Size = New System.Drawing.Size(168, 48)
        Me.lblKomponist.TabIndex = 6
        Me.lblKomponist.Text = "Komponist"
        Me.lblKomponist.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitel
        '
        Me.lblTitel.BackColor = System.Drawing.Color.White
        Me.lblTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitel.Location = New System.Drawing.Point(48, 0)
        Me.lblTitel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitel.Name = "lblTitel"
        Me.lblTitel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitel.Size = New System.Drawing.Size(272, 40)
        Me.lblTitel.TabIndex = 5
        Me.lblTitel.Text = "Titel"
        Me.lblTitel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblinfo
        '
        Me.lblinfo.BackColor = System.Drawing.Color.FromArgb(128, 255, 128)
        Me.lblinfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblinfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinfo.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.lblinfo.Location = New System.Drawing.Point(280, 648)
        Me.lblinfo.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblinfo.Name = "lblinfo"
        Me.lblinfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblinfo.Size = New System.Drawing.Size(448, 32)
        Me.lblinfo.TabIndex = 4
        Me.lblinfo.Text = "lblinfo:"
        Me.lblinfo.Visible = False
        '
        'PrintPreviewNotenblatt
        '
        Me.PrintPreviewNotenblatt.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewNotenblatt.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewNotenblatt.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewNotenblatt.Document = Me.PrintNotenblatt
        Me.PrintPreviewNotenblatt.Enabled = True
        Me.PrintPreviewNotenblatt.Icon = CType(resources.GetObject("PrintPreviewNotenblatt.Icon"), System.Drawing.Icon)
        Me.PrintPreviewNotenblatt.Name = "PrintPreviewDialog1"
        Me.PrintPreviewNotenblatt.Visible = False
        '
        'PrintPreviewZitherblatt
        '
        Me.PrintPreviewZitherblatt.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewZitherblatt.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewZitherblatt.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewZitherblatt.Document = Me.PrintZitherblatt
        Me.PrintPreviewZitherblatt.Enabled = True
        Me.PrintPreviewZitherblatt.Icon = CType(resources.GetObject("PrintPreviewZitherblatt.Icon"), System.Drawing.Icon)
        Me.PrintPreviewZitherblatt.Name = "PrintPreviewZitherblatt"
        Me.PrintPreviewZitherblatt.Visible = False
        '
        'FontDialog1
        '
        Me.FontDialog1.Color = System.Drawing.SystemColors.ControlText
        '
        'lblReferenzSaite
        '
        Me.lblReferenzSaite.BackColor = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.lblReferenzSaite.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblReferenzSaite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReferenzSaite.ForeColor = System.Drawing.Color.Black
        Me.lblReferenzSaite.Location = New System.Drawing.Point(8, 40)
        Me.lblReferenzSaite.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblReferenzSaite.Name = "lblReferenzSaite"
        Me.lblReferenzSaite.Size = New System.Drawing.Size(40, 24)
        Me.lblReferenzSaite.TabIndex = 35
        Me.lblReferenzSaite.Text = "C"
        Me.lblReferenzSaite.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PrintPreviewStückListe
        '
        Me.PrintPreviewStückListe.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewStückListe.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewStückListe.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewStückListe.Document = Me.PrintStückListe
        Me.PrintPreviewStückListe.Enabled = True
        Me.PrintPreviewStückListe.Icon = CType(resources.GetObject("PrintPreviewStückListe.Icon"), System.Drawing.Icon)
        Me.PrintPreviewStückListe.Name = "PrintPreviewDialog1"
        Me.PrintPreviewStückListe.Visible = False
        '
        'gbxReferenzSaite
        '
        Me.gbxReferenzSaite.Controls.Add(Me.lblReferenzSaite)
        Me.gbxReferenzSaite.Controls.Add(Me.hscReferenzSaite)
        Me.gbxReferenzSaite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxReferenzSaite.Location = New System.Drawing.Point(16, 592)
        Me.gbxReferenzSaite.Margin = New System.Windows.Forms.Padding(2)
        Me.gbxReferenzSaite.Name = "gbxReferenzSaite"
        Me.gbxReferenzSaite.Padding = New System.Windows.Forms.Padding(2)
        Me.gbxReferenzSaite.Size = New System.Drawing.Size(145, 72)
        Me.gbxReferenzSaite.TabIndex = 37
        Me.gbxReferenzSaite.TabStop = False
        Me.gbxReferenzSaite.Text = "Referenz-Saite"
        '
        'lblZitherBlattTextFelder
        '
        Me.lblZitherBlattTextFelder.AutoSize = True
        Me.lblZitherBlattTextFelder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZitherBlattTextFelder.Location = New System.Drawing.Point(560, 592)
        Me.lblZitherBlattTextFelder.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblZitherBlattTextFelder.Name = "lblZitherBlattTextFelder"
        Me.lblZitherBlattTextFelder.Size = New System.Drawing.Size(149, 15)
        Me.lblZitherBlattTextFelder.TabIndex = 38
        Me.lblZitherBlattTextFelder.Text = "Zitherblatt Text-Felder"
        Me.lblZitherBlattTextFelder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tmrZeichenErklärung
        '
        Me.tmrZeichenErklärung.Enabled = True
        '
        'PrintPreviewRasterblatt
        '
        Me.PrintPreviewRasterblatt.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewRasterblatt.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewRasterblatt.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewRasterblatt.Document = Me.PrintRasterblatt
        Me.PrintPreviewRasterblatt.Enabled = True
        Me.PrintPreviewRasterblatt.Icon = CType(resources.GetObject("PrintPreviewRasterblatt.Icon"), System.Drawing.Icon)
        Me.PrintPreviewRasterblatt.Name = "PrintPreviewRasterblatt"
        Me.PrintPreviewRasterblatt.Visible = False
        '
        'PrintZitherblattDialog
        '
        Me.PrintZitherblattDialog.AllowPrintToFile = False
        Me.PrintZitherblattDialog.Document = Me.PrintZitherblatt
        Me.PrintZitherblattDialog.ShowHelp = True
        Me.PrintZitherblattDialog.UseEXDialog = True
        '
        'MnuNotenblattBearbeitenNotenBereichAbbrechen
        '
        Me.MnuNotenblattBearbeitenNotenBereichAbbrechen.Name = "MnuNotenblattBearbeitenNotenBereichAbbrechen"
        Me.MnuNotenblattBearbeitenNotenBereichAbbrechen.Size = New System.Drawing.Size(180, 22)
        Me.MnuNotenblattBearbeitenNotenBereichAbbrechen.Text = "Abbrechen"
        '
        'frmZither
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1030, 688)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.lblZitherBlattTextFelder)
        Me.Controls.Add(Me.gbxReferenzSaite)
        Me.Controls.Add(Me.lblinfo)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.gbxZitherblatt)
        Me.Controls.Add(Me.cmdSchrift)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.gbxQuelle)
        Me.Controls.Add(Me.panNotenblatt)
        Me.Controls.Add(Me.MainMenu1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(10, 36)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.Name = "frmZither"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zither-Noten V3.15"
        Me.gbxQuelle.ResumeLayout(False)
        Me.gbxAkkorde.ResumeLayout(False)
        Me.gbxAkkorde.PerformLayout()
        Me.gbxRand.ResumeLayout(False)
        Me.gbxZitherblatt.ResumeLayout(False)
        Me.gbxZitherblatt.PerformLayout()
        Me.gbxKorrekturen.ResumeLayout(False)
        Me.gbxKorrekturen.PerformLayout()
        Me.gbxInstrument.ResumeLayout(False)
        Me.gbxNotenAbstand.ResumeLayout(False)
        Me.gbxNotenHöhe.ResumeLayout(False)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.panNotenblatt.ResumeLayout(False)
        Me.panNotenblatt.PerformLayout()
        CType(Me.picBild, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxPlayer.ResumeLayout(False)
        Me.gbxPlayer.PerformLayout()
        CType(Me.Player, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxReferenzSaite.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
