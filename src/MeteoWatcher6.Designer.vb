<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MeteoWatcher6
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MeteoWatcher6))
        Me.Muestreo = New System.Windows.Forms.Timer(Me.components)
        Me.MWV_Icon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.PanelCabecera = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.ButtonMinimizar = New System.Windows.Forms.Button()
        Me.ButtonMaximizar = New System.Windows.Forms.Button()
        Me.BotonCerrar = New System.Windows.Forms.Button()
        Me.About = New System.Windows.Forms.TabPage()
        Me.boxVersion = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.bxVersion = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Configura = New System.Windows.Forms.TabPage()
        Me.btnGuardarConfig = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.bxServidor = New System.Windows.Forms.TextBox()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.udPuerto = New System.Windows.Forms.NumericUpDown()
        Me.lblPuerto = New System.Windows.Forms.Label()
        Me.Watcher = New System.Windows.Forms.TabPage()
        Me.bxHora = New System.Windows.Forms.TextBox()
        Me.bxDia = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.bxRele = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.bxRearme = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.bxAnemometro = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.bxHum = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bxLuz = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.bxTCielo = New System.Windows.Forms.TextBox()
        Me.bxTemp = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.bxRocio = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Pestañas = New System.Windows.Forms.TabControl()
        Me.PanelCabecera.SuspendLayout()
        Me.About.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Configura.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.udPuerto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Watcher.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Pestañas.SuspendLayout()
        Me.SuspendLayout()
        '
        'Muestreo
        '
        Me.Muestreo.Interval = 1000
        '
        'MWV_Icon
        '
        Me.MWV_Icon.Icon = CType(resources.GetObject("MWV_Icon.Icon"), System.Drawing.Icon)
        Me.MWV_Icon.Text = "Meteo Watcher V"
        Me.MWV_Icon.Visible = True
        '
        'PanelCabecera
        '
        Me.PanelCabecera.BackColor = System.Drawing.Color.Tan
        Me.PanelCabecera.Controls.Add(Me.Panel1)
        Me.PanelCabecera.Controls.Add(Me.Label74)
        Me.PanelCabecera.Controls.Add(Me.ButtonMinimizar)
        Me.PanelCabecera.Controls.Add(Me.ButtonMaximizar)
        Me.PanelCabecera.Controls.Add(Me.BotonCerrar)
        Me.PanelCabecera.Location = New System.Drawing.Point(3, 1)
        Me.PanelCabecera.Name = "PanelCabecera"
        Me.PanelCabecera.Size = New System.Drawing.Size(348, 27)
        Me.PanelCabecera.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.Location = New System.Drawing.Point(1, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(32, 23)
        Me.Panel1.TabIndex = 29
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Font = New System.Drawing.Font("Century Gothic", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(39, 7)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(182, 15)
        Me.Label74.TabIndex = 3
        Me.Label74.Text = "Meteo Watcher 6 - Remote client"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonMinimizar
        '
        Me.ButtonMinimizar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMinimizar.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonMinimizar.FlatAppearance.BorderSize = 0
        Me.ButtonMinimizar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gray
        Me.ButtonMinimizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMinimizar.Image = CType(resources.GetObject("ButtonMinimizar.Image"), System.Drawing.Image)
        Me.ButtonMinimizar.Location = New System.Drawing.Point(263, 5)
        Me.ButtonMinimizar.Name = "ButtonMinimizar"
        Me.ButtonMinimizar.Size = New System.Drawing.Size(20, 20)
        Me.ButtonMinimizar.TabIndex = 2
        Me.ButtonMinimizar.UseVisualStyleBackColor = False
        '
        'ButtonMaximizar
        '
        Me.ButtonMaximizar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonMaximizar.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonMaximizar.FlatAppearance.BorderSize = 0
        Me.ButtonMaximizar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Tan
        Me.ButtonMaximizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMaximizar.Image = CType(resources.GetObject("ButtonMaximizar.Image"), System.Drawing.Image)
        Me.ButtonMaximizar.Location = New System.Drawing.Point(292, 5)
        Me.ButtonMaximizar.Name = "ButtonMaximizar"
        Me.ButtonMaximizar.Size = New System.Drawing.Size(20, 20)
        Me.ButtonMaximizar.TabIndex = 1
        Me.ButtonMaximizar.UseVisualStyleBackColor = False
        '
        'BotonCerrar
        '
        Me.BotonCerrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BotonCerrar.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BotonCerrar.FlatAppearance.BorderSize = 0
        Me.BotonCerrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Red
        Me.BotonCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BotonCerrar.Image = CType(resources.GetObject("BotonCerrar.Image"), System.Drawing.Image)
        Me.BotonCerrar.Location = New System.Drawing.Point(320, 5)
        Me.BotonCerrar.Name = "BotonCerrar"
        Me.BotonCerrar.Size = New System.Drawing.Size(20, 20)
        Me.BotonCerrar.TabIndex = 0
        Me.BotonCerrar.UseVisualStyleBackColor = False
        '
        'About
        '
        Me.About.BackColor = System.Drawing.Color.Tan
        Me.About.Controls.Add(Me.boxVersion)
        Me.About.Controls.Add(Me.TextBox2)
        Me.About.Controls.Add(Me.TextBox4)
        Me.About.Controls.Add(Me.TextBox3)
        Me.About.Controls.Add(Me.bxVersion)
        Me.About.Controls.Add(Me.TextBox1)
        Me.About.Controls.Add(Me.PictureBox1)
        Me.About.Location = New System.Drawing.Point(4, 26)
        Me.About.Margin = New System.Windows.Forms.Padding(0)
        Me.About.Name = "About"
        Me.About.Size = New System.Drawing.Size(331, 319)
        Me.About.TabIndex = 4
        Me.About.Text = "About"
        '
        'boxVersion
        '
        Me.boxVersion.BackColor = System.Drawing.Color.Tan
        Me.boxVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.boxVersion.Font = New System.Drawing.Font("Segoe Print", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.boxVersion.Location = New System.Drawing.Point(99, 39)
        Me.boxVersion.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.boxVersion.Multiline = True
        Me.boxVersion.Name = "boxVersion"
        Me.boxVersion.Size = New System.Drawing.Size(188, 34)
        Me.boxVersion.TabIndex = 6
        Me.boxVersion.Text = "Remote Client"
        Me.boxVersion.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.LightGray
        Me.TextBox2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(24, 126)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(292, 91)
        Me.TextBox2.TabIndex = 5
        Me.TextBox2.Text = resources.GetString("TextBox2.Text")
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.LightGray
        Me.TextBox4.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(23, 235)
        Me.TextBox4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(293, 62)
        Me.TextBox4.TabIndex = 4
        Me.TextBox4.Text = resources.GetString("TextBox4.Text")
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.Tan
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox3.Location = New System.Drawing.Point(95, 72)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(221, 49)
        Me.TextBox3.TabIndex = 3
        Me.TextBox3.Text = "Autor: Marta Ruiz" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Information and support: mruiz@mw-support.example" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "http://www.mw-support.example/MW6"
        '
        'bxVersion
        '
        Me.bxVersion.BackColor = System.Drawing.Color.Tan
        Me.bxVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.bxVersion.Location = New System.Drawing.Point(65, 284)
        Me.bxVersion.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.bxVersion.Name = "bxVersion"
        Me.bxVersion.Size = New System.Drawing.Size(202, 13)
        Me.bxVersion.TabIndex = 2
        Me.bxVersion.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.Tan
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("Segoe Print", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(97, 9)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(205, 39)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "Meteo Watcher 6"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = CType(resources.GetObject("PictureBox1.InitialImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(19, 18)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(60, 58)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Configura
        '
        Me.Configura.BackColor = System.Drawing.Color.Tan
        Me.Configura.Controls.Add(Me.btnGuardarConfig)
        Me.Configura.Controls.Add(Me.GroupBox3)
        Me.Configura.Location = New System.Drawing.Point(4, 26)
        Me.Configura.Margin = New System.Windows.Forms.Padding(0)
        Me.Configura.Name = "Configura"
        Me.Configura.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Configura.Size = New System.Drawing.Size(331, 319)
        Me.Configura.TabIndex = 1
        Me.Configura.Text = "Config."
        '
        'btnGuardarConfig
        '
        Me.btnGuardarConfig.BackColor = System.Drawing.Color.CadetBlue
        Me.btnGuardarConfig.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnGuardarConfig.Location = New System.Drawing.Point(124, 163)
        Me.btnGuardarConfig.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnGuardarConfig.Name = "btnGuardarConfig"
        Me.btnGuardarConfig.Size = New System.Drawing.Size(87, 33)
        Me.btnGuardarConfig.TabIndex = 0
        Me.btnGuardarConfig.Text = "Save"
        Me.btnGuardarConfig.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.bxServidor)
        Me.GroupBox3.Controls.Add(Me.lblServer)
        Me.GroupBox3.Controls.Add(Me.udPuerto)
        Me.GroupBox3.Controls.Add(Me.lblPuerto)
        Me.GroupBox3.Location = New System.Drawing.Point(14, 46)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox3.Size = New System.Drawing.Size(303, 77)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Remote server"
        '
        'bxServidor
        '
        Me.bxServidor.BackColor = System.Drawing.Color.LightGray
        Me.bxServidor.Location = New System.Drawing.Point(64, 23)
        Me.bxServidor.Name = "bxServidor"
        Me.bxServidor.Size = New System.Drawing.Size(229, 20)
        Me.bxServidor.TabIndex = 6
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(10, 25)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(40, 14)
        Me.lblServer.TabIndex = 5
        Me.lblServer.Text = "Server"
        '
        'udPuerto
        '
        Me.udPuerto.BackColor = System.Drawing.Color.LightGray
        Me.udPuerto.Location = New System.Drawing.Point(64, 48)
        Me.udPuerto.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.udPuerto.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.udPuerto.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udPuerto.Name = "udPuerto"
        Me.udPuerto.Size = New System.Drawing.Size(53, 20)
        Me.udPuerto.TabIndex = 4
        Me.udPuerto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udPuerto.Value = New Decimal(New Integer() {1883, 0, 0, 0})
        '
        'lblPuerto
        '
        Me.lblPuerto.AutoSize = True
        Me.lblPuerto.Location = New System.Drawing.Point(10, 50)
        Me.lblPuerto.Name = "lblPuerto"
        Me.lblPuerto.Size = New System.Drawing.Size(26, 14)
        Me.lblPuerto.TabIndex = 2
        Me.lblPuerto.Text = "Port"
        '
        'Watcher
        '
        Me.Watcher.BackColor = System.Drawing.Color.Tan
        Me.Watcher.Controls.Add(Me.bxHora)
        Me.Watcher.Controls.Add(Me.bxDia)
        Me.Watcher.Controls.Add(Me.GroupBox6)
        Me.Watcher.Controls.Add(Me.Label17)
        Me.Watcher.Controls.Add(Me.GroupBox2)
        Me.Watcher.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Watcher.Location = New System.Drawing.Point(4, 26)
        Me.Watcher.Margin = New System.Windows.Forms.Padding(0)
        Me.Watcher.Name = "Watcher"
        Me.Watcher.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Watcher.Size = New System.Drawing.Size(331, 319)
        Me.Watcher.TabIndex = 0
        Me.Watcher.Text = "Monitor"
        '
        'bxHora
        '
        Me.bxHora.BackColor = System.Drawing.Color.Tan
        Me.bxHora.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.bxHora.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bxHora.ForeColor = System.Drawing.Color.DimGray
        Me.bxHora.Location = New System.Drawing.Point(175, 28)
        Me.bxHora.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.bxHora.Name = "bxHora"
        Me.bxHora.ReadOnly = True
        Me.bxHora.Size = New System.Drawing.Size(145, 22)
        Me.bxHora.TabIndex = 28
        Me.bxHora.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'bxDia
        '
        Me.bxDia.BackColor = System.Drawing.Color.Tan
        Me.bxDia.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.bxDia.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bxDia.ForeColor = System.Drawing.Color.DimGray
        Me.bxDia.Location = New System.Drawing.Point(13, 28)
        Me.bxDia.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.bxDia.Name = "bxDia"
        Me.bxDia.ReadOnly = True
        Me.bxDia.Size = New System.Drawing.Size(145, 22)
        Me.bxDia.TabIndex = 16
        Me.bxDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.bxRele)
        Me.GroupBox6.Controls.Add(Me.Label39)
        Me.GroupBox6.Controls.Add(Me.Label42)
        Me.GroupBox6.Controls.Add(Me.Label41)
        Me.GroupBox6.Controls.Add(Me.bxRearme)
        Me.GroupBox6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(5, 77)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox6.Size = New System.Drawing.Size(153, 91)
        Me.GroupBox6.TabIndex = 27
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "State"
        '
        'bxRele
        '
        Me.bxRele.BackColor = System.Drawing.Color.LightGray
        Me.bxRele.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bxRele.ForeColor = System.Drawing.SystemColors.MenuText
        Me.bxRele.Location = New System.Drawing.Point(86, 16)
        Me.bxRele.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.bxRele.Name = "bxRele"
        Me.bxRele.ReadOnly = True
        Me.bxRele.Size = New System.Drawing.Size(57, 20)
        Me.bxRele.TabIndex = 26
        Me.bxRele.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(7, 19)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(77, 14)
        Me.Label39.TabIndex = 23
        Me.Label39.Text = "Opening relay:"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(120, 48)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(23, 14)
        Me.Label42.TabIndex = 25
        Me.Label42.Text = "min"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(7, 47)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(71, 14)
        Me.Label41.TabIndex = 24
        Me.Label41.Text = "Time to open:"
        '
        'bxRearme
        '
        Me.bxRearme.BackColor = System.Drawing.Color.LightGray
        Me.bxRearme.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bxRearme.ForeColor = System.Drawing.SystemColors.MenuText
        Me.bxRearme.Location = New System.Drawing.Point(86, 45)
        Me.bxRearme.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.bxRearme.Name = "bxRearme"
        Me.bxRearme.ReadOnly = True
        Me.bxRearme.Size = New System.Drawing.Size(33, 20)
        Me.bxRearme.TabIndex = 23
        Me.bxRearme.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(6, 304)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 10)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "by M. Ruiz"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label43)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.bxAnemometro)
        Me.GroupBox2.Controls.Add(Me.Label44)
        Me.GroupBox2.Controls.Add(Me.bxHum)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.bxLuz)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.bxTCielo)
        Me.GroupBox2.Controls.Add(Me.bxTemp)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.bxRocio)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(165, 77)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Size = New System.Drawing.Size(160, 177)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Conditions"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(6, 147)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(34, 14)
        Me.Label43.TabIndex = 23
        Me.Label43.Text = "Wind:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 14)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Humidity:"
        '
        'bxAnemometro
        '
        Me.bxAnemometro.BackColor = System.Drawing.Color.LightGray
        Me.bxAnemometro.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bxAnemometro.Location = New System.Drawing.Point(62, 143)
        Me.bxAnemometro.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.bxAnemometro.Name = "bxAnemometro"
        Me.bxAnemometro.ReadOnly = True
        Me.bxAnemometro.Size = New System.Drawing.Size(75, 20)
        Me.bxAnemometro.TabIndex = 24
        Me.bxAnemometro.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(138, 147)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(20, 14)
        Me.Label44.TabIndex = 25
        Me.Label44.Text = "Ud"
        '
        'bxHum
        '
        Me.bxHum.BackColor = System.Drawing.Color.LightGray
        Me.bxHum.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bxHum.Location = New System.Drawing.Point(62, 95)
        Me.bxHum.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.bxHum.Name = "bxHum"
        Me.bxHum.ReadOnly = True
        Me.bxHum.Size = New System.Drawing.Size(75, 20)
        Me.bxHum.TabIndex = 6
        Me.bxHum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(138, 123)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(18, 14)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "°C"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 77)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 14)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Light:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 14)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Temp.:"
        '
        'bxLuz
        '
        Me.bxLuz.BackColor = System.Drawing.Color.LightGray
        Me.bxLuz.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bxLuz.Location = New System.Drawing.Point(62, 71)
        Me.bxLuz.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.bxLuz.Name = "bxLuz"
        Me.bxLuz.ReadOnly = True
        Me.bxLuz.Size = New System.Drawing.Size(75, 20)
        Me.bxLuz.TabIndex = 12
        Me.bxLuz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(138, 74)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 14)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Ud"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(138, 49)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(13, 14)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "T"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(138, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 14)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "%"
        '
        'bxTCielo
        '
        Me.bxTCielo.BackColor = System.Drawing.Color.LightGray
        Me.bxTCielo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bxTCielo.Location = New System.Drawing.Point(62, 47)
        Me.bxTCielo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.bxTCielo.Name = "bxTCielo"
        Me.bxTCielo.ReadOnly = True
        Me.bxTCielo.Size = New System.Drawing.Size(75, 20)
        Me.bxTCielo.TabIndex = 16
        Me.bxTCielo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'bxTemp
        '
        Me.bxTemp.BackColor = System.Drawing.Color.LightGray
        Me.bxTemp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bxTemp.ForeColor = System.Drawing.SystemColors.MenuText
        Me.bxTemp.Location = New System.Drawing.Point(62, 23)
        Me.bxTemp.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.bxTemp.Name = "bxTemp"
        Me.bxTemp.ReadOnly = True
        Me.bxTemp.Size = New System.Drawing.Size(75, 20)
        Me.bxTemp.TabIndex = 2
        Me.bxTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 51)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 14)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Sky:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(137, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 14)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "ºC"
        '
        'bxRocio
        '
        Me.bxRocio.BackColor = System.Drawing.Color.LightGray
        Me.bxRocio.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bxRocio.Location = New System.Drawing.Point(62, 119)
        Me.bxRocio.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.bxRocio.Name = "bxRocio"
        Me.bxRocio.ReadOnly = True
        Me.bxRocio.Size = New System.Drawing.Size(75, 20)
        Me.bxRocio.TabIndex = 9
        Me.bxRocio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 14)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Dew:"
        '
        'Pestañas
        '
        Me.Pestañas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pestañas.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.Pestañas.Controls.Add(Me.Watcher)
        Me.Pestañas.Controls.Add(Me.Configura)
        Me.Pestañas.Controls.Add(Me.About)
        Me.Pestañas.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pestañas.Location = New System.Drawing.Point(3, 31)
        Me.Pestañas.Margin = New System.Windows.Forms.Padding(0)
        Me.Pestañas.Name = "Pestañas"
        Me.Pestañas.SelectedIndex = 0
        Me.Pestañas.Size = New System.Drawing.Size(339, 349)
        Me.Pestañas.TabIndex = 1
        Me.Pestañas.Tag = ""
        '
        'MeteoWatcher6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Tan
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(345, 383)
        Me.Controls.Add(Me.PanelCabecera)
        Me.Controls.Add(Me.Pestañas)
        Me.Font = New System.Drawing.Font("Cambria", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.Name = "MeteoWatcher6"
        Me.Text = "Meteo Watcher 6"
        Me.PanelCabecera.ResumeLayout(False)
        Me.PanelCabecera.PerformLayout()
        Me.About.ResumeLayout(False)
        Me.About.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Configura.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.udPuerto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Watcher.ResumeLayout(False)
        Me.Watcher.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Pestañas.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Muestreo As System.Windows.Forms.Timer
    Friend WithEvents MWV_Icon As System.Windows.Forms.NotifyIcon
    Friend WithEvents PanelCabecera As System.Windows.Forms.Panel
    Friend WithEvents ButtonMaximizar As System.Windows.Forms.Button
    Friend WithEvents BotonCerrar As System.Windows.Forms.Button
    Friend WithEvents ButtonMinimizar As System.Windows.Forms.Button
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents About As System.Windows.Forms.TabPage
    Friend WithEvents boxVersion As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents bxVersion As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Configura As System.Windows.Forms.TabPage
    Friend WithEvents btnGuardarConfig As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents bxServidor As System.Windows.Forms.TextBox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents udPuerto As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPuerto As System.Windows.Forms.Label
    Friend WithEvents Watcher As System.Windows.Forms.TabPage
    Friend WithEvents bxHora As System.Windows.Forms.TextBox
    Friend WithEvents bxDia As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents bxRearme As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bxAnemometro As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents bxHum As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bxLuz As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents bxTCielo As System.Windows.Forms.TextBox
    Friend WithEvents bxTemp As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bxRocio As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Pestañas As System.Windows.Forms.TabControl
    Friend WithEvents bxRele As System.Windows.Forms.TextBox

End Class
