''' <summary>
''' Holds the program-wide state that every form and module reads and writes directly, with no
''' accessors between them. The core is the note table NotenBild, one row per entry with columns 1
''' to 13, read through Sort, which maps a position in reading order to a raw entry; pNotenBildMax
''' counts the used entries and pNotenBild points one past them. Many tables, such as
''' NotenBildHörenFarbe or AkkGeniNotenBildArray, are indexed by the raw entry and must stay aligned
''' with it: NotenbildGelöschtesEntfernen drops entries whose column 1 is 0, moves those tables
''' along and resets Sort to identity. Array sizes are given as upper bounds, so a table declared
''' with SpeicherVoll has 1001 rows, 0 to 1000, while the loops over the note table start at index
''' 1.
''' </summary>
Module Global_Renamed
    ' Gemeinsame Variablen des Programms, die alle Formulare und Module teilen.

    ' --- Speichergrösse ---
    Public Const SpeicherVoll As Integer = 1000                 ' max. Einträge in NotenBild (Scanner begrenzt auf 850)

    ' --- Dateien und Pfade ---
    Public DateiName As String
    Public DateiNameOhneExt As String
    ''' <summary>
    ''' NotenBereichAusschneiden sets this to True after a cut, together with
    ''' NotenBlattErstellenNötig and NotenBlattBearbeitenAktiv.
    ''' </summary>
    Public DatenGeändert As Boolean
    Public EinstellungVonDateiName As String
    Public EinstellungVonPersonName As String

    ' --- Stückdaten ---
    Public Komponist As String
    ''' <summary>
    ''' Masking with -256, which is hex FFFFFF00, clears the low eight bits and keeps all higher
    ''' ones; for example &amp;H1234 And -256 gives &amp;H1200.
    ''' </summary>
    Public DiverseFunktionen As Integer                         ' Bit-Feld (And -256)
    Public KompMinimumTakte As Short                            ' 2..4
    Public AnzahlNotenStimme1 As Short
    Public AnzahlNotenStimme2 As Short
    ''' <summary>
    ''' Indexed by raw NotenBild entry like NotenBild itself, so when deleted entries are dropped
    ''' NotenbildGelöschtesEntfernen moves each row along with all of its columns 0..10.
    ''' </summary>
    Public AkkGeniNotenBildArray(SpeicherVoll, 10) As Integer   ' Akkord-Generator je NotenBild-Zeile
    Public AkkGeniDekoderTabNr As Short                         ' 1 normal, 2 ohne Moll, 3 nur Moll
    Public AkkordBuchstabenAnzeigeArray(12) As String
    Public AkkordQuelleKorrigiert As Boolean

    ' --- Ansicht und Status ---
    Public AnsichtErsteStimme As Boolean = True
    Public AnsichtZweiteStimme As Boolean = True
    Public AnsichtNotenGerecht As Boolean
    Public AkkordGeneratorAnzeige As Short                      ' 0..3
    Public AufstartFertig As Boolean
    Public InfoAnzeige As Boolean
    Public Abbruch As Boolean
    Public FehlerZusammenschieben As Boolean
    Public MausStatus As String = "Ruhe"                        ' "Ruhe", "Gefunden", "QuelleErfasst", "BildErfasst", "Mehrfach"
    Public LeerTaktAktiv As Boolean
    Public LeerTaktlänge As Integer

    ' --- Bereich markieren / ausschneiden ---
    Public BereichsAnfangPointer As Integer
    ''' <summary>
    ''' Both pointers are positions in reading order, indices into Sort rather than raw entries;
    ''' NotenBereichAusschneiden cuts the entries Sort(BereichsAnfangPointer) through
    ''' Sort(BereichsEndePointer), both ends included.
    ''' </summary>
    Public BereichsEndePointer As Integer
    Public BereichLängeX As Integer

    ' --- Farben (gesetzt in KonstantenAllgemein) ---
    Public FarbeErsteStimme As Color
    ''' <summary>
    ''' BereichFarbeAblegen and HörenFarbeAblegen give this colour to entries whose voice in
    ''' NotenBild column 9 is 2, and FarbeErsteStimme to those with voice 0 or 1.
    ''' </summary>
    Public FarbeZweiteStimme As Color
    Public FehlerFarbe As Color
    Public FarbeSuchOeffnen As Color

    ' --- Zitherblatt: Aufbau ---
    Public Const MaxNotenBeideStimmen As Short = 400            ' Grenze für "Stimme1 + Stimme2"
    ''' <summary>
    ''' Twice MaxNotenBeideStimmen; both limits stay below SpeicherVoll (1000), the last usable
    ''' NotenBild row.
    ''' </summary>
    Public Const MaxNotenZweiStimmig As Short = 800             ' Grenze für "Stimme2 -- Stimme1"
    Public Const AbstandStimme1Stimme2 As Single = 15           ' mm zwischen Stimme 1 und Stimme 2
    ''' <summary>
    ''' An upper bound of 2 * 1000 + 4 = 2004 gives 2005 rows, twice SpeicherVoll plus four plus row
    ''' 0, each with columns 0..10.
    ''' </summary>
    Public BlattDaten(2 * SpeicherVoll + 4, 10) As Single       ' Zeilen je Zeichen-Element, Spalte 6 = y (mm)
    Public BeideStimmenyMitte As Single                         ' mm
    Public Const GrafikHScrollNull As Integer = 1               ' HScrollBar1-Wert ohne Verschiebung
    Public Const GrafikScrollInkrement As Integer = 50          ' Pixel je Scroll-Schritt

    ' --- Zitherblatt: Akkorde und Linien ---
    Public AkkordWahl As Short                                  ' 0..4
    Public AkkordBeiPausen As Short                             ' 0, 1, 2
    Public AkkordMollX As Short                                 ' 0/1
    Public AkkordGrösser As Short
    Public AkkordGrösserDatei As Short
    Public AkkordGrösserKorr As Short
    Public AkkordeUmschaltText As String
    Public AbwechselndeNotenFarbenAktiv As Short                ' Bit 1, Bit 2
    Public KorrekturLinieAufAktiv As Short                      ' 0/1
    Public KorrekturSchrägerBlickAktiv As Short                 ' 0/1
    Public KorrekturSchrägerBlickProzent As Single
    Public FussZeilePfad As Short                               ' 0 ohne, 1 mit Pfad
    Public DruckMitDatum As Short                               ' 1 = Fusszeile mit Datum
    Public FeldStandartText(2, 3) As String                     ' (Stimme, Feld)
    Public LetzteSchriftWahl As Font = SystemFonts.DefaultFont  ' darf vor FontDialog nicht Nothing sein

    ' --- Formulare offen / Modi ---
    Public DekoderAktiv As Boolean
    Public DruckBereichOffen As Boolean
    Public HilfeBeschreibungOffen As Boolean
    Public KontrollFormularOffen As Boolean

    ' --- Bild auf dem Zitherblatt ---
    Public Const BildPosGelöscht As Single = -2000              ' Bildposition gelöscht
    ''' <summary>
    ''' Differs from BildPosGelöscht (-2000), so a picture never placed and a deleted one can be
    ''' told apart; the four BildXpos/BildYpos fields start at this value, in mm.
    ''' </summary>
    Public Const BildPosAusserhalb As Single = -1000            ' Bildposition ausserhalb des Blattes
    Public BildFeld As System.Drawing.Bitmap
    Public BildPfadUndDateiname As String
    Public BildAuflösung As Single                              ' dpi, 0 = unbekannt
    Public BildVorhanden As Boolean
    Public BildBearbeitenAktiv As Boolean
    Public BildMausStatus As String                             ' "Ruhe", "BildSuchen"
    Public BildXpos1 As Single = BildPosAusserhalb              ' mm
    Public BildYpos1 As Single = BildPosAusserhalb
    Public BildXpos2 As Single = BildPosAusserhalb
    Public BildYpos2 As Single = BildPosAusserhalb

    ' --- Drucken ---
    Public Blatt As Integer                                     ' Seitenzähler
    Public DruckenFarbig As Boolean
    Public DruckenPDF As Boolean
    Public DruckenQuer As Boolean
    Public DruckenQuerZitherblatt As Boolean
    Public DruckVorschauEin As Short                            ' 0/1

    ' --- Instrumente (1..9 Plätze, 10 = Instrument in Programmierung) ---
    Public InstrumentNummer As Short
    Public InstrumentNummerSave As Short
    Public InstrumentNummerDefault As Short
    Public GeleseneInstrumentNummer As Short
    ' Eingebaut sind Platz 1 und 2 (nicht löschbar); Töne wie NotenBild Spalte 8 (36 = c')
    Public InstrumentNummerVorhanden() As Short = {0, 1, 1, 0, 0, 0, 0, 0, 0, 0, 0}   ' 1 = vorhanden
    ''' <summary>
    ''' Each instrument table has 11 entries, upper bound 10, so index 0 stays unused and the places
    ''' 1..10 named in the heading line up across all of them, InstrumentTöne included.
    ''' </summary>
    Public InstrumentNameZeile1() As String = {"", "Akkordzither", "Tischharfe", "", "", "", "", "", "", "", ""}
    Public InstrumentNameZeile2() As String = {"", "6 Akkorde", "37 Saiten", "", "", "", "", "", "", "", ""}
    ''' <summary>
    ''' 30 and 37 equal the number of tones after the leading 0 in rows 1 (31..60) and 2 (24..60) of
    ''' InstrumentTöne, so a string number up to this value finds a tone in that row.
    ''' </summary>
    Public Bereich1EndeSaite() As Short = {0, 30, 37, 0, 0, 0, 0, 0, 0, 0, 0}           ' letzte Melodie-Saite
    ''' <summary>
    ''' Declared by bound instead of an initializer, so all 11 entries start at 0, which by its
    ''' comment means no instrument has a second range yet.
    ''' </summary>
    Public Bereich2EndeSaite(10) As Short                                                ' letzte Saite des 2. Bereichs (0 = keiner)
    ''' <summary>
    ''' Only place 1 has chords (6); place 2 and the empty places have 0.
    ''' </summary>
    Public AnzahlAkkorde() As Single = {0, 6, 0, 0, 0, 0, 0, 0, 0, 0, 0}
    ''' <summary>
    ''' Spacing in mm; for example the 30 melody strings of place 1 at 6 mm span 29 * 6 = 174 mm
    ''' from first to last string.
    ''' </summary>
    Public InstrumentSaitenAbstand() As Single = {0, 6, 7, 0, 0, 0, 0, 0, 0, 0, 0}      ' mm von Saite zu Saite
    ' Ton je Melodie-Saite (Index 1..) je Instrument; ZitherTöne ist die Tabelle des gewählten
    Public InstrumentTöne()() As Short = {Nothing, _
        New Short() {0, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, 41, 42, 43, 44, 45, 46, 47, 48, 49, 50, 51, 52, 53, 54, 55, 56, 57, 58, 59, 60}, _
        New Short() {0, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, 41, 42, 43, 44, 45, 46, 47, 48, 49, 50, 51, 52, 53, 54, 55, 56, 57, 58, 59, 60}, _
        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing}
    Public InstrumentDateiNameOhneExt As String
    Public InstrumentDateiPrüfFehler As Boolean
    Public InstrumentEingabeAktiv As Boolean
    Public InstrumentEinstellungAktiv As Boolean
    Public InstrumentLöschenAktiv As Boolean

    ' --- Hören: Midi-Datei ---
    Public MidiDateiName As String
    Public MidiFaktor As Short
    Public MidiTempo As Short                                   ' 2..18, grösser = langsamer
    ''' <summary>
    ''' Lies inside the 2..18 range of MidiTempo; as larger values play slower, 2 is the fastest and
    ''' 18 the slowest setting.
    ''' </summary>
    Public Const MidiTempoNormal As Short = 6
    Public MidiStimme As Short                                  ' 1, 2, 3 = beide
    Public MidiLautstärke(4) As Short                           ' Index 0 = stumm
    Public MKD(49) As Short                                     ' Midi-Kopf-Daten
    Public MED(4) As Short                                      ' Midi-Ende-Daten
    Public Charz As Integer                                     ' Byte-Zähler der Spur
    Public InstrumentMelodie As Short
    Public InstrumentBegleitung As Short
    Public MelodieHörbar As Boolean
    Public AuftaktLänge As Integer                              ' -1 = kein Auftakt

    ' --- Hören: Begleitung (Zeitschlitz = Zeittakt \ 8 + 1) ---
    Public BegleitStatus As String                              ' "n", "es", "1+3", ""
    Public BegleitStimme As Short
    ''' <summary>
    ''' One row per time slot by the heading's formula with integer division: zeittakt 100 gives 100
    ''' \ 8 + 1 = 13, and the upper bound 4100 is reached from zeittakt 32792 on.
    ''' </summary>
    Public Begleitung(4100, 10) As Integer
    ''' <summary>
    ''' BegleitungTonart, BegleitungSchluss, BegleitungSchlussSprung, BegleitungTaktStrich and
    ''' BegleitungLautstärke share this time-slot index and the upper bound 4100 of Begleitung.
    ''' </summary>
    Public BegleitungTonart(4100) As Short
    Public BegleitungTonartOffset As Short
    Public BegleitungSchluss(4100) As Short
    Public BegleitungSchlussSprung(4100, 2) As Short
    Public BegleitungTaktStrich(4100) As Short
    Public BegleitungLautstärke(4100) As Integer
    Public AkkTab(16, 2) As Short                               ' Akkord-Code, Grundton
    Public AkkTemp(6) As Short
    Public AkkTöne(4) As Short                                  ' 1 = Bass, 2..4 Akkord

    ' --- Hören: Abspielen und Cursor ---
    Public AbspielenAbbruch As Boolean
    Public AbspielenLäuft As Boolean
    Public AktuellerZeitTakt As Integer
    Public CursorPosArray(32767, 5) As Integer                  ' 1 Zeile, 2 x, 3 xDiff, 4 zt, 5 ztDiff
    Public CursorInterpolation As Single
    Public CursorWegProInterval As Single
    Public CursorSchrittZähler As Short

    ' --- Scanner: Bild ---
    Public Bild() As Byte
    Public BildKorrArray() As Byte
    Public BildOhneLinienArray() As Byte
    Public BildNeu As System.Drawing.Image
    ''' <summary>
    ''' For a 1000-byte image this is 999, the upper bound of Bild, so a loop from 0 to BildGrösse
    ''' visits every byte exactly once.
    ''' </summary>
    Public BildGrösse As Integer                                ' Anzahl Bytes - 1
    Public BildHöhe As Integer
    Public BildBreite As Integer
    Public BildGrauWert(,) As Integer                           ' (x, y), Grösse wie das Bild
    Public BildBereit As Boolean
    Public BildTypNeu As Boolean
    Public BildBedienungAktiv As Boolean
    Public BildOffsetX As Integer
    Public BildOffsetY As Integer
    Public HorizontalFaktor As Integer
    Public Lupe As Integer = 1                                  ' 1, 2, 4, 6
    Public BildXAnfang As Integer
    Public BildXEnde As Integer
    Public BildxAbstNoten As Integer

    ' --- Scanner: Grauwerte, Maus, Muster, Linien ---
    Public GrauWertWeiss As Integer
    Public GrauWertSchwarz As Integer
    Public GrauToleranz As Integer
    Public GrauToleranzMusterAusgabe As Integer
    Public GrauWertZahl As Integer
    Public MausAktion As Integer                                ' 0 keine, 1 Stoppunkt, 14 Testgrafik
    Public MausPositionX As Single
    Public MausPositionY As Single
    Public MusterGefundenMax As Integer
    Public MusterLinieY1 As Integer
    Public MusterLinieY2 As Integer
    Public LinienMarkierenAktiv As Boolean
    Public LinienPixelPosMax As Integer
    Public LinienSuchZeit As Double

    ' --- Scanner: Ausgabe ---
    Public AkkordBereichVorgabe As Integer                      ' 0 keine Wahl, 1 oben, 2 unten, 3 keine, 4 Bass
    Public AkkordSchräge As Single
    Public AkkordKursivSchräge As Single
    Public AkkordeMax As Integer
    Public FalscheHalsProzent As Integer
    Public BildStimme As Integer                                ' 1, 2, 12
    Public BildDateiName1 As String
    Public BildStückName As String
    Public BildKomponist As String

    ' --- Scanner: Noten-Tabelle ---
    Public BildNotenBild(2100, 13) As Integer
    ''' <summary>
    ''' 2105 is BildNotenBild's upper bound 2100 plus 5, so reading up to BildNotenBildMax + 5 stays
    ''' inside the array as long as BildNotenBildMax is at most 2100.
    ''' </summary>
    Public BildSort(2105) As Integer                            ' wird bis BildNotenBildMax + 5 gelesen
    Public BildNotenBildSortX(2100) As Integer                  ' Zeile * 1000 + X
    Public BildNotenBildMax As Integer
    Public BildNotenBildSti1Max As Integer
    Public BildNotenBildSti2Max As Integer
    Public BildAnzahlStimme1 As Integer
    Public BildAnzahlStimme2 As Integer
    Public BildAnzahlStimme3Plus As Integer
    ''' <summary>
    ''' Upper bound 40, so 41 slots counting index 0; BildTonart uses the same bound.
    ''' </summary>
    Public BildTaktart(40) As Integer                           ' je Notenzeile
    Public BildTonart(40) As Integer
    ''' <summary>
    ''' Same upper bound as NotenPosMax (21), one value per note position; BildNotenMidi matches it.
    ''' </summary>
    Public BildNotenPosY(21) As Single
    Public BildNotenMidi(21) As Integer



    '----- Konstanten -----
    Public Const ZeilenMax As Short = 9             'Anzahl Notenzeilen im Notenblatt
    ''' <summary>
    ''' NotenQuelleWert, NotenQuelleRichtung, BildNotenPosY, BildNotenMidi and ScannerNotenPosY use
    ''' 21 as upper bound too, Vorzeichen uses 22, while NotenPosY and NotenMidi extend to
    ''' NotenPosMax + 7 = 28.
    ''' </summary>
    Public Const NotenPosMax As Short = 21          'höchste Notenposition (Index 10 = mittlere Linie)

    '----- Dateien und Pfade -----
    Public Pfad As String                           'Datenordner mit "\" am Ende (aus den Einstellungen)
    Public PfadUndDateiName As String = ""
    Public PfadUndDateiNameSave As String = ""
    Public PfadUndAnfügeDateiName As String = ""
    Public PfadUndInstrumentDateiName As String = ""
    Public PfadSuchen As String = ""
    Public OrdnerSuchen As String = "ZitherSuchen"  'Ordnername der Suchergebnisse, darf nicht leer sein
    Public SearchInfoText As String
    ''' <summary>
    ''' Starts empty; NotenBereichAusschneiden sets it to "BearbeitenNB" after cutting a range out
    ''' of the note table.
    ''' </summary>
    Public StatusSpeichernUnter As String = ""
    Public ZitherEinstellungen As String
    Public ZitherEinstellungenAlt As String = "ZitherEinstellungenAlt.txt"  'Dateiname im Ordner Pfad (beim Schliessen geschrieben)
    Public NotenTextDateiName As String = "ZitherNotenTexte.txt"           'Dateiname der Notentexte in Pfad

    '----- Stückdaten -----
    Public StückName As String = ""
    Public StückTitel As String = ""
    Public StimmeBezeichnung1 As String = "1.Stimme"
    Public StimmeBezeichnung2 As String = "2.Stimme"
    Public StimmeBezeichnung1Default As String = "1.Stimme"
    Public StimmeBezeichnung2Default As String = "2.Stimme"
    Public SuchBitIstwert As Integer
    Public SuchStatus As String = ""

    '----- Notentabelle NotenBild und Zeiger -----
    Public NotenBild(SpeicherVoll, 13) As Integer   '(Eintrag, Spalte 1..13)
    ''' <summary>
    ''' Sort(i) is the raw NotenBild entry at reading position i; NotenbildGelöschtesEntfernen
    ''' copies the kept entries in this order and then sets Sort(i) = i for 1 to the old
    ''' pNotenBildMax + 1, which needs the one slot more than NotenBild.
    ''' </summary>
    Public Sort(SpeicherVoll + 1) As Integer        'Leseordnung; Sort(pNotenBildMax + 1) wird gelesen
    ''' <summary>
    ''' NotenbildGelöschtesEntfernen leaves this one past pNotenBildMax, the first row after the
    ''' used ones.
    ''' </summary>
    Public pNotenBild As Integer = 1                'nächster freier Eintrag
    ''' <summary>
    ''' Set to the number of kept entries after compaction; with 5 entries of which 2 have column 1
    ''' = 0, it becomes 3 and pNotenBild 4.
    ''' </summary>
    Public pNotenBildMax As Integer = 0             'Anzahl belegter Einträge

    '----- Sicherung (NotenBlattRetten / NotenBlattErstellen) -----
    Public NotenBildSave(SpeicherVoll, 13) As Integer
    ''' <summary>
    ''' With NotenBildSave, pNotenBildMaxSave, TonartSave and TaktartSave this holds the saved state
    ''' of the note table, its reading order and the per-line keys and metres.
    ''' </summary>
    Public SortSave(SpeicherVoll) As Integer
    Public pNotenBildMaxSave As Integer
    Public TonartSave(ZeilenMax + 1) As Short
    Public TaktartSave(ZeilenMax + 1) As Short

    '----- Parallel-Tabellen zu NotenBild (Index = Eintrag) -----
    Public NotenBildFehler(SpeicherVoll) As String
    ''' <summary>
    ''' NotenBildFehler through NotenBildMasstab, NotenBildBereich excepted, have one row per raw
    ''' NotenBild entry and are reordered with it by NotenbildGelöschtesEntfernen; rows past the new
    ''' count are set to Nothing, which is 0 for numbers, a null reference for strings and
    ''' Color.Empty for colours.
    ''' </summary>
    Public NotenBildFehlerZeile(SpeicherVoll) As Integer
    Public NotenBildZeichenStimme(SpeicherVoll) As Integer
    Public NotenBildStimmeMark(SpeicherVoll) As Integer
    Public NotenBildOktaveTaktMark(SpeicherVoll) As Integer
    ''' <summary>
    ''' Written by BereichFarbeAblegen, which gives entries inside its range NotenBereichsFarbe, and
    ''' by HörenFarbeAblegen, which gives the entries of the played row the back colour of
    ''' frmZither.lblCursor.
    ''' </summary>
    Public NotenBildHörenFarbe(SpeicherVoll) As Color
    Public NotenBildTaktNummer(SpeicherVoll, 5) As Integer
    ''' <summary>
    ''' One slot more than NotenBild; the compaction rewrites and clears only rows 1 to the old
    ''' pNotenBildMax, so the last slot is not moved there.
    ''' </summary>
    Public NotenBildTaktOffen(SpeicherVoll + 1) As Short
    Public NotenBildTaktOffenPos(SpeicherVoll, 2) As Integer
    ''' <summary>
    ''' NotenBereichAusschneiden clears the whole buffer before each cut, so only the rows of the
    ''' latest cut hold values, and the compaction that follows the cut leaves this buffer as it is.
    ''' </summary>
    Public NotenBildBereich(SpeicherVoll, 13) As Integer   'Zwischenablage Noten-Bereich
    Public NotenBildMasstab(SpeicherVoll, 2) As Integer
    Public NotenBildTriolen(SpeicherVoll, 3) As Short
    Public NotenBildBindebogen(SpeicherVoll) As String
    Public NotenBildFermate(SpeicherVoll) As Short
    Public NotenBildSchluss(SpeicherVoll) As Short
    Public NotenBildSchlussSprung(SpeicherVoll) As Integer
    Public NotenBildBegleitungStop(SpeicherVoll) As Short
    Public ZeitTaktArray(SpeicherVoll) As Integer

    '----- Notenblatt: Geometrie (logische Einheiten) -----
    Public ObersteZeile As Short = 1                'oberste sichtbare Zeile
    Public ZeilenZahl As Short
    ''' <summary>
    ''' ZeilenMax + 3 = 12 as upper bound, two slots beyond the ZeilenMax + 1 = 10 used by
    ''' ZeileYDrucker, Tonart and Taktart.
    ''' </summary>
    Public ZeileY(ZeilenMax + 3) As Integer         'y der mittleren Notenlinie je Zeile
    Public ZeileYDrucker(ZeilenMax + 1) As Single
    Public ZeileMitteY As Integer
    Public NotenLinienAbstand As Integer
    Public NotenLinienLänge As Integer
    Public NotenBlattLinkerRand As Integer
    Public NotenAnfangX As Integer
    Public NotenEndeX As Integer
    Public NoteRadiusX As Integer
    Public xRaster As Integer = 10                  'Raster für Noten in x
    Public xPosPapierkorb As Integer
    Public yPosPapierkorb As Integer
    Public VGFaktor As Single = 1                   'Vergrösserungsfaktor Bildschirm
    Public ZeichenFaktorBildschirm As Single = 1
    Public PixelProMillimeter As Single
    Public xNote As Integer
    Public yNote As Integer
    Public xZeichen As Integer
    Public yZeichen As Integer
    Public NotenFarbe As Color
    Public ZeichenFarbe As Color

    '----- Tonhöhen-Tabellen -----
    Public NotenPosY(NotenPosMax + 7) As Integer    'Position -> y-Versatz
    Public NotenMidi(NotenPosMax + 7) As Integer    'Position -> Tonnummer
    Public NotenName(127, 5) As String              '(Ton, 1 Kreuz / 2 b / 4 deutsch / 5 andere Sprachen)
    Public Vorzeichen(22) As Short                  'Vorzeichen je Position 1..21

    '----- Notenquelle, Zeichenquelle, Maus -----
    Public NotenQuelleWert(21) As Short
    Public NotenQuelleRichtung(21) As Short
    Public QuellFarbeAuf As Color
    Public QuellFarbeAb As Color
    ''' <summary>
    ''' Upper bound 50 like ZeichenErklärungText, so each character source slot has one value and
    ''' one explanation text at the same index.
    ''' </summary>
    Public ZeichenQuelleWert(50) As Short
    Public ZeichenQuelleY1 As Integer
    Public ZeichenErklärungText(50) As String
    Public ZeichenErklärungAktiv As Boolean
    Public ZeichenErklärungPositionX As Integer
    Public ZeichenErklärungZeit As Integer
    Public ZeichenPosition As Integer
    Public pNoteGefunden As Integer
    Public pZeichenGefunden As Integer
    Public pBildGefunden As Integer
    Public NoteBewegt As Boolean
    Public ZeichenBewegt As Boolean
    Public Stimme As Short

    '----- Ansicht und Status -----
    Public NotenBlattAktiv As Boolean
    Public ZitherBlattAktiv As Boolean
    Public RasterBlattAktiv As Boolean
    Public StatusStückBearbeiten As Boolean
    Public NotenBlattBearbeitenAktiv As Boolean
    Public NotenBlattErstellenNötig As Boolean
    Public ProgrammierNotenBlattAktiv As Boolean
    ''' <summary>
    ''' NotenBereichAusschneiden leaves this at 4, with the menu items for cutting and marking
    ''' disabled and the one for pasting enabled.
    ''' </summary>
    Public NotenBereichAktiv As Integer             '0 aus, 1..5 Schritte Noten-Bereich
    ''' <summary>
    ''' BereichFarbeAblegen gives this colour to reading positions inside its pA..pE range and the
    ''' voice colours to all others.
    ''' </summary>
    Public NotenBereichsFarbe As Color
    Public TaktNummernAlt As Boolean
    Public TestZähler As Integer

    '----- Tonart, Taktart, Transponieren, Bearbeiten -----
    Public Tonart(ZeilenMax + 1) As Short           'Vorzeichen je Zeile -4..4
    Public TonartNeu(ZeilenMax + 1) As Short
    Public TonartAlt(ZeilenMax + 1) As Short
    Public TonartText As String
    ''' <summary>
    ''' The initializer holds 11 values, indices 0..10, the same ZeilenMax + 1 bound that Tonart,
    ''' TonartNeu and TonartAlt are declared with.
    ''' </summary>
    Public Taktart() As Short = {44, 44, 44, 44, 44, 44, 44, 44, 44, 44, 44}   '(0 To ZeilenMax + 1), Vorgabe 4/4
    Public TaktartOffen As Boolean
    Public TaktartText As String
    Public TransponierenAktiv As Boolean
    Public TransponierenErlaubt As Boolean
    Public TransponierenHöher As Boolean
    Public TransponierenMisslungen As Boolean
    Public TransponierenKontrolleAktiv As Boolean
    Public TransponierenKontrolleMisslungen As Boolean
    Public TransponierenStimme As Short             '0 beide, 1, 2
    Public TransponierenStimmeTiefHochAktiv As Boolean
    Public TeilNrNachOben As Short
    Public TeilStart As Short
    Public ZusammenFaktor As Single

    '----- Anzeige-Optionen -----
    Public NotenBlattKontrolleAktiv As Boolean      ' Einstellungen -> Notenblatt-Kontrolle (Ein/Aus)
    Public NotenNameAnzeigen As Boolean
    Public TaktNummerAnzeige As Short               '0..3
    Public TaktNummerFarbe As Color

    '----- Vergleichen -----
    Public VergleichenAktiv As Boolean
    ''' <summary>
    ''' The first index picks one of the compared note tables; the second and third follow
    ''' NotenBild's (entry, column) layout with columns 0..13, and VergleichNotenFehler holds one
    ''' value per entry of each.
    ''' </summary>
    Public VergleichNoten(2, SpeicherVoll, 13) As Integer
    Public VergleichNotenFehler(2, SpeicherVoll) As Integer
    Public VergleichNotenMax1 As Integer
    Public VergleichNotenMax2 As Integer
    Public VergleichFehlerFarbe As Color

    '----- Stückliste drucken -----
    Public StückListeArt As Short
    Public StückListeMonate As Integer              '1000 = alle
    Public StückZähler As Integer
    Public pStückListe As Integer

    '----- Einstellungen und Sprache -----
    Public Sprache As String                        '"D", "F", "E"
    Public ProgrammNameDeutsch As String
    Public NeuInstallation As Boolean
    Public UebersetzungsTest As Boolean
    Public PersoEinstellungenAktiv As Boolean
    Public PfeileEin As Short
    Public ZitherLinienBreite As Single
    Public ZitherSchlussLinienArt As Short
    Public ZitherMarkierungAktiv As Short
    Public ZitherWiederholLinieAktiv As Short
    Public ZitherTeilLinieAktiv As Short

    '----- Notentexte -----
    Public NotenText_Text As String
    Public NotenTextAktiv As Boolean
    Public NotenTextNummer As Integer
    Public NotenTextSchriftName As String = "Microsoft Sans Serif"
    Public NotenTextSchriftGrösse As Single = 9.75
    Public NotenTextSchriftFett As Short
    Public NotenTextSchriftSchräg As Short

    '----- Zitherblatt -----
    Public ZitherBeideStimmen As String = "nein"    '"nein", "ja", "zwei", "tiefhoch1", "tiefhoch2"
    Public ZitherBeideStimmenDatei As String = "nein"
    Public ZitherStimme As Short
    Public ZitherBlattDurchgang As Short
    Public ZitherBlattDurchgang56Aktiv As Boolean
    Public TiefHoch1Aktiv As Boolean
    Public TiefHoch2Aktiv As Boolean
    Public TiefHochBildSichtbar As Boolean
    Public TiefHochDurchgang As Short
    Public ZeichnenQuer As Boolean
    Public ZeichnenQuerDatei As Boolean
    Public ZBLinkerRand As Short
    Public ZBUntererRand As Short
    Public ZBNotenAbstand1 As Single
    Public ZBNotenAbstand2 As Single
    Public ZBNotenHöhe1 As Single
    Public ZBNotenHöhe2 As Single
    Public ZitherBlattLinkerRand As Short           'Vorgaben aus den Einstellungen
    Public ZitherBlattUntererRand As Short
    Public ZitherBlattNotenabstand As Single
    Public ZitherBlattNotenHöhe As Single
    Public ReferenzSaite As Integer
    Public ReferenzSaiteBerechnet As Integer
    Public ReferenzSaiteWahl As Integer             '0 = automatisch
    Public ReferenzSaiteWahlTiefHochEinzel As Integer
    Public ReferenzSaiteWahlTiefHochDoppel As Integer
    Public SchlagWahl As Short
    Public pBlattDatenMin As Integer
    Public pBlattDatenMax As Integer
    Public pBlattDatenMitte As Integer
    Public pBlattDatenEnde As Integer
    Public xOffset As Integer
    Public yOffset As Integer
    Public yOffsetQuer As Integer
    Public TrennLinieBearbeitenAktiv As Boolean
    Public TrennLinieX As Single
    Public TrennlinieMausStatus As String = ""
    Public TrennlinienFarbe As Color
    Public ZweiBlätter As Boolean

    '----- Textfelder auf dem Zitherblatt (Stimme 1..2, Feld 1..3) -----
    Public TextBearbeitenAktiv As Boolean
    Public TextMausStatus As String = ""
    Public TextStimme As Short
    Public TextFeldNummer As Short
    Public TextFeldMinimum As Single
    Public TextMitRahmen As Short
    Public TextMitRahmenDefault As Short
    Public TextFeldBelegt(2, 3) As Short
    Public TextFeldText(2, 3) As String
    Public TextFeldXPos(2, 3) As Single
    Public TextFeldYPos(2, 3) As Single
    Public TextFeldBreite(2, 3) As Single
    Public TextFeldHöhe(2, 3) As Single
    Public SchriftName(2, 3) As String
    Public SchriftGrösse(2, 3) As Single
    Public SchriftFett(2, 3) As Short
    Public SchriftSchräg(2, 3) As Short

    '----- Instrument und Rasterblatt -----
    Public ZitherTöne(54) As Short                  'Ton je Saite
    Public SaitenAnzahl As Short                    'Melodie-Saiten des gewählten Instruments
    Public SaitenAbstand As Single                  'mm
    Public ZBBlattBreite As Single                  'Zitherblatt (mm), quer vertauscht
    Public ZBBlattHöhe As Single
    Public ZitherAbschneidDreieck As Short = 6      'Abschneid-Dreieck für 5 oder 6 Akkorde
    Public AbschneidX(3) As Single                  'Abschneid-Linie, 1..3, mm ab linker oberer Blattecke
    Public AbschneidY(3) As Single
    Public SaitenBezeichnungEin As Short = 1
    Public KursivFettMarkieren As Short
    Public TeilBezeichnungArt As Short              '0 = 1234, 1 = ABCD
    Public TeilBezeichnungMarkiert As Short         '1 = Teil-Nummer umrahmt
    Public ZweiBereiche As Boolean
    Public ZitherMasseOffen As Boolean
    ''' <summary>
    ''' Same upper bound 54 as ZitherTöne, so entries 1..54 can line up with the strings, while
    ''' entry 0 holds the title.
    ''' </summary>
    Public RasterArrayXa(54) As Single              'mm; Eintrag 0 = Titel
    Public RasterArrayXe(54) As Single
    Public RasterArrayY(54) As Single
    Public RasterArrayText(54) As String

    '----- Hören: MIDI und Player -----
    Public Noten(32767, 9) As Integer
    ''' <summary>
    ''' Same 32768 rows, 0..32767, as Noten, so one value per Noten row; NotenMark matches too.
    ''' </summary>
    Public NotenAus(32767) As Integer
    Public NotenMark(32767) As Short
    Public pNotenMax As Integer
    ''' <summary>
    ''' A Short reaches 32767 at most, the upper bound of CursorPosArray, so this pointer can
    ''' address every row of that array but none beyond it.
    ''' </summary>
    Public pCursorPosMax As Short
    ''' <summary>
    ''' Begleitung and its companion tables end at 4100, well within the range of a Short.
    ''' </summary>
    Public pBegleitungMax As Short
    Public Tempo As Short
    Public ZitherInstrumentCode As Short
    Public StatusMidiHören As Boolean
    Public StartVerzögerung As Short                '0, 2, 4, 6 Sekunden
    Public StartVerzögerungAktiv As Boolean
    Public StartZeit As Single
    Public Vorschläge As Short
    Public Wiederholungen As Short
    Public StückLänge As Integer
    Public PlayerStartAktiv As Boolean
    Public PlayerStatusNeu As Short
    Public PlayerStatusAlt As Short
    Public PlayerStückDauer As Double
    Public PlayerLaufendePosition As Double
    Public SekundenProZeittakt As Double
    Public ZeitTaktNeu As Integer
    Public ZeitTaktAlt As Integer
    Public ZeileNeu As Short
    Public ZeileAlt As Short
    Public pAkkGeniStückMax As Integer

    '----- MusicXML -----
    Public XML_Pfad As String
    Public XML_PfadUndDateiname As String = ""
    Public XML_DateiNameOhneExt As String = ""
    Public XML_DatenBereit As Boolean
    Public XML_NichtGerastert As Boolean
    Public XML_AutomatBetrieb As Boolean
    Public XML_TakteFreistellenAktiv As Boolean
    Public XML_TaktNummerAnfang As Integer
    Public XML_TaktNummerEnde As Integer
    Public XML_MelodieTeilNummer1 As Integer
    Public XML_MelodieTeilNummer2 As Integer
    Public XML_TeilListe(40) As String
    Public XML_StückArrayMax As Integer
    Public XML_BassMax As Integer
    Public XML_StückBildMax As Integer

    '----- Scanner -----
    Public ScannerAktiv As Boolean = False
    Public ScannerNormalBetrieb As Boolean
    Public ScannerAusgabeDatei As Boolean
    Public ScannerEinstellungen As String
    Public ScannerPfad As String
    Public ScannerPfadUndDateiName As String
    Public ScannerDateiName As String
    Public ScannerDateiNameOhneExt As String
    Public ScannerNotenTyp As Integer               '0 unbekannt, 1 normal, 2 Chornoten
    Public ScannerNotenTypVorgabe As Integer
    Public ScannerNotenPosY(21) As Integer
    Public PfadTest As String
    Public TestAnzeige As String
    Public TestGrafikEinstellung As Integer
    Public SchwellWertScrollBar As Integer
    Public SchwelleSchwarzWeiss As Integer
    Public SchwelleSchwarzWeissInit As Integer
    Public StopName As String
    Public StopPunktX As Integer
    Public StopPunktY As Integer
    Public NeuZeichnenStart As Boolean
    Public NeuMarkierenStart As Boolean
    Public NotenAusgabeAktiv As Boolean
    Public ZeichnenAktiv As Boolean
    Public ZeilenBereichAktiv As Boolean
    Public StatusDatenVorhanden As Boolean
    Public ZeilenAusgabe As Integer
    Public ZeilenAusgabeVon As Integer
    Public ZeilenAusgabeBis As Integer
    Public VertikalFaktor As Integer
    Public xOffsetSchritt As Integer = 50
    Public yOffsetSchritt As Integer = 50
    Public ProgressBarWert As Integer
    Public ProgressBarAnfang As Integer
    Public ProgressBarBereich As Integer
    Public SuchStartZeit As Double
    Public BildSchwarz(,) As Boolean                '(x, y) Schwarz/Weiss-Bild; nach NotenLinienEntfernen ohne Notenlinien
    ''' <summary>
    ''' Declared with a single slot, index 0, so it must be enlarged with ReDim to at least
    ''' LinienPixelPosMax before rows 1..LinienPixelPosMax are written.
    ''' </summary>
    Public LinienPixelPos(0) As Integer             'y der Pixelzeilen der Notenlinien, 1..LinienPixelPosMax
    Public SystemMax As Integer                     'Anzahl gefundener Notensysteme (je 5 Linien)
    ''' <summary>
    ''' SystemLinieOben, SystemLinieUnten, SystemXAnfang, SystemXEnde, SystemInhaltX, SystemTonart
    ''' and SystemTaktart share this system index with upper bound 100; the line columns run 1..5
    ''' from top to bottom.
    ''' </summary>
    Public SystemLinieY(100, 5) As Single           'Mitte der Linien 1..5 (oben -> unten)
    Public SystemLinieOben(100, 5) As Integer       'oberste und unterste Pixelzeile jeder Linie
    Public SystemLinieUnten(100, 5) As Integer
    Public SystemXAnfang(100) As Integer            'Anfang und Ende der Linien (Pixel)
    Public SystemXEnde(100) As Integer
    Public SystemInhaltX(100) As Integer            'x nach Schlüssel, Tonart und Taktart
    Public SystemTonart(100) As Integer
    Public SystemTaktart(100) As Integer
    Public MusterGefunden(5000, 10) As Integer      'System, x, y, Wert, Note(1)/Zeichen(0), Notenlage, Hals(1 auf, 2 ab), Zeile, Stimme, X(Zither)

End Module
