<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblLingua = New System.Windows.Forms.Label()
        Me.cboLingua = New System.Windows.Forms.ComboBox()
        Me.lblPercurso = New System.Windows.Forms.Label()
        Me.cboPercurso = New System.Windows.Forms.ComboBox()
        Me.pctMapa = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'lblLingua
        '
        Me.lblLingua.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblLingua.ForeColor = System.Drawing.Color.White
        Me.lblLingua.Location = New System.Drawing.Point(3, 4)
        Me.lblLingua.Name = "lblLingua"
        Me.lblLingua.Size = New System.Drawing.Size(116, 16)
        '
        'cboLingua
        '
        Me.cboLingua.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLingua.Location = New System.Drawing.Point(120, 1)
        Me.cboLingua.Name = "cboLingua"
        Me.cboLingua.Size = New System.Drawing.Size(117, 22)
        '
        'lblPercurso
        '
        Me.lblPercurso.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblPercurso.ForeColor = System.Drawing.Color.White
        Me.lblPercurso.Location = New System.Drawing.Point(3, 28)
        Me.lblPercurso.Name = "lblPercurso"
        Me.lblPercurso.Size = New System.Drawing.Size(116, 16)
        '
        'cboPercurso
        '
        Me.cboPercurso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPercurso.Location = New System.Drawing.Point(120, 25)
        Me.cboPercurso.Name = "cboPercurso"
        Me.cboPercurso.Size = New System.Drawing.Size(117, 22)
        '
        'pctMapa
        '
        Me.pctMapa.BackColor = System.Drawing.Color.White
        Me.pctMapa.Location = New System.Drawing.Point(0, 50)
        Me.pctMapa.Name = "pctMapa"
        Me.pctMapa.Size = New System.Drawing.Size(240, 294)
        Me.pctMapa.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(58, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(49, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 344)
        Me.Controls.Add(Me.pctMapa)
        Me.Controls.Add(Me.cboPercurso)
        Me.Controls.Add(Me.lblPercurso)
        Me.Controls.Add(Me.cboLingua)
        Me.Controls.Add(Me.lblLingua)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimizeBox = False
        Me.Name = "Main"
        Me.Text = "MobileGuide"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLingua As System.Windows.Forms.Label
    Friend WithEvents cboLingua As System.Windows.Forms.ComboBox
    Friend WithEvents lblPercurso As System.Windows.Forms.Label
    Friend WithEvents cboPercurso As System.Windows.Forms.ComboBox
    Friend WithEvents pctMapa As System.Windows.Forms.PictureBox
End Class
