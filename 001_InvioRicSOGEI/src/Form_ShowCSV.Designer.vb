<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ShowCSV
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ShowCSV))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.BtnExit = New CButtonLib.CButton()
        Me.GroupBoxEsito = New System.Windows.Forms.GroupBox()
        Me.DGWResult = New System.Windows.Forms.DataGridView()
        Me.BtnApri = New CButtonLib.CButton()
        Me.GroupBoxEsito.SuspendLayout()
        CType(Me.DGWResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnExit
        '
        Me.BtnExit.BackColor = System.Drawing.Color.Transparent
        Me.BtnExit.DesignerSelected = True
        Me.BtnExit.FocusBorderColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.BtnExit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnExit.ForeColor = System.Drawing.Color.Black
        Me.BtnExit.HoverBorderColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.BtnExit.Image = CType(resources.GetObject("BtnExit.Image"), System.Drawing.Image)
        Me.BtnExit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnExit.ImageIndex = 0
        Me.BtnExit.ImageSize = New System.Drawing.Size(32, 32)
        Me.BtnExit.Location = New System.Drawing.Point(726, 450)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.PressedBorderColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.BtnExit.ShadowColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BtnExit.ShadowOffset = New System.Drawing.Point(2, 2)
        Me.BtnExit.Size = New System.Drawing.Size(101, 57)
        Me.BtnExit.TabIndex = 25
        Me.BtnExit.Text = "CHIUDI"
        Me.BtnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnExit.TextShadow = System.Drawing.Color.DarkGray
        '
        'GroupBoxEsito
        '
        Me.GroupBoxEsito.Controls.Add(Me.DGWResult)
        Me.GroupBoxEsito.Location = New System.Drawing.Point(3, 3)
        Me.GroupBoxEsito.Name = "GroupBoxEsito"
        Me.GroupBoxEsito.Size = New System.Drawing.Size(836, 432)
        Me.GroupBoxEsito.TabIndex = 24
        Me.GroupBoxEsito.TabStop = False
        '
        'DGWResult
        '
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGWResult.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DGWResult.BackgroundColor = System.Drawing.Color.White
        Me.DGWResult.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGWResult.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGWResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGWResult.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DGWResult.Location = New System.Drawing.Point(3, 12)
        Me.DGWResult.MultiSelect = False
        Me.DGWResult.Name = "DGWResult"
        Me.DGWResult.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGWResult.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGWResult.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGWResult.Size = New System.Drawing.Size(827, 414)
        Me.DGWResult.TabIndex = 37
        '
        'BtnApri
        '
        Me.BtnApri.BackColor = System.Drawing.Color.Transparent
        Me.BtnApri.DesignerSelected = False
        Me.BtnApri.FocusBorderColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.BtnApri.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnApri.ForeColor = System.Drawing.Color.Black
        Me.BtnApri.HoverBorderColor = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.BtnApri.Image = CType(resources.GetObject("BtnApri.Image"), System.Drawing.Image)
        Me.BtnApri.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnApri.ImageIndex = 0
        Me.BtnApri.ImageSize = New System.Drawing.Size(32, 32)
        Me.BtnApri.Location = New System.Drawing.Point(16, 450)
        Me.BtnApri.Name = "BtnApri"
        Me.BtnApri.PressedBorderColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.BtnApri.ShadowColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BtnApri.ShadowOffset = New System.Drawing.Point(2, 2)
        Me.BtnApri.Size = New System.Drawing.Size(131, 57)
        Me.BtnApri.TabIndex = 26
        Me.BtnApri.Text = "Apri il documento"
        Me.BtnApri.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnApri.TextShadow = System.Drawing.Color.DarkGray
        '
        'Form_ShowCSV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(851, 518)
        Me.Controls.Add(Me.BtnApri)
        Me.Controls.Add(Me.BtnExit)
        Me.Controls.Add(Me.GroupBoxEsito)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_ShowCSV"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CSV"
        Me.GroupBoxEsito.ResumeLayout(False)
        CType(Me.DGWResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnExit As CButtonLib.CButton
    Friend WithEvents GroupBoxEsito As System.Windows.Forms.GroupBox
    Friend WithEvents DGWResult As DataGridView
    Friend WithEvents BtnApri As CButtonLib.CButton
End Class
