<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmZitherblattDekoder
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
        Me.lblDekoder = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblDekoder
        '
        Me.lblDekoder.Location = New System.Drawing.Point(15, 15)
        Me.lblDekoder.Name = "lblDekoder"
        Me.lblDekoder.Size = New System.Drawing.Size(370, 40)
        Me.lblDekoder.TabIndex = 0
        Me.lblDekoder.Text = "Noten vom Zitherblatt dekodieren"
        '
        'frmZitherblattDekoder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 70)
        Me.Controls.Add(Me.lblDekoder)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmZitherblattDekoder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zitherblatt-Dekoder"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDekoder As System.Windows.Forms.Label
End Class
