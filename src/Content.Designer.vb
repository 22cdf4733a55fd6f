<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Content
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTexto = New System.Windows.Forms.Label()
        Me.lblPaginas = New System.Windows.Forms.Label()
        Me.pctRefresh = New System.Windows.Forms.PictureBox()
        Me.pctAnterior = New System.Windows.Forms.PictureBox()
        Me.pctSeguinte = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Mapa"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem2.Text = "Menu"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "Volume (+)"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Volume (-)"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(9, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(222, 147)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'lblTitulo
        '
        Me.lblTitulo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Location = New System.Drawing.Point(9, 6)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(220, 16)
        Me.lblTitulo.Text = "A cidade de Guimarães"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblTexto)
        Me.Panel1.Location = New System.Drawing.Point(0, 177)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 90)
        '
        'lblTexto
        '
        Me.lblTexto.BackColor = System.Drawing.Color.White
        Me.lblTexto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTexto.ForeColor = System.Drawing.Color.Black
        Me.lblTexto.Location = New System.Drawing.Point(9, 2)
        Me.lblTexto.Name = "lblTexto"
        Me.lblTexto.Size = New System.Drawing.Size(222, 79)
        Me.lblTexto.Text = "Bem-vindo a Guimarães, Cidade Património Cultural da Humanidade."
        '
        'lblPaginas
        '
        Me.lblPaginas.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblPaginas.ForeColor = System.Drawing.Color.White
        Me.lblPaginas.Location = New System.Drawing.Point(164, 274)
        Me.lblPaginas.Name = "lblPaginas"
        Me.lblPaginas.Size = New System.Drawing.Size(42, 14)
        Me.lblPaginas.Text = "10/20"
        Me.lblPaginas.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pctRefresh
        '
        Me.pctRefresh.Location = New System.Drawing.Point(106, 269)
        Me.pctRefresh.Name = "pctRefresh"
        Me.pctRefresh.Size = New System.Drawing.Size(24, 23)
        '
        'pctAnterior
        '
        Me.pctAnterior.Location = New System.Drawing.Point(139, 269)
        Me.pctAnterior.Name = "pctAnterior"
        Me.pctAnterior.Size = New System.Drawing.Size(24, 23)
        '
        'pctSeguinte
        '
        Me.pctSeguinte.Location = New System.Drawing.Point(207, 269)
        Me.pctSeguinte.Name = "pctSeguinte"
        Me.pctSeguinte.Size = New System.Drawing.Size(24, 23)
        '
        'Content
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(58, Byte), Integer), CType(CType(99, Byte), Integer), CType(CType(49, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.pctSeguinte)
        Me.Controls.Add(Me.pctAnterior)
        Me.Controls.Add(Me.pctRefresh)
        Me.Controls.Add(Me.lblPaginas)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.PictureBox1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "Content"
        Me.Text = "MobileGuide"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTexto As System.Windows.Forms.Label
    Friend WithEvents lblPaginas As System.Windows.Forms.Label
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents pctRefresh As System.Windows.Forms.PictureBox
    Friend WithEvents pctAnterior As System.Windows.Forms.PictureBox
    Friend WithEvents pctSeguinte As System.Windows.Forms.PictureBox
End Class
