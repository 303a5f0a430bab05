<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_RicevutePDF
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_RicevutePDF))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtProtocollo = New System.Windows.Forms.TextBox()
        Me.ButtonRicevuta = New CButtonLib.CButton()
        Me.BtnExit = New CButtonLib.CButton()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Protocollo"
        '
        'txtProtocollo
        '
        Me.txtProtocollo.Location = New System.Drawing.Point(80, 27)
        Me.txtProtocollo.Name = "txtProtocollo"
        Me.txtProtocollo.Size = New System.Drawing.Size(200, 20)
        Me.txtProtocollo.TabIndex = 0
        '
        'ButtonRicevuta
        '
        Me.ButtonRicevuta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonRicevuta.Location = New System.Drawing.Point(300, 12)
        Me.ButtonRicevuta.Name = "ButtonRicevuta"
        Me.ButtonRicevuta.Size = New System.Drawing.Size(94, 53)
        Me.ButtonRicevuta.TabIndex = 1
        Me.ButtonRicevuta.Text = "RICEVUTA"
        '
        'BtnExit
        '
        Me.BtnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnExit.Location = New System.Drawing.Point(400, 12)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(94, 53)
        Me.BtnExit.TabIndex = 2
        Me.BtnExit.Text = "CHIUDI"
        '
        'Form_RicevutePDF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(510, 80)
        Me.Controls.Add(Me.BtnExit)
        Me.Controls.Add(Me.ButtonRicevuta)
        Me.Controls.Add(Me.txtProtocollo)
        Me.Controls.Add(Me.Label3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_RicevutePDF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RICEVUTA PDF"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtProtocollo As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRicevuta As CButtonLib.CButton
    Friend WithEvents BtnExit As CButtonLib.CButton
End Class
