<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmZitherBeschreibung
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
        Me.rtbBeschreibung = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'rtbBeschreibung
        '
        Me.rtbBeschreibung.BackColor = System.Drawing.SystemColors.Window
        Me.rtbBeschreibung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbBeschreibung.Location = New System.Drawing.Point(0, 0)
        Me.rtbBeschreibung.Name = "rtbBeschreibung"
        Me.rtbBeschreibung.ReadOnly = True
        Me.rtbBeschreibung.Size = New System.Drawing.Size(800, 600)
        Me.rtbBeschreibung.TabIndex = 0
        Me.rtbBeschreibung.Text = ""
        '
        'frmZitherBeschreibung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.rtbBeschreibung)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmZitherBeschreibung"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Beschreibung"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rtbBeschreibung As System.Windows.Forms.RichTextBox
End Class
