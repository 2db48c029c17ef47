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
        Me.nudSaitenAbstand = New System.Windows.Forms.NumericUpDown()
        Me.cmdOK = New System.Windows.Forms.Button()
        CType(Me.nudSaitenAbstand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMasse
        '
        Me.lblMasse.Location = New System.Drawing.Point(15, 15)
        Me.lblMasse.Name = "lblMasse"
        Me.lblMasse.Size = New System.Drawing.Size(250, 40)
        Me.lblMasse.TabIndex = 0
        Me.lblMasse.Text = "Saitenabstand des Instruments in mm"
        '
        'nudSaitenAbstand
        '
        Me.nudSaitenAbstand.DecimalPlaces = 1
        Me.nudSaitenAbstand.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudSaitenAbstand.Location = New System.Drawing.Point(270, 15)
        Me.nudSaitenAbstand.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudSaitenAbstand.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSaitenAbstand.Name = "nudSaitenAbstand"
        Me.nudSaitenAbstand.Size = New System.Drawing.Size(60, 22)
        Me.nudSaitenAbstand.TabIndex = 1
        Me.nudSaitenAbstand.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(340, 14)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(50, 25)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        '
        'frmZitherMasse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 70)
        Me.AcceptButton = Me.cmdOK
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.nudSaitenAbstand)
        Me.Controls.Add(Me.lblMasse)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmZitherMasse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zither-Masse"
        CType(Me.nudSaitenAbstand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMasse As System.Windows.Forms.Label
    Friend WithEvents nudSaitenAbstand As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
