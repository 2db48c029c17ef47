Imports System.Xml
Imports System.Xml.Linq

Module XML_Routinen

    '-----------------------------------------------------------------------------------------
    ' MusicXML-Datei einlesen und als Notenblatt aufbereiten
    '
    ' Zeiten in Teilen: 48 je Viertel (Triolen gehen auf). Im Notenblatt ist ein Viertel
    ' XML_ViertelBreite breit; Noten liegen mindestens 2 * xRaster auseinander, Vorzeichen xRaster
    ' vor ihrer Note. Jeder Takt endet mit einem Taktstrich (103), Spalte 10 = XML-Taktnummer.
    ' Lage = 7 * Oktave + Stufe (C=0 .. H=6) - 24: G3 = 1, C4 = 4, H4 = 10 (Mittellinie).

    Private Const XML_TeileViertel As Integer = 48
    ''' <summary>
    ''' One quarter is 40 pixels wide. An eighth (24 parts) starts 24 * 40 \ 48 = 20 pixels after a
    ''' note on the beat.
    ''' </summary>
    Private Const XML_ViertelBreite As Integer = 40

    ''' <summary>
    ''' One note or rest of one zither voice. XML_TeilLesen fills it, and XML_NotenBildGenerieren
    ''' sets Vz and may set Fehler.
    ''' </summary>
    Private Class XML_Note
        Public Zeit As Integer          ' Einsatz im Takt (Teile)
        Public Stimme As Integer        ' Zither-Stimme 1 / 2
        Public Pause As Boolean
        Public Lage As Integer
        Public Alter As Integer
        Public Wert As Integer          ' NotenBild Spalte 4
        Public Triole As Boolean        ' erste Note einer Triole
        Public Bogen As Boolean         ' Haltebogen zur nächsten Note der Stimme
        Public Vz As Integer            ' Vorzeichen vor der Note: 1, -1, -2 (Auflösung), 0 = keins
        Public Fehler As Boolean        ' Wert nicht darstellbar
    End Class

    ''' <summary>
    ''' One measure. Only the first part read creates these objects; a second part only adds notes
    ''' to them by position.
    ''' </summary>
    Private Class XML_Takt
        Public Nummer As Integer
        Public Tonart As Integer
        Public Taktart As Integer
        Public Länge As Integer         ' Teile
        Public Noten As New List(Of XML_Note)
        Public WhAnfang As Boolean
        Public WhEnde As Boolean
        Public Schluss As Integer       ' 121 / 122
        Public Dynamik As Integer       ' 116 / 117 / 118
        Public DynamikZeit As Integer
        ''' <summary>
        ''' The chord root is a semitone 0..11 plus its alteration, so it can be -1 or 12. The third
        ''' element is 0 for a major chord.
        ''' </summary>
        Public Akkorde As New List(Of Integer())    ' {Zeit, Halbton des Grundtons, 109 = Moll}
    End Class

    ''' <summary>
    ''' Kept after reading so XML_NotenBildGenerieren can run again on the same data. XML_InfoText
    ''' and XML_Strophen are used later by XML_DateiInfoSchreiben and XML_StrophenSpeichern.
    ''' </summary>
    Private XML_Takte As New List(Of XML_Takt)
    Private XML_Strophen As New List(Of String)
    Private XML_InfoText As String = ""
    ''' <summary>
    ''' Set while reading when any key signature lies outside -4..4 fifths. The message is shown
    ''' only after the sheet is generated.
    ''' </summary>
    Private XML_TonartFehler As Boolean

    ''' <summary>
    ''' Reads the file and builds the sheet from it. The order matters: read, set the measure range,
    ''' generate NotenBild, check the raster, then run the follow-up checks and finish with
    ''' XML_StückKompletTest.
    ''' </summary>
    Public Sub XML_Wandler()
        Dim i As Integer

        ' Takes whichever separator comes last. With no separator i is -1 and the path becomes "".
        i = XML_PfadUndDateiname.LastIndexOfAny({"\"c, "/"c})
        XML_Pfad = XML_PfadUndDateiname.Substring(0, i + 1)
        XML_DateiNameOhneExt = IO.Path.GetFileNameWithoutExtension(XML_PfadUndDateiname)
        frmZither.ProgressBar1.Visible = True

        ' XML_Takte is cleared only after part selection succeeded. A failure before that
        ' (unreadable file, wrong root, cancelled or bad input) keeps the previous piece and its
        ' ready flag, while a file without measures clears the flag.
        If Not XML_DateiLesen(XML_PfadUndDateiname) Then
            If XML_Takte.Count = 0 Then XML_DatenBereit = False
            NotenblattZeichnen(ObersteZeile)
            Exit Sub
        End If

        ' The full range of measure numbers is used by default; XML_NotenBildGenerieren skips
        ' measures outside it.
        XML_TaktNummerAnfang = XML_Takte(0).Nummer
        XML_TaktNummerEnde = XML_Takte(XML_Takte.Count - 1).Nummer
        XML_TakteFreistellenAktiv = False
        NotenText_Text = ""
        frmZither.TextBox_NotenText.Text = ""
        frmZither.ListBox2.Items.Clear()

        ' VorzeichenNeueZeile runs only if every column landed on xRaster, which
        ' XML_RasterKontrolle has just checked.
        XML_NotenBildGenerieren()
        XML_RasterKontrolle("XML")
        If Not XML_NichtGerastert Then
            SubRoutinen.VorzeichenNeueZeile()
        End If
        ZitherBlatt.AufeinanderLöschen()
        ZitherBlatt.VorzeichenKontrolle(True)
        XML_StückKompletTest("XML")
        XML_DatenBereit = True
    End Sub

    ' Die Datei lesen: Teile wählen, Takte mit Noten, Pausen, Zeichen und Strophen
    Private Function XML_DateiLesen(ByVal Datei As String) As Boolean
        Dim doc As XDocument
        ' The DOCTYPE that MusicXML files carry is skipped and nothing external is resolved, so
        ' loading needs no network access.
        Dim Einstellung As New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing}
        Dim Teile As New List(Of XElement)
        Dim Eingabe As String
        Dim i As Integer

        Try
            Using r As XmlReader = XmlReader.Create(Datei, Einstellung)
                doc = XDocument.Load(r)
            End Using
        Catch ex As Exception
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
            Return False
        End Try
        ' Only partwise scores with at least one part are accepted; a timewise score is rejected
        ' here.
        If doc.Root.Name.LocalName <> "score-partwise" OrElse doc.Root.Elements("part").Count = 0 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
            Return False
        End If

        ' Teile: XML_TeilListe(1..n)
        Array.Clear(XML_TeilListe, 0, XML_TeilListe.Length)
        Eingabe = ""
        For Each t As XElement In doc.Root.Elements("part")
            ' Index 0 of XML_TeilListe stays empty, so at most Length - 1 parts are offered and
            ' any others are ignored.
            If Teile.Count >= XML_TeilListe.Length - 1 Then Exit For
            Teile.Add(t)
            XML_TeilListe(Teile.Count) = CStr(t.Attribute("id"))
            ' The part id is replaced by the matching part-name from the part list when there is
            ' one. Otherwise the id is shown.
            For Each sp As XElement In doc.Root.Descendants("score-part")
                If CStr(sp.Attribute("id")) = XML_TeilListe(Teile.Count) AndAlso sp.Element("part-name") IsNot Nothing Then
                    XML_TeilListe(Teile.Count) = sp.Element("part-name").Value
                End If
            Next
            Eingabe = Eingabe & Teile.Count & " = " & XML_TeilListe(Teile.Count) & vbCrLf
        Next

        XML_MelodieTeilNummer1 = 1
        XML_MelodieTeilNummer2 = 0
        If Teile.Count > 1 Then
            ' Asked only when there are several parts. "2" takes both voices of part 2, and "1+3"
            ' takes voice 1 of part 1 and voice 1 of part 3. Cancel returns "" and aborts.
            Eingabe = InputBox(Eingabe & vbCrLf & "(1 / 1+2)", frmZitherSprache.UebersetzenWort("XML-Meldung"), "1")
            If Eingabe = "" Then Return False
            Try
                i = Eingabe.IndexOf("+")
                If i >= 0 Then
                    XML_MelodieTeilNummer1 = CInt(Eingabe.Substring(0, i))
                    XML_MelodieTeilNummer2 = CInt(Eingabe.Substring(i + 1))
                Else
                    XML_MelodieTeilNummer1 = CInt(Eingabe)
                End If
            Catch ex As Exception
                ' Unparsable input becomes 0, which the range check below rejects.
                XML_MelodieTeilNummer1 = 0
            End Try
            ' A second number of 0 means only one part. Both numbers must lie within the parts
            ' found.
            If XML_MelodieTeilNummer1 < 1 Or XML_MelodieTeilNummer1 > Teile.Count Or XML_MelodieTeilNummer2 < 0 Or XML_MelodieTeilNummer2 > Teile.Count Then
                MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
                Return False
            End If
        End If

        ' leeres Notenblatt mit den Zitherblatt-Vorgaben (wie Datei - Neu)
        NotenBlattInit()
        XML_Takte.Clear()
        XML_Strophen.Clear()
        XML_TonartFehler = False
        ' With one part, XML voices "1" and "2" go to zither voices 1 and 2. With two parts, voice
        ' "1" of each part goes to zither voices 1 and 2, and only the first part supplies
        ' measures, signs and lyrics.
        If XML_MelodieTeilNummer2 = 0 Then
            XML_TeilLesen(Teile(XML_MelodieTeilNummer1 - 1), "1", 1, "2", 2, True)
        Else
            XML_TeilLesen(Teile(XML_MelodieTeilNummer1 - 1), "1", 1, "", 0, True)
            XML_TeilLesen(Teile(XML_MelodieTeilNummer2 - 1), "1", 2, "", 0, False)
        End If
        If XML_Takte.Count = 0 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
            Return False
        End If

        ' Kopf
        StückName = XML_Wert(doc.Root.Element("work"), "work-title")
        If StückName = "" Then StückName = XML_Wert(doc.Root, "movement-title")
        Komponist = ""
        For Each c As XElement In doc.Root.Descendants("creator")
            ' If several creators are composers, the last one wins.
            If CStr(c.Attribute("type")) = "composer" Then Komponist = c.Value
        Next
        StimmeBezeichnung1 = XML_TeilListe(XML_MelodieTeilNummer1)
        If XML_MelodieTeilNummer2 > 0 Then StimmeBezeichnung2 = XML_TeilListe(XML_MelodieTeilNummer2)

        ' Text für die Datei-Info
        XML_InfoText = XML_PfadUndDateiname & vbCrLf & StückName & " / " & Komponist & vbCrLf
        For Each s As XElement In doc.Root.Descendants("software")
            XML_InfoText = XML_InfoText & s.Value & vbCrLf
        Next
        For i = 1 To Teile.Count
            ' The number in brackets counts pitch elements, so rests are not included.
            XML_InfoText = XML_InfoText & "Teil " & i & " = " & XML_TeilListe(i) & " (" & Teile(i - 1).Descendants("pitch").Count & ")" & vbCrLf
        Next
        XML_InfoText = XML_InfoText & XML_TeilListe(XML_MelodieTeilNummer1)
        If XML_MelodieTeilNummer2 > 0 Then XML_InfoText = XML_InfoText & " + " & XML_TeilListe(XML_MelodieTeilNummer2)
        XML_InfoText = XML_InfoText & vbCrLf & "Takte: " & XML_Takte.Count & " (" & XML_Takte(0).Nummer & "-" & XML_Takte(XML_Takte.Count - 1).Nummer & ")" & vbCrLf
        ' Taktart is stored as beats * 10 + beat type, so 68 prints as "6/8". The unsupported code
        ' 11 prints as "1/1".
        XML_InfoText = XML_InfoText & "Tonart: " & XML_Takte(0).Tonart & "   Taktart: " & XML_Takte(0).Taktart \ 10 & "/" & XML_Takte(0).Taktart Mod 10
        For i = 0 To XML_Strophen.Count - 1
            XML_InfoText = XML_InfoText & vbCrLf & "Strophe " & (i + 1) & ": " & XML_Strophen(i)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the trimmed text of the named child, or "" when the element or that child is
    ''' missing.
    ''' </summary>
    Private Function XML_Wert(ByVal e As XElement, ByVal Name As String) As String
        If e Is Nothing OrElse e.Element(Name) Is Nothing Then Return ""
        Return e.Element(Name).Value.Trim()
    End Function

    ' Takte eines Teils lesen: XML-Stimme StimmeA -> Zither-Stimme ZitherA, StimmeB -> ZitherB.
    ' Der erste Teil legt die Takte an, der zweite fügt seine Noten an dieselben Takte.
    Private Sub XML_TeilLesen(ByVal Teil As XElement, ByVal StimmeA As String, ByVal ZitherA As Integer,
                              ByVal StimmeB As String, ByVal ZitherB As Integer, ByVal Erster As Boolean)
        ' These values carry over from measure to measure until an attributes element changes
        ' them. A part without attributes is read as 4/4 in C with one division per quarter.
        Dim divisions As Integer = 1
        Dim tonart As Integer = 0
        Dim taktart As Integer = 44
        Dim länge As Integer = 4 * XML_TeileViertel
        Dim zeit, letzteZeit, dauer, index, stimme, nr As Integer
        Dim takt As XML_Takt
        Dim n As XML_Note
        Dim e As XElement
        Dim Silben As New Dictionary(Of Integer, System.Text.StringBuilder)
        Dim beats, beattype As Integer
        Dim typ As String

        index = 0
        ' index pairs a second part's measures with the first part's by position, not by measure
        ' number; surplus measures of the second part are dropped.
        For Each m As XElement In Teil.Elements("measure")
            If Erster Then
                takt = New XML_Takt
                takt.Nummer = CInt(Val(CStr(m.Attribute("number"))))
                XML_Takte.Add(takt)
            ElseIf index < XML_Takte.Count Then
                takt = XML_Takte(index)
            Else
                Exit For
            End If
            index = index + 1
            ' zeit is the running position in parts inside this measure, and letzteZeit is the
            ' onset of the last non-chord note.
            zeit = 0
            letzteZeit = 0
            For Each el As XElement In m.Elements()
                Select Case el.Name.LocalName
                    Case "attributes"
                        ' divisions gives the file's units per quarter. With divisions 2, a
                        ' duration of 1 becomes 1 * 48 \ 2 = 24 parts, an eighth.
                        If el.Element("divisions") IsNot Nothing Then divisions = CInt(Val(el.Element("divisions").Value))
                        If divisions < 1 Then divisions = 1
                        e = el.Element("key")
                        If e IsNot Nothing AndAlso e.Element("fifths") IsNot Nothing Then
                            tonart = CInt(Val(e.Element("fifths").Value))
                            ' Keys beyond four sharps or flats are written in C and reported once
                            ' after generation.
                            If tonart < -4 Or tonart > 4 Then tonart = 0 : XML_TonartFehler = True
                        End If
                        e = el.Element("time")
                        If e IsNot Nothing AndAlso e.Element("beats") IsNot Nothing Then
                            beats = CInt(Val(e.Element("beats").Value))
                            beattype = CInt(Val(XML_Wert(e, "beat-type")))
                            ' The measure length follows the time signature: 6/8 gives 6 * 4 * 48
                            ' \ 8 = 144 parts, the same as 3/4.
                            If beattype > 0 Then länge = beats * 4 * XML_TeileViertel \ beattype
                            taktart = beats * 10 + beattype
                            ' Time signatures outside this list are stored as 11, which later
                            ' triggers the 1/1 message.
                            If Array.IndexOf({24, 34, 44, 38, 68, 98}, taktart) < 0 Then taktart = 11
                        End If
                    Case "backup"
                        ' backup steps back so another voice can start again at the measure's
                        ' beginning; forward skips time without writing a note.
                        zeit = zeit - CInt(Val(XML_Wert(el, "duration"))) * XML_TeileViertel \ divisions
                    Case "forward"
                        zeit = zeit + CInt(Val(XML_Wert(el, "duration"))) * XML_TeileViertel \ divisions
                    Case "barline"
                        ' Repeat bars and first/second endings come only from the first part. Only
                        ' endings numbered 1 or 2 are taken.
                        If Erster Then
                            e = el.Element("repeat")
                            If e IsNot Nothing Then
                                If CStr(e.Attribute("direction")) = "forward" Then takt.WhAnfang = True
                                If CStr(e.Attribute("direction")) = "backward" Then takt.WhEnde = True
                            End If
                            e = el.Element("ending")
                            If e IsNot Nothing AndAlso CStr(e.Attribute("type")) = "start" Then
                                If Val(CStr(e.Attribute("number"))) = 1 Then takt.Schluss = 121
                                If Val(CStr(e.Attribute("number"))) = 2 Then takt.Schluss = 122
                            End If
                        End If
                    Case "direction"
                        If Erster Then
                            For Each d As XElement In el.Descendants("dynamics")
                                For Each dd As XElement In d.Elements()
                                    Select Case dd.Name.LocalName
                                        ' Every dynamics mark is reduced to three levels. If a
                                        ' measure has several, the last mark sets both level and
                                        ' time.
                                        Case "pp", "p", "ppp" : takt.Dynamik = 116
                                        Case "mp", "mf" : takt.Dynamik = 117
                                        Case "f", "ff", "fff" : takt.Dynamik = 118
                                    End Select
                                    takt.DynamikZeit = zeit
                                Next
                            Next
                        End If
                    Case "harmony"
                        ' Akkordzeichen (nur aus dem Melodie-Teil): Grundton mit Versetzung, Moll-Arten mit m
                        nr = "C_D_EF_G_A_B".IndexOf(XML_Wert(el.Element("root"), "root-step"))
                        If Erster And XML_Wert(el.Element("root"), "root-step") <> "" And nr >= 0 Then
                            takt.Akkorde.Add({zeit, nr + CInt(Val(XML_Wert(el.Element("root"), "root-alter"))), If(XML_Wert(el, "kind").StartsWith("minor"), 109, 0)})
                        End If
                    Case "note"
                        ' Grace and cue notes are skipped entirely and do not move the time.
                        If el.Element("grace") IsNot Nothing Or el.Element("cue") IsNot Nothing Then Continue For
                        dauer = CInt(Val(XML_Wert(el, "duration"))) * XML_TeileViertel \ divisions
                        ' A chord note neither advances time nor changes letzteZeit, so it gets
                        ' the onset of the note before it. A quarter at 0 leaves letzteZeit 0 and
                        ' zeit 48, and its chord tones stay at 0.
                        If el.Element("chord") Is Nothing Then
                            letzteZeit = zeit
                            zeit = zeit + dauer
                        End If
                        stimme = 0
                        ' A note without a voice element belongs to StimmeA.
                        If XML_Wert(el, "voice") = "" Or XML_Wert(el, "voice") = StimmeA Then
                            stimme = ZitherA
                        ElseIf XML_Wert(el, "voice") = StimmeB Then
                            stimme = ZitherB
                        End If
                        ' Notes of other voices are dropped, but their duration has already moved
                        ' zeit on, so later notes keep their places.
                        If stimme = 0 Then Continue For

                        n = New XML_Note
                        n.Zeit = letzteZeit
                        n.Stimme = stimme
                        n.Pause = el.Element("rest") IsNot Nothing
                        If Not n.Pause Then
                            e = el.Element("pitch")
                            ' A note without a pitch (for example an unpitched one) is dropped
                            ' after its time is counted.
                            If e Is Nothing Then Continue For
                            ' For example, G3 gives 7 * 3 + 4 - 24 = 1, C4 gives 4, and B4 gives
                            ' 10.
                            n.Lage = 7 * CInt(Val(XML_Wert(e, "octave"))) + "CDEFGAB".IndexOf(XML_Wert(e, "step")) - 24
                            n.Alter = CInt(Val(XML_Wert(e, "alter")))
                        End If
                        typ = XML_Wert(el, "type")
                        Select Case typ
                            Case "whole" : n.Wert = 32
                            Case "half" : n.Wert = 16
                            Case "quarter" : n.Wert = 8
                            Case "eighth" : n.Wert = 4
                            Case "16th" : n.Wert = 2
                            ' Without a type, the value comes from the duration at 8 per quarter,
                            ' so 96 parts give 16, a half note.
                            Case "" : n.Wert = dauer * 8 \ XML_TeileViertel
                            Case Else : n.Wert = 2 : n.Fehler = True
                        End Select
                        ' A whole-measure rest takes the length of the measure instead of its
                        ' type: in 3/4, 144 * 8 \ 48 = 24.
                        If n.Pause AndAlso CStr(el.Element("rest").Attribute("measure")) = "yes" Then n.Wert = dauer * 8 \ XML_TeileViertel
                        ' One dot multiplies by 3/2, so a quarter 8 becomes 12 and a 16th 2
                        ' becomes 3. Values outside the list, such as a dotted whole (48), are
                        ' flagged.
                        If el.Elements("dot").Count = 1 Then n.Wert = n.Wert * 3 \ 2
                        If el.Elements("dot").Count > 1 Then n.Fehler = True
                        If Array.IndexOf({2, 3, 4, 6, 8, 12, 16, 24, 32}, n.Wert) < 0 Then n.Fehler = True
                        e = el.Element("time-modification")
                        ' Only triplets are accepted as tuplets. The start of a tuplet marks the
                        ' note that gets the triplet sign.
                        If e IsNot Nothing AndAlso XML_Wert(e, "actual-notes") <> "3" Then n.Fehler = True
                        For Each tu As XElement In el.Descendants("tuplet")
                            If CStr(tu.Attribute("type")) = "start" Then n.Triole = True
                        Next
                        ' A tie counts whether it is given as a tie element or as notations/tied.
                        For Each b As XElement In el.Elements("tie").Concat(el.Descendants("tied"))
                            If CStr(b.Attribute("type")) = "start" Then n.Bogen = True
                        Next

                        ' Akkord: nur die höchste Note einer Stimme bleibt
                        If el.Element("chord") IsNot Nothing Then
                            ' The note already stored for this voice at this onset, if there is
                            ' one. A rest on either side, or a new note that is not higher, drops
                            ' the new note. For example, C4 then E4 keeps E4, and E4 then C4 keeps
                            ' E4.
                            Dim alt As XML_Note = takt.Noten.FindLast(Function(k) k.Stimme = n.Stimme And k.Zeit = n.Zeit)
                            If alt IsNot Nothing Then
                                If alt.Pause Or n.Pause Or n.Lage <= alt.Lage Then Continue For
                                takt.Noten.Remove(alt)
                            End If
                        End If
                        takt.Noten.Add(n)

                        ' Strophen aus der 1. Stimme des ersten Teils
                        If Erster And stimme = 1 And el.Element("chord") Is Nothing Then
                            For Each ly As XElement In el.Elements("lyric")
                                nr = CInt(Val(CStr(ly.Attribute("number"))))
                                If nr < 1 Then nr = 1
                                If Not Silben.ContainsKey(nr) Then Silben(nr) = New System.Text.StringBuilder
                                Silben(nr).Append(XML_Wert(ly, "text"))
                                ' A syllable marked begin or middle is joined to the next without
                                ' a space, so "Hal" (begin) plus "lo" (end) gives "Hallo ".
                                If XML_Wert(ly, "syllabic") <> "begin" And XML_Wert(ly, "syllabic") <> "middle" Then Silben(nr).Append(" ")
                            Next
                        End If
                End Select
            Next
            If Erster Then
                takt.Tonart = tonart
                takt.Taktart = taktart
                takt.Länge = länge
            End If
        Next

        ' Verses come out in the order of their lyric numbers; a number below 1 is counted as
        ' verse 1.
        For Each nr In Silben.Keys.OrderBy(Function(k) k)
            XML_Strophen.Add(Silben(nr).ToString().Trim())
        Next
    End Sub

    ''' <summary>
    ''' Lays the measures in the chosen range into rows of NotenBild from left to right. Each
    ''' measure begins at the previous bar line, and a new row starts when the width runs out or the
    ''' key or time changes.
    ''' </summary>
    Public Sub XML_NotenBildGenerieren()
        Dim zeile As Integer = 1
        Dim x, basis, breite, p, lage, vz, i As Integer
        Dim takt As XML_Takt
        Dim n As XML_Note
        Dim Zeiten As List(Of Integer)
        Dim Pos As New Dictionary(Of Integer, Integer)
        Dim Versetzung As New Dictionary(Of Integer, Integer)
        Dim BogenZeile(2), BogenX(2) As Integer
        Dim oktave As Boolean
        Dim zeileLeer As Boolean = True
        Dim FehlerBereich As Boolean

        NotenBlattLeeren()
        p = 0
        ' basis is the x of the current measure's start, and note columns are added to it. The
        ' first row starts one grid step before NotenAnfangX.
        basis = NotenAnfangX - xRaster
        For Each takt In XML_Takte
            If takt.Nummer < XML_TaktNummerAnfang Or takt.Nummer > XML_TaktNummerEnde Then Continue For

            ' Oktave: liegt eine Note unter Lage 1, wird der ganze Takt 7 Lagen höher geschrieben
            oktave = takt.Noten.Exists(Function(k) Not k.Pause And k.Lage < 1)

            ' Vorzeichen: Versetzung je Stimme und Lage ab Taktbeginn aus der Tonart (wie VorzeichenLogik)
            Versetzung.Clear()
            ' Notes are taken in time order per voice and lage, with key stimme * 100 + lage. The
            ' first note at a lage compares against the key signature, and later ones against the
            ' last accidental. In G major (1), F4 has lage 7 and the key gives +1, so an F natural
            ' gets Vz -2 and a later F natural in that measure gets none.
            For Each n In takt.Noten.OrderBy(Function(k) k.Zeit)
                n.Vz = 0
                If n.Pause Then Continue For
                lage = n.Lage
                If oktave Then lage = lage + 7
                If Not Versetzung.ContainsKey(n.Stimme * 100 + lage) Then Versetzung(n.Stimme * 100 + lage) = XML_TonartLage(takt.Tonart, lage)
                If n.Alter <> Versetzung(n.Stimme * 100 + lage) Then
                    If System.Math.Abs(n.Alter) > 1 Then n.Fehler = True
                    n.Vz = n.Alter
                    If n.Alter = 0 Then n.Vz = -2
                    Versetzung(n.Stimme * 100 + lage) = n.Alter
                End If
            Next

            ' Spalten: je Einsatzzeit eine x-Lage (ab basis), Vorzeichen brauchen xRaster Platz
            Zeiten = takt.Noten.Select(Function(k) k.Zeit).Distinct().OrderBy(Function(k) k).ToList()
            Pos.Clear()
            x = 0
            For Each t As Integer In Zeiten
                ' A column whose notes carry an accidental gets one extra grid step before it for
                ' the sign. Each column lies at least two steps past the previous one, or further
                ' if time demands. With xRaster = 10, onsets 0 and 24 give x = 20 and x = 40.
                If takt.Noten.Exists(Function(k) k.Zeit = t And k.Vz <> 0) Then x = x + xRaster
                x = System.Math.Max(x + 2 * xRaster, t * XML_ViertelBreite \ XML_TeileViertel + 2 * xRaster)
                Pos(t) = x
            Next
            ' The measure is at least as wide as its length demands, plus two steps: 4/4 gives 192
            ' * 40 \ 48 + 2 * xRaster.
            breite = System.Math.Max(x + 2 * xRaster, takt.Länge * XML_ViertelBreite \ XML_TeileViertel + 2 * xRaster)

            ' neue Zeile: Takt passt nicht mehr, oder Tonart / Taktart wechselt
            If Not zeileLeer And (basis + breite > NotenEndeX Or takt.Tonart <> Tonart(zeile) Or takt.Taktart <> Taktart(zeile)) Then
                zeile = zeile + 1
                basis = NotenAnfangX - xRaster
                zeileLeer = True
            End If
            ' Generation stops at the first measure past the last row; what was built so far
            ' stays.
            If zeile > ZeilenMax Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Das Notenblatt hat mehr als 9 Zeilen !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Der Rest wird nicht ausgegeben"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("XML-Meldung"))
                Exit For
            End If
            If zeileLeer Then
                Tonart(zeile) = CShort(takt.Tonart)
                Taktart(zeile) = CShort(takt.Taktart)
                zeileLeer = False
            End If
            ' Reserves four entries per note (tie, triplet, accidental, note), two per chord
            ' symbol, and eight for bar lines and other signs, before anything of the measure is
            ' written.
            If p + 4 * takt.Noten.Count + 2 * takt.Akkorde.Count + 8 > SpeicherVoll Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
                Exit For
            End If

            ' Repeat-start and ending marks go at the measure's start, and the octave marker goes
            ' 4 pixels right of it.
            If takt.WhAnfang Then XML_Zeile(p, zeile, basis, NotenPosY(10), 104, 0, 0, 10, 0)
            If takt.Schluss > 0 Then XML_Zeile(p, zeile, basis + xRaster, -NotenPosY(0) - NotenLinienAbstand \ 2, takt.Schluss, 0, 0, 0, 0)
            If oktave Then XML_Zeile(p, zeile, basis + 4, NotenPosY(2), 56, 0, 0, 2, 0)
            ' A dynamics mark is written only when its time matches a note column of the measure;
            ' otherwise it is dropped.
            If takt.Dynamik > 0 And Pos.ContainsKey(takt.DynamikZeit) Then XML_Zeile(p, zeile, basis + Pos(takt.DynamikZeit), -NotenPosY(0) + 5, takt.Dynamik, 0, 0, 0, 0)
            ' Akkordzeichen unter der Note, vor der es steht, das Moll-m 8 rechts von einem Buchstaben (wie
            ' AkkordGenerator), ein längerer Name um seinen Überstand weiter links; das m höchstens 5 neben
            ' der Note: so haben sie beim Hören ihre Zeit (ZeitTaktBerechnen, ZeitTaktMehrfachAkkorde), auch an
            ' der letzten Note der Zeile
            For Each a As Integer() In takt.Akkorde.Where(Function(k) Pos.ContainsKey(k(0)))
                ' Adding 12 before Mod keeps roots such as -1 in range, so C flat maps to 11.
                i = AkkordCode((a(1) + 12) Mod 12, takt.Tonart)
                XML_Zeile(p, zeile, basis + Pos(a(0)) - 3 - AkkordNameÜberstand(i, takt.Tonart), NotenPosY(0) + 8, i, 0, 0, 0, 0)
                If a(2) = 109 Then XML_Zeile(p, zeile, basis + Pos(a(0)) + 5, NotenPosY(0) + 8, 109, 0, 0, 0, 0)
            Next

            For Each n In takt.Noten.OrderBy(Function(k) k.Zeit)
                x = basis + Pos(n.Zeit)
                If n.Triole Then XML_Zeile(p, zeile, x, -NotenPosY(0) + 3, 51, 0, 0, 0, 0)
                If n.Pause Then
                    XML_Zeile(p, zeile, x, NotenPosY(10), n.Wert, 0, 0, 10, n.Stimme)
                Else
                    ' Haltebogen (101 oben für die 1. Stimme, 102 unten für die 2.) zwischen die gebundenen
                    ' Noten, bei einem Zeilenwechsel hinter die erste
                    If BogenZeile(n.Stimme) > 0 Then
                        ' A tie on the same row is centred between the two notes: BogenX 100 and x
                        ' 140 give 120. After a row change it sits one step right of the first
                        ' note, on that note's row.
                        If BogenZeile(n.Stimme) = zeile Then i = (BogenX(n.Stimme) + x) \ 2 Else i = BogenX(n.Stimme) + xRaster
                        XML_Zeile(p, BogenZeile(n.Stimme), i, If(n.Stimme = 1, -NotenPosY(0), NotenPosY(0)), 100 + n.Stimme, 0, 0, 0, 0)
                        BogenZeile(n.Stimme) = 0
                    End If
                    ' BogenZeile(stimme) = 0 means no tie is pending. Arrays 0..2 are indexed by
                    ' voice 1 or 2.
                    If n.Bogen Then BogenZeile(n.Stimme) = zeile : BogenX(n.Stimme) = x
                    lage = n.Lage
                    If oktave Then lage = lage + 7
                    ' A note outside 1..NotenPosMax loses its accidental, is pinned to the nearest
                    ' edge, and its error is stored at p + 1, the row the note itself will take.
                    If lage >= 1 And lage <= NotenPosMax Then
                        If n.Vz = 1 Or n.Vz = -1 Or n.Vz = -2 Then XML_Zeile(p, zeile, x - xRaster, NotenPosY(lage), n.Vz, 0, 0, lage, 0)
                    Else
                        lage = System.Math.Min(System.Math.Max(lage, 1), NotenPosMax)
                        NotenBildFehler(p + 1) = "NotenAusserBereich"
                        NotenBildFehlerZeile(p + 1) = zeile
                        FehlerBereich = True
                    End If
                    ' A whole note is stored with a negative voice in column 5.
                    If n.Wert = 32 Then i = -n.Stimme Else i = n.Stimme
                    XML_Zeile(p, zeile, x, NotenPosY(lage) + 1, n.Wert, i, NotenMidi(lage), lage, n.Stimme)
                End If
                ' p now points at the note or rest just written, so the value error marks that
                ' row.
                If n.Fehler Then
                    NotenBildFehler(p) = "NotenWertFehler"
                    NotenBildFehlerZeile(p) = zeile
                    FehlerBereich = True
                End If
            Next

            ' The bar line sits at the end of the measure, and its column 10 carries the MusicXML
            ' measure number. A repeat-end sign goes at the same x, and the next measure starts
            ' there.
            x = basis + breite
            XML_Zeile(p, zeile, x, NotenPosY(10), 103, 0, 0, 10, 0)
            NotenBild(p, 10) = takt.Nummer
            If takt.WhEnde Then XML_Zeile(p, zeile, x, NotenPosY(10), 105, 0, 0, 10, 0)
            basis = x
        Next

        ' pNotenBildMax is the last used row and pNotenBild the next free one.
        pNotenBildMax = p
        pNotenBild = p + 1
        SortierenNotenBild()

        If XML_TonartFehler Then MsgBox(frmZitherSprache.UebersetzenSatz("Tonart ausser dem Bereich vom Zitherprogramm !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Die Tonart wird auf C gesetzt"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("XML-Meldung"))
        If XML_Takte.Exists(Function(k) k.Taktart = 11) Then MsgBox(frmZitherSprache.UebersetzenSatz("Taktart ausser dem Bereich vom Zitherprogramm !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Die Taktart wird auf 1/1-Takt gesetzt"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("XML-Meldung"))
        If FehlerBereich Then MsgBox(frmZitherSprache.UebersetzenSatz("Noten ausser dem Bereich vom Zitherprogramm !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Die Noten sind nach Ok rot markiert"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("XML-Meldung"))

        If XML_TakteFreistellenAktiv Then
            StatusSpeichernUnter = "XML-DateiFreistellen"
        Else
            StatusSpeichernUnter = "XML-Datei"
        End If
    End Sub

    ' Vorzeichen der Tonart auf einer Lage (Kreuze f c g d, Be h e a d)
    Private Function XML_TonartLage(ByVal tonart As Integer, ByVal lage As Integer) As Integer
        ' The double Mod keeps the step in 0..6 even for negative lage; lage 1 gives 25 Mod 7 = 4,
        ' G. Sharps come in the order F, C, G, D (steps 3, 0, 4, 1) and flats in the order B, E,
        ' A, D (6, 2, 5, 1). A key of 2 sharpens F and C.
        Dim stufe As Integer = ((lage + 24) Mod 7 + 7) Mod 7
        If tonart > 0 AndAlso Array.IndexOf({3, 0, 4, 1}, stufe) >= 0 AndAlso Array.IndexOf({3, 0, 4, 1}, stufe) < tonart Then Return 1
        If tonart < 0 AndAlso Array.IndexOf({6, 2, 5, 1}, stufe) >= 0 AndAlso Array.IndexOf({6, 2, 5, 1}, stufe) < -tonart Then Return -1
        Return 0
    End Function

    ' Eine Zeile an NotenBild anhängen (p = letzte belegte Zeile)
    Friend Sub XML_Zeile(ByRef p As Integer, ByVal zeile As Integer, ByVal x As Integer, ByVal y As Integer, ByVal wert As Integer,
                          ByVal art As Integer, ByVal midi As Integer, ByVal lage As Integer, ByVal stimme As Integer)
        ' p is ByRef and advanced before writing, so it always ends on the last written row.
        ' Columns 6 and 8 both get midi, and Sort gets identity order until SortierenNotenBild
        ' reorders it.
        p = p + 1
        NotenBild(p, 1) = zeile
        NotenBild(p, 2) = x
        NotenBild(p, 3) = y
        NotenBild(p, 4) = wert
        NotenBild(p, 5) = art
        NotenBild(p, 6) = midi
        NotenBild(p, 7) = lage
        NotenBild(p, 8) = midi
        NotenBild(p, 9) = stimme
        Sort(p) = p
    End Sub

    ' NotenBild und die Tabellen daneben leeren
    Private Sub NotenBlattLeeren()
        Dim i As Integer
        ' After clearing, every row defaults to C (0) and 4/4 (44), and the table counts as empty.
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(Sort, 0, Sort.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        Array.Clear(NotenBildBereich, 0, NotenBildBereich.Length)
        Array.Clear(AkkGeniNotenBildArray, 0, AkkGeniNotenBildArray.Length)
        Array.Clear(NotenBildZeichenStimme, 0, NotenBildZeichenStimme.Length)
        Array.Clear(NotenBildOktaveTaktMark, 0, NotenBildOktaveTaktMark.Length)
        For i = 1 To ZeilenMax
            Tonart(i) = 0
            Taktart(i) = 44
        Next
        pNotenBildMax = 0
        pNotenBild = 1
    End Sub

    ' Gerastert: alle Noten, Pausen, Vorzeichen und Taktstriche auf xRaster
    Public Sub XML_RasterKontrolle(ByVal Quelle As String)
        Dim i As Integer

        ' The sheet counts as not rastered as soon as one column entry has an x that is not a
        ' multiple of xRaster.
        XML_NichtGerastert = False
        For i = 1 To pNotenBildMax
            If NotenBild(i, 1) > 0 And XML_IstSpalte(i) Then
                If NotenBild(i, 2) Mod xRaster <> 0 Then XML_NichtGerastert = True
            End If
        Next
    End Sub

    ' Eintrag, der eine eigene x-Spalte belegt: Note, Pause, Vorzeichen, Takt- und Wiederholstrich
    Private Function XML_IstSpalte(ByVal i As Integer) As Boolean
        ' A nonzero column 5 marks a note. Otherwise note and rest values, accidentals (-2, -1, 1)
        ' and bar signs 103 to 105 count as columns; chord symbols, ties and marks do not.
        If NotenBild(i, 5) <> 0 Then Return True
        Select Case NotenBild(i, 4)
            Case -2, -1, 1, 2, 3, 4, 6, 8, 12, 16, 24, 32, 103, 104, 105
                Return True
        End Select
        Return False
    End Function

    ' Schluss der Übernahme: Notenblatt retten, Titel, Ansicht, Fehlerzeile zeigen
    Public Sub XML_StückKompletTest(ByVal Quelle As String)

        ' Prepares the sheet for editing and saving. The file name gets "(xml).zit" so saving
        ' never writes over the MusicXML file.
        NotenZählen()
        StatusDatenVorhanden = True
        DatenGeändert = False
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        ObersteZeile = 1
        AkkordQuelleKorrigiert = False
        AlleMenuEnabled()
        NotenBlattRetten()
        PfadUndDateiName = XML_Pfad & XML_DateiNameOhneExt & "(xml).zit"
        PfadDateiNameTrennen()
        TitelSchreiben()
        AnsichtOriginalEinschalten()
        frmZither.Activate()
        ' It draws directly only when the scroll bar is already at the top.
        If frmZither.VScrollBar1.Value <> 1 Then
            frmZither.VScrollBar1.Value = 1
        Else
            NotenblattZeichnen(ObersteZeile)
        End If
        FehlerzeileObenZeigen()
    End Sub

    '-----------------------------------------------------------------------------------------
    ' Bearbeiten: Rastern, Wiederholungen entfernen, automatisch

    ' Ein Takt des Notenblatts: seine Einträge (Sort-Folge) mit x relativ zum Taktanfang
    Private Class XML_BlattTakt
        ''' <summary>
        ''' Einträge holds NotenBild row numbers in Sort order, and RelX has the same index with x
        ''' relative to the measure's start.
        ''' </summary>
        Public Einträge As New List(Of Integer)
        Public RelX As New List(Of Integer)
        Public Breite As Integer
        Public Tonart As Short
        Public Taktart As Short
        Public WhAnfang, WhEnde As Boolean
        Public Schluss As Integer
    End Class

    ' NotenBild in Takte zerlegen: ein Takt endet mit 103 / 105 (und gleich folgenden 103 / 105
    ' an derselben Stelle) oder am Zeilenende. Der Anfang ist der vorige Taktstrich der Zeile,
    ' am Zeilenanfang NotenAnfangX - xRaster.
    Private Function XML_TakteZerlegen() As List(Of XML_BlattTakt)
        ' Cuts NotenBild, in sorted order, into measures that XML_NotenRastern and
        ' XML_WiederholungenEntfernen reshape and XML_TakteVerteilen lays out again.
        Dim liste As New List(Of XML_BlattTakt)
        Dim t As XML_BlattTakt = Nothing
        Dim i, e, zeile, basis, wert As Integer
        Dim zu As Boolean

        SortierenNotenBild()
        zeile = 0
        For i = 1 To pNotenBildMax
            e = Sort(i)
            If NotenBild(e, 1) < 1 Then Continue For
            wert = NotenBild(e, 4)
            ' Only a sign (column 5 = 0) of value 103 or 105 closes a measure.
            zu = NotenBild(e, 5) = 0 And (wert = 103 Or wert = 105)
            ' A new row resets the start and leaves any open measure behind, so a measure never
            ' spans rows.
            If NotenBild(e, 1) <> zeile Then
                zeile = NotenBild(e, 1)
                basis = NotenAnfangX - xRaster
                t = Nothing
            End If
            ' 103 / 105 gleich nach dem Taktende an derselben Stelle gehören noch dazu
            If t Is Nothing And zu And liste.Count > 0 Then
                If liste(liste.Count - 1).Einträge.Count > 0 AndAlso NotenBild(liste(liste.Count - 1).Einträge.Last(), 1) = zeile _
                   AndAlso NotenBild(e, 2) - basis = 0 Then
                    t = liste(liste.Count - 1)
                    basis = basis - t.Breite
                End If
            End If
            If t Is Nothing Then
                t = New XML_BlattTakt
                t.Tonart = Tonart(zeile)
                t.Taktart = Taktart(zeile)
                liste.Add(t)
            End If
            t.Einträge.Add(e)
            t.RelX.Add(NotenBild(e, 2) - basis)
            If NotenBild(e, 5) = 0 Then
                If wert = 104 Then t.WhAnfang = True
                If wert = 105 Then t.WhEnde = True
                If wert = 121 Or wert = 122 Then t.Schluss = wert
            End If
            ' The width is the largest relative x in the measure, which is its closing bar line
            ' when it has one.
            t.Breite = System.Math.Max(t.Breite, NotenBild(e, 2) - basis)
            If zu Then
                basis = NotenBild(e, 2)
                t = Nothing
            End If
        Next
        Return liste
    End Function

    ' Takte neu auf die Zeilen verteilen (Tonart / Taktart wechseln nur mit neuer Zeile).
    ' OhneWiederholung: 104, 121, 122 fallen weg, 105 wird zum Taktstrich, wenn keiner da ist.
    Private Function XML_TakteVerteilen(ByVal Takte As List(Of XML_BlattTakt), ByVal OhneWiederholung As Boolean) As Boolean
        ' NotenBlattLeeren below clears NotenBild and NotenBildFehler, so the entries are read
        ' from these copies.
        Dim Alt(,) As Integer = CType(NotenBild.Clone(), Integer(,))
        Dim AltFehler() As String = CType(NotenBildFehler.Clone(), String())
        Dim zeile, basis, p, k, e, wert As Integer
        Dim zeileLeer As Boolean = True
        Dim hat103 As Boolean

        NotenBlattLeeren()
        zeile = 1
        basis = NotenAnfangX - xRaster
        p = 0
        For Each t As XML_BlattTakt In Takte
            ' The same wrap rule as XML_NotenBildGenerieren: width, key or time change, but never
            ' on an empty row.
            If Not zeileLeer And (basis + t.Breite > NotenEndeX Or t.Tonart <> Tonart(zeile) Or t.Taktart <> Taktart(zeile)) Then
                zeile = zeile + 1
                basis = NotenAnfangX - xRaster
                zeileLeer = True
            End If
            ' On False the table is already partly rebuilt, so callers rebuild the sheet with
            ' NotenBlattErstellen.
            If zeile > ZeilenMax Or p + t.Einträge.Count > SpeicherVoll Then Return False
            If zeileLeer Then
                Tonart(zeile) = t.Tonart
                Taktart(zeile) = t.Taktart
                zeileLeer = False
            End If
            ' With a plain bar line present, the repeat-end sign is dropped rather than turned
            ' into a second bar line.
            hat103 = t.Einträge.Exists(Function(j) Alt(j, 4) = 103 And Alt(j, 5) = 0)
            For k = 0 To t.Einträge.Count - 1
                e = t.Einträge(k)
                wert = Alt(e, 4)
                If OhneWiederholung And Alt(e, 5) = 0 Then
                    If wert = 104 Or wert = 121 Or wert = 122 Then Continue For
                    If wert = 105 And hat103 Then Continue For
                    If wert = 105 Then wert = 103
                End If
                p = p + 1
                For j As Integer = 1 To 13
                    NotenBild(p, j) = Alt(e, j)
                Next
                ' Every column is copied; only row, x and value change, and errors keep their text
                ' on the new row.
                NotenBild(p, 1) = zeile
                NotenBild(p, 2) = basis + t.RelX(k)
                NotenBild(p, 4) = wert
                NotenBildFehler(p) = AltFehler(e)
                If AltFehler(e) <> "" Then NotenBildFehlerZeile(p) = zeile
                Sort(p) = p
            Next
            basis = basis + t.Breite
        Next
        pNotenBildMax = p
        pNotenBild = p + 1

        ' Ohne Wiederholung folgt ein Takt nicht mehr seinem Vorgänger: Spalte 10 eines
        ' Taktstrichs bekommt die Nummer vor dem folgenden Takt (TakteNummerieren zählt + 1)
        If OhneWiederholung Then
            Dim Striche As New List(Of Integer)
            For k = 1 To p
                If NotenBild(k, 4) = 103 And NotenBild(k, 5) = 0 And NotenBild(k, 10) > 0 Then Striche.Add(k)
            Next
            For k = 0 To Striche.Count - 2
                NotenBild(Striche(k), 10) = NotenBild(Striche(k + 1), 10) - 1
            Next
        End If
        Return True
    End Function

    ' Nach einer Bearbeitung: Status, Merker und Notenblatt neu zeichnen
    Private Sub XML_Bearbeitet(ByVal Status As String)
        ' A sheet loaded from MusicXML keeps "XML-Datei+" in front of its status.
        If StatusSpeichernUnter.StartsWith("XML-Datei") Then Status = "XML-Datei+" & Status
        SubRoutinen.BearbeitenFertig(Status)
    End Sub

    Public Sub XML_NotenRastern()
        Dim Takte As List(Of XML_BlattTakt)
        Dim k, neu, alt, versatz As Integer
        Dim Spalten As New SortedDictionary(Of Integer, Integer)

        Takte = XML_TakteZerlegen()
        ' je Takt: Spalten auf das Raster, in ihrer Folge und mindestens xRaster auseinander;
        ' die übrigen Zeichen wandern mit der Spalte vor ihnen
        For Each t As XML_BlattTakt In Takte
            Spalten.Clear()
            For k = 0 To t.Einträge.Count - 1
                If XML_IstSpalte(t.Einträge(k)) Then Spalten(t.RelX(k)) = 0
            Next
            alt = 0
            For Each rel As Integer In Spalten.Keys.ToList()
                ' Rounds to the nearest grid step. With xRaster = 10, rel 27 gives 30; a following
                ' column at 32 would also give 30, and the next line raises it to 40.
                neu = CInt(System.Math.Floor((rel + xRaster / 2) / xRaster)) * xRaster
                ' A column at rel 0 may stay at 0; every later one keeps its order and at least
                ' one step from the previous.
                If rel > 0 And neu < alt + xRaster Then neu = alt + xRaster
                Spalten(rel) = neu
                alt = neu
            Next
            For k = 0 To t.Einträge.Count - 1
                versatz = 0
                For Each rel As Integer In Spalten.Keys
                    ' Each entry moves with the nearest column at or before it. Entries before the
                    ' first column keep their place.
                    If rel <= t.RelX(k) Then versatz = Spalten(rel) - rel
                Next
                t.RelX(k) = t.RelX(k) + versatz
            Next
            ' The width stays at least the last column, or the rightmost moved entry.
            If Spalten.Count > 0 Then t.Breite = System.Math.Max(alt, t.RelX.Max())
        Next

        If Not XML_TakteVerteilen(Takte, False) Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Zuviele Zeilen"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            NotenBlattErstellen()
            NotenblattZeichnen(ObersteZeile)
            Exit Sub
        End If
        XML_NichtGerastert = False
        XML_Bearbeitet("XML-Rastern")
    End Sub

    Public Sub XML_WiederholungenEntfernen()
        Dim Takte As List(Of XML_BlattTakt)
        Dim Folge As New List(Of XML_BlattTakt)
        Dim i, anfang, j As Integer
        Dim zweiter As Boolean

        Takte = XML_TakteZerlegen()
        ' In automatic mode a piece without repeats is not an abort, so the automatic run goes on
        ' to compress.
        If Not Takte.Exists(Function(t) t.WhEnde) Then
            If Not XML_AutomatBetrieb Then
                Abbruch = True
                MsgBox(frmZitherSprache.UebersetzenSatz("Keine Wiederholung gefunden !"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            End If
            Exit Sub
        End If

        ' Spielfolge: bis :|| , zurück zu ||: (oder zum Anfang), beim 2. Mal von 1. zum 2. Schluss
        anfang = 0
        i = 0
        Do While i < Takte.Count
            If Takte(i).WhAnfang And Not zweiter Then anfang = i
            If zweiter And Takte(i).Schluss = 121 Then
                j = Takte.FindIndex(i, Function(t) t.Schluss = 122)
                ' Without a second ending, play goes on after the next :||.
                If j < 0 Then j = Takte.FindIndex(i, Function(t) t.WhEnde) + 1
                zweiter = False
                i = j
                Continue Do
            End If
            Folge.Add(Takte(i))
            ' The second time a :|| is reached, play passes through it.
            If Takte(i).WhEnde Then
                If Not zweiter Then
                    zweiter = True
                    i = anfang
                    Continue Do
                End If
                zweiter = False
            End If
            i = i + 1
        Loop

        If Not XML_TakteVerteilen(Folge, True) Then
            Abbruch = True
            MsgBox(frmZitherSprache.UebersetzenSatz("Zuviele Zeilen"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            NotenBlattErstellen()
            NotenblattZeichnen(ObersteZeile)
            Exit Sub
        End If
        XML_Bearbeitet("WH entfernt")
    End Sub

    Public Sub XML_AutomatVerabeitung()
        ' Read before the steps below change the status, so the final status keeps the XML prefix.
        Dim xml As Boolean = StatusSpeichernUnter.StartsWith("XML-Datei")

        Abbruch = False
        ' Rastering comes first because XML_WiederholungenEntfernen cuts measures at bar lines by
        ' their x.
        If XML_NichtGerastert Then XML_NotenRastern()
        XML_WiederholungenEntfernen()
        If Abbruch Then Exit Sub
        KompMinimumTakte = 4
        SubRoutinen.Komprimieren()
        If xml Then
            StatusSpeichernUnter = "XML-Datei+XML_Auto"
        Else
            StatusSpeichernUnter = "XML_Auto"
        End If
    End Sub

    Public Sub XML_DateiInfoSchreiben()
        frmZither.lblXML_DateiInfo.Text = XML_InfoText
        frmZither.lblXML_DateiInfo.Visible = True
        frmZither.lblXML_DateiInfo.BringToFront()
    End Sub

    ' Strophen als Stücktexte in die eben gespeicherte Datei schreiben
    Public Sub XML_StrophenSpeichern()
        If XML_Strophen.Count = 0 Then Exit Sub
        ' At most 20 verses go into the text, one per line, ending with a line break.
        NotenText_Text = String.Join(vbCrLf, XML_Strophen.Take(20)) & vbCrLf
        DateiSpeichern()
    End Sub

End Module
