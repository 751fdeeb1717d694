<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAVRBlueProg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabDevice As System.Windows.Forms.TabPage
    Friend WithEvents TabFlash As System.Windows.Forms.TabPage
    Friend WithEvents TabEEprom As System.Windows.Forms.TabPage
    Friend WithEvents TabAbout As System.Windows.Forms.TabPage
    Friend WithEvents txtAbout As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabDevice = New System.Windows.Forms.TabPage
        Me.txtErase = New System.Windows.Forms.TextBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdSignOn = New System.Windows.Forms.Button
        Me.txtRevision = New System.Windows.Forms.TextBox
        Me.txtDeviceStatus = New System.Windows.Forms.TextBox
        Me.txtSignature = New System.Windows.Forms.TextBox
        Me.cmdSignatur = New System.Windows.Forms.Button
        Me.cmbDevice = New System.Windows.Forms.ComboBox
        Me.cmdEraseDevice = New System.Windows.Forms.Button
        Me.TabFlash = New System.Windows.Forms.TabPage
        Me.txtOutputFlashHexFile = New System.Windows.Forms.TextBox
        Me.lblOutputFlashHexFile = New System.Windows.Forms.Label
        Me.ProgressBarFlash = New System.Windows.Forms.ProgressBar
        Me.txtFlashStatus = New System.Windows.Forms.TextBox
        Me.lblInputFlashHexFile = New System.Windows.Forms.Label
        Me.txtInputFlashHexFile = New System.Windows.Forms.TextBox
        Me.cmdFlashRead = New System.Windows.Forms.Button
        Me.cmdFlashVerify = New System.Windows.Forms.Button
        Me.cmdFlashProgram = New System.Windows.Forms.Button
        Me.TabEEprom = New System.Windows.Forms.TabPage
        Me.TabComSetting = New System.Windows.Forms.TabPage
        Me.txtStatusComSetting = New System.Windows.Forms.TextBox
        Me.chkAutoConnect = New System.Windows.Forms.CheckBox
        Me.cmbParity = New System.Windows.Forms.ComboBox
        Me.cmdConnectDisconnect = New System.Windows.Forms.Button
        Me.cmbComPort = New System.Windows.Forms.ComboBox
        Me.cmbBaudrate = New System.Windows.Forms.ComboBox
        Me.TabAbout = New System.Windows.Forms.TabPage
        Me.txtAbout = New System.Windows.Forms.TextBox
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.tmrTimeout = New System.Windows.Forms.Timer
        Me.TabControl1.SuspendLayout()
        Me.TabDevice.SuspendLayout()
        Me.TabFlash.SuspendLayout()
        Me.TabComSetting.SuspendLayout()
        Me.TabAbout.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabDevice)
        Me.TabControl1.Controls.Add(Me.TabFlash)
        Me.TabControl1.Controls.Add(Me.TabEEprom)
        Me.TabControl1.Controls.Add(Me.TabComSetting)
        Me.TabControl1.Controls.Add(Me.TabAbout)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(240, 265)
        Me.TabControl1.TabIndex = 0
        '
        'TabDevice
        '
        Me.TabDevice.Controls.Add(Me.txtErase)
        Me.TabDevice.Controls.Add(Me.cmdExit)
        Me.TabDevice.Controls.Add(Me.cmdSignOn)
        Me.TabDevice.Controls.Add(Me.txtRevision)
        Me.TabDevice.Controls.Add(Me.txtDeviceStatus)
        Me.TabDevice.Controls.Add(Me.txtSignature)
        Me.TabDevice.Controls.Add(Me.cmdSignatur)
        Me.TabDevice.Controls.Add(Me.cmbDevice)
        Me.TabDevice.Controls.Add(Me.cmdEraseDevice)
        Me.TabDevice.Location = New System.Drawing.Point(0, 0)
        Me.TabDevice.Name = "TabDevice"
        Me.TabDevice.Size = New System.Drawing.Size(240, 242)
        Me.TabDevice.Text = "Device"
        '
        'txtErase
        '
        Me.txtErase.Location = New System.Drawing.Point(95, 218)
        Me.txtErase.Name = "txtErase"
        Me.txtErase.Size = New System.Drawing.Size(138, 21)
        Me.txtErase.TabIndex = 9
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(7, 7)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(70, 20)
        Me.cmdExit.TabIndex = 8
        Me.cmdExit.Text = "Exit"
        '
        'cmdSignOn
        '
        Me.cmdSignOn.Location = New System.Drawing.Point(7, 33)
        Me.cmdSignOn.Name = "cmdSignOn"
        Me.cmdSignOn.Size = New System.Drawing.Size(70, 22)
        Me.cmdSignOn.TabIndex = 7
        Me.cmdSignOn.Text = "Sign On"
        '
        'txtRevision
        '
        Me.txtRevision.Location = New System.Drawing.Point(86, 60)
        Me.txtRevision.Multiline = True
        Me.txtRevision.Name = "txtRevision"
        Me.txtRevision.Size = New System.Drawing.Size(147, 78)
        Me.txtRevision.TabIndex = 6
        Me.txtRevision.Text = "Revision:"
        '
        'txtDeviceStatus
        '
        Me.txtDeviceStatus.Location = New System.Drawing.Point(86, 34)
        Me.txtDeviceStatus.Name = "txtDeviceStatus"
        Me.txtDeviceStatus.Size = New System.Drawing.Size(147, 21)
        Me.txtDeviceStatus.TabIndex = 4
        Me.txtDeviceStatus.Text = "Status:"
        '
        'txtSignature
        '
        Me.txtSignature.Location = New System.Drawing.Point(86, 172)
        Me.txtSignature.Multiline = True
        Me.txtSignature.Name = "txtSignature"
        Me.txtSignature.Size = New System.Drawing.Size(147, 40)
        Me.txtSignature.TabIndex = 3
        '
        'cmdSignatur
        '
        Me.cmdSignatur.Location = New System.Drawing.Point(7, 172)
        Me.cmdSignatur.Name = "cmdSignatur"
        Me.cmdSignatur.Size = New System.Drawing.Size(70, 21)
        Me.cmdSignatur.TabIndex = 2
        Me.cmdSignatur.Text = "Signature"
        '
        'cmbDevice
        '
        Me.cmbDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cmbDevice.Items.Add("ATtiny13")
        Me.cmbDevice.Items.Add("ATtiny26")
        Me.cmbDevice.Items.Add("ATmega8")
        Me.cmbDevice.Items.Add("ATmega16")
        Me.cmbDevice.Items.Add("ATmega32")
        Me.cmbDevice.Items.Add("ATmega128")
        Me.cmbDevice.Location = New System.Drawing.Point(7, 144)
        Me.cmbDevice.Name = "cmbDevice"
        Me.cmbDevice.Size = New System.Drawing.Size(226, 22)
        Me.cmbDevice.TabIndex = 1
        Me.cmbDevice.Text = "Device"
        '
        'cmdEraseDevice
        '
        Me.cmdEraseDevice.Location = New System.Drawing.Point(3, 218)
        Me.cmdEraseDevice.Name = "cmdEraseDevice"
        Me.cmdEraseDevice.Size = New System.Drawing.Size(86, 21)
        Me.cmdEraseDevice.TabIndex = 0
        Me.cmdEraseDevice.Text = "Erase Device"
        '
        'TabFlash
        '
        Me.TabFlash.Controls.Add(Me.txtOutputFlashHexFile)
        Me.TabFlash.Controls.Add(Me.lblOutputFlashHexFile)
        Me.TabFlash.Controls.Add(Me.ProgressBarFlash)
        Me.TabFlash.Controls.Add(Me.txtFlashStatus)
        Me.TabFlash.Controls.Add(Me.lblInputFlashHexFile)
        Me.TabFlash.Controls.Add(Me.txtInputFlashHexFile)
        Me.TabFlash.Controls.Add(Me.cmdFlashRead)
        Me.TabFlash.Controls.Add(Me.cmdFlashVerify)
        Me.TabFlash.Controls.Add(Me.cmdFlashProgram)
        Me.TabFlash.Location = New System.Drawing.Point(0, 0)
        Me.TabFlash.Name = "TabFlash"
        Me.TabFlash.Size = New System.Drawing.Size(240, 242)
        Me.TabFlash.Text = "Flash"
        '
        'txtOutputFlashHexFile
        '
        Me.txtOutputFlashHexFile.Location = New System.Drawing.Point(7, 133)
        Me.txtOutputFlashHexFile.Name = "txtOutputFlashHexFile"
        Me.txtOutputFlashHexFile.Size = New System.Drawing.Size(220, 21)
        Me.txtOutputFlashHexFile.TabIndex = 8
        '
        'lblOutputFlashHexFile
        '
        Me.lblOutputFlashHexFile.Location = New System.Drawing.Point(7, 116)
        Me.lblOutputFlashHexFile.Name = "lblOutputFlashHexFile"
        Me.lblOutputFlashHexFile.Size = New System.Drawing.Size(118, 17)
        Me.lblOutputFlashHexFile.Text = "Output HEX File:"
        '
        'ProgressBarFlash
        '
        Me.ProgressBarFlash.Location = New System.Drawing.Point(7, 208)
        Me.ProgressBarFlash.Name = "ProgressBarFlash"
        Me.ProgressBarFlash.Size = New System.Drawing.Size(220, 21)
        Me.ProgressBarFlash.Value = 50
        '
        'txtFlashStatus
        '
        Me.txtFlashStatus.Location = New System.Drawing.Point(7, 160)
        Me.txtFlashStatus.Multiline = True
        Me.txtFlashStatus.Name = "txtFlashStatus"
        Me.txtFlashStatus.Size = New System.Drawing.Size(220, 42)
        Me.txtFlashStatus.TabIndex = 5
        Me.txtFlashStatus.Text = "Status:"
        '
        'lblInputFlashHexFile
        '
        Me.lblInputFlashHexFile.Location = New System.Drawing.Point(7, 33)
        Me.lblInputFlashHexFile.Name = "lblInputFlashHexFile"
        Me.lblInputFlashHexFile.Size = New System.Drawing.Size(200, 14)
        Me.lblInputFlashHexFile.Text = "Input HEX File:"
        '
        'txtInputFlashHexFile
        '
        Me.txtInputFlashHexFile.Location = New System.Drawing.Point(7, 50)
        Me.txtInputFlashHexFile.Name = "txtInputFlashHexFile"
        Me.txtInputFlashHexFile.Size = New System.Drawing.Size(220, 21)
        Me.txtInputFlashHexFile.TabIndex = 3
        '
        'cmdFlashRead
        '
        Me.cmdFlashRead.Enabled = False
        Me.cmdFlashRead.Location = New System.Drawing.Point(7, 90)
        Me.cmdFlashRead.Name = "cmdFlashRead"
        Me.cmdFlashRead.Size = New System.Drawing.Size(75, 23)
        Me.cmdFlashRead.TabIndex = 2
        Me.cmdFlashRead.Text = "Read"
        '
        'cmdFlashVerify
        '
        Me.cmdFlashVerify.Enabled = False
        Me.cmdFlashVerify.Location = New System.Drawing.Point(152, 7)
        Me.cmdFlashVerify.Name = "cmdFlashVerify"
        Me.cmdFlashVerify.Size = New System.Drawing.Size(75, 23)
        Me.cmdFlashVerify.TabIndex = 1
        Me.cmdFlashVerify.Text = "Verify"
        '
        'cmdFlashProgram
        '
        Me.cmdFlashProgram.Enabled = False
        Me.cmdFlashProgram.Location = New System.Drawing.Point(7, 7)
        Me.cmdFlashProgram.Name = "cmdFlashProgram"
        Me.cmdFlashProgram.Size = New System.Drawing.Size(75, 23)
        Me.cmdFlashProgram.TabIndex = 0
        Me.cmdFlashProgram.Text = "Program"
        '
        'TabEEprom
        '
        Me.TabEEprom.Location = New System.Drawing.Point(0, 0)
        Me.TabEEprom.Name = "TabEEprom"
        Me.TabEEprom.Size = New System.Drawing.Size(240, 242)
        Me.TabEEprom.Text = "EEprom"
        '
        'TabComSetting
        '
        Me.TabComSetting.Controls.Add(Me.txtStatusComSetting)
        Me.TabComSetting.Controls.Add(Me.chkAutoConnect)
        Me.TabComSetting.Controls.Add(Me.cmbParity)
        Me.TabComSetting.Controls.Add(Me.cmdConnectDisconnect)
        Me.TabComSetting.Controls.Add(Me.cmbComPort)
        Me.TabComSetting.Controls.Add(Me.cmbBaudrate)
        Me.TabComSetting.Location = New System.Drawing.Point(0, 0)
        Me.TabComSetting.Name = "TabComSetting"
        Me.TabComSetting.Size = New System.Drawing.Size(240, 242)
        Me.TabComSetting.Text = "COM Setting"
        '
        'txtStatusComSetting
        '
        Me.txtStatusComSetting.Location = New System.Drawing.Point(13, 204)
        Me.txtStatusComSetting.Name = "txtStatusComSetting"
        Me.txtStatusComSetting.Size = New System.Drawing.Size(210, 21)
        Me.txtStatusComSetting.TabIndex = 26
        Me.txtStatusComSetting.Text = "Status:"
        '
        'chkAutoConnect
        '
        Me.chkAutoConnect.Location = New System.Drawing.Point(17, 116)
        Me.chkAutoConnect.Name = "chkAutoConnect"
        Me.chkAutoConnect.Size = New System.Drawing.Size(169, 17)
        Me.chkAutoConnect.TabIndex = 25
        Me.chkAutoConnect.Text = "Auto-connect at startup"
        '
        'cmbParity
        '
        Me.cmbParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cmbParity.Items.Add("None")
        Me.cmbParity.Items.Add("Odd")
        Me.cmbParity.Items.Add("Even")
        Me.cmbParity.Items.Add("Mark")
        Me.cmbParity.Items.Add("Space")
        Me.cmbParity.Location = New System.Drawing.Point(123, 62)
        Me.cmbParity.Name = "cmbParity"
        Me.cmbParity.Size = New System.Drawing.Size(100, 22)
        Me.cmbParity.TabIndex = 24
        Me.cmbParity.Text = "Parity"
        '
        'cmdConnectDisconnect
        '
        Me.cmdConnectDisconnect.Location = New System.Drawing.Point(17, 139)
        Me.cmdConnectDisconnect.Name = "cmdConnectDisconnect"
        Me.cmdConnectDisconnect.Size = New System.Drawing.Size(100, 43)
        Me.cmdConnectDisconnect.TabIndex = 23
        Me.cmdConnectDisconnect.Text = "Connect"
        '
        'cmbComPort
        '
        Me.cmbComPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cmbComPort.Items.Add("COM1")
        Me.cmbComPort.Items.Add("COM2")
        Me.cmbComPort.Items.Add("COM3")
        Me.cmbComPort.Items.Add("COM4")
        Me.cmbComPort.Items.Add("COM5")
        Me.cmbComPort.Items.Add("COM6")
        Me.cmbComPort.Items.Add("COM7")
        Me.cmbComPort.Items.Add("COM8")
        Me.cmbComPort.Items.Add("COM9")
        Me.cmbComPort.Items.Add("COM10")
        Me.cmbComPort.Items.Add("COM11")
        Me.cmbComPort.Items.Add("COM12")
        Me.cmbComPort.Items.Add("COM13")
        Me.cmbComPort.Items.Add("COM14")
        Me.cmbComPort.Items.Add("COM15")
        Me.cmbComPort.Items.Add("COM16")
        Me.cmbComPort.Items.Add("COM17")
        Me.cmbComPort.Items.Add("COM18")
        Me.cmbComPort.Items.Add("COM19")
        Me.cmbComPort.Items.Add("COM20")
        Me.cmbComPort.Location = New System.Drawing.Point(17, 89)
        Me.cmbComPort.Name = "cmbComPort"
        Me.cmbComPort.Size = New System.Drawing.Size(100, 22)
        Me.cmbComPort.TabIndex = 22
        Me.cmbComPort.Text = "COM-Port"
        '
        'cmbBaudrate
        '
        Me.cmbBaudrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cmbBaudrate.Items.Add("2400")
        Me.cmbBaudrate.Items.Add("4800")
        Me.cmbBaudrate.Items.Add("9600")
        Me.cmbBaudrate.Items.Add("19200")
        Me.cmbBaudrate.Items.Add("38400")
        Me.cmbBaudrate.Items.Add("57600")
        Me.cmbBaudrate.Items.Add("115200")
        Me.cmbBaudrate.Location = New System.Drawing.Point(17, 61)
        Me.cmbBaudrate.Name = "cmbBaudrate"
        Me.cmbBaudrate.Size = New System.Drawing.Size(100, 22)
        Me.cmbBaudrate.TabIndex = 21
        Me.cmbBaudrate.Text = "Baudrate"
        '
        'TabAbout
        '
        Me.TabAbout.Controls.Add(Me.txtAbout)
        Me.TabAbout.Location = New System.Drawing.Point(0, 0)
        Me.TabAbout.Name = "TabAbout"
        Me.TabAbout.Size = New System.Drawing.Size(240, 242)
        Me.TabAbout.Text = "About"
        '
        'txtAbout
        '
        Me.txtAbout.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtAbout.Location = New System.Drawing.Point(7, 7)
        Me.txtAbout.Multiline = True
        Me.txtAbout.Name = "txtAbout"
        Me.txtAbout.Size = New System.Drawing.Size(226, 208)
        Me.txtAbout.TabIndex = 0
        Me.txtAbout.Text = "AVR Blue Prog" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "--------------------" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- AVR Device Programmer for PDAs" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Supported Devices:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "       ATTiny26" & _
        Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- AVR Blue Prog is freeware" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
        "info@avrtool.example"
        '
        'SerialPort1
        '
        Me.SerialPort1.ReadTimeout = 100
        '
        'tmrTimeout
        '
        Me.tmrTimeout.Interval = 1000
        '
        'frmAVRBlueProg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96, 96)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.TabControl1)
        Me.Menu = Me.mainMenu1
        Me.Name = "frmAVRBlueProg"
        Me.Text = "AVR Blue Prog"
        Me.TabControl1.ResumeLayout(False)
        Me.TabDevice.ResumeLayout(False)
        Me.TabFlash.ResumeLayout(False)
        Me.TabComSetting.ResumeLayout(False)
        Me.TabAbout.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdEraseDevice As System.Windows.Forms.Button
    Friend WithEvents cmbDevice As System.Windows.Forms.ComboBox
    Friend WithEvents TabComSetting As System.Windows.Forms.TabPage
    Friend WithEvents cmdFlashRead As System.Windows.Forms.Button
    Friend WithEvents cmdFlashVerify As System.Windows.Forms.Button
    Friend WithEvents cmdFlashProgram As System.Windows.Forms.Button
    Friend WithEvents lblInputFlashHexFile As System.Windows.Forms.Label
    Friend WithEvents txtInputFlashHexFile As System.Windows.Forms.TextBox
    Friend WithEvents txtFlashStatus As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBarFlash As System.Windows.Forms.ProgressBar
    Friend WithEvents txtOutputFlashHexFile As System.Windows.Forms.TextBox
    Friend WithEvents lblOutputFlashHexFile As System.Windows.Forms.Label
    Friend WithEvents txtDeviceStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtSignature As System.Windows.Forms.TextBox
    Friend WithEvents cmdSignatur As System.Windows.Forms.Button
    Friend WithEvents txtRevision As System.Windows.Forms.TextBox
    Friend WithEvents chkAutoConnect As System.Windows.Forms.CheckBox
    Friend WithEvents cmbParity As System.Windows.Forms.ComboBox
    Friend WithEvents cmdConnectDisconnect As System.Windows.Forms.Button
    Friend WithEvents cmbComPort As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBaudrate As System.Windows.Forms.ComboBox
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents txtStatusComSetting As System.Windows.Forms.TextBox
    Friend WithEvents cmdSignOn As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents txtErase As System.Windows.Forms.TextBox
    Friend WithEvents tmrTimeout As System.Windows.Forms.Timer
End Class
