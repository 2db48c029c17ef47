<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmZitherSuchen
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbxStückDaten = New System.Windows.Forms.GroupBox()
        Me.lblStückName = New System.Windows.Forms.Label()
        Me.txtStückName = New System.Windows.Forms.TextBox()
        Me.lblKomponist = New System.Windows.Forms.Label()
        Me.txtKomponist = New System.Windows.Forms.TextBox()
        Me.lblKategorie = New System.Windows.Forms.Label()
        Me.lstKategorie = New System.Windows.Forms.ListBox()
        Me.lblLand = New System.Windows.Forms.Label()
        Me.lstLand = New System.Windows.Forms.ListBox()
        Me.lblRegion = New System.Windows.Forms.Label()
        Me.lstRegion = New System.Windows.Forms.ListBox()
        Me.lblAnlass = New System.Windows.Forms.Label()
        Me.lstAnlass = New System.Windows.Forms.ListBox()
        Me.butOK = New System.Windows.Forms.Button()
        Me.butAuswahlLöschen = New System.Windows.Forms.Button()
        Me.gbxOrdnerKorrigieren = New System.Windows.Forms.GroupBox()
        Me.butOrdnerEinlesen = New System.Windows.Forms.Button()
        Me.butOrdnerKorrigieren = New System.Windows.Forms.Button()
        Me.chkDatumLassen = New System.Windows.Forms.CheckBox()
        Me.gbxStückDaten.SuspendLayout()
        Me.gbxOrdnerKorrigieren.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxStückDaten
        '
        Me.gbxStückDaten.Controls.Add(Me.txtKomponist)
        Me.gbxStückDaten.Controls.Add(Me.lblKomponist)
        Me.gbxStückDaten.Controls.Add(Me.txtStückName)
        Me.gbxStückDaten.Controls.Add(Me.lblStückName)
        Me.gbxStückDaten.Location = New System.Drawing.Point(10, 10)
        Me.gbxStückDaten.Name = "gbxStückDaten"
        Me.gbxStückDaten.Size = New System.Drawing.Size(600, 85)
        Me.gbxStückDaten.TabIndex = 0
        Me.gbxStückDaten.TabStop = False
        Me.gbxStückDaten.Text = "Stück-Daten"
        '
        'lblStückName
        '
        Me.lblStückName.AutoSize = True
        Me.lblStückName.Location = New System.Drawing.Point(15, 25)
        Me.lblStückName.Name = "lblStückName"
        Me.lblStückName.Size = New System.Drawing.Size(70, 15)
        Me.lblStückName.TabIndex = 0
        Me.lblStückName.Text = "Stückname"
        '
        'txtStückName
        '
        Me.txtStückName.Location = New System.Drawing.Point(110, 22)
        Me.txtStückName.Name = "txtStückName"
        Me.txtStückName.Size = New System.Drawing.Size(475, 21)
        Me.txtStückName.TabIndex = 1
        '
        'lblKomponist
        '
        Me.lblKomponist.AutoSize = True
        Me.lblKomponist.Location = New System.Drawing.Point(15, 53)
        Me.lblKomponist.Name = "lblKomponist"
        Me.lblKomponist.Size = New System.Drawing.Size(70, 15)
        Me.lblKomponist.TabIndex = 2
        Me.lblKomponist.Text = "Komponist"
        '
        'txtKomponist
        '
        Me.txtKomponist.Location = New System.Drawing.Point(110, 50)
        Me.txtKomponist.Name = "txtKomponist"
        Me.txtKomponist.Size = New System.Drawing.Size(475, 21)
        Me.txtKomponist.TabIndex = 3
        '
        'lblKategorie
        '
        Me.lblKategorie.AutoSize = True
        Me.lblKategorie.Location = New System.Drawing.Point(10, 105)
        Me.lblKategorie.Name = "lblKategorie"
        Me.lblKategorie.Size = New System.Drawing.Size(65, 15)
        Me.lblKategorie.TabIndex = 1
        Me.lblKategorie.Text = "Kategorie"
        '
        'lstKategorie
        '
        Me.lstKategorie.FormattingEnabled = True
        Me.lstKategorie.ItemHeight = 15
        Me.lstKategorie.Location = New System.Drawing.Point(10, 125)
        Me.lstKategorie.Name = "lstKategorie"
        Me.lstKategorie.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstKategorie.Size = New System.Drawing.Size(145, 199)
        Me.lstKategorie.TabIndex = 2
        '
        'lblLand
        '
        Me.lblLand.AutoSize = True
        Me.lblLand.Location = New System.Drawing.Point(162, 105)
        Me.lblLand.Name = "lblLand"
        Me.lblLand.Size = New System.Drawing.Size(35, 15)
        Me.lblLand.TabIndex = 3
        Me.lblLand.Text = "Land"
        '
        'lstLand
        '
        Me.lstLand.FormattingEnabled = True
        Me.lstLand.ItemHeight = 15
        Me.lstLand.Location = New System.Drawing.Point(162, 125)
        Me.lstLand.Name = "lstLand"
        Me.lstLand.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstLand.Size = New System.Drawing.Size(145, 199)
        Me.lstLand.TabIndex = 4
        '
        'lblRegion
        '
        Me.lblRegion.AutoSize = True
        Me.lblRegion.Location = New System.Drawing.Point(314, 105)
        Me.lblRegion.Name = "lblRegion"
        Me.lblRegion.Size = New System.Drawing.Size(45, 15)
        Me.lblRegion.TabIndex = 5
        Me.lblRegion.Text = "Region"
        '
        'lstRegion
        '
        Me.lstRegion.FormattingEnabled = True
        Me.lstRegion.ItemHeight = 15
        Me.lstRegion.Location = New System.Drawing.Point(314, 125)
        Me.lstRegion.Name = "lstRegion"
        Me.lstRegion.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstRegion.Size = New System.Drawing.Size(145, 199)
        Me.lstRegion.TabIndex = 6
        '
        'lblAnlass
        '
        Me.lblAnlass.AutoSize = True
        Me.lblAnlass.Location = New System.Drawing.Point(466, 105)
        Me.lblAnlass.Name = "lblAnlass"
        Me.lblAnlass.Size = New System.Drawing.Size(45, 15)
        Me.lblAnlass.TabIndex = 7
        Me.lblAnlass.Text = "Anlass"
        '
        'lstAnlass
        '
        Me.lstAnlass.FormattingEnabled = True
        Me.lstAnlass.ItemHeight = 15
        Me.lstAnlass.Location = New System.Drawing.Point(466, 125)
        Me.lstAnlass.Name = "lstAnlass"
        Me.lstAnlass.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstAnlass.Size = New System.Drawing.Size(145, 199)
        Me.lstAnlass.TabIndex = 8
        '
        'butOK
        '
        Me.butOK.Location = New System.Drawing.Point(10, 340)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(120, 28)
        Me.butOK.TabIndex = 9
        Me.butOK.Text = "Suchen"
        Me.butOK.UseVisualStyleBackColor = True
        '
        'butAuswahlLöschen
        '
        Me.butAuswahlLöschen.Location = New System.Drawing.Point(140, 340)
        Me.butAuswahlLöschen.Name = "butAuswahlLöschen"
        Me.butAuswahlLöschen.Size = New System.Drawing.Size(140, 28)
        Me.butAuswahlLöschen.TabIndex = 10
        Me.butAuswahlLöschen.Text = "Auswahl löschen"
        Me.butAuswahlLöschen.UseVisualStyleBackColor = True
        '
        'gbxOrdnerKorrigieren
        '
        Me.gbxOrdnerKorrigieren.Controls.Add(Me.chkDatumLassen)
        Me.gbxOrdnerKorrigieren.Controls.Add(Me.butOrdnerKorrigieren)
        Me.gbxOrdnerKorrigieren.Controls.Add(Me.butOrdnerEinlesen)
        Me.gbxOrdnerKorrigieren.Location = New System.Drawing.Point(10, 380)
        Me.gbxOrdnerKorrigieren.Name = "gbxOrdnerKorrigieren"
        Me.gbxOrdnerKorrigieren.Size = New System.Drawing.Size(600, 62)
        Me.gbxOrdnerKorrigieren.TabIndex = 11
        Me.gbxOrdnerKorrigieren.TabStop = False
        Me.gbxOrdnerKorrigieren.Text = "Ordner korrigieren"
        '
        'butOrdnerEinlesen
        '
        Me.butOrdnerEinlesen.Location = New System.Drawing.Point(15, 22)
        Me.butOrdnerEinlesen.Name = "butOrdnerEinlesen"
        Me.butOrdnerEinlesen.Size = New System.Drawing.Size(140, 28)
        Me.butOrdnerEinlesen.TabIndex = 0
        Me.butOrdnerEinlesen.Text = "Ordner einlesen"
        Me.butOrdnerEinlesen.UseVisualStyleBackColor = True
        '
        'butOrdnerKorrigieren
        '
        Me.butOrdnerKorrigieren.Location = New System.Drawing.Point(165, 22)
        Me.butOrdnerKorrigieren.Name = "butOrdnerKorrigieren"
        Me.butOrdnerKorrigieren.Size = New System.Drawing.Size(140, 28)
        Me.butOrdnerKorrigieren.TabIndex = 1
        Me.butOrdnerKorrigieren.Text = "Ordner korrigieren"
        Me.butOrdnerKorrigieren.UseVisualStyleBackColor = True
        '
        'chkDatumLassen
        '
        Me.chkDatumLassen.AutoSize = True
        Me.chkDatumLassen.Location = New System.Drawing.Point(320, 27)
        Me.chkDatumLassen.Name = "chkDatumLassen"
        Me.chkDatumLassen.Size = New System.Drawing.Size(100, 19)
        Me.chkDatumLassen.TabIndex = 2
        Me.chkDatumLassen.Text = "Datum lassen"
        Me.chkDatumLassen.UseVisualStyleBackColor = True
        '
        'frmZitherSuchen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(622, 452)
        Me.Controls.Add(Me.gbxOrdnerKorrigieren)
        Me.Controls.Add(Me.butAuswahlLöschen)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.lstAnlass)
        Me.Controls.Add(Me.lblAnlass)
        Me.Controls.Add(Me.lstRegion)
        Me.Controls.Add(Me.lblRegion)
        Me.Controls.Add(Me.lstLand)
        Me.Controls.Add(Me.lblLand)
        Me.Controls.Add(Me.lstKategorie)
        Me.Controls.Add(Me.lblKategorie)
        Me.Controls.Add(Me.gbxStückDaten)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmZitherSuchen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Suchen"
        Me.gbxStückDaten.ResumeLayout(False)
        Me.gbxStückDaten.PerformLayout()
        Me.gbxOrdnerKorrigieren.ResumeLayout(False)
        Me.gbxOrdnerKorrigieren.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbxStückDaten As System.Windows.Forms.GroupBox
    Friend WithEvents lblStückName As System.Windows.Forms.Label
    Friend WithEvents txtStückName As System.Windows.Forms.TextBox
    Friend WithEvents lblKomponist As System.Windows.Forms.Label
    Friend WithEvents txtKomponist As System.Windows.Forms.TextBox
    Friend WithEvents lblKategorie As System.Windows.Forms.Label
    Friend WithEvents lstKategorie As System.Windows.Forms.ListBox
    Friend WithEvents lblLand As System.Windows.Forms.Label
    Friend WithEvents lstLand As System.Windows.Forms.ListBox
    Friend WithEvents lblRegion As System.Windows.Forms.Label
    Friend WithEvents lstRegion As System.Windows.Forms.ListBox
    Friend WithEvents lblAnlass As System.Windows.Forms.Label
    Friend WithEvents lstAnlass As System.Windows.Forms.ListBox
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butAuswahlLöschen As System.Windows.Forms.Button
    Friend WithEvents gbxOrdnerKorrigieren As System.Windows.Forms.GroupBox
    Friend WithEvents butOrdnerEinlesen As System.Windows.Forms.Button
    Friend WithEvents butOrdnerKorrigieren As System.Windows.Forms.Button
    Friend WithEvents chkDatumLassen As System.Windows.Forms.CheckBox
End Class
