Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rtbRxHex = New System.Windows.Forms.RichTextBox()
        Me.rtbReceived = New System.Windows.Forms.RichTextBox()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.gbx8 = New System.Windows.Forms.GroupBox()
        Me.tabRegisters = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnWriteFile = New System.Windows.Forms.Button()
        Me.btnOpenFile = New System.Windows.Forms.Button()
        Me.btnReadBRT = New System.Windows.Forms.Button()
        Me.btnWriteRegisters = New System.Windows.Forms.Button()
        Me.btnReadRegisters = New System.Windows.Forms.Button()
        Me.PanelRegisters = New System.Windows.Forms.Panel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnVGNRead = New System.Windows.Forms.Button()
        Me.PanelVGN = New System.Windows.Forms.Panel()
        Me.LoadDefaultGamma = New System.Windows.Forms.Button()
        Me.btnSetSystemGamma = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtSystemGamma = New System.Windows.Forms.TextBox()
        Me.btnUpdateLUT = New System.Windows.Forms.Button()
        Me.btnGammaWrite = New System.Windows.Forms.Button()
        Me.btnGammaRead = New System.Windows.Forms.Button()
        Me.btnFPGAWrite = New System.Windows.Forms.Button()
        Me.btnFPGARead = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PanelGamma = New System.Windows.Forms.Panel()
        Me.PanelFPGA = New System.Windows.Forms.Panel()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.EraseBtn = New System.Windows.Forms.Button()
        Me.Msgs = New System.Windows.Forms.TextBox()
        Me.ProgramFileTextBox = New System.Windows.Forms.TextBox()
        Me.Program = New System.Windows.Forms.Button()
        Me.gbx7 = New System.Windows.Forms.GroupBox()
        Me.txtCurrentBaudRate = New System.Windows.Forms.TextBox()
        Me.txtCurrentComPort = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gbx1 = New System.Windows.Forms.GroupBox()
        Me.btnProdDSVGA = New System.Windows.Forms.Button()
        Me.btnProdSXGA096 = New System.Windows.Forms.Button()
        Me.btnProdXGA = New System.Windows.Forms.Button()
        Me.btnProdWUXGA = New System.Windows.Forms.Button()
        Me.btnProdSXGA = New System.Windows.Forms.Button()
        Me.btnProd3D = New System.Windows.Forms.Button()
        Me.btnProdVGA = New System.Windows.Forms.Button()
        Me.btnProdRev2 = New System.Windows.Forms.Button()
        Me.gbx2 = New System.Windows.Forms.GroupBox()
        Me.btnEEPROMWrite = New System.Windows.Forms.Button()
        Me.cmbNumWafer = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtNumSerial = New System.Windows.Forms.TextBox()
        Me.txtNumWafer = New System.Windows.Forms.TextBox()
        Me.txtNumLot = New System.Windows.Forms.TextBox()
        Me.btnReadEEPROM = New System.Windows.Forms.Button()
        Me.gbx3 = New System.Windows.Forms.GroupBox()
        Me.txtBRT2 = New System.Windows.Forms.TextBox()
        Me.txtBRT1 = New System.Windows.Forms.TextBox()
        Me.lblScrl2 = New System.Windows.Forms.Label()
        Me.scrlBRT2 = New System.Windows.Forms.HScrollBar()
        Me.scrlBRT1 = New System.Windows.Forms.HScrollBar()
        Me.lblScrll1 = New System.Windows.Forms.Label()
        Me.tmr100ms = New System.Windows.Forms.Timer(Me.components)
        Me.gbx9 = New System.Windows.Forms.GroupBox()
        Me.txtSoftMesg = New System.Windows.Forms.TextBox()
        Me.fldrDBdlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmbPort = New System.Windows.Forms.ComboBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TempCalibration = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmdReadBtn = New System.Windows.Forms.Button()
        Me.txtCurrentTemp = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtCalibrationTemperature = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CalibrateBtn = New System.Windows.Forms.Button()
        Me.A2Ddata = New System.Windows.Forms.TextBox()
        Me.A2DReadbtn = New System.Windows.Forms.Button()
        Me.gbx0 = New System.Windows.Forms.GroupBox()
        Me.FWverBtn = New System.Windows.Forms.Button()
        Me.FWver = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.gbx8.SuspendLayout()
        Me.tabRegisters.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.gbx7.SuspendLayout()
        Me.gbx1.SuspendLayout()
        Me.gbx2.SuspendLayout()
        Me.gbx3.SuspendLayout()
        Me.gbx9.SuspendLayout()
        Me.TempCalibration.SuspendLayout()
        Me.gbx0.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rtbRxHex)
        Me.GroupBox2.Controls.Add(Me.rtbReceived)
        Me.GroupBox2.Location = New System.Drawing.Point(151, 530)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(104, 83)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Received Data"
        Me.GroupBox2.Visible = False
        '
        'rtbRxHex
        '
        Me.rtbRxHex.Location = New System.Drawing.Point(17, 115)
        Me.rtbRxHex.Name = "rtbRxHex"
        Me.rtbRxHex.Size = New System.Drawing.Size(180, 78)
        Me.rtbRxHex.TabIndex = 1
        Me.rtbRxHex.Text = ""
        '
        'rtbReceived
        '
        Me.rtbReceived.Location = New System.Drawing.Point(17, 19)
        Me.rtbReceived.Name = "rtbReceived"
        Me.rtbReceived.Size = New System.Drawing.Size(180, 78)
        Me.rtbReceived.TabIndex = 0
        Me.rtbReceived.Text = ""
        '
        'SerialPort1
        '
        '
        'gbx8
        '
        Me.gbx8.Controls.Add(Me.tabRegisters)
        Me.gbx8.Controls.Add(Me.GroupBox2)
        Me.gbx8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbx8.ForeColor = System.Drawing.Color.Brown
        Me.gbx8.Location = New System.Drawing.Point(335, 13)
        Me.gbx8.Name = "gbx8"
        Me.gbx8.Size = New System.Drawing.Size(527, 530)
        Me.gbx8.TabIndex = 9
        Me.gbx8.TabStop = False
        Me.gbx8.Text = "Registers"
        '
        'tabRegisters
        '
        Me.tabRegisters.Controls.Add(Me.TabPage1)
        Me.tabRegisters.Controls.Add(Me.TabPage2)
        Me.tabRegisters.Controls.Add(Me.TabPage3)
        Me.tabRegisters.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabRegisters.Location = New System.Drawing.Point(17, 21)
        Me.tabRegisters.Name = "tabRegisters"
        Me.tabRegisters.SelectedIndex = 0
        Me.tabRegisters.Size = New System.Drawing.Size(504, 497)
        Me.tabRegisters.TabIndex = 17
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.btnWriteFile)
        Me.TabPage1.Controls.Add(Me.btnOpenFile)
        Me.TabPage1.Controls.Add(Me.btnReadBRT)
        Me.TabPage1.Controls.Add(Me.btnWriteRegisters)
        Me.TabPage1.Controls.Add(Me.btnReadRegisters)
        Me.TabPage1.Controls.Add(Me.PanelRegisters)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(496, 471)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "OLED Registers"
        '
        'btnWriteFile
        '
        Me.btnWriteFile.Location = New System.Drawing.Point(390, 440)
        Me.btnWriteFile.Name = "btnWriteFile"
        Me.btnWriteFile.Size = New System.Drawing.Size(86, 25)
        Me.btnWriteFile.TabIndex = 24
        Me.btnWriteFile.Text = "Store Defaults"
        Me.btnWriteFile.UseVisualStyleBackColor = True
        '
        'btnOpenFile
        '
        Me.btnOpenFile.Location = New System.Drawing.Point(296, 440)
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(88, 25)
        Me.btnOpenFile.TabIndex = 23
        Me.btnOpenFile.Text = "Load Defaults"
        Me.btnOpenFile.UseVisualStyleBackColor = True
        '
        'btnReadBRT
        '
        Me.btnReadBRT.Location = New System.Drawing.Point(7, 440)
        Me.btnReadBRT.Name = "btnReadBRT"
        Me.btnReadBRT.Size = New System.Drawing.Size(83, 25)
        Me.btnReadBRT.TabIndex = 22
        Me.btnReadBRT.Text = "ReadBRT"
        Me.btnReadBRT.UseVisualStyleBackColor = True
        '
        'btnWriteRegisters
        '
        Me.btnWriteRegisters.Location = New System.Drawing.Point(186, 440)
        Me.btnWriteRegisters.Name = "btnWriteRegisters"
        Me.btnWriteRegisters.Size = New System.Drawing.Size(83, 25)
        Me.btnWriteRegisters.TabIndex = 20
        Me.btnWriteRegisters.Text = "Write"
        Me.btnWriteRegisters.UseVisualStyleBackColor = True
        '
        'btnReadRegisters
        '
        Me.btnReadRegisters.Location = New System.Drawing.Point(96, 440)
        Me.btnReadRegisters.Name = "btnReadRegisters"
        Me.btnReadRegisters.Size = New System.Drawing.Size(83, 25)
        Me.btnReadRegisters.TabIndex = 19
        Me.btnReadRegisters.Text = "Read"
        Me.btnReadRegisters.UseVisualStyleBackColor = True
        '
        'PanelRegisters
        '
        Me.PanelRegisters.Location = New System.Drawing.Point(7, 6)
        Me.PanelRegisters.Name = "PanelRegisters"
        Me.PanelRegisters.Size = New System.Drawing.Size(469, 431)
        Me.PanelRegisters.TabIndex = 10
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.btnVGNRead)
        Me.TabPage2.Controls.Add(Me.PanelVGN)
        Me.TabPage2.Controls.Add(Me.LoadDefaultGamma)
        Me.TabPage2.Controls.Add(Me.btnSetSystemGamma)
        Me.TabPage2.Controls.Add(Me.Label32)
        Me.TabPage2.Controls.Add(Me.txtSystemGamma)
        Me.TabPage2.Controls.Add(Me.btnUpdateLUT)
        Me.TabPage2.Controls.Add(Me.btnGammaWrite)
        Me.TabPage2.Controls.Add(Me.btnGammaRead)
        Me.TabPage2.Controls.Add(Me.btnFPGAWrite)
        Me.TabPage2.Controls.Add(Me.btnFPGARead)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.PanelGamma)
        Me.TabPage2.Controls.Add(Me.PanelFPGA)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(496, 471)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Gamma "
        '
        'btnVGNRead
        '
        Me.btnVGNRead.Location = New System.Drawing.Point(180, 280)
        Me.btnVGNRead.Name = "btnVGNRead"
        Me.btnVGNRead.Size = New System.Drawing.Size(59, 32)
        Me.btnVGNRead.TabIndex = 30
        Me.btnVGNRead.Text = "Read"
        Me.btnVGNRead.UseVisualStyleBackColor = True
        '
        'PanelVGN
        '
        Me.PanelVGN.Location = New System.Drawing.Point(180, 40)
        Me.PanelVGN.Name = "PanelVGN"
        Me.PanelVGN.Size = New System.Drawing.Size(147, 232)
        Me.PanelVGN.TabIndex = 29
        '
        'LoadDefaultGamma
        '
        Me.LoadDefaultGamma.Location = New System.Drawing.Point(431, 312)
        Me.LoadDefaultGamma.Name = "LoadDefaultGamma"
        Me.LoadDefaultGamma.Size = New System.Drawing.Size(59, 29)
        Me.LoadDefaultGamma.TabIndex = 28
        Me.LoadDefaultGamma.Text = "Defaults"
        Me.LoadDefaultGamma.UseVisualStyleBackColor = True
        '
        'btnSetSystemGamma
        '
        Me.btnSetSystemGamma.Location = New System.Drawing.Point(346, 349)
        Me.btnSetSystemGamma.Name = "btnSetSystemGamma"
        Me.btnSetSystemGamma.Size = New System.Drawing.Size(59, 32)
        Me.btnSetSystemGamma.TabIndex = 26
        Me.btnSetSystemGamma.Text = "Set"
        Me.btnSetSystemGamma.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label32.Location = New System.Drawing.Point(174, 257)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(0, 13)
        Me.Label32.TabIndex = 25
        '
        'txtSystemGamma
        '
        Me.txtSystemGamma.Location = New System.Drawing.Point(431, 360)
        Me.txtSystemGamma.Name = "txtSystemGamma"
        Me.txtSystemGamma.Size = New System.Drawing.Size(46, 20)
        Me.txtSystemGamma.TabIndex = 24
        Me.txtSystemGamma.Text = "1"
        Me.txtSystemGamma.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnUpdateLUT
        '
        Me.btnUpdateLUT.Location = New System.Drawing.Point(346, 311)
        Me.btnUpdateLUT.Name = "btnUpdateLUT"
        Me.btnUpdateLUT.Size = New System.Drawing.Size(80, 32)
        Me.btnUpdateLUT.TabIndex = 23
        Me.btnUpdateLUT.Text = "Update LUT"
        Me.btnUpdateLUT.UseVisualStyleBackColor = True
        '
        'btnGammaWrite
        '
        Me.btnGammaWrite.Location = New System.Drawing.Point(414, 273)
        Me.btnGammaWrite.Name = "btnGammaWrite"
        Me.btnGammaWrite.Size = New System.Drawing.Size(59, 32)
        Me.btnGammaWrite.TabIndex = 22
        Me.btnGammaWrite.Text = "Write"
        Me.btnGammaWrite.UseVisualStyleBackColor = True
        '
        'btnGammaRead
        '
        Me.btnGammaRead.Location = New System.Drawing.Point(346, 273)
        Me.btnGammaRead.Name = "btnGammaRead"
        Me.btnGammaRead.Size = New System.Drawing.Size(59, 32)
        Me.btnGammaRead.TabIndex = 21
        Me.btnGammaRead.Text = "Read"
        Me.btnGammaRead.UseVisualStyleBackColor = True
        '
        'btnFPGAWrite
        '
        Me.btnFPGAWrite.Location = New System.Drawing.Point(96, 280)
        Me.btnFPGAWrite.Name = "btnFPGAWrite"
        Me.btnFPGAWrite.Size = New System.Drawing.Size(59, 32)
        Me.btnFPGAWrite.TabIndex = 20
        Me.btnFPGAWrite.Text = "Write"
        Me.btnFPGAWrite.UseVisualStyleBackColor = True
        '
        'btnFPGARead
        '
        Me.btnFPGARead.Location = New System.Drawing.Point(28, 280)
        Me.btnFPGARead.Name = "btnFPGARead"
        Me.btnFPGARead.Size = New System.Drawing.Size(59, 32)
        Me.btnFPGARead.TabIndex = 19
        Me.btnFPGARead.Text = "Read"
        Me.btnFPGARead.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(25, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(0, 13)
        Me.Label7.TabIndex = 18
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(172, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(0, 13)
        Me.Label9.TabIndex = 17
        '
        'PanelGamma
        '
        Me.PanelGamma.Location = New System.Drawing.Point(355, 40)
        Me.PanelGamma.Name = "PanelGamma"
        Me.PanelGamma.Size = New System.Drawing.Size(135, 227)
        Me.PanelGamma.TabIndex = 16
        '
        'PanelFPGA
        '
        Me.PanelFPGA.Location = New System.Drawing.Point(28, 42)
        Me.PanelFPGA.Name = "PanelFPGA"
        Me.PanelFPGA.Size = New System.Drawing.Size(127, 232)
        Me.PanelFPGA.TabIndex = 13
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.EraseBtn)
        Me.TabPage3.Controls.Add(Me.Msgs)
        Me.TabPage3.Controls.Add(Me.ProgramFileTextBox)
        Me.TabPage3.Controls.Add(Me.Program)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(496, 471)
        Me.TabPage3.TabIndex = 6
        Me.TabPage3.Text = "Boot Loader"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'EraseBtn
        '
        Me.EraseBtn.Location = New System.Drawing.Point(45, 11)
        Me.EraseBtn.Name = "EraseBtn"
        Me.EraseBtn.Size = New System.Drawing.Size(66, 26)
        Me.EraseBtn.TabIndex = 3
        Me.EraseBtn.Text = "Erase"
        Me.EraseBtn.UseVisualStyleBackColor = True
        Me.EraseBtn.Visible = False
        '
        'Msgs
        '
        Me.Msgs.Location = New System.Drawing.Point(45, 100)
        Me.Msgs.Multiline = True
        Me.Msgs.Name = "Msgs"
        Me.Msgs.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Msgs.Size = New System.Drawing.Size(420, 350)
        Me.Msgs.TabIndex = 2
        '
        'ProgramFileTextBox
        '
        Me.ProgramFileTextBox.Location = New System.Drawing.Point(126, 54)
        Me.ProgramFileTextBox.Name = "ProgramFileTextBox"
        Me.ProgramFileTextBox.Size = New System.Drawing.Size(339, 20)
        Me.ProgramFileTextBox.TabIndex = 1
        '
        'Program
        '
        Me.Program.Location = New System.Drawing.Point(45, 49)
        Me.Program.Name = "Program"
        Me.Program.Size = New System.Drawing.Size(75, 32)
        Me.Program.TabIndex = 0
        Me.Program.Text = "Program"
        Me.Program.UseVisualStyleBackColor = True
        '
        'gbx7
        '
        Me.gbx7.Controls.Add(Me.txtCurrentBaudRate)
        Me.gbx7.Controls.Add(Me.txtCurrentComPort)
        Me.gbx7.Controls.Add(Me.Label2)
        Me.gbx7.Controls.Add(Me.Label1)
        Me.gbx7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbx7.ForeColor = System.Drawing.Color.Brown
        Me.gbx7.Location = New System.Drawing.Point(7, 543)
        Me.gbx7.Name = "gbx7"
        Me.gbx7.Size = New System.Drawing.Size(144, 77)
        Me.gbx7.TabIndex = 0
        Me.gbx7.TabStop = False
        Me.gbx7.Text = "Comm Settings"
        '
        'txtCurrentBaudRate
        '
        Me.txtCurrentBaudRate.Location = New System.Drawing.Point(75, 46)
        Me.txtCurrentBaudRate.Name = "txtCurrentBaudRate"
        Me.txtCurrentBaudRate.Size = New System.Drawing.Size(60, 22)
        Me.txtCurrentBaudRate.TabIndex = 11
        Me.txtCurrentBaudRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCurrentComPort
        '
        Me.txtCurrentComPort.Location = New System.Drawing.Point(75, 21)
        Me.txtCurrentComPort.Name = "txtCurrentComPort"
        Me.txtCurrentComPort.Size = New System.Drawing.Size(60, 22)
        Me.txtCurrentComPort.TabIndex = 10
        Me.txtCurrentComPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Baud Rate"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Com Port"
        '
        'gbx1
        '
        Me.gbx1.Controls.Add(Me.btnProdDSVGA)
        Me.gbx1.Controls.Add(Me.btnProdSXGA096)
        Me.gbx1.Controls.Add(Me.btnProdXGA)
        Me.gbx1.Controls.Add(Me.btnProdWUXGA)
        Me.gbx1.Controls.Add(Me.btnProdSXGA)
        Me.gbx1.Controls.Add(Me.btnProd3D)
        Me.gbx1.Controls.Add(Me.btnProdVGA)
        Me.gbx1.Controls.Add(Me.btnProdRev2)
        Me.gbx1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbx1.ForeColor = System.Drawing.Color.Blue
        Me.gbx1.Location = New System.Drawing.Point(120, 3)
        Me.gbx1.Name = "gbx1"
        Me.gbx1.Size = New System.Drawing.Size(123, 57)
        Me.gbx1.TabIndex = 10
        Me.gbx1.TabStop = False
        Me.gbx1.Text = "Product"
        '
        'btnProdDSVGA
        '
        Me.btnProdDSVGA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProdDSVGA.ForeColor = System.Drawing.Color.Black
        Me.btnProdDSVGA.Location = New System.Drawing.Point(165, 167)
        Me.btnProdDSVGA.Name = "btnProdDSVGA"
        Me.btnProdDSVGA.Size = New System.Drawing.Size(95, 33)
        Me.btnProdDSVGA.TabIndex = 8
        Me.btnProdDSVGA.Text = "DSVGA"
        Me.btnProdDSVGA.UseVisualStyleBackColor = True
        '
        'btnProdSXGA096
        '
        Me.btnProdSXGA096.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProdSXGA096.ForeColor = System.Drawing.Color.Black
        Me.btnProdSXGA096.Location = New System.Drawing.Point(209, 57)
        Me.btnProdSXGA096.Name = "btnProdSXGA096"
        Me.btnProdSXGA096.Size = New System.Drawing.Size(95, 33)
        Me.btnProdSXGA096.TabIndex = 6
        Me.btnProdSXGA096.Text = "SXGA096"
        Me.btnProdSXGA096.UseVisualStyleBackColor = True
        Me.btnProdSXGA096.Visible = False
        '
        'btnProdXGA
        '
        Me.btnProdXGA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProdXGA.ForeColor = System.Drawing.Color.Black
        Me.btnProdXGA.Location = New System.Drawing.Point(113, 91)
        Me.btnProdXGA.Name = "btnProdXGA"
        Me.btnProdXGA.Size = New System.Drawing.Size(95, 33)
        Me.btnProdXGA.TabIndex = 5
        Me.btnProdXGA.Text = "XGA "
        Me.btnProdXGA.UseVisualStyleBackColor = True
        Me.btnProdXGA.Visible = False
        '
        'btnProdWUXGA
        '
        Me.btnProdWUXGA.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.btnProdWUXGA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProdWUXGA.ForeColor = System.Drawing.Color.Black
        Me.btnProdWUXGA.Location = New System.Drawing.Point(64, 167)
        Me.btnProdWUXGA.Name = "btnProdWUXGA"
        Me.btnProdWUXGA.Size = New System.Drawing.Size(95, 33)
        Me.btnProdWUXGA.TabIndex = 4
        Me.btnProdWUXGA.Text = "WUXGA"
        Me.btnProdWUXGA.UseVisualStyleBackColor = False
        '
        'btnProdSXGA
        '
        Me.btnProdSXGA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProdSXGA.ForeColor = System.Drawing.Color.Black
        Me.btnProdSXGA.Location = New System.Drawing.Point(113, 57)
        Me.btnProdSXGA.Name = "btnProdSXGA"
        Me.btnProdSXGA.Size = New System.Drawing.Size(95, 33)
        Me.btnProdSXGA.TabIndex = 3
        Me.btnProdSXGA.Text = "SXGA"
        Me.btnProdSXGA.UseVisualStyleBackColor = True
        Me.btnProdSXGA.Visible = False
        '
        'btnProd3D
        '
        Me.btnProd3D.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProd3D.ForeColor = System.Drawing.Color.Black
        Me.btnProd3D.Location = New System.Drawing.Point(17, 57)
        Me.btnProd3D.Name = "btnProd3D"
        Me.btnProd3D.Size = New System.Drawing.Size(95, 33)
        Me.btnProd3D.TabIndex = 2
        Me.btnProd3D.Text = "SVGA 3D"
        Me.btnProd3D.UseVisualStyleBackColor = True
        Me.btnProd3D.Visible = False
        '
        'btnProdVGA
        '
        Me.btnProdVGA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProdVGA.ForeColor = System.Drawing.Color.Black
        Me.btnProdVGA.Location = New System.Drawing.Point(17, 18)
        Me.btnProdVGA.Name = "btnProdVGA"
        Me.btnProdVGA.Size = New System.Drawing.Size(95, 33)
        Me.btnProdVGA.TabIndex = 1
        Me.btnProdVGA.Text = "VGA"
        Me.btnProdVGA.UseVisualStyleBackColor = True
        '
        'btnProdRev2
        '
        Me.btnProdRev2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProdRev2.ForeColor = System.Drawing.Color.Black
        Me.btnProdRev2.Location = New System.Drawing.Point(214, 91)
        Me.btnProdRev2.Name = "btnProdRev2"
        Me.btnProdRev2.Size = New System.Drawing.Size(95, 33)
        Me.btnProdRev2.TabIndex = 0
        Me.btnProdRev2.Text = "SVGA+ Rev2"
        Me.btnProdRev2.UseVisualStyleBackColor = True
        Me.btnProdRev2.Visible = False
        '
        'gbx2
        '
        Me.gbx2.Controls.Add(Me.btnEEPROMWrite)
        Me.gbx2.Controls.Add(Me.cmbNumWafer)
        Me.gbx2.Controls.Add(Me.Label5)
        Me.gbx2.Controls.Add(Me.Label4)
        Me.gbx2.Controls.Add(Me.Label3)
        Me.gbx2.Controls.Add(Me.txtNumSerial)
        Me.gbx2.Controls.Add(Me.txtNumWafer)
        Me.gbx2.Controls.Add(Me.txtNumLot)
        Me.gbx2.Controls.Add(Me.btnReadEEPROM)
        Me.gbx2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbx2.ForeColor = System.Drawing.Color.Blue
        Me.gbx2.Location = New System.Drawing.Point(7, 191)
        Me.gbx2.Name = "gbx2"
        Me.gbx2.Size = New System.Drawing.Size(318, 124)
        Me.gbx2.TabIndex = 12
        Me.gbx2.TabStop = False
        Me.gbx2.Text = "OLED EEPROM"
        '
        'btnEEPROMWrite
        '
        Me.btnEEPROMWrite.Location = New System.Drawing.Point(221, 29)
        Me.btnEEPROMWrite.Name = "btnEEPROMWrite"
        Me.btnEEPROMWrite.Size = New System.Drawing.Size(82, 28)
        Me.btnEEPROMWrite.TabIndex = 33
        Me.btnEEPROMWrite.Text = "Write"
        Me.btnEEPROMWrite.UseVisualStyleBackColor = True
        '
        'cmbNumWafer
        '
        Me.cmbNumWafer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbNumWafer.FormattingEnabled = True
        Me.cmbNumWafer.Location = New System.Drawing.Point(113, 57)
        Me.cmbNumWafer.Name = "cmbNumWafer"
        Me.cmbNumWafer.Size = New System.Drawing.Size(90, 28)
        Me.cmbNumWafer.TabIndex = 32
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(14, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Serial No."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(14, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Wafer No."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(14, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Lot No."
        '
        'txtNumSerial
        '
        Me.txtNumSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumSerial.Location = New System.Drawing.Point(113, 91)
        Me.txtNumSerial.Name = "txtNumSerial"
        Me.txtNumSerial.Size = New System.Drawing.Size(90, 26)
        Me.txtNumSerial.TabIndex = 3
        Me.txtNumSerial.Text = "XAAAA"
        Me.txtNumSerial.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtNumWafer
        '
        Me.txtNumWafer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumWafer.Location = New System.Drawing.Point(113, 58)
        Me.txtNumWafer.Name = "txtNumWafer"
        Me.txtNumWafer.Size = New System.Drawing.Size(90, 26)
        Me.txtNumWafer.TabIndex = 2
        Me.txtNumWafer.Text = "9999"
        Me.txtNumWafer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtNumLot
        '
        Me.txtNumLot.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumLot.Location = New System.Drawing.Point(113, 25)
        Me.txtNumLot.Name = "txtNumLot"
        Me.txtNumLot.Size = New System.Drawing.Size(90, 26)
        Me.txtNumLot.TabIndex = 1
        Me.txtNumLot.Text = "EXXXXX"
        Me.txtNumLot.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnReadEEPROM
        '
        Me.btnReadEEPROM.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReadEEPROM.ForeColor = System.Drawing.Color.Black
        Me.btnReadEEPROM.Location = New System.Drawing.Point(213, 81)
        Me.btnReadEEPROM.Name = "btnReadEEPROM"
        Me.btnReadEEPROM.Size = New System.Drawing.Size(91, 33)
        Me.btnReadEEPROM.TabIndex = 0
        Me.btnReadEEPROM.Text = "Read"
        Me.btnReadEEPROM.UseVisualStyleBackColor = True
        '
        'gbx3
        '
        Me.gbx3.Controls.Add(Me.txtBRT2)
        Me.gbx3.Controls.Add(Me.txtBRT1)
        Me.gbx3.Controls.Add(Me.lblScrl2)
        Me.gbx3.Controls.Add(Me.scrlBRT2)
        Me.gbx3.Controls.Add(Me.scrlBRT1)
        Me.gbx3.Controls.Add(Me.lblScrll1)
        Me.gbx3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbx3.ForeColor = System.Drawing.Color.Blue
        Me.gbx3.Location = New System.Drawing.Point(7, 66)
        Me.gbx3.Name = "gbx3"
        Me.gbx3.Size = New System.Drawing.Size(318, 119)
        Me.gbx3.TabIndex = 13
        Me.gbx3.TabStop = False
        Me.gbx3.Text = "3.  Brightness Control"
        '
        'txtBRT2
        '
        Me.txtBRT2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBRT2.Location = New System.Drawing.Point(237, 79)
        Me.txtBRT2.Name = "txtBRT2"
        Me.txtBRT2.Size = New System.Drawing.Size(42, 27)
        Me.txtBRT2.TabIndex = 9
        Me.txtBRT2.Text = "OK"
        Me.txtBRT2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBRT1
        '
        Me.txtBRT1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBRT1.Location = New System.Drawing.Point(237, 30)
        Me.txtBRT1.Name = "txtBRT1"
        Me.txtBRT1.Size = New System.Drawing.Size(42, 27)
        Me.txtBRT1.TabIndex = 8
        Me.txtBRT1.Text = "OK"
        Me.txtBRT1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblScrl2
        '
        Me.lblScrl2.AutoSize = True
        Me.lblScrl2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblScrl2.Location = New System.Drawing.Point(74, 68)
        Me.lblScrl2.Name = "lblScrl2"
        Me.lblScrl2.Size = New System.Drawing.Size(0, 16)
        Me.lblScrl2.TabIndex = 7
        '
        'scrlBRT2
        '
        Me.scrlBRT2.Location = New System.Drawing.Point(55, 79)
        Me.scrlBRT2.Maximum = 127
        Me.scrlBRT2.Name = "scrlBRT2"
        Me.scrlBRT2.Size = New System.Drawing.Size(147, 16)
        Me.scrlBRT2.TabIndex = 6
        '
        'scrlBRT1
        '
        Me.scrlBRT1.Location = New System.Drawing.Point(55, 34)
        Me.scrlBRT1.Maximum = 192
        Me.scrlBRT1.Name = "scrlBRT1"
        Me.scrlBRT1.Size = New System.Drawing.Size(147, 14)
        Me.scrlBRT1.TabIndex = 5
        '
        'lblScrll1
        '
        Me.lblScrll1.AutoSize = True
        Me.lblScrll1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblScrll1.Location = New System.Drawing.Point(74, 18)
        Me.lblScrll1.Name = "lblScrll1"
        Me.lblScrll1.Size = New System.Drawing.Size(0, 16)
        Me.lblScrll1.TabIndex = 4
        '
        'tmr100ms
        '
        Me.tmr100ms.Enabled = True
        '
        'gbx9
        '
        Me.gbx9.Controls.Add(Me.txtSoftMesg)
        Me.gbx9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbx9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.gbx9.Location = New System.Drawing.Point(335, 548)
        Me.gbx9.Name = "gbx9"
        Me.gbx9.Size = New System.Drawing.Size(527, 78)
        Me.gbx9.TabIndex = 16
        Me.gbx9.TabStop = False
        Me.gbx9.Text = "Mesg"
        '
        'txtSoftMesg
        '
        Me.txtSoftMesg.Location = New System.Drawing.Point(6, 21)
        Me.txtSoftMesg.Multiline = True
        Me.txtSoftMesg.Name = "txtSoftMesg"
        Me.txtSoftMesg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSoftMesg.Size = New System.Drawing.Size(511, 49)
        Me.txtSoftMesg.TabIndex = 11
        '
        'fldrDBdlg
        '
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(245, 13)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(89, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Avail Comm Ports"
        '
        'cmbPort
        '
        Me.cmbPort.FormattingEnabled = True
        Me.cmbPort.Location = New System.Drawing.Point(259, 34)
        Me.cmbPort.Name = "cmbPort"
        Me.cmbPort.Size = New System.Drawing.Size(60, 21)
        Me.cmbPort.TabIndex = 22
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TempCalibration
        '
        Me.TempCalibration.Controls.Add(Me.Label12)
        Me.TempCalibration.Controls.Add(Me.cmdReadBtn)
        Me.TempCalibration.Controls.Add(Me.txtCurrentTemp)
        Me.TempCalibration.Controls.Add(Me.Label11)
        Me.TempCalibration.Controls.Add(Me.Label10)
        Me.TempCalibration.Controls.Add(Me.Label8)
        Me.TempCalibration.Controls.Add(Me.txtCalibrationTemperature)
        Me.TempCalibration.Controls.Add(Me.Label6)
        Me.TempCalibration.Controls.Add(Me.CalibrateBtn)
        Me.TempCalibration.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TempCalibration.ForeColor = System.Drawing.Color.Blue
        Me.TempCalibration.Location = New System.Drawing.Point(12, 339)
        Me.TempCalibration.Name = "TempCalibration"
        Me.TempCalibration.Size = New System.Drawing.Size(312, 154)
        Me.TempCalibration.TabIndex = 24
        Me.TempCalibration.TabStop = False
        Me.TempCalibration.Text = "Temperature Calibration"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(281, 114)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 16)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "C"
        '
        'cmdReadBtn
        '
        Me.cmdReadBtn.Location = New System.Drawing.Point(145, 103)
        Me.cmdReadBtn.Name = "cmdReadBtn"
        Me.cmdReadBtn.Size = New System.Drawing.Size(52, 33)
        Me.cmdReadBtn.TabIndex = 7
        Me.cmdReadBtn.Text = "Read"
        Me.cmdReadBtn.UseVisualStyleBackColor = True
        '
        'txtCurrentTemp
        '
        Me.txtCurrentTemp.Location = New System.Drawing.Point(216, 108)
        Me.txtCurrentTemp.Name = "txtCurrentTemp"
        Me.txtCurrentTemp.Size = New System.Drawing.Size(62, 22)
        Me.txtCurrentTemp.TabIndex = 6
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 81)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(150, 16)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "3. Click Calibrate Button."
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 56)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(215, 16)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "2. Wait for Device to soak at Temp."
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(260, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "C"
        '
        'txtCalibrationTemperature
        '
        Me.txtCalibrationTemperature.Location = New System.Drawing.Point(206, 27)
        Me.txtCalibrationTemperature.Name = "txtCalibrationTemperature"
        Me.txtCalibrationTemperature.Size = New System.Drawing.Size(41, 22)
        Me.txtCalibrationTemperature.TabIndex = 2
        Me.txtCalibrationTemperature.Text = "25"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(170, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "1. Enter Room temperature."
        '
        'CalibrateBtn
        '
        Me.CalibrateBtn.Location = New System.Drawing.Point(12, 100)
        Me.CalibrateBtn.Name = "CalibrateBtn"
        Me.CalibrateBtn.Size = New System.Drawing.Size(84, 37)
        Me.CalibrateBtn.TabIndex = 0
        Me.CalibrateBtn.Text = "Calibrate"
        Me.CalibrateBtn.UseVisualStyleBackColor = True
        '
        'A2Ddata
        '
        Me.A2Ddata.Location = New System.Drawing.Point(257, 520)
        Me.A2Ddata.Name = "A2Ddata"
        Me.A2Ddata.Size = New System.Drawing.Size(54, 20)
        Me.A2Ddata.TabIndex = 29
        '
        'A2DReadbtn
        '
        Me.A2DReadbtn.Location = New System.Drawing.Point(186, 508)
        Me.A2DReadbtn.Name = "A2DReadbtn"
        Me.A2DReadbtn.Size = New System.Drawing.Size(57, 35)
        Me.A2DReadbtn.TabIndex = 28
        Me.A2DReadbtn.Text = "Read A2D"
        Me.A2DReadbtn.UseVisualStyleBackColor = True
        '
        'gbx0
        '
        Me.gbx0.Controls.Add(Me.FWverBtn)
        Me.gbx0.Controls.Add(Me.FWver)
        Me.gbx0.Location = New System.Drawing.Point(7, 4)
        Me.gbx0.Name = "gbx0"
        Me.gbx0.Size = New System.Drawing.Size(112, 56)
        Me.gbx0.TabIndex = 30
        Me.gbx0.TabStop = False
        '
        'FWverBtn
        '
        Me.FWverBtn.Location = New System.Drawing.Point(64, 16)
        Me.FWverBtn.Name = "FWverBtn"
        Me.FWverBtn.Size = New System.Drawing.Size(36, 34)
        Me.FWverBtn.TabIndex = 18
        Me.FWverBtn.Text = "FW Ver."
        Me.FWverBtn.UseVisualStyleBackColor = True
        '
        'FWver
        '
        Me.FWver.Location = New System.Drawing.Point(9, 18)
        Me.FWver.Name = "FWver"
        Me.FWver.Size = New System.Drawing.Size(38, 20)
        Me.FWver.TabIndex = 17
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(31, 12)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(48, 16)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "FPGA"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(178, 12)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 16)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "VGN"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(358, 12)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(63, 16)
        Me.Label16.TabIndex = 33
        Me.Label16.Text = "GAMMA"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(873, 629)
        Me.Controls.Add(Me.gbx0)
        Me.Controls.Add(Me.A2Ddata)
        Me.Controls.Add(Me.A2DReadbtn)
        Me.Controls.Add(Me.TempCalibration)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cmbPort)
        Me.Controls.Add(Me.gbx9)
        Me.Controls.Add(Me.gbx3)
        Me.Controls.Add(Me.gbx2)
        Me.Controls.Add(Me.gbx1)
        Me.Controls.Add(Me.gbx7)
        Me.Controls.Add(Me.gbx8)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "S01-500827-00 fenreNex VGA Drive Board Software  "
        Me.GroupBox2.ResumeLayout(False)
        Me.gbx8.ResumeLayout(False)
        Me.tabRegisters.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.gbx7.ResumeLayout(False)
        Me.gbx7.PerformLayout()
        Me.gbx1.ResumeLayout(False)
        Me.gbx2.ResumeLayout(False)
        Me.gbx2.PerformLayout()
        Me.gbx3.ResumeLayout(False)
        Me.gbx3.PerformLayout()
        Me.gbx9.ResumeLayout(False)
        Me.gbx9.PerformLayout()
        Me.TempCalibration.ResumeLayout(False)
        Me.TempCalibration.PerformLayout()
        Me.gbx0.ResumeLayout(False)
        Me.gbx0.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
