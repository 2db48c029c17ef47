<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmZitherDruckbereich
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
        Me.lblDruckbereichText = New System.Windows.Forms.Label()
        Me.lblDruckbereich = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblDruckbereichText
        '
        Me.lblDruckbereichText.AutoSize = True
        Me.lblDruckbereichText.Location = New System.Drawing.Point(15, 15)
        Me.lblDruckbereichText.Name = "lblDruckbereichText"
        Me.lblDruckbereichText.Size = New System.Drawing.Size(230, 15)
        Me.lblDruckbereichText.TabIndex = 0
        Me.lblDruckbereichText.Text = "Druckbereich und Ränder des Druckers (mm)"
        '
        'lblDruckbereich
        '
        Me.lblDruckbereich.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDruckbereich.Location = New System.Drawing.Point(15, 40)
        Me.lblDruckbereich.Name = "lblDruckbereich"
        Me.lblDruckbereich.Size = New System.Drawing.Size(370, 160)
        Me.lblDruckbereich.TabIndex = 1
        '
        'frmZitherDruckbereich
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 215)
        Me.Controls.Add(Me.lblDruckbereich)
        Me.Controls.Add(Me.lblDruckbereichText)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmZitherDruckbereich"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Druckbereich"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDruckbereichText As System.Windows.Forms.Label
    Friend WithEvents lblDruckbereich As System.Windows.Forms.Label
End Class
