<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmZitherKontrolle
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
        Me.lblKontrolle = New System.Windows.Forms.Label()
        Me.lstKontrolle = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lblKontrolle
        '
        Me.lblKontrolle.AutoSize = True
        Me.lblKontrolle.Location = New System.Drawing.Point(15, 15)
        Me.lblKontrolle.Name = "lblKontrolle"
        Me.lblKontrolle.Size = New System.Drawing.Size(200, 15)
        Me.lblKontrolle.TabIndex = 0
        Me.lblKontrolle.Text = "Kontrolle der Noten vom Zitherblatt"
        '
        'lstKontrolle
        '
        Me.lstKontrolle.FormattingEnabled = True
        Me.lstKontrolle.ItemHeight = 15
        Me.lstKontrolle.Location = New System.Drawing.Point(15, 40)
        Me.lstKontrolle.Name = "lstKontrolle"
        Me.lstKontrolle.Size = New System.Drawing.Size(420, 259)
        Me.lstKontrolle.TabIndex = 1
        '
        'frmZitherKontrolle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 315)
        Me.Controls.Add(Me.lstKontrolle)
        Me.Controls.Add(Me.lblKontrolle)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmZitherKontrolle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zitherblatt-Kontrolle"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblKontrolle As System.Windows.Forms.Label
    Friend WithEvents lstKontrolle As System.Windows.Forms.ListBox
End Class
