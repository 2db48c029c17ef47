Imports System.Drawing.Printing

''' <summary>
''' Drucken: Notenblatt (Einheit 1/100 Zoll) und Zitherblatt (Einheit mm).
''' Platzhalter: die Logik fehlt noch.
''' </summary>
Module SubroutinenDrucken

#Region "Drucker"
    ' Von DruckbereichLesen gelesen (Drucker des Zitherblatts), alle Masse in mm
    Public DruckerName As String = ""               ' "" = kein Drucker installiert
    Public DruckerRandLinks As Single               ' harter Rand links (nicht bedruckbar)
    Public DruckerRandOben As Single                ' harter Rand oben
    Public DruckbereichBreite As Single = 210       ' bedruckbarer Bereich
    Public DruckbereichHöhe As Single = 297
    Public PapierBreite As Single = 210             ' Papier (mit Ausrichtung)
    Public PapierHöhe As Single = 297

    ' Ausrichtung und druckbaren Bereich der Drucker lesen
    Public Sub DruckbereichLesen()
        Const mmProHundertstelZoll As Single = 0.254
        Try
            ' Ohne Drucker (unter Mono meist) bleiben Hochformat und ein A4-Blatt ohne Ränder
            If PrinterSettings.InstalledPrinters.Count = 0 Then
                KeinDrucker()
                Exit Sub
            End If
            DruckenQuer = frmZither.PrintNotenblatt.DefaultPageSettings.Landscape
            With frmZither.PrintZitherblatt.DefaultPageSettings
                DruckenQuerZitherblatt = .Landscape
                DruckerName = .PrinterSettings.PrinterName
                DruckerRandLinks = .HardMarginX * mmProHundertstelZoll
                DruckerRandOben = .HardMarginY * mmProHundertstelZoll
                ' PaperSize gilt hochkant, im Querformat sind Breite und Höhe vertauscht
                If .Landscape Then
                    PapierBreite = .PaperSize.Height * mmProHundertstelZoll
                    PapierHöhe = .PaperSize.Width * mmProHundertstelZoll
                Else
                    PapierBreite = .PaperSize.Width * mmProHundertstelZoll
                    PapierHöhe = .PaperSize.Height * mmProHundertstelZoll
                End If
                DruckbereichBreite = .PrintableArea.Width * mmProHundertstelZoll
                DruckbereichHöhe = .PrintableArea.Height * mmProHundertstelZoll
                ' Mono liefert keinen druckbaren Bereich (0): dann Papier ohne die harten Ränder
                If DruckbereichBreite = 0 Then
                    DruckbereichBreite = PapierBreite - 2 * DruckerRandLinks
                    DruckbereichHöhe = PapierHöhe - 2 * DruckerRandOben
                End If
            End With
        Catch ex As InvalidPrinterException
            KeinDrucker()
        End Try
    End Sub

    Private Sub KeinDrucker()
        DruckenQuer = False
        DruckenQuerZitherblatt = False
        DruckerName = ""
        DruckerRandLinks = 0
        DruckerRandOben = 0
        DruckbereichBreite = 210
        DruckbereichHöhe = 297
        PapierBreite = 210
        PapierHöhe = 297
    End Sub

    ' Seiteneinstellung Notenblatt, ZeileYDrucker(1..ZeilenZahl+1) füllen
    Public Sub DruckerInitNotenblatt()
        Throw New NotImplementedException("Printing")
    End Sub
#End Region

#Region "Notenblatt drucken"
    Public Sub NotenlinienDrucken(ByVal y As Integer, ByVal e As PrintPageEventArgs)
        Throw New NotImplementedException("Printing")
    End Sub

    Public Sub TitelDrucken(ByVal e As PrintPageEventArgs)
        Throw New NotImplementedException("Printing")
    End Sub

    Public Sub VorzeichenDrucken(ByVal e As PrintPageEventArgs)
        Throw New NotImplementedException("Printing")
    End Sub

    Public Sub TaktartDrucken(ByVal e As PrintPageEventArgs)
        Throw New NotImplementedException("Printing")
    End Sub

    ' Taktwechsel innerhalb einer Zeile (offene Taktart)
    Public Sub TaktartDazwischenDrucken(ByVal e As PrintPageEventArgs, ByVal taktart As Short, ByVal x As Integer, ByVal y As Integer)
        Throw New NotImplementedException("Printing")
    End Sub

    Public Sub ZeilenNummerierungDrucken(ByVal e As PrintPageEventArgs)
        Throw New NotImplementedException("Printing")
    End Sub

    Public Sub FussZeileDrucken(ByVal e As PrintPageEventArgs)
        Throw New NotImplementedException("Printing")
    End Sub

    ' Note bei xNote/yNote drucken
    Public Sub NoteDrucken(ByVal wert As Short, ByVal art As Short, ByVal anzeigeCode As Short, ByVal e As PrintPageEventArgs)
        Throw New NotImplementedException("Printing")
    End Sub

    ' Zeichen bei xZeichen/yZeichen drucken (textNr: Nummer des Notentexts bei Zeichen 120)
    Public Sub ZeichenDrucken(ByVal wert As Short, ByVal e As PrintPageEventArgs, ByVal tonart As Short, ByVal textNr As Short)
        Throw New NotImplementedException("Printing")
    End Sub
#End Region

#Region "Zitherblatt drucken"
    ' BlattDaten in mm drucken (PageUnit = Millimeter ist gesetzt)
    Public Sub ZitherblattDrucken(ByVal e As PrintPageEventArgs)
        Throw New NotImplementedException("Printing")
    End Sub
#End Region

End Module
