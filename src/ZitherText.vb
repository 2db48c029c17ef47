''' <summary>
''' Textfelder (TextBox1..6) und Bildfeld (picBild) auf dem Zitherblatt.
''' Platzhalter: die Logik fehlt noch.
''' </summary>
Module ZitherText

#Region "Initialisierung und Timer"
    ' Schriften, Farben und Standard-Texte der Textfelder beim Start
    Public Sub ZitherTextFelderInit()
        Throw New NotImplementedException("Start")
    End Sub

    ' Textfeld-Arrays (Text, Lage, Grösse, Schrift) auf die Standardwerte setzen
    Public Sub TextFeldArrayInit()
        Throw New NotImplementedException("Start")
    End Sub

    ' Textfelder nur im Zitherblatt und für die aktive Stimme zeigen (jeder Timer-Tick)
    Public Sub TextFelderSichtbarMachen()
        Throw New NotImplementedException("Start")
    End Sub

    ' Aktives Textfeld grün markieren (jeder Timer-Tick)
    Public Sub TextFeldMarkieren()
        Throw New NotImplementedException("Start")
    End Sub
#End Region

#Region "Textfelder"
    ' Klick auf das Blatt bei aktiver Text-Bearbeitung
    Public Sub TextBearbeitenClick(ByVal e As MouseEventArgs)
        Throw New NotImplementedException("Sheet fields")
    End Sub

    ' TextBox für TextStimme/TextFeldNummer auf dem Blatt platzieren
    Public Sub TextFeldSetzen()
        Throw New NotImplementedException("Sheet fields")
    End Sub

    ' TextBox1..6 in die Ruhe-Position unter dem Blatt
    Public Sub TextfelderRuhePosition()
        Throw New NotImplementedException("Sheet fields")
    End Sub

    ' Textfelder ausserhalb des Blatts wieder hinein setzen
    Public Sub TextFelderAusserhalb()
        Throw New NotImplementedException("Sheet fields")
    End Sub
#End Region

#Region "Bildfeld"
    ' Klick auf das Blatt bei aktiver Bild-Bearbeitung
    Public Sub BildFeldBearbeitenClick(ByVal e As MouseEventArgs)
        Throw New NotImplementedException("Sheet fields")
    End Sub

    ' picBild an BildXpos/BildYpos der Stimme auf dem Blatt platzieren
    Public Sub BildFeldSetzen()
        Throw New NotImplementedException("Sheet fields")
    End Sub
#End Region

End Module
