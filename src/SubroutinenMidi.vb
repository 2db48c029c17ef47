' Turns the score into a single-track MIDI file and then arms the player for it. Hören drives the
' chain: KonstantenMidi sets the volume table, tempo and the header and end byte templates,
' InitMidiAkkorde fills the chord table, and VorbereitungMidi builds the shared Noten rows. Those
' rows come from melody passes over NotenBild and from the accompaniment slot grid that
' MidiBegleitung builds, and MidiFermate then shifts them. Midi writes the header from MKD through
' MidiKopf, the start and end events of the selected rows in time order through MidiDaten, and the
' closing bytes from MED through MidiEnde, which patches in the track length counted in Charz.
' Every procedure works through module-level arrays and counters, so the call order matters.
' CursorPosVorbereitung and MidiArrayAusschreiben read the finished Noten rows.
Imports System.Math
Module SubroutinenMidi
    ''' <summary>
    ''' Playback entry point. It shows the progress bar while the preparation chain and the file
    ''' writing run. If Midi could not reopen the file, it returns before any player flag is set, so
    ''' nothing starts.
    ''' </summary>
    Public Sub Hören()

        If AnzahlNotenStimme1 = 0 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Hören nicht möglich, da keine Noten in der 1.Stimme !") + vbCrLf + frmZitherSprache.UebersetzenSatz("--> zuerst im Bearbeiten Stimmen austauschen!"),
                   MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Hören-Fehler"))
        Else
            frmZither.ProgressBar1.Visible = True

            ' The order is required. KonstantenMidi sets MidiFaktor, Tempo and the MKD/MED
            ' templates that Midi reads. InitMidiAkkorde fills AkkTab before MidiArrayFüllen
            ' (inside VorbereitungMidi) looks chords up through MidiNummer.
            KonstantenMidi()
            InitMidiAkkorde()
            VorbereitungMidi()

            ' Cleared before Midi, which sets it to True only when the old file cannot be opened
            ' and deleted.
            AbspielenAbbruch = False
            Midi()
            frmZither.ProgressBar1.Visible = False
            If AbspielenAbbruch = True Then
                Exit Sub
            End If

            ' The start-time form is shown only for a positive delay; with a delay of 0 the player
            ' flags alone are set.
            StartZeit = StartVerzögerung

            PlayerStartAktiv = True
            StartVerzögerungAktiv = True

            If StartVerzögerung > 0 Then
                frmZitherStartZeit.Show()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Fixed values for one playback. MidiLautstärke is indexed by the volume column Noten(,5). MKD
    ''' is the header template and MED the end template; MidiKopf and MidiEnde replace the marker
    ''' bytes &amp;HE1 to &amp;HE8 in them, and &amp;HEE stops the copy of each template.
    ''' </summary>
    Public Sub KonstantenMidi()
        'Noten-Lautstärke  1(pp)-4(ff)
        MidiLautstärke(1) = 50
        MidiLautstärke(2) = 70
        MidiLautstärke(3) = 95
        MidiLautstärke(4) = 120

        'Instrumente
        ZitherInstrumentCode = 26
        ' Melody and accompaniment share one instrument code; MidiKopf writes it minus 1, so 26
        ' goes to the file as 25.
        InstrumentMelodie = ZitherInstrumentCode
        InstrumentBegleitung = ZitherInstrumentCode

        'FaktorTempo * Notenwert = Notenwert in Ticks
        MidiFaktor = 12

        'Tempo
        If BegleitStatus = "1+3" And Taktart(1) = 68 Or Taktart(1) = 98 Then
            ' And binds tighter than Or, so the tempo is halved for "1+3" in meter 68, or for any
            ' 98 meter. MidiTempo 120 gives 60; 121 gives 60.5, which CShort rounds to the even
            ' value 60.
            Tempo = CShort(MidiTempo / 2)
        Else
            Tempo = MidiTempo
        End If

        'Name der Midi-Datei
        MidiDateiName = "ZitherTemp"
        ' Reset here and set to True again by VorbereitungMidi once the rows are being prepared.
        StatusMidiHören = False

        'MidiHeader,MidiData,MidiEnde
        MKD(1) = 77 'M
        ' Bytes are copied in order by MidiKopf; only the marker values below get special
        ' handling.
        MKD(2) = 84 'T
        MKD(3) = 104 'h
        MKD(4) = 100 'd
        MKD(5) = 0 'Length
        MKD(6) = 0 'Length
        MKD(7) = 0 'Length
        MKD(8) = 6 'Length
        MKD(9) = 0 'Format
        MKD(10) = 0 'Format
        MKD(11) = 0 'Tracks
        MKD(12) = 1 'Tracks
        MKD(13) = 0 'Division
        MKD(14) = 96 'Division
        MKD(15) = 77 'M
        MKD(16) = 84 'T
        MKD(17) = 114 'r
        MKD(18) = 107 'k
        MKD(19) = 0 'Length
        ' &HE1 is the byte MidiEnde searches for in the finished file. It and the next two bytes
        ' are overwritten with the computed track length, and the 0 before it stays as the high
        ' byte.
        MKD(20) = &HE1 'Length
        MKD(21) = &HE2 'Length
        ' When MidiKopf reaches &HE3 it resets Charz, so the byte count covers this byte and
        ' everything after it. MidiEnde later subtracts this one byte again.
        MKD(22) = &HE3 'Length
        MKD(23) = 0 'Delta-Time
        MKD(24) = 255 'MetaEvent
        MKD(25) = 3 'MetaEvent Name
        ' Replaced by a length byte and the characters of MidiDateiName.
        MKD(26) = &HE4 'Name
        MKD(27) = 0 'Delta-Time
        ' A pair of &HE5 bytes plus the following delta byte make up one marker. MidiKopf reads
        ' the second &HE5 and the delta, then writes a channel-0 instrument change.
        MKD(28) = &HE5 'Instrument Melodie
        MKD(29) = &HE5 'Instrument Melodie
        MKD(30) = 0 'Delta-Time
        MKD(31) = 255 'e_01 TimeSignature 
        MKD(32) = 88 'e_02 TimeSignature 
        MKD(33) = 4 'e_03 TimeSignature 
        ' Replaced by the fixed value 4 in MidiKopf.
        MKD(34) = &HE6 'e_04 TimeSignature Value
        MKD(35) = 2 'e_05 TimeSignature
        MKD(36) = 24 'e_06 TimeSignature
        MKD(37) = 8 'e_07 TimeSignature
        MKD(38) = 0 'e_08 Ende TimeSignature 
        MKD(39) = 255 'f_01 Tempo Event
        MKD(40) = 81 'f_02 Tempo Event
        MKD(41) = 3 'f_03 Tempo Event 
        ' Only this first tempo byte is replaced, by Tempo. The two bytes after it are copied
        ' unchanged.
        MKD(42) = &HE7 'f_04 TempoValue
        MKD(43) = &HA1 'f_05 TempoValue
        MKD(44) = &H20 'f_06 TempoValue
        MKD(45) = 0 'f_07 Ende Tempo Event 
        ' Same three-byte scheme as &HE5, but written for the accompaniment channel.
        MKD(46) = &HE8 'Instrument Begleitung
        MKD(47) = &HE8 'Instrument Begleitung
        MKD(48) = 0 'Delta-Time
        ' Stop marker. It is read but never written.
        MKD(49) = &HEE 'Ende MidiKopf

        ' MidiEnde writes these bytes up to the &HEE stop marker, so three bytes close the track.
        MED(1) = 255 '(ff)
        MED(2) = 47 '(2f)
        MED(3) = 0 'Length
        MED(4) = &HEE 'Ende MidiEnde

    End Sub
    ''' <summary>
    ''' Recreates the MIDI file and fills it in three steps that share the running byte counter
    ''' Charz. The open/close pair ensures the file exists before Kill deletes it. If any of the
    ''' open, delete or reopen steps throws, for instance because a player still holds the file, the
    ''' user is told and AbspielenAbbruch stops Hören.
    ''' </summary>
    Public Sub Midi()
        Dim Zähler As Integer
        ' FreeFile gives a file number not currently in use; all three writer procedures receive
        ' it.
        Dim MidiNr As Short = CShort(FreeFile())

        Try

            FileOpen(MidiNr, Pfad + MidiDateiName + ".mid", OpenMode.Binary)
            FileClose(MidiNr)
            Kill(Pfad + MidiDateiName + ".mid")
            FileOpen(MidiNr, Pfad + MidiDateiName + ".mid", OpenMode.Binary)
        Catch ex As Exception
            MsgBox(frmZitherSprache.UebersetzenSatz("Abspielen läuft noch! --> Player beenden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenSatz("Player nicht bereit"))
            AbspielenAbbruch = True
            Exit Sub
        End Try

        'MidiCharZähler
        Zähler = 1
        ' The header must be written first, because the &HE3 marker in it resets Charz. MidiEnde
        ' also needs every byte in place before it patches the length.
        MidiKopf(Zähler, MidiNr)
        MidiDaten(MidiNr)
        MidiEnde(MidiNr)
        FileClose(MidiNr)
    End Sub
    ''' <summary>
    ''' Chooses which voices sound and builds the Noten rows. Voice 1 alone gives MidiStimme 1,
    ''' voice 2 alone gives 2, both give 3. If neither view is on, MidiStimme keeps its previous
    ''' value. The accompaniment always uses voice numbers from 4 up.
    ''' </summary>
    Public Sub VorbereitungMidi()

        'MidiStimmen setzen
        'MidiStimmen für Player
        If AnsichtErsteStimme = True Then
            MidiStimme = 1
            BegleitStimme = 4
        End If
        If AnsichtZweiteStimme = True Then
            MidiStimme = 2
            BegleitStimme = 4
        End If
        ' Checked last so that it overrides the two single-voice cases above when both views are
        ' on.
        If AnsichtErsteStimme = True And AnsichtZweiteStimme = True Then
            MidiStimme = 3
            BegleitStimme = 4
        End If

        'StatusMidiHören
        StatusMidiHören = True
        StatusStückBearbeiten = False

        'Noten auslesen
        ZitherStimme = 1
        ' These preparation steps run before MidiBegleitung and MidiArrayFüllen, which read
        ' ZeitTaktArray, Sort and the NotenBild marks.
        ZeilenZahlBerechnen()
        SortierenNotenBild()
        TrioleMarkieren()
        ZeitTaktBerechnen()
        ZeitTaktMehrfachAkkorde(1)
        ZeitTaktMehrfachAkkordeUebernehmen()

        VorzeichenLogik()

        OktaveMidiKorrigieren()

        BindebogenMarkieren()
        SchlussMarkieren()
        WiederholZeichenMarkieren()
        AkkordeAblegen()

        'MidiBegleitung berechnen
        MidiBegleitung()
        ' MidiBegleitung must come first, since it fills the Begleitung slots and pBegleitungMax
        ' that this call reads. MidiFermate runs last because it moves the times written here.
        MidiArrayFüllen()
        MidiFermate()


    End Sub
    ''' <summary>
    ''' Writes the event stream in time order. Each pending row gives a start event (144) and later
    ''' an end event (128). Each event is followed by the delta time up to the next event. So the
    ''' delta written after an event is the one that comes before the next event in the file, and
    ''' the last delta leads up to the end bytes written by MidiEnde.
    ''' </summary>
    Public Sub MidiDaten(ByRef nr As Short)
        Dim i, zt As Short
        Dim MidiNoteMark, Anschlag, NotenNr, Kanal As Short
        Dim PreZeitTakt, NextZt As Short
        Dim DeltaTimeValue, v1, v2, v3 As Short
        Dim ErsteNote As Boolean


        ' Every row starts unmarked. NotenAusBerechnen then sets mark 0 on each row with a voice,
        ' and the end time of each row.
        Array.Clear(NotenMark, 0, NotenMark.Length)
        Array.Clear(NotenAus, 0, NotenAus.Length)

        ' Two controller events, one on each channel (176 and 177), each followed by a zero delta.
        ' The header already ended with a delta byte, so these bytes form complete events.
        FilePut(nr, Chr(176))
        Charz = Charz + 1
        FilePut(nr, "y"c) 'Chr=121 Controller (Reset All-CTRL)
        Charz = Charz + 1
        FilePut(nr, vbNullChar) 'Wert (0)
        Charz = Charz + 1
        FilePut(nr, vbNullChar) 'Delta-Time (0)
        Charz = Charz + 1
        FilePut(nr, Chr(177)) 'Kanal 2
        Charz = Charz + 1
        FilePut(nr, "y"c) 'Chr=121 Controller (Reset All-CTRL)
        Charz = Charz + 1
        FilePut(nr, vbNullChar) 'Wert (0)
        Charz = Charz + 1
        FilePut(nr, vbNullChar) 'Delta-Time (0)
        Charz = Charz + 1

        NotenAusBerechnen()

        ErsteNote = True

        ' The loop ends when the next row found is the terminator (voice 0), after the delta up to
        ' the piece end has been written.
        Do
            If ErsteNote = True Then
                ' The first pass writes an end event with velocity 0 for note 36 at time 0. Its
                ' only role is to give PreZeitTakt the value 0, so the first delta is measured
                ' from the start. i is still 0 here.
                MidiNoteMark = 128
                PreZeitTakt = 0
                NotenNr = 36
                ErsteNote = False
            Else
                ' Returns the same row that the peek at the end of the previous pass found, since
                ' no mark has changed in between.
                KleinsterZeitTaktMidi(i, zt)
                If NotenMark(i) = 0 Then
                    MidiNoteMark = 144
                    PreZeitTakt = Noten(i, 1)
                End If
                If NotenMark(i) = 1 Then
                    MidiNoteMark = 128
                    PreZeitTakt = NotenAus(i)
                End If
                NotenNr = Noten(i, 3)
                ' Marks go from 0 (pending) to 1 (sounding) to -1 (done). Rows marked -1 are
                ' skipped by the search, so each selected row yields exactly one start and one
                ' end.
                If MidiNoteMark = 144 Then NotenMark(i) = 1
                If MidiNoteMark = 128 Then NotenMark(i) = -1
            End If

            ' Voices 1 to 3 go to channel 0 and voices 4 and up (the accompaniment) to channel 1.
            ' For example, a start on channel 1 is 145.
            If Noten(i, 2) < 4 Then Kanal = 0 Else Kanal = 1
            FilePut(nr, Chr(MidiNoteMark + Kanal))
            Charz = Charz + 1
            FilePut(nr, Chr(NotenNr))
            Charz = Charz + 1

            ' Start events take their velocity from the volume index, for example 3 gives 95. End
            ' events always send 0.
            If MidiNoteMark = 144 Then
                Anschlag = MidiLautstärke(Noten(i, 5))  'Lautstärke
            Else
                Anschlag = 0
            End If
            FilePut(nr, Chr(Anschlag))
            Charz = Charz + 1
            ' Looks ahead to the next event to compute the delta. A pending row contributes its
            ' start time and a sounding row its end time.
            KleinsterZeitTaktMidi(i, zt)
            If NotenMark(i) = 0 Then NextZt = Noten(i, 1)
            If NotenMark(i) = 1 Then NextZt = NotenAus(i)
            If zt < frmZither.ProgressBar1.Maximum And zt >= 0 Then frmZither.ProgressBar1.Value = zt
            ' The score-unit gap is scaled by MidiFaktor 12, so a gap of 8 becomes 96 ticks. A
            ' negative gap is written as 0.
            DeltaTimeValue = (NextZt - PreZeitTakt) * MidiFaktor
            If DeltaTimeValue < 0 Then DeltaTimeValue = 0

            ' Two-byte variable-length form: the high part gets bit 7 set. For example 200 gives
            ' v1 1 and v2 72, written as 129 and 72. Values below 128 take a single byte.
            v1 = (DeltaTimeValue \ 128)
            If v1 > 0 Then
                v2 = DeltaTimeValue - (v1 * 128)
                v3 = v1 + 128
                FilePut(nr, Chr(v3))
                Charz = Charz + 1
                FilePut(nr, Chr(v2))
                Charz = Charz + 1
            Else
                FilePut(nr, Chr(DeltaTimeValue))
                Charz = Charz + 1
            End If

        Loop Until Noten(i, 2) = 0

    End Sub
    ''' <summary>
    ''' Writes the end bytes, then patches the track length into the three bytes after the 0 that
    ''' precedes &amp;HE1. It finds them by reading the file from its first byte until it meets
    ''' &amp;HE1.
    ''' </summary>
    Public Sub MidiEnde(ByRef nr As Short)
        Dim i As Short
        Dim Code As Byte
        Dim z As Integer
        Dim v1, v2, v3, v4 As Integer
        Dim TELength As String = " "

        ' The loop writes the current byte before reading the next, so the &HEE stop marker itself
        ' is never written.
        i = 1
        Code = MED(i)
        i = i + 1
        Do
            FilePut(nr, Chr(Code))
            Charz = Charz + 1
            Code = MED(i)
            i = i + 1
        Loop Until Code = &HEE
        ' Charz started at 1 on the &HE3 byte. Taking that byte off leaves the number of bytes
        ' that follow the length field.
        Charz = Charz - 1 'Chr(238) muss Ende ! 
        v4 = Charz
        ' Splits the count into three base-256 digits. For example 70000 gives v3 1, remainder
        ' 4464, v2 17 and v1 112, because 65536 + 17·256 + 112 = 70000.
        v3 = Int(v4 / 65536)
        If v3 > 0 Then v4 = v4 - (v3 * 65536)
        v2 = Int(v4 / 256)
        If v2 > 0 Then v4 = v4 - (v2 * 256)
        v1 = v4
        z = 1
        ' Single-byte reads from position 1. On exit, z points one past the &HE1 byte.
        Do
            FileGet(nr, TELength, z)
            z = z + 1
        Loop Until Asc(TELength) = &HE1
        ' Overwrites &HE1, &HE2 and &HE3 in that order with the high, middle and low digits.
        FilePut(nr, Chr(v3), z - 1)
        FilePut(nr, Chr(v2), z)
        z = z + 1
        FilePut(nr, Chr(v1), z)
    End Sub
    ''' <summary>
    ''' Copies the header template byte by byte and expands each marker it meets. Charz counts only
    ''' from the &amp;HE3 marker on. The cz parameter is not read.
    ''' </summary>
    Public Sub MidiKopf(ByRef cz As Integer, ByRef nr As Short)
        Dim Code, i As Short
        Dim DeltaZeit, TaktZähler, Marke As Short

        i = 1
        Code = MKD(i)
        i = i + 1
        Do
            Select Case Code
                ' Resetting Charz here makes the length count start at this byte; MidiEnde takes
                ' the byte off again.
                Case &HE3    'E3 =Länge 3
                    Charz = 0
                    FilePut(nr, Chr(Code))
                    Charz = Charz + 1
                ' Consumes the two template bytes after the marker: the repeated marker and the
                ' delta time. Then it writes status 192, the program number and that delta.
                Case &HE5 '= Instrument Melodie
                    Marke = MKD(i)
                    i = (i + 1)
                    DeltaZeit = MKD(i)
                    i = (i + 1)
                    FilePut(nr, Chr(192))
                    Charz = Charz + 1
                    FilePut(nr, Chr(InstrumentMelodie - 1)) 'Instrument
                    Charz = Charz + 1
                    FilePut(nr, Chr(DeltaZeit)) 'Delta-Time
                    Charz = Charz + 1
                Case &HE8 '= Instrument Begleitung
                    Marke = MKD(i)
                    i = (i + 1)
                    DeltaZeit = MKD(i)
                    i = (i + 1)
                    FilePut(nr, Chr(193))
                    Charz = Charz + 1
                    FilePut(nr, Chr(InstrumentBegleitung - 1)) 'Instrument
                    Charz = Charz + 1
                    FilePut(nr, Chr(DeltaZeit)) 'Delta-Time
                    Charz = Charz + 1
                ' Only this byte of the three tempo bytes is replaced; the next two are copied by
                ' Case Else.
                Case &HE7
                    FilePut(nr, Chr(Tempo))
                    Charz = Charz + 1
                Case &HE6
                    TaktZähler = 4  '=2/4-Takt
                    FilePut(nr, Chr(TaktZähler))
                    Charz = Charz + 1
                ' A length byte comes first, then one byte per character. "ZitherTemp" gives 10
                ' followed by 10 bytes.
                Case &HE4 'Name der Spur
                    Dim ZeigeName As String
                    Dim i1 As Short
                    ZeigeName = MidiDateiName
                    FilePut(nr, Chr(Len(ZeigeName)))
                    Charz = Charz + 1
                    For i1 = 1 To Len(ZeigeName)
                        Code = Asc(Mid(ZeigeName, i1, 1))
                        FilePut(nr, Chr(Code))
                        Charz = Charz + 1
                    Next i1
                ' Every other template byte is copied as it is, including &HE1 and &HE2, which
                ' MidiEnde overwrites later.
                Case Else
                    FilePut(nr, Chr(Code))
                    Charz = Charz + 1
            End Select
            Code = MKD(i)
            i = (i + 1)
        Loop Until Code = &HEE '= Ende MidiKopf
    End Sub
    ''' <summary>
    ''' Finds the earliest pending event among the selected rows. For rows marked 0 it uses the
    ''' start time Noten(,1), for rows marked 1 the end time NotenAus; rows marked -1 are skipped.
    ''' It returns the row in pKZt and the time in KZt. Because the test is strict, ties go to the
    ''' lower row index.
    ''' </summary>
    Public Sub KleinsterZeitTaktMidi(ByRef pKZt As Short, ByRef KZt As Short)
        Dim k As Short

        k = 1
        ' Upper start value: a time must be below 32000 to be picked.
        KZt = 32000
        pKZt = 0

        ' Voice 1 counts only when MidiStimme is 1 or 3, and voice 2 only when it is 2 or 3. Rows
        ' of voices not listed in the cases are never picked.
        Do
            Select Case Noten(k, 2)
                Case 1
                    If MidiStimme = 1 Or MidiStimme = 3 Then
                        If NotenMark(k) = 1 Then
                            If NotenAus(k) < KZt Then
                                KZt = NotenAus(k)
                                pKZt = k
                            End If
                        End If
                        If NotenMark(k) = 0 Then
                            If Noten(k, 1) < KZt Then
                                KZt = Noten(k, 1)
                                pKZt = k
                            End If
                        End If
                    End If
                Case 2
                    If MidiStimme = 2 Or MidiStimme = 3 Then
                        If NotenMark(k) = 1 Then
                            If NotenAus(k) < KZt Then
                                KZt = NotenAus(k)
                                pKZt = k
                            End If
                        End If
                        If NotenMark(k) = 0 Then
                            If Noten(k, 1) < KZt Then
                                KZt = Noten(k, 1)
                                pKZt = k
                            End If
                        End If
                    End If
                ' Accompaniment rows (voices 4 to 7) are always candidates, whatever the voice
                ' selection.
                Case 4, 5, 6, 7 'nur abgelegte ZitherAkkorde
                    If NotenMark(k) = 1 Then
                        If NotenAus(k) < KZt Then
                            KZt = NotenAus(k)
                            pKZt = k
                        End If
                    End If
                    If NotenMark(k) = 0 Then
                        If Noten(k, 1) < KZt Then
                            KZt = Noten(k, 1)
                            pKZt = k
                        End If
                    End If
            End Select

            k = (k + 1)
        Loop Until Noten(k, 2) = 0

        ' Once every selected row is done, k stands on the terminator row. Its time (the piece
        ' end) is returned, and that ends the loop in MidiDaten.
        If pKZt = 0 Then 'dann alle Stimmen durch( null-Stimme)
            pKZt = k
            KZt = Noten(k, 1)
        End If

    End Sub
    ''' <summary>
    ''' Sets each row's end time to start plus length and marks it pending. The scan stops at the
    ''' first row whose voice is 0.
    ''' </summary>
    Public Sub NotenAusBerechnen()
        Dim i As Short
        Dim n As Short

        i = 1

        Do
            If Noten(i, 2) > 0 Then
                n = Noten(i, 4)
                NotenAus(i) = Noten(i, 1) + n
                NotenMark(i) = 0 'i-Taste nicht gesetzt
            End If
            i = i + 1
        Loop Until Noten(i, 2) = 0
        ' The terminator's end time equals its own time, so a peek that lands on it yields the
        ' piece end.
        NotenAus(i) = Noten(i, 1)

    End Sub
    ''' <summary>
    ''' Column 1 holds the chord codes the score uses (65 to 72 and 75 to 82), column 2 the root
    ''' pitch. Both code ranges map to the same eight roots.
    ''' </summary>
    Private Sub InitMidiAkkorde()
        AkkTab(1, 1) = 65                'A
        AkkTab(1, 2) = 45                'A
        AkkTab(2, 1) = 66                'B
        AkkTab(2, 2) = 46                'B
        AkkTab(3, 1) = 67                'C
        AkkTab(3, 2) = 48                'C
        AkkTab(4, 1) = 68                'D
        AkkTab(4, 2) = 50                'D
        AkkTab(5, 1) = 69                'E
        AkkTab(5, 2) = 52                'E
        AkkTab(6, 1) = 70                'F
        AkkTab(6, 2) = 53                'F
        AkkTab(7, 1) = 71                'G
        AkkTab(7, 2) = 43                'G
        AkkTab(8, 1) = 72                'H
        AkkTab(8, 2) = 47                'H
        AkkTab(9, 1) = 75                'a
        AkkTab(9, 2) = 45                'a
        AkkTab(10, 1) = 76               'b
        AkkTab(10, 2) = 46               'b
        AkkTab(11, 1) = 77               'c
        AkkTab(11, 2) = 48               'c
        AkkTab(12, 1) = 78               'd
        AkkTab(12, 2) = 50               'd
        AkkTab(13, 1) = 79               'e
        AkkTab(13, 2) = 52               'e
        AkkTab(14, 1) = 80               'f
        AkkTab(14, 2) = 53               'f
        AkkTab(15, 1) = 81               'g
        AkkTab(15, 2) = 43               'g
        AkkTab(16, 1) = 82               'h
        AkkTab(16, 2) = 47               'h
    End Sub
    ''' <summary>
    ''' Builds six rising tones around the root: root-12, the third below, root-5, root, the third
    ''' above and root+7. The minor code 109 lowers both thirds by one. For 48 in major this gives
    ''' 36, 40, 43, 48, 52, 55.
    ''' </summary>
    Private Sub AkkordKonstruktion(ByVal AkkNr As Short, ByVal moll As Short)
        Dim i, i1, k As Short
        AkkTemp(4) = CShort(AkkNr)               'Nummer
        AkkTemp(3) = CShort(AkkNr - 5)
        AkkTemp(1) = CShort(AkkNr - 12)

        If moll = 109 Then                              'm
            AkkTemp(2) = CShort(AkkNr - 9)
            AkkTemp(5) = CShort(AkkNr + 3)
        Else
            AkkTemp(2) = CShort(AkkNr - 8)
            AkkTemp(5) = CShort(AkkNr + 4)
        End If
        AkkTemp(6) = CShort(AkkNr + 7)

        ' Bass tone: one octave down for roots below 51, two octaves down from 51 up. So 48 gives
        ' 36, and 53 gives 29.
        If AkkNr < 51 Then
            AkkTöne(1) = CShort(AkkNr - 12)              'tiefster Ton
        Else
            AkkTöne(1) = CShort(AkkNr - 24)              'tiefster Ton
        End If

        ' Three consecutive tones, starting at the first tone above 41, go into AkkTöne(2) to
        ' AkkTöne(4). For 48 major the first is 43, giving 43, 48, 52. Every root in AkkTab is
        ' above 41, so the window starts at index 4 at the latest.
        For i = 1 To 6
            If AkkTemp(i) > 41 Then     'Sequenz oberhalb des tiefsten Tons
                k = 2
                For i1 = i To i + 2
                    AkkTöne(k) = AkkTemp(i1)
                    k = k + 1
                Next i1
                Exit For
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Linear search over the 16 table rows. A later match would win, and an unknown code returns
    ''' 0.
    ''' </summary>
    Private Function MidiNummer(ByVal akkCode As Short) As Short
        Dim MidiNr, i As Short
        For i = 1 To 16
            If akkCode = AkkTab(i, 1) Then
                MidiNr = AkkTab(i, 2)
            End If
        Next i
        MidiNummer = MidiNr
    End Function
    ''' <summary>
    ''' Fills Noten with one row per sounding note. Columns: 1 time, 2 voice, 3 pitch, 4 length, 5
    ''' volume index, 6 line, 7 fermata, 8 x position, 9 symbol code. Count-in notes come first,
    ''' then Wiederholungen+1 melody passes, then the same number of accompaniment passes. After
    ''' that a terminator row is added, and accompaniment lengths are reset to the gap to the next
    ''' row of the same voice.
    ''' </summary>
    Public Sub MidiArrayFüllen()
        Dim m, i, k, n, r, Z As Integer
        Dim l, vz, wdh, Wh, Wh0, Wh_von0 As Integer
        Dim BeatPos, BeatFaktor, VorLänge, TaktartAktuell, AuftaktZähler As Integer
        Dim s, x, MidiTemp As Short
        Dim Begleit1, Begleit2, BegleitMoll, BegleitStatic As Short
        Dim BassLänge, AkkordLänge As Short
        Dim Bogen As String
        Dim BogenLänge, WdhDoppelZähler As Short
        Dim FaktorStrich As Short = 0
        Dim RestLänge As Short = 0
        Dim Lautstärke As Short = 0
        Dim Diff, Zt, WdhVersatz As Integer
        Dim WdhEbene As Integer
        Dim SchlussSprung, StartSprung As Integer
        Dim Schluss1 As Boolean
        Dim WdhAnfang(3) As Integer
        Dim WdhEnde(3) As Integer
        Dim WdhMerker(3) As Integer

        ' Every pitch is raised one octave (12) above the stored value.
        Dim Oktavversatz As Short = 12

        'Noten auslesen -> Vorschläge vorne einfügen!
        Array.Clear(Noten, 0, Noten.Length)

        n = 0
        Zt = 0
        WdhVersatz = 0
        StückLänge = 0
        Wh_von0 = 0
        vz = 0

        ' The meter at the start decides the count-in note spacing below.
        If TaktartOffen = True Then
            TaktartAktuell = NotenBildTaktOffen(1)
        Else
            TaktartAktuell = Taktart(1)
        End If

        '1. Sequenz Vorschläge und Auftaktnote
        If StartVerzögerung > 0 Then
            ' Spacing of the count-in notes per meter. Meters not listed leave VorLänge at 0.
            Select Case TaktartAktuell
                Case 34, 68
                    VorLänge = 24
                Case 14, 24, 44
                    VorLänge = 16
                Case 38, 98
                    VorLänge = 12
            End Select
            ' Sums the voice-1 note values (triplets use their stored length) up to the first bar
            ' line. If that sum is below VorLänge, it is the upbeat and the scan stops. Otherwise
            ' the sum keeps growing, and later bar lines cannot match either.
            AuftaktLänge = -1
            AuftaktZähler = 0
            For k = 1 To pNotenBildMax

                MidiTemp = NotenBild(Sort(k), 4)

                Select Case MidiTemp
                    Case 103 'Taktstrich
                        If AuftaktZähler < VorLänge Then
                            AuftaktLänge = AuftaktZähler
                        End If
                    Case 2 To 32
                        If NotenBild(Sort(k), 9) = 1 Then '9=Stimme1
                            If NotenBildTriolen(Sort(k), 1) > 0 Then
                                MidiTemp = NotenBildTriolen(Sort(k), 2)
                            End If
                            AuftaktZähler = AuftaktZähler + MidiTemp  'für AuftaktGesamtLänge
                        End If
                End Select
                If AuftaktLänge > -1 Then
                    Exit For
                End If
            Next k

            ' Count-in notes are pitch 48, length 4, volume index 3, spaced VorLänge apart. Their
            ' voice is 2 when the second view is on, even if the first is on too.
            For l = 1 To Vorschläge
                n = n + 1
                Noten(n, 1) = vz + WdhVersatz
                If AnsichtErsteStimme = True Then Noten(n, 2) = 1
                If AnsichtZweiteStimme = True Then Noten(n, 2) = 2
                Noten(n, 3) = 36 + Oktavversatz '36=MiddleC
                Noten(n, 4) = 4  'Notenlänge
                Noten(n, 5) = 3 'Lautstärke
                Noten(n, 6) = 1 'ZeilenNummer
                Noten(n, 7) = NotenBildFermate(Sort(k))
                Noten(n, 8) = 0 'NotenPosition
                Noten(n, 9) = 4
                vz = vz + VorLänge
            Next l
            ' The melody then begins one bar-space after the last count-in note, minus the upbeat.
            ' For example, two count-in notes in 34 give 48, and an upbeat of 8 makes it 40.
            vz = vz - AuftaktLänge

        End If

        ' Each pass lays the whole melody again, shifted by WdhVersatz. Diff and the repeat levels
        ' start fresh on every pass.
        For Wh0 = 1 To Wiederholungen + 1

            WdhEbene = 0
            Array.Clear(WdhAnfang, 0, WdhAnfang.Length)
            Array.Clear(WdhEnde, 0, WdhEnde.Length)

            Diff = 0

            ' Base time of this pass; Diff adds the extra time from repeats and jumps within the
            ' pass.
            Zt = WdhVersatz + vz
            If MelodieHörbar = True Then Lautstärke = 3 Else Lautstärke = 0
            Schluss1 = False

            ' Walks the symbols in sorted order. k is changed inside the loop to jump back at
            ' repeats and forward at end jumps.
            For k = 1 To pNotenBildMax
                '##################################################################################################################
                If NotenBild(Sort(k), 5) <> 0 Then

                    ' FaktorStrich doubles the lengths for meters 24, 38, 68 and 98. A meter not
                    ' listed keeps the previous factor.
                    If TaktartOffen = True Then
                        TaktartAktuell = NotenBildTaktOffen(Sort(k))
                    Else
                        TaktartAktuell = Taktart(NotenBild(Sort(k), 1))
                    End If
                    Select Case TaktartAktuell
                        Case 14, 34, 44
                            FaktorStrich = 1
                        Case 24, 38, 68, 98
                            FaktorStrich = 2
                    End Select

                    MidiTemp = NotenBild(Sort(k), 4) 'Key
                    ' Only symbol codes 2 to 32 are notes. Other symbols that pass the column-5
                    ' test add no row.
                    If MidiTemp > 1 And MidiTemp < 33 Then
                        Bogen = NotenBildBindebogen(Sort(k))
                        BogenLänge = 0
                        Select Case Bogen
                            Case ""
                                'Zähler
                                n = n + 1
                                'ZeitTakt
                                Noten(n, 1) = ZeitTaktArray(Sort(k)) + Zt + Diff
                                'Stimme
                                Noten(n, 2) = NotenBild(Sort(k), 9)
                                'MiddleC-Notenwert
                                Noten(n, 3) = NotenBild(Sort(k), 8) + Oktavversatz
                                'Lautstärke
                                Noten(n, 5) = Lautstärke
                                'ZeilenNummer
                                Noten(n, 6) = NotenBild(Sort(k), 1)
                                'Fermate_Noten()
                                Noten(n, 7) = NotenBildFermate(Sort(k))
                                'Position im Ausgabrahmen
                                Noten(n, 8) = NotenBild(Sort(k), 2)
                                Noten(n, 9) = NotenBild(Sort(k), 4)

                                'in Triolearray(2) ist nur eine Notenlänge=2/3
                                If NotenBildTriolen(Sort(k), 1) > 0 Then
                                    ' Triplet lengths are precomputed: column 2 is used with
                                    ' factor 1 and column 3 with factor 2.
                                    If FaktorStrich = 1 Then Noten(n, 4) = NotenBildTriolen(Sort(k), 2)
                                    If FaktorStrich = 2 Then Noten(n, 4) = NotenBildTriolen(Sort(k), 3)
                                Else
                                    ' For example, value 8 in meter 24 gives length 16.
                                    Noten(n, 4) = NotenBild(Sort(k), 4) * FaktorStrich
                                End If

                            ' A tie sounds as one note whose length sums start, continuation
                            ' ("bbea") and end ("bbe") values. Continuation and end notes add no
                            ' row. The scan stops at the first "bbe" of the same voice after the start.
                            Case "bba"
                                'Bindebogen-Anfang
                                n = n + 1
                                Noten(n, 1) = ZeitTaktArray(Sort(k)) + Zt + Diff
                                Noten(n, 2) = NotenBild(Sort(k), 9)
                                Noten(n, 3) = NotenBild(Sort(k), 8) + Oktavversatz
                                Noten(n, 5) = Lautstärke
                                Noten(n, 6) = NotenBild(Sort(k), 1)
                                Noten(n, 7) = NotenBildFermate(Sort(k))
                                Noten(n, 8) = NotenBild(Sort(k), 2)
                                Noten(n, 9) = NotenBild(Sort(k), 4)

                                'sortierterNotenDurchlauf
                                For i = k + 1 To pNotenBildMax
                                    If NotenBildBindebogen(Sort(i)) = "bbea" And NotenBild(Sort(i), 9) = NotenBild(Sort(k), 9) Then
                                        BogenLänge = BogenLänge + NotenBild(Sort(i), 4)
                                    End If
                                    If NotenBildBindebogen(Sort(i)) = "bbe" And NotenBild(Sort(i), 9) = NotenBild(Sort(k), 9) Then
                                        Noten(n, 4) = (BogenLänge + NotenBild(Sort(k), 4) + NotenBild(Sort(i), 4)) * FaktorStrich
                                        Exit For
                                    End If
                                Next i

                            Case "bbe"
                                'Ende eines Bindebogens

                            Case "bbea"
                                'Fortsetzung eines Bindebogens

                        End Select
                    End If
                    ' Any note clears RestLänge, so only a rest after the last note adds to
                    ' StückLänge.
                    RestLänge = 0
                Else
                    ' The non-note symbols: rests, repeat marks and dynamics.
                    Select Case NotenBild(Sort(k), 4)
                        Case 2 To 32
                            RestLänge = NotenBild(Sort(k), 4)
                        ' The first 105 after a 104 sends k back to the 104 so the section plays
                        ' again. Diff moves the replay behind the first playthrough by the span
                        ' between the marks; for example, 104 at 32 and 105 at 96 add 64. Reaching
                        ' the 105 again closes the level. Up to three levels nest, and a 105 with
                        ' no open 104 is ignored because WdhAnfang(0) stays 0.
                        Case 104    'h
                            If WdhEbene < 3 Then WdhEbene = WdhEbene + 1
                            WdhAnfang(WdhEbene) = k
                        Case 105    'H
                            If WdhAnfang(WdhEbene) > 0 Then
                                If WdhEnde(WdhEbene) = 0 Then
                                    WdhEnde(WdhEbene) = k
                                    k = WdhAnfang(WdhEbene)
                                    Diff = Diff + ZeitTaktArray(Sort(WdhEnde(WdhEbene))) _
                                                - ZeitTaktArray(Sort(WdhAnfang(WdhEbene)))
                                Else
                                    WdhAnfang(WdhEbene) = 0
                                    WdhEnde(WdhEbene) = 0
                                    If WdhEbene > 0 Then WdhEbene = WdhEbene - 1
                                End If
                            End If
                        ' The dynamics symbols select volume indexes 2 to 4 (70, 95 and 120). They
                        ' apply to the following notes until the next mark.
                        Case 116
                            Lautstärke = 2
                        Case 117
                            Lautstärke = 3
                        Case 118
                            Lautstärke = 4
                    End Select

                    ' A muted melody still adds rows, but with volume index 0.
                    If MelodieHörbar = False Then Lautstärke = 0

                End If

                '# SchlussMarkierung und SchlussSprünge
                If NotenBildSchluss(Sort(k)) = 121 Then
                    ' The first 121 only arms the jump. The next 121 jumps forward to its stored
                    ' target.
                    If Schluss1 = False Then
                        Schluss1 = True
                    Else
                        'SprungMarke movebereich von->bis
                        SchlussSprung = k
                        StartSprung = NotenBildSchlussSprung(Sort(k))
                        If StartSprung > SchlussSprung Then
                            m = ZeitTaktArray(Sort(SchlussSprung))
                            Z = ZeitTaktArray(Sort(StartSprung))
                            ' The target is placed right after the jumping note ends. A jump note
                            ' at 64 with value 8 in meter 44 and a target at 96 give Diff - 96 +
                            ' 64 + 8, that is -24, so the target sounds at 72.
                            Diff = Diff - Z + m + (NotenBild(Sort(SchlussSprung), 4) * FaktorStrich)
                            ' One less than the target, because Next adds 1. The jump also closes
                            ' the current repeat level.
                            k = StartSprung - 1
                            StartSprung = 0
                            Schluss1 = False
                            WdhAnfang(WdhEbene) = 0
                            WdhEnde(WdhEbene) = 0
                            If WdhEbene > 0 Then WdhEbene = WdhEbene - 1
                        End If
                    End If
                End If

            Next k
            ' The pass length is the end of the last row written plus any trailing rest.
            StückLänge = Noten(n, 1) + Noten(n, 4) + RestLänge
            ' A row past the end marks the pass end. The next pass or the accompaniment overwrites
            ' it, since n+1 is the next row written.
            Noten(n + 1, 1) = StückLänge
            Noten(n + 1, 2) = 1
            If Wh_von0 = 0 Then Wh_von0 = StückLänge   'Vorbereitung2.Durchgang

            ' Wh_von0 is fixed by the first pass, so every later pass starts Wh_von0 - vz after
            ' the previous one. With vz 40 and a first length of 400, the second pass starts at
            ' 400 and the third at 760.
            WdhVersatz = WdhVersatz + Wh_von0 - vz

        Next Wh0

        ' The accompaniment passes restart from the first offset.
        WdhVersatz = 0

        '##################################################################################################################
        '2.Sequenz Akkorde (Begleitung)
        For Wh0 = 1 To Wiederholungen + 1

            WdhEbene = 0
            Array.Clear(WdhAnfang, 0, WdhAnfang.Length)
            Array.Clear(WdhEnde, 0, WdhEnde.Length)

            ' BassLänge and AkkordLänge are starting lengths; the gap pass at the end replaces
            ' them for all but the last row of each voice.
            Zt = WdhVersatz + vz
            BassLänge = 16
            AkkordLänge = 16

            Diff = 0
            WdhDoppelZähler = 0
            Schluss1 = False 'Mehrfachsprünge 121 nur vorwärts

            ' With no accompaniment chosen, the slots are still laid out but sound at volume 0.
            If BegleitStatus = "" Then
                Lautstärke = 0
            Else
                Lautstärke = 2
            End If

            ' Walks the slots of the MidiBegleitung grid, one slot past pBegleitungMax. k is
            ' changed inside the loop for repeats and jumps.
            For k = 1 To pBegleitungMax + 1

                If BegleitStatus = "" Then
                    Lautstärke = 0
                Else
                    ' Slot dynamics (1 to 3) apply to the following slots until the next mark;
                    ' slots without a mark keep the current value.
                    If BegleitungLautstärke(k) > 0 Then
                        Lautstärke = BegleitungLautstärke(k)
                    End If
                End If

                ' Column 7 holds the sum of the repeat codes in the slot: 104, 105, or 209 when
                ' both fall into the same 8-unit slot.
                Select Case Begleitung(k, 7)
                    Case 104
                        If WdhEbene < 3 Then WdhEbene = WdhEbene + 1
                        ' WdhMerker holds the last jump-back target of each level. A 104 opens a
                        ' new start only when its slot lies after that target.
                        If k > WdhMerker(WdhEbene) Then WdhAnfang(WdhEbene) = k
                    Case 105
                        If WdhAnfang(WdhEbene) > 0 Then
                            If WdhEnde(WdhEbene) = 0 Then
                                WdhEnde(WdhEbene) = k
                                k = WdhAnfang(WdhEbene)
                                WdhMerker(WdhEbene) = WdhAnfang(WdhEbene)
                                Diff = Diff + Begleitung(WdhEnde(WdhEbene), 1) _
                                            - Begleitung(WdhAnfang(WdhEbene), 1)
                            Else
                                WdhAnfang(WdhEbene) = 0
                                WdhMerker(WdhEbene) = WdhAnfang(WdhEbene)
                                WdhEnde(WdhEbene) = 0
                                If WdhEbene > 0 Then WdhEbene = WdhEbene - 1
                            End If
                        End If
                    ' 209 counts its visits. On the first visit it acts as a repeat end: it jumps
                    ' back, closes the level and drops one level. On the second visit, after the
                    ' replay, it opens a new level starting at this slot.
                    Case 209
                        WdhDoppelZähler = WdhDoppelZähler + 1
                        If WdhDoppelZähler = 1 Then
                            If WdhAnfang(WdhEbene) > 0 Then
                                WdhEnde(WdhEbene) = k
                                k = WdhAnfang(WdhEbene)
                                WdhMerker(WdhEbene) = WdhAnfang(WdhEbene)
                                Diff = Diff + Begleitung(WdhEnde(WdhEbene), 1) _
                                            - Begleitung(WdhAnfang(WdhEbene), 1)
                                WdhAnfang(WdhEbene) = 0
                                If WdhEbene > 0 Then WdhEbene = WdhEbene - 1
                            End If
                        End If
                        If WdhDoppelZähler = 2 Then
                            WdhDoppelZähler = 0
                            If WdhEbene < 3 Then WdhEbene = WdhEbene + 1
                            If k > WdhMerker(WdhEbene) Then
                                WdhAnfang(WdhEbene) = k
                                WdhEnde(WdhEbene) = 0
                            End If
                        End If
                End Select

                '# SchlussMarkierung und SchlussSprünge
                If BegleitungSchluss(k) = 121 Then
                    ' As in the melody pass, the first 121 arms the jump and the next one jumps to
                    ' the target slot stored by MidiBegleitung.
                    If Schluss1 = False Then
                        Schluss1 = True
                    Else
                        'SprungMarke movebereich von->bis
                        SchlussSprung = k
                        StartSprung = BegleitungSchlussSprung(k, 2)
                        If StartSprung > SchlussSprung Then
                            m = Begleitung(SchlussSprung, 1)
                            Z = Begleitung(StartSprung, 1)
                            ' Here Diff moves by the time from the target slot back to the jump
                            ' slot, with no note length added. Because k is set to the target
                            ' itself, the For step continues after the target slot.
                            Diff = Diff - Z + m
                            k = StartSprung
                            StartSprung = 0
                            Schluss1 = False

                            WdhAnfang(WdhEbene) = 0
                            WdhMerker(WdhEbene) = WdhAnfang(WdhEbene)
                            WdhEnde(WdhEbene) = 0
                            If WdhEbene > 0 Then WdhEbene = WdhEbene - 1
                        End If
                    End If
                End If

                '##########################################
                '# Schleife Akkorde (3Stimmenset) (Begleitung)
                '#############################################
                Begleit1 = Begleitung(k, 2)
                ' Column 2 is the bass chord code, column 3 the chord code, and column 4 the minor
                ' flag (109 or 0).
                Begleit2 = Begleitung(k, 3)
                BegleitMoll = Begleitung(k, 4)
                BegleitStatic = 0

                ' Codes 75 to 82 are shifted by one semitone. Keys are stored as Tonart + 10, so a
                ' key below 0 gives -1 and any other key +1. For example Tonart -2 is stored as 8
                ' and gives -1.
                Select Case Begleit1
                    Case 75 To 82
                        If BegleitungTonart(k) < BegleitungTonartOffset Then
                            BegleitStatic = -1
                        Else
                            BegleitStatic = 1
                        End If
                End Select

                Select Case Begleit2
                    Case 75 To 82
                        If BegleitungTonart(k) < BegleitungTonartOffset Then
                            BegleitStatic = -1
                        Else
                            BegleitStatic = 1
                        End If
                End Select

                ' The meter carries over from slot to slot until a slot records a new one.
                If Begleitung(k, 5) > 0 Then
                    'Taktart auslesen
                    TaktartAktuell = Begleitung(k, 5)
                End If

                ' Wh counts how often this slot is laid out: once, or twice for 107 in meter 98.
                Wh = 1

                ' Bass and chord together start at beat position 1, a chord alone at 2. The
                ' position sets the offset of the chord tones. When no style mark (106/107) is
                ' present, BeatFaktor keeps its earlier value.
                If Begleit1 > 0 And Begleit2 > 0 Then
                    BeatPos = 1
                    ' 106 places the chord tones 1 unit apart, 107 places them 4 apart, and in 98
                    ' they are 8 apart with a second copy.
                    If Begleitung(k, 6) = 106 Then BeatFaktor = 1
                    If Begleitung(k, 6) = 107 Then
                        If TaktartAktuell = 98 Then
                            BeatFaktor = 8
                            Wh = 2
                        Else
                            BeatFaktor = 4
                        End If
                    End If
                Else
                    If Begleit2 > 0 Then
                        BeatPos = 2
                        BeatFaktor = 1
                    End If
                End If

                wdh = 0

                Do
                    If Begleit1 > 0 Then
                        AkkordKonstruktion(MidiNummer(Begleit1), BegleitMoll)

                        n = n + 1
                        ' The bass row is voice 4. For root 48 it gets pitch 36 + 12 = 48.
                        Noten(n, 1) = Begleitung(k, 1) + Zt + Diff + wdh     'ZeitTakt
                        Noten(n, 2) = BegleitStimme                         'MidiStimme
                        Noten(n, 3) = (AkkTöne(1) + Oktavversatz) + BegleitStatic 'MidiNote
                        Noten(n, 4) = BassLänge 'Dauer
                        Noten(n, 5) = Lautstärke
                        Noten(n, 6) = Begleitung(k, 8) 'ZeilenNummer
                        Noten(n, 7) = 0
                    End If

                    If Begleit2 > 0 Then
                        For i = 2 To 4
                            AkkordKonstruktion(MidiNummer(Begleit2), BegleitMoll)

                            n = n + 1
                            ' Chord tones go to voices 5, 6 and 7 at offsets (i - BeatPos) ·
                            ' BeatFaktor. With bass and 106 that is +1, +2, +3; with 107 it is +4,
                            ' +8, +12; a chord alone gives +0, +1, +2.
                            Noten(n, 1) = Begleitung(k, 1) + ((i - BeatPos) * BeatFaktor) + Zt + Diff + wdh 'ZeitTakt
                            Noten(n, 2) = BegleitStimme + (i - 1) 'StimmeIndex
                            Noten(n, 3) = (AkkTöne(i) + Oktavversatz) + BegleitStatic 'MidiNote
                            Noten(n, 4) = AkkordLänge 'Dauer
                            Noten(n, 5) = Lautstärke
                            Noten(n, 6) = Begleitung(k, 8)    'ZeilenNummer
                            Noten(n, 7) = 0

                        Next i

                        ' In meters 34, 38 and 68 the two lower chord tones sound once more, at (i
                        ' + 2) · BeatFaktor, which is +16 and +20 for factor 4.
                        If BeatFaktor > 1 Then
                            If TaktartAktuell = 34 Or TaktartAktuell = 38 Or TaktartAktuell = 68 Then
                                For i = 2 To 3
                                    AkkordKonstruktion(MidiNummer(Begleit2), BegleitMoll)

                                    n = n + 1
                                    Noten(n, 1) = Begleitung(k, 1) + ((i + 2) * BeatFaktor) + Zt + Diff + wdh 'ZeitTakt
                                    Noten(n, 2) = BegleitStimme + (i - 1) 'StimmeIndex
                                    Noten(n, 3) = (AkkTöne(i) + Oktavversatz) + BegleitStatic 'MidiNote
                                    Noten(n, 4) = AkkordLänge 'Dauer
                                    Noten(n, 5) = Lautstärke
                                    Noten(n, 6) = Begleitung(k, 8)    'ZeilenNummer
                                    Noten(n, 7) = 0

                                Next i
                            End If

                        End If

                    End If

                    ' The second copy, for 98 with 107, lies 32 units after the first.
                    If Wh = 2 Then wdh = 32

                    Wh = Wh - 1

                Loop Until Wh <= 0


            Next k

            ' Uses the same pass offset as the melody, so each accompaniment pass lines up with
            ' its melody pass.
            WdhVersatz = WdhVersatz + Wh_von0 - vz

        Next Wh0

        'ArrayAbschluss
        StückLänge = Noten(n, 1) + Noten(n, 4) + RestLänge
        ' The terminator row carries the piece end and voice 0, because the 0 overwrites the 1.
        ' NotenAusBerechnen, KleinsterZeitTaktMidi and MidiDaten all stop at it, and pNotenMax
        ' counts it.
        n = n + 1
        Noten(n, 1) = StückLänge
        Noten(n, 2) = 1
        Noten(n, 2) = 0
        ' The progress bar runs in score units up to 32 past the piece end, so MidiDaten can show
        ' every event time.
        pNotenMax = n

        'Länge des Progressbar in Zeit umrechnen
        frmZither.ProgressBar1.Maximum = StückLänge + 32

        ' Each accompaniment row sounds until the next row of the same voice in array order. For
        ' example, a bass at 40 followed by one at 56 gets length 16. The last row of each voice
        ' keeps its starting length.
        For s = 4 To 7 'Begleitstimmen
            For i = 1 To pNotenMax
                If Noten(i, 2) = s Then
                    m = Noten(i, 1)
                    For k = i + 1 To pNotenMax
                        If Noten(k, 2) = s Then
                            r = Noten(k, 1)
                            x = r - m
                            Noten(i, 4) = x
                            Exit For
                        End If
                    Next k
                End If
            Next i
        Next s

    End Sub
    ''' <summary>
    ''' Builds the accompaniment grid in Begleitung, one slot per 8 time units. The first pass files
    ''' chords, minor marks, styles (106/107), repeats, end jumps, bar lines and dynamics into their
    ''' slots. The second pass walks the slots with a beat counter. It carries the last chord
    ''' forward and writes bass (column 2) and chord (column 3) onto the beats that BegleitStatus
    ''' and the meter group choose.
    ''' </summary>
    Private Sub MidiBegleitung()
        Dim i, k, i1 As Short
        Dim BegleitTemp, Offset, TonartTemp As Short
        Dim BegleitNr, BegleitAkkord, BegleitTonangabe, BegleitMoll, BegleitAkkordArt As Short
        Dim BegleitRes, Vt, MidiTemp, BegleitTaktartAktuell, TonartAktuell, TaktGruppe, EndePos As Short
        Dim SchlussSprung As Short
        Dim RasterBreite As Integer
        Dim BeatPos, RasterZähler, taktpos As Integer
        Dim ersteBegleitung As Boolean
        Dim BassMitAkkord As Boolean

        Array.Clear(Begleitung, 0, Begleitung.Length)
        Array.Clear(BegleitungTonart, 0, BegleitungTonart.Length)
        Array.Clear(BegleitungSchluss, 0, BegleitungSchluss.Length)
        Array.Clear(BegleitungSchlussSprung, 0, BegleitungSchlussSprung.Length)
        Array.Clear(BegleitungTaktStrich, 0, BegleitungTaktStrich.Length)
        Array.Clear(BegleitungLautstärke, 0, BegleitungLautstärke.Length)

        ' Keys are stored with this offset added, so 0 in BegleitungTonart means no entry and a
        ' key of 0 is stored as 10.
        BegleitungTonartOffset = 10

        ' Stays -1 until the first chord; then it becomes that chord's time mod 8. A first chord
        ' at 12 gives 4.
        Offset = -1 'Startpunkt initialisieren
        RasterBreite = 8

        'Akkorde ablegen
        ZitherBlatt.BegleitungStoppen(1)
        '#########################################################
        '1-Schleife Akkorde (Begleitung) Ganzes Stück
        '##########################################################

        For k = 1 To pNotenBildMax

            MidiTemp = NotenBild(Sort(k), 4)

            ' With open meters, a symbol that carries a bar position looks ahead to the next
            ' chord. If that chord falls at a later time, a bar line is set in this symbol's slot,
            ' and the pending chord is filed again at this slot through the Select below.
            If TaktartOffen = True Then
                If NotenBildTaktOffenPos(Sort(k), 1) > 0 Then
                    For i1 = k + 1 To pNotenBildMax
                        'Nur bei gleicher Taktart muss der Taktstrich bei Begleitung markiert werden
                        Select Case NotenBild(Sort(i1), 4)
                            Case 65 To 72, 75 To 82
                                If ZeitTaktArray(Sort(k)) <> ZeitTaktArray(Sort(i1)) Then

                                    If BegleitNr > 0 Then
                                        Vt = ZeitTaktArray(Sort(k))
                                        BegleitRes = Floor(Vt / RasterBreite) + 1
                                        BegleitungTaktStrich(BegleitRes) = 103
                                        MidiTemp = BegleitNr
                                        BegleitNr = 0
                                    End If
                                    Exit For
                                End If
                        End Select
                    Next i1
                End If
                BegleitTaktartAktuell = NotenBildTaktOffen(Sort(k))
            Else
                BegleitTaktartAktuell = Taktart(NotenBild(Sort(k), 1))
            End If

            Select Case MidiTemp
                Case 65 To 72, 75 To 82 'Akkord
                    'Akkordnummer wird vorgemerkt
                    BegleitNr = MidiTemp
                    ' Set only once, by the first chord; all rewritten slot times use it.
                    If Offset = -1 Then Offset = ZeitTaktArray(Sort(k)) Mod RasterBreite
                    Vt = ZeitTaktArray(Sort(k))
                    ' Slot index is floor(time / 8) + 1, so times 0 to 7 fall in slot 1 and time
                    ' 20 in slot 3. A later symbol in the same slot overwrites the time in column
                    ' 1.
                    BegleitRes = Floor(Vt / RasterBreite) + 1
                    Begleitung(BegleitRes, 1) = Vt
                    Begleitung(BegleitRes, 3) = MidiTemp 'Akkord wird markiert
                    Begleitung(BegleitRes, 5) = BegleitTaktartAktuell 'Taktart merken
                    BegleitungTonart(BegleitRes) = CShort(Tonart(NotenBild(Sort(k), 1)) + BegleitungTonartOffset)
                    Begleitung(BegleitRes, 10) = NotenBildBegleitungStop(Sort(k))
                Case 109 'moll
                    Vt = ZeitTaktArray(Sort(k))
                    BegleitRes = Floor(Vt / RasterBreite) + 1
                    Begleitung(BegleitRes, 1) = Vt
                    Begleitung(BegleitRes, 4) = MidiTemp 'moll wird markiert

                Case 106, 107
                    Vt = ZeitTaktArray(Sort(k))
                    BegleitRes = Floor(Vt / RasterBreite) + 1
                    Begleitung(BegleitRes, 1) = Vt
                    Begleitung(BegleitRes, 6) = MidiTemp
                Case 103 'Taktstrich
                    Vt = ZeitTaktArray(Sort(k))
                    BegleitRes = Floor(Vt / RasterBreite) + 1
                    'für Taktstrich-Darstellung
                    BegleitungTaktStrich(BegleitRes) = MidiTemp
                Case 104
                    Vt = ZeitTaktArray(Sort(k))
                    BegleitRes = Floor(Vt / RasterBreite) + 1
                    Begleitung(BegleitRes, 1) = Vt
                    ' 104 and 105 are added together, so a repeat end and a new start in one slot
                    ' give 209.
                    Begleitung(BegleitRes, 7) = Begleitung(BegleitRes, 7) + MidiTemp
                Case 105
                    Vt = ZeitTaktArray(Sort(k))
                    BegleitRes = Floor(Vt / RasterBreite) + 1
                    Begleitung(BegleitRes, 1) = Vt
                    Begleitung(BegleitRes, 7) = Begleitung(BegleitRes, 7) + MidiTemp
                Case 121
                    Vt = ZeitTaktArray(Sort(k))
                    BegleitRes = Floor(Vt / RasterBreite) + 1
                    Begleitung(BegleitRes, 1) = Vt
                    ' The slot of the latest 121 is kept so that the next 122 can be linked to it.
                    BegleitungSchluss(BegleitRes) = MidiTemp
                    'SchlussSprung bis Schluss121 Zielpunkt 122
                    SchlussSprung = BegleitRes
                Case 122
                    Vt = ZeitTaktArray(Sort(k))
                    BegleitRes = Floor(Vt / RasterBreite) + 1
                    Begleitung(BegleitRes, 1) = Vt
                    BegleitungSchluss(BegleitRes) = MidiTemp
                    ' The pair is stored in the row of the jump slot: column 1 the jump slot,
                    ' column 2 the target slot that MidiArrayFüllen jumps to.
                    BegleitungSchlussSprung(SchlussSprung, 1) = SchlussSprung
                    BegleitungSchlussSprung(SchlussSprung, 2) = BegleitRes
                Case 116
                    Vt = ZeitTaktArray(Sort(k))
                    BegleitRes = Floor(Vt / RasterBreite) + 1
                    ' These values index MidiLautstärke directly in MidiArrayFüllen, so 116 to 118
                    ' give 50, 70 and 95 here.
                    BegleitungLautstärke(BegleitRes) = 1
                Case 117
                    Vt = ZeitTaktArray(Sort(k))
                    BegleitRes = Floor(Vt / RasterBreite) + 1
                    BegleitungLautstärke(BegleitRes) = 2
                Case 118
                    Vt = ZeitTaktArray(Sort(k))
                    BegleitRes = Floor(Vt / RasterBreite) + 1
                    BegleitungLautstärke(BegleitRes) = 3
            End Select

            ' BegleitRes still holds the slot of the last symbol that set it, so a symbol outside
            ' the cases writes its line into that slot.
            Begleitung(BegleitRes, 8) = NotenBild(Sort(k), 1)

            If NotenBild(Sort(k), 4) > 1 And NotenBild(Sort(k), 4) < 33 Then
                If BegleitTaktartAktuell = 24 Or BegleitTaktartAktuell = 38 Or BegleitTaktartAktuell = 68 Or BegleitTaktartAktuell = 98 Then
                    ' EndePos is the end of the last note in sorted order, doubled for meters
                    ' 24, 38, 68 and 98 as in FaktorStrich. It sets the number of slots.
                    EndePos = ZeitTaktArray(Sort(k)) + (NotenBild(Sort(k), 4) * 2)
                Else
                    EndePos = ZeitTaktArray(Sort(k)) + NotenBild(Sort(k), 4)
                End If
            End If

        Next k

        ' The number of slots follows from the end of the last note in sorted order. For example,
        ' EndePos 100 gives 12 slots.
        pBegleitungMax = Floor(EndePos / RasterBreite)

        ersteBegleitung = False
        BassMitAkkord = False
        TonartTemp = 0

        For i = 1 To pBegleitungMax
            ' TonartAktuell carries the last key found, so slots between chords keep it.
            If BegleitungTonart(i) > 0 Then
                TonartAktuell = BegleitungTonart(i)
                If TonartTemp <> TonartAktuell Then
                    TonartTemp = TonartAktuell
                End If
            End If

            ' Meters 14, 24 and 44 count four slots per cycle; meters 34, 38, 68 and 98 count
            ' three beat positions.
            If Begleitung(i, 5) > 0 Then BegleitTaktartAktuell = Begleitung(i, 5)
            Select Case BegleitTaktartAktuell
                Case 14, 24, 44
                    TaktGruppe = 2
                Case 34, 38, 68, 98
                    TaktGruppe = 3
            End Select

            BegleitAkkord = Begleitung(i, 3) 'Midiwert
            BegleitTonangabe = Begleitung(i, 4) 'moll od. nicht leer(dur)
            BegleitAkkordArt = Begleitung(i, 6)
            MidiTemp = Begleitung(i, 8)

            ' The beat count begins at the first chord, and every bar-line slot resets it to 1.
            If ersteBegleitung = False Then
                If BegleitAkkord > 0 Then
                    ersteBegleitung = True
                    BeatPos = 1
                End If
            End If

            If BegleitungTaktStrich(i) = 103 Then
                BeatPos = 1
            End If

            ' The last chord and minor flag carry over into slots that have no chord of their own.
            If BegleitAkkord > 0 Then
                BegleitTemp = BegleitAkkord
                BegleitMoll = BegleitTonangabe
            End If

            ' A 106 without a chord clears the carried chord, so the following slots stay empty.
            If BegleitAkkordArt = 106 And BegleitAkkord = 0 Then
                BegleitTemp = 0
                BegleitMoll = 0
            End If

            ' BassMitAkkord puts bass and chord together on the main beats. It is set by 106, or by 107
            ' with a chord, and cleared by a plain chord or a stop flag.
            If (BegleitAkkordArt = 106) Or (BegleitAkkordArt = 107 And BegleitAkkord > 0) Then
                BassMitAkkord = True
            End If

            If BegleitAkkord > 0 And BegleitAkkordArt = 0 Then
                BassMitAkkord = False
            End If

            ' A stop flag also clears the carried chord, but only after this slot is filled (see
            ' the end of the loop).
            If Begleitung(i, 10) = 1 Then 'StopSyncAkkord
                BassMitAkkord = False
            End If

            ' Group 2: bass on 1 and 3, chord on 2 and 4. Group 3: bass on 1 and chord on 2 and 3,
            ' or on 3 only with "1+3". With BassMitAkkord both sound on 1, and also on 3 in group 2.
            If BegleitStatus = "n" Or BegleitStatus = "" Or BegleitStatus = "1+3" Then

                If TaktGruppe = 2 Then
                    If BassMitAkkord = True Then
                        Select Case BeatPos
                            Case 1, 3
                                ' Filled slots get grid times shifted by the first chord's offset.
                                ' Offset 4 in slot 3 gives 4 + 2 · 8 = 20.
                                Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                Begleitung(i, 2) = BegleitTemp
                                Begleitung(i, 3) = BegleitTemp
                                Begleitung(i, 4) = BegleitMoll
                                BegleitungTonart(i) = TonartAktuell
                        End Select
                    Else
                        Select Case BeatPos
                            Case 1, 3
                                Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                Begleitung(i, 2) = BegleitTemp
                                Begleitung(i, 3) = 0
                                BegleitungTonart(i) = TonartAktuell
                            Case 2, 4
                                Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                Begleitung(i, 2) = 0
                                Begleitung(i, 3) = BegleitTemp
                                Begleitung(i, 4) = BegleitMoll
                                BegleitungTonart(i) = TonartAktuell
                        End Select
                    End If
                End If

                If TaktGruppe = 3 Then
                    If BassMitAkkord = True Then
                        Select Case BeatPos
                            Case 1
                                Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                Begleitung(i, 2) = BegleitTemp
                                Begleitung(i, 3) = BegleitTemp
                                Begleitung(i, 4) = BegleitMoll
                                BegleitungTonart(i) = TonartAktuell
                        End Select
                    Else
                        If BegleitStatus = "1+3" Then
                            Select Case BeatPos
                                Case 1
                                    Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                    Begleitung(i, 2) = BegleitTemp  'base part
                                    Begleitung(i, 3) = 0  'melody part
                                    BegleitungTonart(i) = TonartAktuell
                                Case 3
                                    Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                    Begleitung(i, 2) = 0
                                    Begleitung(i, 3) = BegleitTemp
                                    Begleitung(i, 4) = BegleitMoll
                                    BegleitungTonart(i) = TonartAktuell
                            End Select
                        Else
                            Select Case BeatPos
                                Case 1
                                    Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                    Begleitung(i, 2) = BegleitTemp
                                    Begleitung(i, 3) = 0
                                    BegleitungTonart(i) = TonartAktuell
                                Case 2, 3
                                    Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                    Begleitung(i, 2) = 0
                                    Begleitung(i, 3) = BegleitTemp
                                    Begleitung(i, 4) = BegleitMoll
                                    BegleitungTonart(i) = TonartAktuell
                            End Select
                        End If
                    End If
                End If

            End If

            ' "es" fills only beat 1: chord alone, or bass and chord under BassMitAkkord.
            If BegleitStatus = "es" Then
                ' Slots not on beat 1 are left as the first pass filed them.
                If TaktGruppe = 2 Then
                    If BassMitAkkord = True Then
                        Select Case BeatPos
                            Case 1
                                Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                Begleitung(i, 2) = BegleitTemp
                                Begleitung(i, 3) = BegleitTemp
                                Begleitung(i, 4) = BegleitMoll
                                BegleitungTonart(i) = TonartAktuell
                        End Select
                    Else
                        Select Case BeatPos
                            Case 1
                                Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                Begleitung(i, 2) = 0
                                Begleitung(i, 3) = BegleitTemp
                                Begleitung(i, 4) = BegleitMoll
                                BegleitungTonart(i) = TonartAktuell
                        End Select
                    End If
                End If

                If TaktGruppe = 3 Then
                    If BassMitAkkord = True Then
                        Select Case BeatPos
                            Case 1
                                Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                Begleitung(i, 2) = BegleitTemp
                                Begleitung(i, 3) = BegleitTemp
                                Begleitung(i, 4) = BegleitMoll
                                BegleitungTonart(i) = TonartAktuell
                        End Select
                    Else
                        Select Case BeatPos
                            Case 1
                                Begleitung(i, 1) = CShort(Offset + ((i - 1) * RasterBreite))
                                Begleitung(i, 2) = 0
                                Begleitung(i, 3) = BegleitTemp
                                Begleitung(i, 4) = BegleitMoll
                                BegleitungTonart(i) = TonartAktuell
                        End Select
                    End If
                End If
            End If

            Begleitung(i, 8) = MidiTemp
            'BeatPos = (Taktweiterschaltung)
            If BeatPos = 1 Then
                ' The counter for the three sub-slots of meter 98 restarts on beat 1.
                RasterZähler = 0
                taktpos = BeatPos
            End If

            ' In meter 98 the beat advances only every third slot, and the slots in between get
            ' position 0, which fills nothing. The sequence runs 1, 0, 0, 2, 0, 0, 3, 0, 0 and
            ' then back to 1.
            If BegleitTaktartAktuell = 98 Then
                RasterZähler = RasterZähler + 1
                If RasterZähler = 3 Then
                    BeatPos = taktpos + 1
                    taktpos = BeatPos
                    RasterZähler = 0
                Else
                    BeatPos = 0
                End If
            Else
                BeatPos = BeatPos + 1
                taktpos = BeatPos
            End If

            ' Group 2 wraps after position 4 and group 3 after position 3.
            If TaktGruppe = 2 Then
                If BeatPos > 4 Then
                    BeatPos = 1
                    taktpos = BeatPos
                End If
            End If

            If TaktGruppe = 3 Then
                If BeatPos > 3 Then
                    BeatPos = 1
                    taktpos = BeatPos
                End If
            End If

            ' Clearing after the fill lets the stop slot itself still sound, while the following
            ' slots stay silent until the next chord.
            If Begleitung(i, 10) = 1 Then
                BegleitTemp = 0
                BegleitMoll = 0
            End If

        Next i

    End Sub
    ''' <summary>
    ''' Builds one cursor step for each voice-1 note row (symbol codes 2 to 32): line, start x,
    ''' time, x distance and time to the next later voice-1 note. A final entry is added for the
    ''' piece end. j, twice the note length, is the fallback x distance.
    ''' </summary>
    Public Sub CursorPosVorbereitung()
        Dim i, i1, pCursorPos As Short
        Dim j As Integer
        Dim iNächste As Short

        'CursorPosArray( ,1) = Zeile
        'CursorPosArray( ,2) = AnfangsPos
        'CursorPosArray( ,3) = xDiff
        'CursorPosArray( ,4) = zt
        'CursorPosArray( ,5) = ztDiff

        pCursorPos = 0

        For i = 1 To pNotenMax

            ' Only voice-1 rows with a note symbol produce cursor steps; count-in notes (code 4)
            ' qualify too.
            If Noten(i, 9) > 1 And Noten(i, 9) < 33 Then
                If Noten(i, 2) = 1 Then 'nur mit dem Cursor die Stimme1 verfolgen

                    ' For example, length 8 gives a fallback distance of 16.
                    j = Noten(i, 4) * 2 'Verdoppelung des Abstands

                    pCursorPos = pCursorPos + 1
                    CursorPosArray(pCursorPos, 1) = Noten(i, 6) 'Zeile
                    CursorPosArray(pCursorPos, 2) = Noten(i, 8) 'AnfangsPos
                    CursorPosArray(pCursorPos, 4) = Noten(i, 1)
                    i1 = i
                    iNächste = 0
                    ' The next step is the first later row that is a voice-1 note with a larger
                    ' time. Notes at the same time are passed over.
                    Do
                        i1 = i1 + 1
                        If Noten(i1, 9) > 1 And Noten(i1, 9) < 33 Then
                            If Noten(i1, 2) = 1 Then
                                If Noten(i1, 1) > Noten(i, 1) Then
                                    iNächste = i1
                                    Exit Do
                                End If
                            End If
                        End If
                    Loop Until i1 >= pNotenMax

                    ' No later note means this row ends the melody. Its distance is j and its time
                    ' step is its own length.
                    If iNächste > 0 Then
                        If Noten(iNächste, 6) = Noten(i, 6) Then 'noch innerhalb der Zeile
                            CursorPosArray(pCursorPos, 5) = Noten(iNächste, 1) - Noten(i, 1)
                            CursorPosArray(pCursorPos, 3) = Noten(iNächste, 8) - Noten(i, 8)
                            ' A backward x step within the same line falls back to j.
                            If CursorPosArray(pCursorPos, 3) < 0 Then CursorPosArray(pCursorPos, 3) = j
                        Else
                            CursorPosArray(pCursorPos, 5) = (Noten(iNächste, 1) - Noten(i, 1))
                            ' When the next note is on a new line, the x step runs to the end of
                            ' the staff line, capped at j.
                            CursorPosArray(pCursorPos, 3) = NotenLinienLänge - NotenBlattLinkerRand - Noten(i, 8)
                            If CursorPosArray(pCursorPos, 3) > j Then
                                CursorPosArray(pCursorPos, 3) = j
                            End If
                        End If
                    Else 'für die letzte Note
                        'XDiff
                        CursorPosArray(pCursorPos, 3) = j
                        'zt
                        CursorPosArray(pCursorPos, 4) = Noten(i, 1)
                        'ztDiff
                        CursorPosArray(pCursorPos, 5) = Noten(i, 4)
                    End If


                End If
            End If

        Next i

        'letzte Note addieren
        pCursorPos = pCursorPos + 1
        ' The end entry uses j from the last voice-1 note and the terminator time. Its time step
        ' is measured from the previous entry.
        CursorPosArray(pCursorPos, 3) = j  'xDiff
        CursorPosArray(pCursorPos, 4) = Noten(pNotenMax, 1) 'zt
        CursorPosArray(pCursorPos, 5) = CursorPosArray(pCursorPos, 4) -
                                          CursorPosArray(pCursorPos - 1, 4)
        pCursorPosMax = pCursorPos
    End Sub 'GraficNoten positionen (CursorPos)
    ''' <summary>
    ''' Lengthens fermata notes and pushes later rows back in time. Step 1 spreads the fermata mark
    ''' to every symbol row sharing that time. Step 2 records the distinct fermata times with the
    ''' running sum of their lengths. Step 3 extends the marked rows. Step 4 adds to each row the
    ''' sum that belongs to the last fermata before it.
    ''' </summary>
    Public Sub MidiFermate()
        Dim MteFa(,) As Integer
        Dim Res, i, k, c, d, y As Integer
        Dim ZTN As Integer
        Dim FaktorBlatt As Single = 1

        ' Slot 31 holds the upper bound after at most 30 fermata times.
        ReDim MteFa(31, 2)

        ' -1 sits below every time, so interval 0 covers all rows up to the first fermata, and
        ' those rows get offset 0.
        For i = 0 To 31
            MteFa(i, 1) = -1
        Next i
        ZTN = -1
        '##################################################
        '# sortierterNotenDurchlauf FermateVorbereitung
        '##################################################
        For k = 1 To pNotenMax
            ' Only a row whose time exceeds every earlier row's time starts a group, so the
            ' accompaniment rows, whose times run from the start again, are skipped. The inner
            ' loop marks the symbol rows that follow until the time changes.
            If Noten(k, 1) > ZTN Then
                ZTN = Noten(k, 1)
                If Noten(k, 7) = 119 Then
                    For i = k To pNotenMax
                        If Noten(i, 1) <> ZTN Then Exit For
                        'alle Noten zum gleichen ZeitTakt als Fermate markieren
                        If Noten(i, 7) = 0 And Noten(i, 9) > 1 Then Noten(i, 7) = 119
                    Next i
                End If
            End If
        Next k
        '##################################################
        '    FermateVorbereitung Indexwert speichern 
        '###################################################
        c = 0
        ' Step 2: each fermata time is recorded once, in increasing order.
        ZTN = -1
        For k = 1 To pNotenMax
            If Noten(k, 7) = 119 Then
                If Noten(k, 1) > ZTN Then
                    ZTN = Noten(k, 1)
                    ' At most 30 fermata times are kept; any further ones overwrite slot 30.
                    If c < 30 Then c = c + 1
                    MteFa(c, 1) = Noten(k, 1)
                    'MteFa(c,2) aufsummierte Verlängerung
                    Res = (Noten(k, 4) * FaktorBlatt)
                    ' The running sum starts from slot 0, which stays 0. Two fermatas of length 16
                    ' give 16 and 32.
                    MteFa(c, 2) = MteFa(c - 1, 2) + Res
                End If
            End If
        Next k
        d = c

        ' An upper bound after the last fermata closes the final interval.
        MteFa(c + 1, 1) = 1000000

        'NotenLänge der Fermaten verlängern
        For k = 1 To pNotenMax
            ' Each fermata row grows by its own length minus 1: 16 becomes 31.
            If Noten(k, 7) = 119 Then
                Res = CInt(Noten(k, 4) * FaktorBlatt)
                Noten(k, 4) = (Noten(k, 4) + Res) - 1
            End If
        Next k

        'nachfolgende Noten verschieben
        For k = 1 To pNotenMax
            ' A row at time t takes the sum of the fermata c where MteFa(c) < t ≤ MteFa(c+1). A
            ' fermata at 64 with length 16 moves a note at 80 to 96.
            For c = 0 To d
                If Noten(k, 1) > MteFa(c, 1) And Noten(k, 1) <= MteFa(c + 1, 1) Then

                    ' Melody voices always take the offset of their interval.
                    If Noten(k, 2) = 1 Or Noten(k, 2) = 2 Then
                        y = MteFa(c, 2)
                    Else
                        ' The scan stops at i = k on its first step, because the same test holds.
                        ' So y is updated only where the voice number jumps by more than 1 from
                        ' the row before, as at a bass row. The chord tones that follow keep that
                        ' y and move with their bass.
                        If Math.Abs(Noten(k, 2) - Noten(k - 1, 2)) > 1 Then
                            For i = k To pNotenMax
                                If Math.Abs(Noten(i, 2) - Noten(i - 1, 2)) > 1 Then Exit For
                            Next i
                            If k = i Then
                                y = MteFa(c, 2)
                            End If
                        End If
                    End If

                End If
            Next c
            ' y carries over from the previous row whenever this row did not update it.
            Noten(k, 1) = Noten(k, 1) + y
        Next k
        ' The terminator row is last, so its shifted time becomes the new piece length.
        StückLänge = Noten(pNotenMax, 1)
    End Sub
    ''' <summary>
    ''' Für Testzwecke
    ''' </summary>
    Public Sub MidiArrayAusschreiben(dateiname As String)
        ' Writes every Noten row and the CursorPosArray rows as text lines to Pfad + dateiname +
        ' ".txt" for inspection.
        Dim i As Integer
        Dim Nr As Integer = FreeFile()
        ' Output mode replaces any earlier file of that name.
        FileOpen(Nr, Pfad & dateiname & ".txt", OpenMode.Output)

        ' Noten Array
        For i = 1 To pNotenMax
            WriteLine(Nr, i & "  zt=" & Noten(i, 1) & "  sti=" & Noten(i, 2) & "  MiNr=" & Noten(i, 3) &
                           "  länge=" & Noten(i, 4) & "  laut=" & Noten(i, 5) & "  zeile=" & Noten(i, 6) &
                           "  Verz=" & Noten(i, 7) & "  x=" & Noten(i, 8) & "  zeichen=" & Noten(i, 9))

        Next i

        ' CursorPosArray
        For i = 1 To pNotenMax
            ' Uses pNotenMax as the row count here as well.
            WriteLine(Nr, i & "  zeile=" & CursorPosArray(i, 1) & "  x=" & CursorPosArray(i, 2) &
                          "  xDiff=" & CursorPosArray(i, 3) & "  zt=" & CursorPosArray(i, 4) & "  diffZt=" & CursorPosArray(i, 5))
        Next i

        FileClose()
    End Sub
End Module
