<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmZitherVergleichen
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
        Me.lblVergleichen = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblVergleichen
        '
        Me.lblVergleichen.Location = New System.Drawing.Point(15, 15)
        Me.lblVergleichen.Name = "lblVergleichen"
        Me.lblVergleichen.Size = New System.Drawing.Size(370, 60)
        Me.lblVergleichen.TabIndex = 0
        Me.lblVergleichen.Text = "Vergleich mit einer anderen Datei: Unterschiede werden auf dem Notenblatt farbig markiert"
        '
        'frmZitherVergleichen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 90)
        Me.Controls.Add(Me.lblVergleichen)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmZitherVergleichen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Vergleichen"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblVergleichen As System.Windows.Forms.Label
End Class
