<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmZitherSprache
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
        Me.lblSprache = New System.Windows.Forms.Label()
        Me.optDeutsch = New System.Windows.Forms.RadioButton()
        Me.optFrançais = New System.Windows.Forms.RadioButton()
        Me.optEnglish = New System.Windows.Forms.RadioButton()
        Me.butOK = New System.Windows.Forms.Button()
        Me.butAbbrechen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSprache
        '
        Me.lblSprache.AutoSize = True
        Me.lblSprache.Location = New System.Drawing.Point(20, 15)
        Me.lblSprache.Name = "lblSprache"
        Me.lblSprache.Size = New System.Drawing.Size(190, 15)
        Me.lblSprache.TabIndex = 0
        Me.lblSprache.Text = "Sprache / Langue / Language"
        '
        'optDeutsch
        '
        Me.optDeutsch.AutoSize = True
        Me.optDeutsch.Checked = True
        Me.optDeutsch.Location = New System.Drawing.Point(30, 45)
        Me.optDeutsch.Name = "optDeutsch"
        Me.optDeutsch.Size = New System.Drawing.Size(75, 19)
        Me.optDeutsch.TabIndex = 1
        Me.optDeutsch.TabStop = True
        Me.optDeutsch.Text = "Deutsch"
        Me.optDeutsch.UseVisualStyleBackColor = True
        '
        'optFrançais
        '
        Me.optFrançais.AutoSize = True
        Me.optFrançais.Location = New System.Drawing.Point(30, 70)
        Me.optFrançais.Name = "optFrançais"
        Me.optFrançais.Size = New System.Drawing.Size(75, 19)
        Me.optFrançais.TabIndex = 2
        Me.optFrançais.Text = "Français"
        Me.optFrançais.UseVisualStyleBackColor = True
        '
        'optEnglish
        '
        Me.optEnglish.AutoSize = True
        Me.optEnglish.Location = New System.Drawing.Point(30, 95)
        Me.optEnglish.Name = "optEnglish"
        Me.optEnglish.Size = New System.Drawing.Size(70, 19)
        Me.optEnglish.TabIndex = 3
        Me.optEnglish.Text = "English"
        Me.optEnglish.UseVisualStyleBackColor = True
        '
        'butOK
        '
        Me.butOK.Location = New System.Drawing.Point(30, 135)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(90, 27)
        Me.butOK.TabIndex = 4
        Me.butOK.Text = "OK"
        Me.butOK.UseVisualStyleBackColor = True
        '
        'butAbbrechen
        '
        Me.butAbbrechen.Location = New System.Drawing.Point(135, 135)
        Me.butAbbrechen.Name = "butAbbrechen"
        Me.butAbbrechen.Size = New System.Drawing.Size(90, 27)
        Me.butAbbrechen.TabIndex = 5
        Me.butAbbrechen.Text = "Abbrechen"
        Me.butAbbrechen.UseVisualStyleBackColor = True
        '
        'frmZitherSprache
        '
        Me.AcceptButton = Me.butOK
        Me.CancelButton = Me.butAbbrechen
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 180)
        Me.Controls.Add(Me.butAbbrechen)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.optEnglish)
        Me.Controls.Add(Me.optFrançais)
        Me.Controls.Add(Me.optDeutsch)
        Me.Controls.Add(Me.lblSprache)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmZitherSprache"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sprache"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSprache As System.Windows.Forms.Label
    Friend WithEvents optDeutsch As System.Windows.Forms.RadioButton
    Friend WithEvents optFrançais As System.Windows.Forms.RadioButton
    Friend WithEvents optEnglish As System.Windows.Forms.RadioButton
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butAbbrechen As System.Windows.Forms.Button
End Class
