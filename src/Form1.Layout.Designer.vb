Namespace BraviZa
Partial Class Form1

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento.
    'It creates every control and component that Form1.vb, Form1.Designer.vb and
    'Form1.Filtros.Designer.vb declare, and gives each one a Name equal to its field name, because the
    'code looks controls up by name (TabPage1..TabPage3, the grid columns).
    '
    'Layout of the 1280x720 window:
    '  pnlTitulo (docked top, 40 px): logo, title, version, clock and the window buttons.
    '  pnlOpciones (y 40, 140 px): the three sources (file, serial, TCP), the warning panel, and
    '      on the right PLAY/PAUSE, CLEAR, EXPORT, REC, the log path and the export progress.
    '  Free strip (y 180 to 215) above TabControl1: GenerarBotonesTabAutomaticamente puts the
    '      INPUT/OUTPUT/FILTERS buttons there, so nothing else goes in it.
    '  TabControl1 (left) with the INPUT and OUTPUT grids and the FILTERS page, and pnlIn
    '      (right) with the raw text received (txtEntrada) and the frame counters.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()

        '--- Creación de controles y componentes ---
        Me.pnlTitulo = New System.Windows.Forms.Panel()
        Me.picLogTelsaRex = New System.Windows.Forms.PictureBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblClock = New System.Windows.Forms.Label()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.btnMinimizar = New System.Windows.Forms.Button()
        Me.btnMaximizar = New System.Windows.Forms.Button()
        Me.btnCerrar = New System.Windows.Forms.Button()

        Me.pnlOpciones = New System.Windows.Forms.Panel()
        Me.rbtnFile = New System.Windows.Forms.RadioButton()
        Me.pnlFile = New System.Windows.Forms.Panel()
        Me.btnImportarFichero = New System.Windows.Forms.Button()
        Me.rbtnCOM = New System.Windows.Forms.RadioButton()
        Me.pnlCOM = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbSerials = New System.Windows.Forms.ComboBox()
        Me.lnkRefrescarCOM = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbConfiguracionSerial232 = New System.Windows.Forms.ComboBox()
        Me.btnOpenSerialPort = New System.Windows.Forms.Button()
        Me.rbtnTCP = New System.Windows.Forms.RadioButton()
        Me.pnlTCP = New System.Windows.Forms.Panel()
        Me.LabelX59 = New System.Windows.Forms.Label()
        Me.txtIP = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nudPuertoClienteIP = New System.Windows.Forms.NumericUpDown()
        Me.btnTCPConectar = New System.Windows.Forms.Button()
        Me.pnlWarning = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.btnPlayPause = New System.Windows.Forms.Button()
        Me.btnBorrar = New System.Windows.Forms.Button()
        Me.btnExportar = New System.Windows.Forms.Button()
        Me.chkAlmacenarLog = New System.Windows.Forms.CheckBox()
        Me.txtRutaLog = New System.Windows.Forms.TextBox()
        Me.pnlProgresoExport = New System.Windows.Forms.Panel()
        Me.lblBarraProgreso1 = New System.Windows.Forms.Label()
        Me.lblBarraProgreso2 = New System.Windows.Forms.Label()
        Me.lblInfoNumExport = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()

        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.dgvResumen = New System.Windows.Forms.DataGridView()
        Me.cInd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cFechaUTC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cError = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cCheckSum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cMMSI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cTipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cPartes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cDAC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cFI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cSID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cNMEA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cComent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cStrbit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cNMEAinterno = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.dgvFiltro = New System.Windows.Forms.DataGridView()
        Me.cInd_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cFechaUTC_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cError_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cCheckSum_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cMMSI_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cName_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cTipo_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cPartes_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cDAC_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cFI_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cSID_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cNMEA_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cComent_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cStrbit_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cNMEAinterno_Filtro = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkMsg6msm = New System.Windows.Forms.CheckBox()
        Me.chkMsg6ocean = New System.Windows.Forms.CheckBox()
        Me.chkMsg6srb = New System.Windows.Forms.CheckBox()
        Me.chkMsg6svm = New System.Windows.Forms.CheckBox()
        Me.chkMsg6 = New System.Windows.Forms.CheckBox()
        Me.chkMsg8 = New System.Windows.Forms.CheckBox()
        Me.chkMsg12 = New System.Windows.Forms.CheckBox()
        Me.chkMsg21 = New System.Windows.Forms.CheckBox()
        Me.chkMsg181924 = New System.Windows.Forms.CheckBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.chkFiltrarMMSI = New System.Windows.Forms.CheckBox()
        Me.lstViewMMSI = New System.Windows.Forms.ListBox()
        Me.btnBorrarMMSI = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.picInfoFiltro1 = New System.Windows.Forms.PictureBox()
        Me.txtAddMMSI_1 = New System.Windows.Forms.TextBox()
        Me.btnAddMMSI_1 = New System.Windows.Forms.Button()
        Me.pnlDivision = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.picInfoFiltro2 = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtAddMMSI_2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtAddMMSI_3 = New System.Windows.Forms.TextBox()
        Me.btnAddMMSI_2 = New System.Windows.Forms.Button()
        Me.lblExamples = New System.Windows.Forms.Label()

        Me.pnlIn = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.picLed = New System.Windows.Forms.PictureBox()
        Me.lblTramasTotal = New System.Windows.Forms.Label()
        Me.lblTramasMinuto = New System.Windows.Forms.Label()
        Me.txtEntrada = New System.Windows.Forms.TextBox()
        Me.lblAvisoMensaje = New System.Windows.Forms.Label()

        Me.timerUTC = New System.Windows.Forms.Timer(Me.components)
        Me.tmrTramasMin = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()

        Me.pnlTitulo.SuspendLayout()
        CType(Me.picLogTelsaRex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOpciones.SuspendLayout()
        Me.pnlFile.SuspendLayout()
        Me.pnlCOM.SuspendLayout()
        Me.pnlTCP.SuspendLayout()
        CType(Me.nudPuertoClienteIP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlWarning.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProgresoExport.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgvResumen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.picInfoFiltro1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInfoFiltro2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlIn.SuspendLayout()
        CType(Me.picLed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()

        '=====================================================================
        ' pnlTitulo: barra de título propia (el formulario no tiene borde)
        '=====================================================================
        Me.pnlTitulo.BackColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.pnlTitulo.Controls.Add(Me.picLogTelsaRex)
        Me.pnlTitulo.Controls.Add(Me.lblTitulo)
        Me.pnlTitulo.Controls.Add(Me.lblVersion)
        Me.pnlTitulo.Controls.Add(Me.PictureBox2)
        Me.pnlTitulo.Controls.Add(Me.lblClock)
        Me.pnlTitulo.Controls.Add(Me.btnInfo)
        Me.pnlTitulo.Controls.Add(Me.btnMinimizar)
        Me.pnlTitulo.Controls.Add(Me.btnMaximizar)
        Me.pnlTitulo.Controls.Add(Me.btnCerrar)
        Me.pnlTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitulo.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitulo.Name = "pnlTitulo"
        Me.pnlTitulo.Size = New System.Drawing.Size(1280, 40)
        Me.pnlTitulo.TabIndex = 0
        '
        'picLogTelsaRex (no image file exists: a plain box)
        '
        Me.picLogTelsaRex.BackColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.picLogTelsaRex.Location = New System.Drawing.Point(8, 6)
        Me.picLogTelsaRex.Name = "picLogTelsaRex"
        Me.picLogTelsaRex.Size = New System.Drawing.Size(28, 28)
        Me.picLogTelsaRex.TabStop = False
        '
        'lblTitulo (also the drag handle of the window: lblTitulo_MouseDown)
        '
        Me.lblTitulo.AutoSize = False
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Location = New System.Drawing.Point(44, 0)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(200, 40)
        Me.lblTitulo.Text = "AIS decoder"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = False
        Me.lblVersion.ForeColor = System.Drawing.Color.FromArgb(200, 210, 225)
        Me.lblVersion.Location = New System.Drawing.Point(250, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(200, 40)
        Me.lblVersion.Text = ""
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2 (clock symbol place; no image)
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Location = New System.Drawing.Point(860, 10)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox2.TabStop = False
        '
        'lblClock
        '
        Me.lblClock.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClock.AutoSize = False
        Me.lblClock.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblClock.ForeColor = System.Drawing.Color.White
        Me.lblClock.Location = New System.Drawing.Point(884, 0)
        Me.lblClock.Name = "lblClock"
        Me.lblClock.Size = New System.Drawing.Size(226, 40)
        Me.lblClock.Text = ""
        Me.lblClock.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnInfo
        '
        Me.btnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInfo.FlatAppearance.BorderSize = 0
        Me.btnInfo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnInfo.ForeColor = System.Drawing.Color.White
        Me.btnInfo.Location = New System.Drawing.Point(1120, 0)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(40, 40)
        Me.btnInfo.TabStop = False
        Me.btnInfo.Text = "i"
        Me.btnInfo.UseVisualStyleBackColor = False
        '
        'btnMinimizar
        '
        Me.btnMinimizar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMinimizar.FlatAppearance.BorderSize = 0
        Me.btnMinimizar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnMinimizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMinimizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnMinimizar.ForeColor = System.Drawing.Color.White
        Me.btnMinimizar.Location = New System.Drawing.Point(1160, 0)
        Me.btnMinimizar.Name = "btnMinimizar"
        Me.btnMinimizar.Size = New System.Drawing.Size(40, 40)
        Me.btnMinimizar.TabStop = False
        Me.btnMinimizar.Text = "_"
        Me.btnMinimizar.UseVisualStyleBackColor = False
        '
        'btnMaximizar
        '
        Me.btnMaximizar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMaximizar.FlatAppearance.BorderSize = 0
        Me.btnMaximizar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnMaximizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMaximizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnMaximizar.ForeColor = System.Drawing.Color.White
        Me.btnMaximizar.Location = New System.Drawing.Point(1200, 0)
        Me.btnMaximizar.Name = "btnMaximizar"
        Me.btnMaximizar.Size = New System.Drawing.Size(40, 40)
        Me.btnMaximizar.TabStop = False
        Me.btnMaximizar.Text = "□"
        Me.btnMaximizar.UseVisualStyleBackColor = False
        '
        'btnCerrar
        '
        Me.btnCerrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCerrar.FlatAppearance.BorderSize = 0
        Me.btnCerrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(200, 40, 40)
        Me.btnCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCerrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnCerrar.ForeColor = System.Drawing.Color.White
        Me.btnCerrar.Location = New System.Drawing.Point(1240, 0)
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Size = New System.Drawing.Size(40, 40)
        Me.btnCerrar.TabStop = False
        Me.btnCerrar.Text = "X"
        Me.btnCerrar.UseVisualStyleBackColor = False

        '=====================================================================
        ' pnlOpciones: fuente de datos, botones de acción, aviso y exportación
        '=====================================================================
        Me.pnlOpciones.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOpciones.BackColor = System.Drawing.Color.White
        Me.pnlOpciones.Controls.Add(Me.rbtnFile)
        Me.pnlOpciones.Controls.Add(Me.pnlFile)
        Me.pnlOpciones.Controls.Add(Me.rbtnCOM)
        Me.pnlOpciones.Controls.Add(Me.pnlCOM)
        Me.pnlOpciones.Controls.Add(Me.rbtnTCP)
        Me.pnlOpciones.Controls.Add(Me.pnlTCP)
        Me.pnlOpciones.Controls.Add(Me.pnlWarning)
        Me.pnlOpciones.Controls.Add(Me.Panel8)
        Me.pnlOpciones.Controls.Add(Me.btnPlayPause)
        Me.pnlOpciones.Controls.Add(Me.btnBorrar)
        Me.pnlOpciones.Controls.Add(Me.btnExportar)
        Me.pnlOpciones.Controls.Add(Me.chkAlmacenarLog)
        Me.pnlOpciones.Controls.Add(Me.txtRutaLog)
        Me.pnlOpciones.Controls.Add(Me.pnlProgresoExport)
        Me.pnlOpciones.Controls.Add(Me.lblInfoNumExport)
        Me.pnlOpciones.Controls.Add(Me.Panel6)
        Me.pnlOpciones.Location = New System.Drawing.Point(0, 40)
        Me.pnlOpciones.Name = "pnlOpciones"
        Me.pnlOpciones.Size = New System.Drawing.Size(1280, 140)
        Me.pnlOpciones.TabIndex = 1
        '
        'rbtnFile
        '
        Me.rbtnFile.AutoSize = True
        Me.rbtnFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rbtnFile.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.rbtnFile.Location = New System.Drawing.Point(10, 6)
        Me.rbtnFile.Name = "rbtnFile"
        Me.rbtnFile.TabIndex = 0
        Me.rbtnFile.Text = "FILE"
        Me.rbtnFile.UseVisualStyleBackColor = True
        '
        'pnlFile
        '
        Me.pnlFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFile.Controls.Add(Me.btnImportarFichero)
        Me.pnlFile.Location = New System.Drawing.Point(10, 30)
        Me.pnlFile.Name = "pnlFile"
        Me.pnlFile.Size = New System.Drawing.Size(170, 76)
        Me.pnlFile.TabIndex = 1
        '
        'btnImportarFichero
        '
        Me.btnImportarFichero.BackColor = System.Drawing.Color.FromArgb(230, 236, 240)
        Me.btnImportarFichero.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnImportarFichero.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImportarFichero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnImportarFichero.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.btnImportarFichero.Location = New System.Drawing.Point(10, 18)
        Me.btnImportarFichero.Name = "btnImportarFichero"
        Me.btnImportarFichero.Size = New System.Drawing.Size(148, 38)
        Me.btnImportarFichero.TabIndex = 0
        Me.btnImportarFichero.Text = "IMPORT FILE"
        Me.btnImportarFichero.UseVisualStyleBackColor = False
        '
        'rbtnCOM
        '
        Me.rbtnCOM.AutoSize = True
        Me.rbtnCOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rbtnCOM.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.rbtnCOM.Location = New System.Drawing.Point(195, 6)
        Me.rbtnCOM.Name = "rbtnCOM"
        Me.rbtnCOM.TabIndex = 2
        Me.rbtnCOM.Text = "SERIAL PORT"
        Me.rbtnCOM.UseVisualStyleBackColor = True
        '
        'pnlCOM
        '
        Me.pnlCOM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCOM.Controls.Add(Me.Label3)
        Me.pnlCOM.Controls.Add(Me.cmbSerials)
        Me.pnlCOM.Controls.Add(Me.lnkRefrescarCOM)
        Me.pnlCOM.Controls.Add(Me.Label1)
        Me.pnlCOM.Controls.Add(Me.cmbConfiguracionSerial232)
        Me.pnlCOM.Controls.Add(Me.btnOpenSerialPort)
        Me.pnlCOM.Location = New System.Drawing.Point(195, 30)
        Me.pnlCOM.Name = "pnlCOM"
        Me.pnlCOM.Size = New System.Drawing.Size(330, 76)
        Me.pnlCOM.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Serial"
        '
        'cmbSerials
        '
        Me.cmbSerials.FormattingEnabled = True
        Me.cmbSerials.Location = New System.Drawing.Point(60, 8)
        Me.cmbSerials.Name = "cmbSerials"
        Me.cmbSerials.Size = New System.Drawing.Size(110, 21)
        Me.cmbSerials.TabIndex = 0
        '
        'lnkRefrescarCOM
        '
        Me.lnkRefrescarCOM.AutoSize = True
        Me.lnkRefrescarCOM.Location = New System.Drawing.Point(176, 12)
        Me.lnkRefrescarCOM.Name = "lnkRefrescarCOM"
        Me.lnkRefrescarCOM.TabIndex = 1
        Me.lnkRefrescarCOM.TabStop = True
        Me.lnkRefrescarCOM.Text = "Refresh"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Baud"
        '
        'cmbConfiguracionSerial232
        '
        Me.cmbConfiguracionSerial232.FormattingEnabled = True
        Me.cmbConfiguracionSerial232.Items.AddRange(New Object() {"4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cmbConfiguracionSerial232.Location = New System.Drawing.Point(60, 42)
        Me.cmbConfiguracionSerial232.Name = "cmbConfiguracionSerial232"
        Me.cmbConfiguracionSerial232.Size = New System.Drawing.Size(110, 21)
        Me.cmbConfiguracionSerial232.TabIndex = 2
        '
        'btnOpenSerialPort (its caption is its state: "OPEN" or "CLOSE")
        '
        Me.btnOpenSerialPort.BackColor = System.Drawing.Color.FromArgb(230, 236, 240)
        Me.btnOpenSerialPort.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnOpenSerialPort.FlatAppearance.BorderSize = 1
        Me.btnOpenSerialPort.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOpenSerialPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnOpenSerialPort.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.btnOpenSerialPort.Location = New System.Drawing.Point(244, 8)
        Me.btnOpenSerialPort.Name = "btnOpenSerialPort"
        Me.btnOpenSerialPort.Size = New System.Drawing.Size(76, 56)
        Me.btnOpenSerialPort.TabIndex = 3
        Me.btnOpenSerialPort.Text = "OPEN"
        Me.btnOpenSerialPort.UseVisualStyleBackColor = False
        '
        'rbtnTCP
        '
        Me.rbtnTCP.AutoSize = True
        Me.rbtnTCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rbtnTCP.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.rbtnTCP.Location = New System.Drawing.Point(540, 6)
        Me.rbtnTCP.Name = "rbtnTCP"
        Me.rbtnTCP.TabIndex = 4
        Me.rbtnTCP.Text = "TCP CLIENT"
        Me.rbtnTCP.UseVisualStyleBackColor = True
        '
        'pnlTCP
        '
        Me.pnlTCP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTCP.Controls.Add(Me.LabelX59)
        Me.pnlTCP.Controls.Add(Me.txtIP)
        Me.pnlTCP.Controls.Add(Me.Label2)
        Me.pnlTCP.Controls.Add(Me.nudPuertoClienteIP)
        Me.pnlTCP.Controls.Add(Me.btnTCPConectar)
        Me.pnlTCP.Location = New System.Drawing.Point(540, 30)
        Me.pnlTCP.Name = "pnlTCP"
        Me.pnlTCP.Size = New System.Drawing.Size(330, 76)
        Me.pnlTCP.TabIndex = 5
        '
        'LabelX59
        '
        Me.LabelX59.AutoSize = True
        Me.LabelX59.Location = New System.Drawing.Point(8, 12)
        Me.LabelX59.Name = "LabelX59"
        Me.LabelX59.Text = "IP"
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(60, 8)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(150, 20)
        Me.txtIP.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Port"
        '
        'nudPuertoClienteIP
        '
        Me.nudPuertoClienteIP.Location = New System.Drawing.Point(60, 42)
        Me.nudPuertoClienteIP.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudPuertoClienteIP.Name = "nudPuertoClienteIP"
        Me.nudPuertoClienteIP.Size = New System.Drawing.Size(90, 20)
        Me.nudPuertoClienteIP.TabIndex = 1
        '
        'btnTCPConectar (its caption is its state: "OPEN" or "CLOSE")
        '
        Me.btnTCPConectar.BackColor = System.Drawing.Color.FromArgb(230, 236, 240)
        Me.btnTCPConectar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnTCPConectar.FlatAppearance.BorderSize = 1
        Me.btnTCPConectar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTCPConectar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnTCPConectar.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.btnTCPConectar.Location = New System.Drawing.Point(244, 8)
        Me.btnTCPConectar.Name = "btnTCPConectar"
        Me.btnTCPConectar.Size = New System.Drawing.Size(76, 56)
        Me.btnTCPConectar.TabIndex = 2
        Me.btnTCPConectar.Text = "OPEN"
        Me.btnTCPConectar.UseVisualStyleBackColor = False
        '
        'pnlWarning (shown by lblWarning_TextChanged when lblWarning has text)
        '
        Me.pnlWarning.BackColor = System.Drawing.Color.FromArgb(255, 243, 205)
        Me.pnlWarning.Controls.Add(Me.PictureBox1)
        Me.pnlWarning.Controls.Add(Me.lblWarning)
        Me.pnlWarning.Location = New System.Drawing.Point(10, 110)
        Me.pnlWarning.Name = "pnlWarning"
        Me.pnlWarning.Size = New System.Drawing.Size(860, 26)
        Me.pnlWarning.TabIndex = 6
        Me.pnlWarning.Visible = False
        '
        'PictureBox1 (warning symbol place; no image)
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(255, 140, 0)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(12, 12)
        Me.PictureBox1.TabStop = False
        '
        'lblWarning
        '
        Me.lblWarning.AutoSize = False
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(140, 60, 0)
        Me.lblWarning.Location = New System.Drawing.Point(26, 0)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(830, 26)
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel8 (separator between the sources and the action buttons)
        '
        Me.Panel8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel8.BackColor = System.Drawing.Color.FromArgb(200, 205, 215)
        Me.Panel8.Location = New System.Drawing.Point(880, 8)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(1, 124)
        '
        'btnPlayPause
        '
        Me.btnPlayPause.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPlayPause.BackColor = System.Drawing.Color.FromArgb(230, 236, 240)
        Me.btnPlayPause.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnPlayPause.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlayPause.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnPlayPause.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.btnPlayPause.Location = New System.Drawing.Point(890, 8)
        Me.btnPlayPause.Name = "btnPlayPause"
        Me.btnPlayPause.Size = New System.Drawing.Size(88, 34)
        Me.btnPlayPause.TabIndex = 7
        Me.btnPlayPause.Text = "PAUSE"
        Me.btnPlayPause.UseVisualStyleBackColor = False
        '
        'btnBorrar
        '
        Me.btnBorrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBorrar.BackColor = System.Drawing.Color.FromArgb(230, 236, 240)
        Me.btnBorrar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnBorrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBorrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnBorrar.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.btnBorrar.Location = New System.Drawing.Point(984, 8)
        Me.btnBorrar.Name = "btnBorrar"
        Me.btnBorrar.Size = New System.Drawing.Size(88, 34)
        Me.btnBorrar.TabIndex = 8
        Me.btnBorrar.Text = "CLEAR"
        Me.btnBorrar.UseVisualStyleBackColor = False
        '
        'btnExportar (caption "EXPORT", "STOP" while an export runs)
        '
        Me.btnExportar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExportar.BackColor = System.Drawing.Color.FromArgb(230, 236, 240)
        Me.btnExportar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnExportar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnExportar.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.btnExportar.Location = New System.Drawing.Point(1078, 8)
        Me.btnExportar.Name = "btnExportar"
        Me.btnExportar.Size = New System.Drawing.Size(88, 34)
        Me.btnExportar.TabIndex = 9
        Me.btnExportar.Text = "EXPORT"
        Me.btnExportar.UseVisualStyleBackColor = False
        '
        'chkAlmacenarLog (caption "REC", "STOP" while recording)
        '
        Me.chkAlmacenarLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAlmacenarLog.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkAlmacenarLog.BackColor = System.Drawing.Color.FromArgb(230, 236, 240)
        Me.chkAlmacenarLog.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.chkAlmacenarLog.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(255, 200, 170)
        Me.chkAlmacenarLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAlmacenarLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.chkAlmacenarLog.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.chkAlmacenarLog.Location = New System.Drawing.Point(1172, 8)
        Me.chkAlmacenarLog.Name = "chkAlmacenarLog"
        Me.chkAlmacenarLog.Size = New System.Drawing.Size(88, 34)
        Me.chkAlmacenarLog.TabIndex = 10
        Me.chkAlmacenarLog.Text = "REC"
        Me.chkAlmacenarLog.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAlmacenarLog.UseVisualStyleBackColor = False
        '
        'txtRutaLog (path of the REC file)
        '
        Me.txtRutaLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRutaLog.BackColor = System.Drawing.Color.White
        Me.txtRutaLog.Location = New System.Drawing.Point(890, 50)
        Me.txtRutaLog.Name = "txtRutaLog"
        Me.txtRutaLog.ReadOnly = True
        Me.txtRutaLog.Size = New System.Drawing.Size(370, 20)
        Me.txtRutaLog.TabIndex = 11
        Me.txtRutaLog.TabStop = False
        '
        'pnlProgresoExport (lblBarraProgreso1 grows over lblBarraProgreso2)
        '
        Me.pnlProgresoExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlProgresoExport.Controls.Add(Me.lblBarraProgreso1)
        Me.pnlProgresoExport.Controls.Add(Me.lblBarraProgreso2)
        Me.pnlProgresoExport.Location = New System.Drawing.Point(890, 82)
        Me.pnlProgresoExport.Name = "pnlProgresoExport"
        Me.pnlProgresoExport.Size = New System.Drawing.Size(370, 14)
        Me.pnlProgresoExport.Visible = False
        '
        'lblBarraProgreso1 (the part done; in front, width 0 at start)
        '
        Me.lblBarraProgreso1.AutoSize = False
        Me.lblBarraProgreso1.BackColor = System.Drawing.Color.FromArgb(255, 120, 40)
        Me.lblBarraProgreso1.Location = New System.Drawing.Point(0, 5)
        Me.lblBarraProgreso1.Name = "lblBarraProgreso1"
        Me.lblBarraProgreso1.Size = New System.Drawing.Size(0, 4)
        '
        'lblBarraProgreso2 (the whole bar, behind)
        '
        Me.lblBarraProgreso2.AutoSize = False
        Me.lblBarraProgreso2.BackColor = System.Drawing.Color.FromArgb(210, 215, 225)
        Me.lblBarraProgreso2.Location = New System.Drawing.Point(0, 5)
        Me.lblBarraProgreso2.Name = "lblBarraProgreso2"
        Me.lblBarraProgreso2.Size = New System.Drawing.Size(370, 4)
        '
        'lblInfoNumExport
        '
        Me.lblInfoNumExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfoNumExport.AutoSize = False
        Me.lblInfoNumExport.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.lblInfoNumExport.Location = New System.Drawing.Point(890, 100)
        Me.lblInfoNumExport.Name = "lblInfoNumExport"
        Me.lblInfoNumExport.Size = New System.Drawing.Size(370, 18)
        Me.lblInfoNumExport.Text = ""
        Me.lblInfoNumExport.Visible = False
        '
        'Panel6 (bottom line of the options band)
        '
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(200, 205, 215)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 139)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(1280, 1)

        '=====================================================================
        ' TabControl1: INPUT, OUTPUT and FILTERS. It starts 35 px below pnlOpciones: the
        ' tab buttons made by GenerarBotonesTabAutomaticamente go in that strip.
        '=====================================================================
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(10, 215)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(880, 495)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.dgvResumen)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(872, 469)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "INPUT"
        '
        'dgvResumen
        '
        Me.dgvResumen.AllowUserToAddRows = False
        Me.dgvResumen.AllowUserToDeleteRows = False
        Me.dgvResumen.AllowUserToResizeRows = False
        Me.dgvResumen.BackgroundColor = System.Drawing.Color.White
        Me.dgvResumen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvResumen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cInd, Me.cFechaUTC, Me.cError, Me.cCheckSum, Me.cMMSI, Me.cName, Me.cTipo, Me.cPartes, Me.cDAC, Me.cFI, Me.cSID, Me.cNMEA, Me.cComent, Me.cStrbit, Me.cNMEAinterno})
        Me.dgvResumen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvResumen.Location = New System.Drawing.Point(0, 0)
        Me.dgvResumen.MultiSelect = False
        Me.dgvResumen.Name = "dgvResumen"
        Me.dgvResumen.ReadOnly = True
        Me.dgvResumen.RowHeadersVisible = False
        Me.dgvResumen.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvResumen.Size = New System.Drawing.Size(872, 469)
        Me.dgvResumen.TabIndex = 0
        '
        'Columns of dgvResumen: positions 0..14 are the COL_ constants of Form1.vb.
        '
        Me.cInd.HeaderText = "#"
        Me.cInd.Name = "cInd"
        Me.cInd.ReadOnly = True
        Me.cInd.Width = 50
        '
        Me.cFechaUTC.HeaderText = "UTC date"
        Me.cFechaUTC.Name = "cFechaUTC"
        Me.cFechaUTC.ReadOnly = True
        Me.cFechaUTC.Width = 125
        '
        Me.cError.HeaderText = "Error"
        Me.cError.Name = "cError"
        Me.cError.ReadOnly = True
        Me.cError.Width = 110
        '
        Me.cCheckSum.HeaderText = "Checksum"
        Me.cCheckSum.Name = "cCheckSum"
        Me.cCheckSum.ReadOnly = True
        Me.cCheckSum.Width = 70
        '
        Me.cMMSI.HeaderText = "MMSI"
        Me.cMMSI.Name = "cMMSI"
        Me.cMMSI.ReadOnly = True
        Me.cMMSI.Width = 80
        '
        Me.cName.HeaderText = "Name"
        Me.cName.Name = "cName"
        Me.cName.ReadOnly = True
        Me.cName.Width = 120
        '
        Me.cTipo.HeaderText = "Type"
        Me.cTipo.Name = "cTipo"
        Me.cTipo.ReadOnly = True
        Me.cTipo.Width = 45
        '
        Me.cPartes.HeaderText = "Parts"
        Me.cPartes.Name = "cPartes"
        Me.cPartes.ReadOnly = True
        Me.cPartes.Width = 45
        '
        Me.cDAC.HeaderText = "DAC"
        Me.cDAC.Name = "cDAC"
        Me.cDAC.ReadOnly = True
        Me.cDAC.Width = 45
        '
        Me.cFI.HeaderText = "FI"
        Me.cFI.Name = "cFI"
        Me.cFI.ReadOnly = True
        Me.cFI.Width = 40
        '
        Me.cSID.HeaderText = "SID"
        Me.cSID.Name = "cSID"
        Me.cSID.ReadOnly = True
        Me.cSID.Width = 40
        '
        Me.cNMEA.HeaderText = "NMEA"
        Me.cNMEA.Name = "cNMEA"
        Me.cNMEA.ReadOnly = True
        Me.cNMEA.Width = 300
        '
        Me.cComent.HeaderText = "Message"
        Me.cComent.Name = "cComent"
        Me.cComent.ReadOnly = True
        Me.cComent.Width = 200
        '
        Me.cStrbit.HeaderText = "Bits"
        Me.cStrbit.Name = "cStrbit"
        Me.cStrbit.ReadOnly = True
        Me.cStrbit.Visible = False
        '
        Me.cNMEAinterno.HeaderText = "NMEA (joined)"
        Me.cNMEAinterno.Name = "cNMEAinterno"
        Me.cNMEAinterno.ReadOnly = True
        Me.cNMEAinterno.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.dgvFiltro)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(872, 469)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "OUTPUT"
        '
        'dgvFiltro
        '
        Me.dgvFiltro.AllowUserToAddRows = False
        Me.dgvFiltro.AllowUserToDeleteRows = False
        Me.dgvFiltro.AllowUserToResizeRows = False
        Me.dgvFiltro.BackgroundColor = System.Drawing.Color.White
        Me.dgvFiltro.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFiltro.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cInd_Filtro, Me.cFechaUTC_Filtro, Me.cError_Filtro, Me.cCheckSum_Filtro, Me.cMMSI_Filtro, Me.cName_Filtro, Me.cTipo_Filtro, Me.cPartes_Filtro, Me.cDAC_Filtro, Me.cFI_Filtro, Me.cSID_Filtro, Me.cNMEA_Filtro, Me.cComent_Filtro, Me.cStrbit_Filtro, Me.cNMEAinterno_Filtro})
        Me.dgvFiltro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFiltro.Location = New System.Drawing.Point(0, 0)
        Me.dgvFiltro.MultiSelect = False
        Me.dgvFiltro.Name = "dgvFiltro"
        Me.dgvFiltro.ReadOnly = True
        Me.dgvFiltro.RowHeadersVisible = False
        Me.dgvFiltro.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFiltro.Size = New System.Drawing.Size(872, 469)
        Me.dgvFiltro.TabIndex = 0
        '
        'Columns of dgvFiltro: same order as dgvResumen.
        '
        Me.cInd_Filtro.HeaderText = "#"
        Me.cInd_Filtro.Name = "cInd_Filtro"
        Me.cInd_Filtro.ReadOnly = True
        Me.cInd_Filtro.Width = 50
        '
        Me.cFechaUTC_Filtro.HeaderText = "UTC date"
        Me.cFechaUTC_Filtro.Name = "cFechaUTC_Filtro"
        Me.cFechaUTC_Filtro.ReadOnly = True
        Me.cFechaUTC_Filtro.Width = 125
        '
        Me.cError_Filtro.HeaderText = "Error"
        Me.cError_Filtro.Name = "cError_Filtro"
        Me.cError_Filtro.ReadOnly = True
        Me.cError_Filtro.Width = 110
        '
        Me.cCheckSum_Filtro.HeaderText = "Checksum"
        Me.cCheckSum_Filtro.Name = "cCheckSum_Filtro"
        Me.cCheckSum_Filtro.ReadOnly = True
        Me.cCheckSum_Filtro.Width = 70
        '
        Me.cMMSI_Filtro.HeaderText = "MMSI"
        Me.cMMSI_Filtro.Name = "cMMSI_Filtro"
        Me.cMMSI_Filtro.ReadOnly = True
        Me.cMMSI_Filtro.Width = 80
        '
        Me.cName_Filtro.HeaderText = "Name"
        Me.cName_Filtro.Name = "cName_Filtro"
        Me.cName_Filtro.ReadOnly = True
        Me.cName_Filtro.Width = 120
        '
        Me.cTipo_Filtro.HeaderText = "Type"
        Me.cTipo_Filtro.Name = "cTipo_Filtro"
        Me.cTipo_Filtro.ReadOnly = True
        Me.cTipo_Filtro.Width = 45
        '
        Me.cPartes_Filtro.HeaderText = "Parts"
        Me.cPartes_Filtro.Name = "cPartes_Filtro"
        Me.cPartes_Filtro.ReadOnly = True
        Me.cPartes_Filtro.Width = 45
        '
        Me.cDAC_Filtro.HeaderText = "DAC"
        Me.cDAC_Filtro.Name = "cDAC_Filtro"
        Me.cDAC_Filtro.ReadOnly = True
        Me.cDAC_Filtro.Width = 45
        '
        Me.cFI_Filtro.HeaderText = "FI"
        Me.cFI_Filtro.Name = "cFI_Filtro"
        Me.cFI_Filtro.ReadOnly = True
        Me.cFI_Filtro.Width = 40
        '
        Me.cSID_Filtro.HeaderText = "SID"
        Me.cSID_Filtro.Name = "cSID_Filtro"
        Me.cSID_Filtro.ReadOnly = True
        Me.cSID_Filtro.Width = 40
        '
        Me.cNMEA_Filtro.HeaderText = "NMEA"
        Me.cNMEA_Filtro.Name = "cNMEA_Filtro"
        Me.cNMEA_Filtro.ReadOnly = True
        Me.cNMEA_Filtro.Width = 300
        '
        Me.cComent_Filtro.HeaderText = "Message"
        Me.cComent_Filtro.Name = "cComent_Filtro"
        Me.cComent_Filtro.ReadOnly = True
        Me.cComent_Filtro.Width = 200
        '
        Me.cStrbit_Filtro.HeaderText = "Bits"
        Me.cStrbit_Filtro.Name = "cStrbit_Filtro"
        Me.cStrbit_Filtro.ReadOnly = True
        Me.cStrbit_Filtro.Visible = False
        '
        Me.cNMEAinterno_Filtro.HeaderText = "NMEA (joined)"
        Me.cNMEAinterno_Filtro.Name = "cNMEAinterno_Filtro"
        Me.cNMEAinterno_Filtro.ReadOnly = True
        Me.cNMEAinterno_Filtro.Visible = False
        '
        'TabPage3: FILTERS (message types on the left, MMSI list on the right)
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.Panel1)
        Me.TabPage3.Controls.Add(Me.Panel5)
        Me.TabPage3.Controls.Add(Me.Panel2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(872, 469)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "FILTERS"
        '
        'Panel1: message types
        '
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.chkMsg6msm)
        Me.Panel1.Controls.Add(Me.chkMsg6ocean)
        Me.Panel1.Controls.Add(Me.chkMsg6srb)
        Me.Panel1.Controls.Add(Me.chkMsg6svm)
        Me.Panel1.Controls.Add(Me.chkMsg6)
        Me.Panel1.Controls.Add(Me.chkMsg8)
        Me.Panel1.Controls.Add(Me.chkMsg12)
        Me.Panel1.Controls.Add(Me.chkMsg21)
        Me.Panel1.Controls.Add(Me.chkMsg181924)
        Me.Panel1.Location = New System.Drawing.Point(10, 10)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(290, 320)
        Me.Panel1.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.Label7.Location = New System.Drawing.Point(10, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "MESSAGE TYPES"
        '
        'Panel3 (line under Label7)
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.Panel3.Location = New System.Drawing.Point(10, 30)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(270, 1)
        '
        'chkMsg6msm
        '
        Me.chkMsg6msm.Location = New System.Drawing.Point(14, 40)
        Me.chkMsg6msm.Name = "chkMsg6msm"
        Me.chkMsg6msm.Size = New System.Drawing.Size(250, 24)
        Me.chkMsg6msm.TabIndex = 0
        Me.chkMsg6msm.Text = "MSG 6 TELSAREX"
        Me.chkMsg6msm.UseVisualStyleBackColor = True
        '
        'chkMsg6ocean
        '
        Me.chkMsg6ocean.Location = New System.Drawing.Point(14, 70)
        Me.chkMsg6ocean.Name = "chkMsg6ocean"
        Me.chkMsg6ocean.Size = New System.Drawing.Size(250, 24)
        Me.chkMsg6ocean.TabIndex = 1
        Me.chkMsg6ocean.Text = "MSG 6 OCEAN"
        Me.chkMsg6ocean.UseVisualStyleBackColor = True
        '
        'chkMsg6srb
        '
        Me.chkMsg6srb.Location = New System.Drawing.Point(14, 100)
        Me.chkMsg6srb.Name = "chkMsg6srb"
        Me.chkMsg6srb.Size = New System.Drawing.Size(250, 24)
        Me.chkMsg6srb.TabIndex = 2
        Me.chkMsg6srb.Text = "MSG 6 SRB"
        Me.chkMsg6srb.UseVisualStyleBackColor = True
        '
        'chkMsg6svm
        '
        Me.chkMsg6svm.Location = New System.Drawing.Point(14, 130)
        Me.chkMsg6svm.Name = "chkMsg6svm"
        Me.chkMsg6svm.Size = New System.Drawing.Size(250, 24)
        Me.chkMsg6svm.TabIndex = 3
        Me.chkMsg6svm.Text = "MSG 6 SVM"
        Me.chkMsg6svm.UseVisualStyleBackColor = True
        '
        'chkMsg6
        '
        Me.chkMsg6.Location = New System.Drawing.Point(14, 160)
        Me.chkMsg6.Name = "chkMsg6"
        Me.chkMsg6.Size = New System.Drawing.Size(250, 24)
        Me.chkMsg6.TabIndex = 4
        Me.chkMsg6.Text = "MSG 6"
        Me.chkMsg6.UseVisualStyleBackColor = True
        '
        'chkMsg8
        '
        Me.chkMsg8.Location = New System.Drawing.Point(14, 190)
        Me.chkMsg8.Name = "chkMsg8"
        Me.chkMsg8.Size = New System.Drawing.Size(250, 24)
        Me.chkMsg8.TabIndex = 5
        Me.chkMsg8.Text = "MSG 8"
        Me.chkMsg8.UseVisualStyleBackColor = True
        '
        'chkMsg12
        '
        Me.chkMsg12.Location = New System.Drawing.Point(14, 220)
        Me.chkMsg12.Name = "chkMsg12"
        Me.chkMsg12.Size = New System.Drawing.Size(250, 24)
        Me.chkMsg12.TabIndex = 6
        Me.chkMsg12.Text = "MSG 12"
        Me.chkMsg12.UseVisualStyleBackColor = True
        '
        'chkMsg21
        '
        Me.chkMsg21.Location = New System.Drawing.Point(14, 250)
        Me.chkMsg21.Name = "chkMsg21"
        Me.chkMsg21.Size = New System.Drawing.Size(250, 24)
        Me.chkMsg21.TabIndex = 7
        Me.chkMsg21.Text = "MSG 21"
        Me.chkMsg21.UseVisualStyleBackColor = True
        '
        'chkMsg181924
        '
        Me.chkMsg181924.Location = New System.Drawing.Point(14, 280)
        Me.chkMsg181924.Name = "chkMsg181924"
        Me.chkMsg181924.Size = New System.Drawing.Size(250, 24)
        Me.chkMsg181924.TabIndex = 8
        Me.chkMsg181924.Text = "MSG 18/19/24"
        Me.chkMsg181924.UseVisualStyleBackColor = True
        '
        'Panel5 (vertical line between the two filter groups)
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(200, 205, 215)
        Me.Panel5.Location = New System.Drawing.Point(314, 10)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1, 440)
        '
        'Panel2: MMSI filter
        '
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.chkFiltrarMMSI)
        Me.Panel2.Controls.Add(Me.lstViewMMSI)
        Me.Panel2.Controls.Add(Me.btnBorrarMMSI)
        Me.Panel2.Controls.Add(Me.lblExamples)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.picInfoFiltro1)
        Me.Panel2.Controls.Add(Me.txtAddMMSI_1)
        Me.Panel2.Controls.Add(Me.btnAddMMSI_1)
        Me.Panel2.Controls.Add(Me.pnlDivision)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.picInfoFiltro2)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.txtAddMMSI_2)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.txtAddMMSI_3)
        Me.Panel2.Controls.Add(Me.btnAddMMSI_2)
        Me.Panel2.Location = New System.Drawing.Point(328, 10)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(536, 450)
        Me.Panel2.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.Label8.Location = New System.Drawing.Point(10, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "MMSI FILTER"
        '
        'Panel4 (line under Label8)
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.Panel4.Location = New System.Drawing.Point(10, 30)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(516, 1)
        '
        'chkFiltrarMMSI
        '
        Me.chkFiltrarMMSI.Location = New System.Drawing.Point(10, 40)
        Me.chkFiltrarMMSI.Name = "chkFiltrarMMSI"
        Me.chkFiltrarMMSI.Size = New System.Drawing.Size(200, 24)
        Me.chkFiltrarMMSI.TabIndex = 0
        Me.chkFiltrarMMSI.Text = "Filter by MMSI"
        Me.chkFiltrarMMSI.UseVisualStyleBackColor = True
        '
        'lstViewMMSI
        '
        Me.lstViewMMSI.FormattingEnabled = True
        Me.lstViewMMSI.IntegralHeight = False
        Me.lstViewMMSI.Location = New System.Drawing.Point(10, 72)
        Me.lstViewMMSI.Name = "lstViewMMSI"
        Me.lstViewMMSI.Size = New System.Drawing.Size(200, 330)
        Me.lstViewMMSI.TabIndex = 1
        '
        'btnBorrarMMSI
        '
        Me.btnBorrarMMSI.BackColor = System.Drawing.Color.FromArgb(230, 236, 240)
        Me.btnBorrarMMSI.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnBorrarMMSI.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBorrarMMSI.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.btnBorrarMMSI.Location = New System.Drawing.Point(10, 410)
        Me.btnBorrarMMSI.Name = "btnBorrarMMSI"
        Me.btnBorrarMMSI.Size = New System.Drawing.Size(200, 28)
        Me.btnBorrarMMSI.TabIndex = 2
        Me.btnBorrarMMSI.Text = "REMOVE"
        Me.btnBorrarMMSI.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(226, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "MMSI (digits, * for any digit)"
        '
        'picInfoFiltro1 (hover: shows the examples in lblExamples; no image)
        '
        Me.picInfoFiltro1.BackColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.picInfoFiltro1.Location = New System.Drawing.Point(506, 72)
        Me.picInfoFiltro1.Name = "picInfoFiltro1"
        Me.picInfoFiltro1.Size = New System.Drawing.Size(16, 16)
        Me.picInfoFiltro1.TabStop = False
        '
        'txtAddMMSI_1
        '
        Me.txtAddMMSI_1.Location = New System.Drawing.Point(226, 98)
        Me.txtAddMMSI_1.MaxLength = 9
        Me.txtAddMMSI_1.Name = "txtAddMMSI_1"
        Me.txtAddMMSI_1.Size = New System.Drawing.Size(180, 20)
        Me.txtAddMMSI_1.TabIndex = 3
        '
        'btnAddMMSI_1
        '
        Me.btnAddMMSI_1.BackColor = System.Drawing.Color.FromArgb(230, 236, 240)
        Me.btnAddMMSI_1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnAddMMSI_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddMMSI_1.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.btnAddMMSI_1.Location = New System.Drawing.Point(416, 95)
        Me.btnAddMMSI_1.Name = "btnAddMMSI_1"
        Me.btnAddMMSI_1.Size = New System.Drawing.Size(106, 26)
        Me.btnAddMMSI_1.TabIndex = 4
        Me.btnAddMMSI_1.Text = "ADD"
        Me.btnAddMMSI_1.UseVisualStyleBackColor = False
        '
        'pnlDivision (line between single MMSI and range; lblExamples takes its place and width)
        '
        Me.pnlDivision.BackColor = System.Drawing.Color.FromArgb(200, 205, 215)
        Me.pnlDivision.Location = New System.Drawing.Point(226, 136)
        Me.pnlDivision.Name = "pnlDivision"
        Me.pnlDivision.Size = New System.Drawing.Size(300, 1)
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(226, 150)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "MMSI range"
        '
        'picInfoFiltro2 (hover: shows the range examples in lblExamples; no image)
        '
        Me.picInfoFiltro2.BackColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.picInfoFiltro2.Location = New System.Drawing.Point(506, 148)
        Me.picInfoFiltro2.Name = "picInfoFiltro2"
        Me.picInfoFiltro2.Size = New System.Drawing.Size(16, 16)
        Me.picInfoFiltro2.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(226, 178)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "From"
        '
        'txtAddMMSI_2
        '
        Me.txtAddMMSI_2.Location = New System.Drawing.Point(266, 174)
        Me.txtAddMMSI_2.MaxLength = 9
        Me.txtAddMMSI_2.Name = "txtAddMMSI_2"
        Me.txtAddMMSI_2.Size = New System.Drawing.Size(140, 20)
        Me.txtAddMMSI_2.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(226, 208)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "To"
        '
        'txtAddMMSI_3
        '
        Me.txtAddMMSI_3.Location = New System.Drawing.Point(266, 204)
        Me.txtAddMMSI_3.MaxLength = 9
        Me.txtAddMMSI_3.Name = "txtAddMMSI_3"
        Me.txtAddMMSI_3.Size = New System.Drawing.Size(140, 20)
        Me.txtAddMMSI_3.TabIndex = 6
        '
        'btnAddMMSI_2
        '
        Me.btnAddMMSI_2.BackColor = System.Drawing.Color.FromArgb(230, 236, 240)
        Me.btnAddMMSI_2.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(0, 74, 108)
        Me.btnAddMMSI_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddMMSI_2.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.btnAddMMSI_2.Location = New System.Drawing.Point(416, 201)
        Me.btnAddMMSI_2.Name = "btnAddMMSI_2"
        Me.btnAddMMSI_2.Size = New System.Drawing.Size(106, 26)
        Me.btnAddMMSI_2.TabIndex = 7
        Me.btnAddMMSI_2.Text = "ADD RANGE"
        Me.btnAddMMSI_2.UseVisualStyleBackColor = False
        '
        'lblExamples (hidden; the picInfoFiltro hover handlers fill, place and show it)
        '
        Me.lblExamples.AutoSize = False
        Me.lblExamples.BackColor = System.Drawing.Color.FromArgb(255, 255, 225)
        Me.lblExamples.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblExamples.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 8.0!)
        Me.lblExamples.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.lblExamples.Location = New System.Drawing.Point(226, 136)
        Me.lblExamples.Name = "lblExamples"
        Me.lblExamples.Size = New System.Drawing.Size(300, 130)
        Me.lblExamples.Visible = False

        '=====================================================================
        ' pnlIn: raw text received, LED and frame counters (right column)
        '=====================================================================
        Me.pnlIn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlIn.Controls.Add(Me.Label10)
        Me.pnlIn.Controls.Add(Me.picLed)
        Me.pnlIn.Controls.Add(Me.lblTramasTotal)
        Me.pnlIn.Controls.Add(Me.lblTramasMinuto)
        Me.pnlIn.Controls.Add(Me.txtEntrada)
        Me.pnlIn.Controls.Add(Me.lblAvisoMensaje)
        Me.pnlIn.Location = New System.Drawing.Point(900, 184)
        Me.pnlIn.Name = "pnlIn"
        Me.pnlIn.Size = New System.Drawing.Size(370, 526)
        Me.pnlIn.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.Label10.Location = New System.Drawing.Point(0, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "RAW INPUT"
        '
        'picLed (no image: a small grey square)
        '
        Me.picLed.BackColor = System.Drawing.Color.FromArgb(190, 195, 205)
        Me.picLed.Location = New System.Drawing.Point(92, 10)
        Me.picLed.Name = "picLed"
        Me.picLed.Size = New System.Drawing.Size(12, 12)
        Me.picLed.TabStop = False
        '
        'lblTramasTotal
        '
        Me.lblTramasTotal.AutoSize = False
        Me.lblTramasTotal.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.lblTramasTotal.Location = New System.Drawing.Point(110, 4)
        Me.lblTramasTotal.Name = "lblTramasTotal"
        Me.lblTramasTotal.Size = New System.Drawing.Size(100, 22)
        Me.lblTramasTotal.Text = ""
        Me.lblTramasTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTramasMinuto
        '
        Me.lblTramasMinuto.AutoSize = False
        Me.lblTramasMinuto.ForeColor = System.Drawing.Color.FromArgb(0, 31, 81)
        Me.lblTramasMinuto.Location = New System.Drawing.Point(212, 4)
        Me.lblTramasMinuto.Name = "lblTramasMinuto"
        Me.lblTramasMinuto.Size = New System.Drawing.Size(158, 22)
        Me.lblTramasMinuto.Text = ""
        Me.lblTramasMinuto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTramasMinuto.Visible = False
        '
        'txtEntrada (raw text received)
        '
        Me.txtEntrada.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEntrada.BackColor = System.Drawing.Color.White
        Me.txtEntrada.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 8.0!)
        Me.txtEntrada.Location = New System.Drawing.Point(0, 31)
        Me.txtEntrada.Multiline = True
        Me.txtEntrada.Name = "txtEntrada"
        Me.txtEntrada.ReadOnly = True
        Me.txtEntrada.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEntrada.Size = New System.Drawing.Size(370, 471)
        Me.txtEntrada.TabIndex = 0
        '
        'lblAvisoMensaje
        '
        Me.lblAvisoMensaje.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAvisoMensaje.AutoSize = False
        Me.lblAvisoMensaje.ForeColor = System.Drawing.Color.FromArgb(140, 60, 0)
        Me.lblAvisoMensaje.Location = New System.Drawing.Point(0, 504)
        Me.lblAvisoMensaje.Name = "lblAvisoMensaje"
        Me.lblAvisoMensaje.Size = New System.Drawing.Size(370, 20)
        Me.lblAvisoMensaje.Text = ""
        Me.lblAvisoMensaje.TextAlign = System.Drawing.ContentAlignment.MiddleLeft

        '=====================================================================
        ' Componentes
        '=====================================================================
        '
        'timerUTC
        '
        Me.timerUTC.Enabled = True
        Me.timerUTC.Interval = 1000
        '
        'tmrTramasMin
        '
        Me.tmrTramasMin.Enabled = True
        Me.tmrTramasMin.Interval = 1000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"

        '=====================================================================
        ' Form1
        '=====================================================================
        ' Scaled by screen DPI, not by font: a default font of another size (as under Mono) would
        ' otherwise grow the whole window past a 1366x768 screen.
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1280, 720)
        Me.Controls.Add(Me.pnlIn)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnlOpciones)
        Me.Controls.Add(Me.pnlTitulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1000, 600)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AIS decoder"

        Me.pnlTitulo.ResumeLayout(False)
        CType(Me.picLogTelsaRex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFile.ResumeLayout(False)
        Me.pnlCOM.ResumeLayout(False)
        Me.pnlCOM.PerformLayout()
        CType(Me.nudPuertoClienteIP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTCP.ResumeLayout(False)
        Me.pnlTCP.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlWarning.ResumeLayout(False)
        Me.pnlProgresoExport.ResumeLayout(False)
        Me.pnlOpciones.ResumeLayout(False)
        Me.pnlOpciones.PerformLayout()
        CType(Me.dgvResumen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        CType(Me.dgvFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picInfoFiltro1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInfoFiltro2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        CType(Me.picLed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlIn.ResumeLayout(False)
        Me.pnlIn.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace
