<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmZitherMasse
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
        Me.lblMasse = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblMasse
        '
        Me.lblMasse.Location = New System.Drawing.Point(15, 15)
        Me.lblMasse.Name = "lblMasse"
        Me.lblMasse.Size = New System.Drawing.Size(370, 40)
        Me.lblMasse.TabIndex = 0
        Me.lblMasse.Text = "Masse vom Instrument (Saitenabstand, Längen, Abschneid-Dreieck) in mm"
        '
        'frmZitherMasse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 70)
        Me.Controls.Add(Me.lblMasse)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmZitherMasse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zither-Masse"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMasse As System.Windows.Forms.Label
End Class
