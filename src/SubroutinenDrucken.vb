Imports System.Drawing.Printing

''' <summary>
''' Drucken: Notenblatt (Einheit 1/100 Zoll) und Zitherblatt (Einheit mm).
''' Platzhalter: die Logik fehlt noch.
''' </summary>
Module SubroutinenDrucken

#Region "Drucker"
    ' Ausrichtung und druckbaren Bereich der Drucker lesen
    Public Sub DruckbereichLesen()
        Throw New NotImplementedException("Start")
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
