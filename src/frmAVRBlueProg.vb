' Windows Forms front end that drives an in-system programmer over a serial port and keeps the
' port settings in a four-line text file next to the executable. On load it restores those
' settings, and it opens the port when the saved auto-connect flag asks for it; after each
' successful connect it rewrites the file. Button handlers run fixed request and reply exchanges.
' Each one clears the input buffer, calls a frame builder that fills BufferTX and writes it, waits
' a fixed time, then reads whatever arrived into BufferRX and takes reply bytes by position. The
' builders share the header and command bytes set in Load and the per-device parameters set when a
' device is chosen, so until a device is picked the programming-mode frames carry zeros in those
' parameter slots.
Imports System
Imports System.Threading
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.IO.Ports
Partial Public Class frmAVRBlueProg

    ''' <summary>
    ''' Numeric baud rate used to configure SerialPort1. It is filled from the saved text on load or
    ''' from the combo index on connect, and it stays 0 when the saved text matches none of the
    ''' seven listed rates.
    ''' </summary>
    Private lBaudrate As Integer
    ''' <summary>
    ''' Baud line exactly as read from the settings file; after load, lBaudrate is the value used
    ''' and the one written back.
    ''' </summary>
    Private strBaudrate As String
    ''' <summary>
    ''' Port name such as "COM3", taken from the first settings line or mapped from the combo index,
    ''' where index n gives "COM" followed by n+1.
    ''' </summary>
    Private strComport As String
    ''' <summary>
    ''' One of None, Odd, Even, Mark or Space; any other text, including Nothing before anything is
    ''' loaded or selected, leaves SerialPort1.Parity at its current value.
    ''' </summary>
    Private strParity As String
    ''' <summary>
    ''' Holds "AutoConnectON" or "AutoConnectOFF"; only the ON text makes Load open the port.
    ''' </summary>
    Private strAutoConnect As String
    ''' <summary>
    ''' Outgoing frame buffer with indexes 0 to 100. Frames are built from index 1 and written with
    ''' offset 1, so index 0 is never sent; the longest frame built here is the 18-byte
    ''' enter-programming-mode request.
    ''' </summary>
    Private BufferTX(100) As Byte
    ''' <summary>
    ''' Replies are read into this buffer starting at index 1, so BufferRX(k) is the k-th byte
    ''' received since the last DiscardInBuffer, and every handler picks reply fields by that
    ''' numbering.
    ''' </summary>
    Private BufferRX(100) As Byte
    Private Timeout As Integer
    Private Timeoutflag As Boolean
    Private strRX As String
    ''' <summary>
    ''' Settings file name, joined to the application directory. Its lines are port, baud, parity
    ''' and auto-connect flag in that order, and both the reader in Load and the writer in the
    ''' connect handler depend on that order.
    ''' </summary>
    Const DATEINAME As String = "comsetting.cfg"
    ''' <summary>
    ''' Created for each write and set back to Nothing once closed, so no file handle stays open
    ''' between connects.
    ''' </summary>
    Dim objDateiMacher As System.IO.StreamWriter
    Dim objDateiLeser As System.IO.StreamReader
    ''' <summary>
    ''' Application directory captured in Load; both the read path and the write path of the
    ''' settings file are built from it.
    ''' </summary>
    Private strCurVerz As String
    Private strSend As String


    ''' <summary>
    ''' Signature bytes from the latest signature read. They are reset to 0 before each read, so a
    ''' failed read cannot match a device using values from an earlier run.
    ''' </summary>
    Private SIG1 As Byte
    Private SIG2 As Byte
    Private SIG3 As Byte
    Private EepromLength As Long
    Private EepromLoop As Long

    ''' <summary>
    ''' Header fields shared by every frame builder. Each builder overwrites them before computing
    ''' its checksum, so one frame must be fully built and written before the next builder runs; the
    ''' shown callers are click handlers on the UI thread, which run one after another.
    ''' </summary>
    Private SEQUENCE_NUMBER As Byte
    Private MESSAGE_SIZE_BYTE1 As Byte
    Private MESSAGE_SIZE_BYTE2 As Byte
    ''' <summary>
    ''' The protocol bytes from here down are ordinary fields assigned in Load, so they read as 0
    ''' until Load has run.
    ''' </summary>
    Private MESSAGE_START As Byte
    ''' <summary>
    ''' XOR of every frame byte before it. XOR-ing a complete frame, checksum included, therefore
    ''' gives 0.
    ''' </summary>
    Private CHECKSUM As Byte
    Private TOKEN As Byte
    Private CMD_SIGN_ON As Byte
    Private CMD_SET_PARAMETER As Byte
    Private CMD_GET_PARAMETER As Byte
    Private CMD_SET_DEVICE_PARAMETERS As Byte
    Private CMD_OSCCAL As Byte
    Private CMD_LOAD_ADDRESS As Byte
    Private CMD_FIRMWARE_UPGRADE As Byte
    Private CMD_ENTER_PROGMODE_ISP As Byte
    Private CMD_LEAVE_PROGMODE_ISP As Byte
    Private CMD_CHIP_ERASE_ISP As Byte
    Private CMD_PROGRAM_FLASH_ISP As Byte
    Private CMD_READ_FLASH_ISP As Byte
    Private CMD_PROGRAM_EEPROM_ISP As Byte
    Private CMD_READ_EEPROM_ISP As Byte
    Private CMD_PROGRAM_FUSE_ISP As Byte
    Private CMD_READ_FUSE_ISP As Byte
    Private CMD_PROGRAM_LOCK_ISP As Byte
    Private CMD_READ_LOCK_ISP As Byte
    Private CMD_READ_SIGNATURE_ISP As Byte
    Private CMD_READ_OSCCAL_ISP As Byte
    Private CMD_SPI_MULTI As Byte
    Private STATUS_CMD_OK As Byte
    Private STATUS_CMD_TOUT As Byte
    Private STATUS_RDY_BSY_TOUT As Byte
    Private STATUS_SET_PARAM_MISSING As Byte
    Private STATUS_CMD_FAILED As Byte
    Private STATUS_CKSUM_ERROR As Byte
    Private STATUS_CMD_UNKNOWN As Byte

    Private PARAM_BUILD_NUMBER_LOW As Byte
    Private PARAM_BUILD_NUMBER_HIGH As Byte
    Private PARAM_HW_VER As Byte
    Private PARAM_SW_MAJOR As Byte
    Private PARAM_SW_MINOR As Byte
    Private PARAM_VTARGET As Byte
    Private PARAM_VADJUST As Byte
    Private PARAM_OSC_PSCALE As Byte
    Private PARAM_OSC_CMATCH As Byte
    Private PARAM_SCK_DURATION As Byte
    Private PARAM_TOPCARD_DETECT As Byte
    Private PARAM_STATUS As Byte
    Private PARAM_DATA As Byte
    Private PARAM_RESET_POLARITY As Byte
    Private PARAM_CONTROLLER_INIT As Byte
    Private ANSWER_CKSUM_ERROR As Byte

    Private IspEnterProgMode As Byte
    Private IspLeaveProgMode As Byte
    Private IspChipErase As Byte
    Private IspProgramFlash As Byte
    Private IspProgramEeprom As Byte
    Private IspReadFlash As Byte
    Private IspReadEeprom As Byte
    Private IspReadFuse As Byte
    Private IspReadLock As Byte
    Private IspReadSign As Byte
    Private IspReadOsccal As Byte

    ''' <summary>
    ''' Per-device programming parameters, assigned in cmbDevice_SelectedIndexChanged. They remain 0
    ''' until a recognised device name is selected.
    ''' </summary>
    Private IspEnterProgMode_timeout As Byte
    Private IspEnterProgMode_stabDelay As Byte
    Private IspEnterProgMode_cmdexeDelay As Byte
    Private IspEnterProgMode_synchLoops As Byte
    Private IspEnterProgMode_byteDelay As Byte
    Private IspEnterProgMode_pollIndex As Byte
    Private IspEnterProgMode_pollValue As Byte
    Private IspEnterProgMode_cmd1 As Byte
    Private IspEnterProgMode_cmd2 As Byte
    Private IspEnterProgMode_cmd3 As Byte
    Private IspEnterProgMode_cmd4 As Byte

    Private IspLeaveProgMode_preDelay As Byte
    Private IspLeaveProgMode_postDelay As Byte

    Private IspChipErase_eraseDelay As Byte
    Private IspChipErase_pollMethod As Byte
    Private IspChipErase_cmd1 As Byte
    Private IspChipErase_cmd2 As Byte
    Private IspChipErase_cmd3 As Byte
    Private IspChipErase_cmd4 As Byte

    Private IspProgramFlash_mode As Byte
    ''' <summary>
    ''' Declared Integer rather than Byte because some devices use 256 (&amp;H100), which does not
    ''' fit in a Byte.
    ''' </summary>
    Private IspProgramFlash_blockSize As Integer
    Private IspProgramFlash_delay As Byte
    Private IspProgramFlash_cmd1 As Byte
    Private IspProgramFlash_cmd2 As Byte
    Private IspProgramFlash_cmd3 As Byte
    Private IspProgramFlash_pollVal1 As Byte
    Private IspProgramFlash_pollVal2 As Byte

    Private IspProgramEeprom_mode As Byte
    Private IspProgramEeprom_blockSize As Integer
    Private IspProgramEeprom_delay As Byte
    Private IspProgramEeprom_cmd1 As Byte
    Private IspProgramEeprom_cmd2 As Byte
    Private IspProgramEeprom_cmd3 As Byte
    Private IspProgramEeprom_pollVal1 As Byte
    Private IspProgramEeprom_pollVal2 As Byte

    Private IspReadFlash_blockSize As Integer
    Private IspReadEeprom_blockSize As Integer

    Private IspReadFuse_pollIndex As Byte
    Private IspReadLock_pollIndex As Byte
    Private IspReadSign_pollIndex As Byte
    Private IspReadSign_cmd1 As Byte
    Private IspReadSign_cmd2 As Byte
    Private IspReadSign_cmd3 As Byte
    Private IspReadSign_cmd4 As Byte
    Private IspReadOsccal_pollIndex As Byte

    Private IspResetPolarity_value As Byte

    ''' <summary>
    ''' Address bytes placed in the load-address frame in the order byte 1 to byte 4.
    ''' </summary>
    Private IspLoadAddressByte1_value As Byte
    Private IspLoadAddressByte2_value As Byte
    Private IspLoadAddressByte3_value As Byte
    Private IspLoadAddressByte4_value As Byte

    Private IspNumberOfBytesToReadMSB_value As Byte
    Private IspNumberOfBytesToReadLSB_value As Byte
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Runs the default form instance from My.Forms, so the running form is the same object that
    ''' My.Forms.frmAVRBlueProg returns.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(My.Forms.frmAVRBlueProg)
    End Sub

    Private Sub frmAVRBlueProg_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.Close()
    End Sub

    ''' <summary>
    ''' Assigns the protocol header, command, status and parameter bytes first, because every frame
    ''' builder reads them. It then restores the saved port settings and may open the port.
    ''' </summary>
    Private Sub frmAVRBlueProg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MESSAGE_START = &H1B
        TOKEN = &HE
        CMD_SIGN_ON = &H1
        CMD_SET_PARAMETER = &H2
        CMD_GET_PARAMETER = &H3
        CMD_SET_DEVICE_PARAMETERS = &H4
        CMD_OSCCAL = &H5
        CMD_LOAD_ADDRESS = &H6
        CMD_FIRMWARE_UPGRADE = &H7
        CMD_ENTER_PROGMODE_ISP = &H10
        CMD_LEAVE_PROGMODE_ISP = &H11
        CMD_CHIP_ERASE_ISP = &H12
        CMD_PROGRAM_FLASH_ISP = &H13
        CMD_READ_FLASH_ISP = &H14
        CMD_PROGRAM_EEPROM_ISP = &H15
        CMD_READ_EEPROM_ISP = &H16
        CMD_PROGRAM_FUSE_ISP = &H17
        CMD_READ_FUSE_ISP = &H18
        CMD_PROGRAM_LOCK_ISP = &H19
        CMD_READ_LOCK_ISP = &H1A
        CMD_READ_SIGNATURE_ISP = &H1B
        CMD_READ_OSCCAL_ISP = &H1C
        CMD_SPI_MULTI = &H1D
        STATUS_CMD_OK = &H0
        STATUS_CMD_TOUT = &H80
        STATUS_RDY_BSY_TOUT = &H81
        STATUS_SET_PARAM_MISSING = &H82
        STATUS_CMD_FAILED = &HC0
        STATUS_CKSUM_ERROR = &HC1
        STATUS_CMD_UNKNOWN = &HC9
        PARAM_BUILD_NUMBER_LOW = &H80
        PARAM_BUILD_NUMBER_HIGH = &H81
        PARAM_HW_VER = &H90
        PARAM_SW_MAJOR = &H91
        PARAM_SW_MINOR = &H92
        PARAM_VTARGET = &H94
        PARAM_VADJUST = &H95
        PARAM_OSC_PSCALE = &H96
        PARAM_OSC_CMATCH = &H97
        PARAM_SCK_DURATION = &H98
        PARAM_TOPCARD_DETECT = &H9A
        PARAM_STATUS = &H9C
        PARAM_DATA = &H9D
        PARAM_RESET_POLARITY = &H9E
        PARAM_CONTROLLER_INIT = &H9F
        ANSWER_CKSUM_ERROR = &HB0
        strCurVerz = My.Application.Info.DirectoryPath

        ' When the file is absent, the combos keep their designer state, the byte fields are still
        ' assigned, and no connection is attempted.
        If System.IO.File.Exists(strCurVerz & "\" & DATEINAME) = True Then
            objDateiLeser = New System.IO.StreamReader(strCurVerz & "\" & DATEINAME)
            ' ReadLine returns Nothing once the file runs out of lines. Nothing matches none of
            ' the comparisons below, so a short file leaves the affected controls unchanged.
            strComport = objDateiLeser.ReadLine()
            strBaudrate = objDateiLeser.ReadLine()
            strParity = objDateiLeser.ReadLine()
            strAutoConnect = objDateiLeser.ReadLine()
            objDateiLeser.Close()
            objDateiLeser = Nothing

            ' Maps COMn to combo index n-1, for example "COM5" to index 4. A name outside COM1 to
            ' COM20 selects nothing but is still used as PortName for auto-connect.
            If (strComport = "COM1") Then cmbComPort.SelectedIndex = 0
            If (strComport = "COM2") Then cmbComPort.SelectedIndex = 1
            If (strComport = "COM3") Then cmbComPort.SelectedIndex = 2
            If (strComport = "COM4") Then cmbComPort.SelectedIndex = 3
            If (strComport = "COM5") Then cmbComPort.SelectedIndex = 4
            If (strComport = "COM6") Then cmbComPort.SelectedIndex = 5
            If (strComport = "COM7") Then cmbComPort.SelectedIndex = 6
            If (strComport = "COM8") Then cmbComPort.SelectedIndex = 7
            If (strComport = "COM9") Then cmbComPort.SelectedIndex = 8
            If (strComport = "COM10") Then cmbComPort.SelectedIndex = 9
            If (strComport = "COM11") Then cmbComPort.SelectedIndex = 10
            If (strComport = "COM12") Then cmbComPort.SelectedIndex = 11
            If (strComport = "COM13") Then cmbComPort.SelectedIndex = 12
            If (strComport = "COM14") Then cmbComPort.SelectedIndex = 13
            If (strComport = "COM15") Then cmbComPort.SelectedIndex = 14
            If (strComport = "COM16") Then cmbComPort.SelectedIndex = 15
            If (strComport = "COM17") Then cmbComPort.SelectedIndex = 16
            If (strComport = "COM18") Then cmbComPort.SelectedIndex = 17
            If (strComport = "COM19") Then cmbComPort.SelectedIndex = 18
            If (strComport = "COM20") Then cmbComPort.SelectedIndex = 19

            ' Each known rate selects its combo entry and sets lBaudrate. An unknown text leaves
            ' lBaudrate at 0, and assigning 0 to SerialPort.BaudRate throws; the Try below catches
            ' that and shows it in the status text.
            If (strBaudrate = "2400") Then
                cmbBaudrate.SelectedIndex = 0
                lBaudrate = 2400
            End If
            If (strBaudrate = "4800") Then
                cmbBaudrate.SelectedIndex = 1
                lBaudrate = 4800
            End If
            If (strBaudrate = "9600") Then
                cmbBaudrate.SelectedIndex = 2
                lBaudrate = 9600
            End If
            If (strBaudrate = "19200") Then
                cmbBaudrate.SelectedIndex = 3
                lBaudrate = 19200
            End If
            If (strBaudrate = "38400") Then
                cmbBaudrate.SelectedIndex = 4
                lBaudrate = 38400
            End If
            If (strBaudrate = "57600") Then
                cmbBaudrate.SelectedIndex = 5
                lBaudrate = 57600
            End If
            If (strBaudrate = "115200") Then
                cmbBaudrate.SelectedIndex = 6
                lBaudrate = 115200
            End If
            ' Parity indices 0 to 4 follow the same order the connect handler uses when it turns
            ' the index back into text.
            If (strParity = "None") Then cmbParity.SelectedIndex = 0
            If (strParity = "Odd") Then cmbParity.SelectedIndex = 1
            If (strParity = "Even") Then cmbParity.SelectedIndex = 2
            If (strParity = "Mark") Then cmbParity.SelectedIndex = 3
            If (strParity = "Space") Then cmbParity.SelectedIndex = 4
            ' Auto-connect uses the saved port, baud and parity with 8 data bits and one stop bit,
            ' the same line settings the connect button applies.
            If (strAutoConnect = "AutoConnectON") Then
                chkAutoConnect.Checked = True
                Try
                    SerialPort1.PortName = strComport
                    SerialPort1.BaudRate = lBaudrate
                    If strParity = "None" Then SerialPort1.Parity = IO.Ports.Parity.None
                    If strParity = "Odd" Then SerialPort1.Parity = IO.Ports.Parity.Odd
                    If strParity = "Even" Then SerialPort1.Parity = IO.Ports.Parity.Even
                    If strParity = "Mark" Then SerialPort1.Parity = IO.Ports.Parity.Mark
                    If strParity = "Space" Then SerialPort1.Parity = IO.Ports.Parity.Space
                    SerialPort1.DataBits = 8
                    SerialPort1.StopBits = IO.Ports.StopBits.One
                    ' Open throws when the port is missing or already in use; the message goes to
                    ' the status text and IsOpen stays False.
                    SerialPort1.Open()
                Catch ex As Exception
                    txtStatusComSetting.Text = "Status: " & ex.Message
                End Try

                ' An open error is shown in the status text, and IsOpen is the only sign that
                ' connecting worked. The UI is switched to connected only here.
                If SerialPort1.IsOpen = True Then
                    txtStatusComSetting.Text = "Status: Connected..."
                    cmdConnectDisconnect.BackColor = System.Drawing.Color.Green
                    cmbComPort.Enabled = False
                    cmbBaudrate.Enabled = False
                    cmbParity.Enabled = False
                    cmdConnectDisconnect.Text = "Disconnect"
                End If
            End If
            ' Any text other than the two flag values leaves the checkbox as the designer set it.
            If (strAutoConnect = "AutoConnectOFF") Then chkAutoConnect.Checked = False

        End If


    End Sub

    ''' <summary>
    ''' Toggles the connection. It first copies every combo and the checkbox into the fields, so the
    ''' settings file written at the end matches what the UI showed when the button was clicked.
    ''' </summary>
    Private Sub cmdConnectDisconnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConnectDisconnect.Click

        ' Index n selects "COM" followed by n+1, for example index 2 gives "COM3". With no
        ' selection the index is -1, and strComport keeps its previous value.
        If (cmbComPort.SelectedIndex = 0) Then strComport = "COM1"
        If (cmbComPort.SelectedIndex = 1) Then strComport = "COM2"
        If (cmbComPort.SelectedIndex = 2) Then strComport = "COM3"
        If (cmbComPort.SelectedIndex = 3) Then strComport = "COM4"
        If (cmbComPort.SelectedIndex = 4) Then strComport = "COM5"
        If (cmbComPort.SelectedIndex = 5) Then strComport = "COM6"
        If (cmbComPort.SelectedIndex = 6) Then strComport = "COM7"
        If (cmbComPort.SelectedIndex = 7) Then strComport = "COM8"
        If (cmbComPort.SelectedIndex = 8) Then strComport = "COM9"
        If (cmbComPort.SelectedIndex = 9) Then strComport = "COM10"
        If (cmbComPort.SelectedIndex = 10) Then strComport = "COM11"
        If (cmbComPort.SelectedIndex = 11) Then strComport = "COM12"
        If (cmbComPort.SelectedIndex = 12) Then strComport = "COM13"
        If (cmbComPort.SelectedIndex = 13) Then strComport = "COM14"
        If (cmbComPort.SelectedIndex = 14) Then strComport = "COM15"
        If (cmbComPort.SelectedIndex = 15) Then strComport = "COM16"
        If (cmbComPort.SelectedIndex = 16) Then strComport = "COM17"
        If (cmbComPort.SelectedIndex = 17) Then strComport = "COM18"
        If (cmbComPort.SelectedIndex = 18) Then strComport = "COM19"
        If (cmbComPort.SelectedIndex = 19) Then strComport = "COM20"

        ' Index 6 gives 115200. With no selection lBaudrate keeps its earlier value, but the check
        ' below rejects that case before the port is configured.
        If (cmbBaudrate.SelectedIndex = 0) Then lBaudrate = 2400
        If (cmbBaudrate.SelectedIndex = 1) Then lBaudrate = 4800
        If (cmbBaudrate.SelectedIndex = 2) Then lBaudrate = 9600
        If (cmbBaudrate.SelectedIndex = 3) Then lBaudrate = 19200
        If (cmbBaudrate.SelectedIndex = 4) Then lBaudrate = 38400
        If (cmbBaudrate.SelectedIndex = 5) Then lBaudrate = 57600
        If (cmbBaudrate.SelectedIndex = 6) Then lBaudrate = 115200


        ' With no parity selected, strParity keeps its previous value, and the port keeps its
        ' previous parity setting.
        If (cmbParity.SelectedIndex = 0) Then strParity = "None"
        If (cmbParity.SelectedIndex = 1) Then strParity = "Odd"
        If (cmbParity.SelectedIndex = 2) Then strParity = "Even"
        If (cmbParity.SelectedIndex = 3) Then strParity = "Mark"
        If (cmbParity.SelectedIndex = 4) Then strParity = "Space"
        ' Together these two lines set exactly one of the two flag texts.
        If (chkAutoConnect.Checked = True) Then strAutoConnect = "AutoConnectON"
        If (chkAutoConnect.Checked = False) Then strAutoConnect = "AutoConnectOFF"


        ' Only the port and baud combos are checked; a missing parity selection still lets the
        ' connect go ahead. Or evaluates both sides, which does no harm here.
        If (cmbComPort.SelectedIndex < 0 Or cmbBaudrate.SelectedIndex < 0) Then
            txtStatusComSetting.Text = "Status: Wrong Settings..."

        Else
            ' When the port is open, the button disconnects. IsOpen is then False, so the block at
            ' the end is skipped and the settings file is left as it was.
            If SerialPort1.IsOpen = True Then
                SerialPort1.Close()
                cmdConnectDisconnect.BackColor = System.Drawing.SystemColors.Control
                txtStatusComSetting.Text = "Status: Disconnected"
                cmbComPort.Enabled = True
                cmbBaudrate.Enabled = True
                cmbParity.Enabled = True
                cmdConnectDisconnect.Text = "Connect"
            Else
                ' Applies the settings through the With block and opens the port. A failure leaves
                ' the error message in the status text and the UI in its disconnected state.
                Try
                    With SerialPort1
                        .PortName = strComport
                        .BaudRate = lBaudrate

                        If strParity = "None" Then .Parity = IO.Ports.Parity.None
                        If strParity = "Odd" Then .Parity = IO.Ports.Parity.Odd
                        If strParity = "Even" Then .Parity = IO.Ports.Parity.Even
                        If strParity = "Mark" Then .Parity = IO.Ports.Parity.Mark
                        If strParity = "Space" Then .Parity = IO.Ports.Parity.Space

                        .DataBits = 8
                        .StopBits = IO.Ports.StopBits.One
                    End With
                    SerialPort1.Open()
                Catch ex As Exception
                    txtStatusComSetting.Text = "Status: " & ex.Message
                End Try
            End If


        End If

        ' Runs after any click that leaves the port open: after a fresh open, and also when
        ' validation failed while the port was already connected. It sets the connected UI and
        ' saves the settings.
        If SerialPort1.IsOpen = True Then
            txtStatusComSetting.Text = "Status: Connected..."
            cmdConnectDisconnect.BackColor = System.Drawing.Color.Green
            cmbComPort.Enabled = False
            cmbBaudrate.Enabled = False
            cmbParity.Enabled = False
            cmdConnectDisconnect.Text = "Disconnect"

            ' This StreamWriter constructor overwrites the file. The baud rate is written as a
            ' number, so 115200 becomes the line "115200", which is the exact text Load compares
            ' against.
            objDateiMacher = New System.IO.StreamWriter(strCurVerz & "\" & DATEINAME)
            objDateiMacher.Write(strComport & ControlChars.CrLf)
            objDateiMacher.Write(lBaudrate & ControlChars.CrLf)
            objDateiMacher.Write(strParity & ControlChars.CrLf)
            objDateiMacher.Write(strAutoConnect & ControlChars.CrLf)
            objDateiMacher.Close()
            objDateiMacher = Nothing

        End If

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs four exchanges in a fixed order with sequence numbers 1 to 4: sign-on, hardware
    ''' version, software major and software minor. Nothing happens while the port is closed.
    ''' </summary>
    Private Sub cmdSignOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSignOn.Click
        If SerialPort1.IsOpen = False Then
        Else
            txtErase.Text = ""
            txtDeviceStatus.Text = "Status:"
            txtRevision.Text = "Revision:"
            ' Clearing the input first makes the reply to the next request start at BufferRX(1);
            ' leftover bytes would shift every position read below.
            SerialPort1.DiscardInBuffer()
            Thread.Sleep(100)
            SignOn_ISP()
            Thread.Sleep(100)
            ' BytesToRead > 16 needs at least 17 bytes to have arrived within 100 ms. Bytes 9 to
            ' 16 are shown as eight characters, and a shorter or later reply is reported as no
            ' programmer.
            If SerialPort1.BytesToRead > 16 Then
                SerialPort1.Read(BufferRX, 1, SerialPort1.BytesToRead)
                txtDeviceStatus.Text = "Status: " & Chr(BufferRX(9)) & Chr(BufferRX(10)) & Chr(BufferRX(11)) & Chr(BufferRX(12)) & Chr(BufferRX(13)) & Chr(BufferRX(14)) & Chr(BufferRX(15)) & Chr(BufferRX(16))

            Else
                txtDeviceStatus.Text = "Status: No Programmer!"
                txtRevision.Text = "Revision:"
            End If

            SerialPort1.DiscardInBuffer()
            Thread.Sleep(100)
            ' Each parameter reply needs at least 9 bytes, and bytes 7 and 8 are shown in hex. Hex
            ' adds no leading zero, so bytes 0x00 and 0x02 appear as "02" and bytes 0x12 and 0x34
            ' as "1234".
            HW_Revision_ISP()
            Thread.Sleep(100)
            If SerialPort1.BytesToRead > 8 Then
                SerialPort1.Read(BufferRX, 1, SerialPort1.BytesToRead)
                txtRevision.Text = "Revision: " & ControlChars.CrLf & ControlChars.CrLf & "Hardware: 0x" & Hex(BufferRX(7)) & Hex(BufferRX(8))
            Else
                ' Any failed revision read replaces the whole text with "Revision:", dropping
                ' lines added by earlier reads in this click.
                txtRevision.Text = "Revision:"
            End If

            SerialPort1.DiscardInBuffer()
            Thread.Sleep(100)
            SWMajor_Revision_ISP()
            Thread.Sleep(100)
            If SerialPort1.BytesToRead > 8 Then
                SerialPort1.Read(BufferRX, 1, SerialPort1.BytesToRead)
                txtRevision.Text = txtRevision.Text & ControlChars.CrLf & "Software Major: 0x" & Hex(BufferRX(7)) & Hex(BufferRX(8))
            Else
                txtRevision.Text = "Revision:"
            End If

            SerialPort1.DiscardInBuffer()
            Thread.Sleep(100)
            SWMinor_Revision_ISP()
            Thread.Sleep(100)
            If SerialPort1.BytesToRead > 8 Then
                SerialPort1.Read(BufferRX, 1, SerialPort1.BytesToRead)
                txtRevision.Text = txtRevision.Text & ControlChars.CrLf & "Software Minor: 0x" & Hex(BufferRX(7)) & Hex(BufferRX(8))
            Else
                txtRevision.Text = "Revision:"
            End If


        End If
    End Sub

    ''' <summary>
    ''' Enters programming mode, reads the three signature bytes using sequence numbers 6, 7 and 8,
    ''' leaves programming mode, and then compares the bytes against the selected device name.
    ''' </summary>
    Private Sub cmdSignatur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSignatur.Click
        If SerialPort1.IsOpen = False Then
        Else
            ' Only the literal text "Device" is rejected here. An empty or unknown name goes ahead
            ' and sends frames with whatever parameters were loaded last.
            If cmbDevice.Text = "Device" Then
                txtSignature.Text = "No Device Selected"
            Else
                txtSignature.Text = ""
                SIG1 = 0
                SIG2 = 0
                SIG3 = 0
                SerialPort1.DiscardInBuffer()
                Thread.Sleep(100)
                EnterProgMode_ISP()
                ' The reply to the enter request is not examined. After 200 ms it is discarded, so
                ' the signature reply again starts at BufferRX(1).
                Thread.Sleep(200)
                SerialPort1.DiscardInBuffer()
                Thread.Sleep(100)
                ReadSignatureByte1()
                Thread.Sleep(100)
                ' At least 10 bytes must have arrived, and the signature byte is taken from
                ' position 8 of the reply.
                If SerialPort1.BytesToRead > 9 Then
                    SerialPort1.Read(BufferRX, 1, SerialPort1.BytesToRead)
                    txtSignature.Text = "0x" & Hex(BufferRX(8))
                    SIG1 = BufferRX(8)
                Else
                    ' "Failed..." replaces the text. Later successful reads append to it, so the
                    ' text can read "Failed..." followed by the later bytes.
                    txtSignature.Text = "Failed..."
                End If
                SerialPort1.DiscardInBuffer()
                Thread.Sleep(100)
                ReadSignatureByte2()
                Thread.Sleep(100)
                If SerialPort1.BytesToRead > 9 Then
                    SerialPort1.Read(BufferRX, 1, SerialPort1.BytesToRead)
                    txtSignature.Text = txtSignature.Text & ",0x" & Hex(BufferRX(8))
                    SIG2 = BufferRX(8)
                Else
                    txtSignature.Text = "Failed..."
                End If
                SerialPort1.DiscardInBuffer()
                Thread.Sleep(100)
                ReadSignatureByte3()
                Thread.Sleep(100)
                If SerialPort1.BytesToRead > 9 Then
                    SerialPort1.Read(BufferRX, 1, SerialPort1.BytesToRead)
                    txtSignature.Text = txtSignature.Text & ",0x" & Hex(BufferRX(8))
                    SIG3 = BufferRX(8)
                Else
                    txtSignature.Text = "Failed..."
                End If
                ' The reply to the leave request is discarded after 100 ms and never examined.
                LeaveProgMode_ISP()
                Thread.Sleep(100)
                SerialPort1.DiscardInBuffer()

                Thread.Sleep(100)
                ' Compares the device name and all three bytes, with the bytes written in decimal.
                ' A failed read leaves its SIG value at 0, so any failed read leads to "No Match".
                If (cmbDevice.Text = "ATtiny13") And (SIG1 = 30) And (SIG2 = 144) And (SIG3 = 7) Then
                    txtSignature.Text = txtSignature.Text & ControlChars.CrLf & "Match Selected Device"
                ElseIf (cmbDevice.Text = "ATtiny26") And (SIG1 = 30) And (SIG2 = 145) And (SIG3 = 9) Then
                    txtSignature.Text = txtSignature.Text & ControlChars.CrLf & "Match Selected Device"
                ElseIf (cmbDevice.Text = "ATmega8") And (SIG1 = 30) And (SIG2 = 147) And (SIG3 = 7) Then
                    txtSignature.Text = txtSignature.Text & ControlChars.CrLf & "Match Selected Device"
                ElseIf (cmbDevice.Text = "ATmega16") And (SIG1 = 30) And (SIG2 = 148) And (SIG3 = 3) Then
                    txtSignature.Text = txtSignature.Text & ControlChars.CrLf & "Match Selected Device"
                ElseIf (cmbDevice.Text = "ATmega32") And (SIG1 = 30) And (SIG2 = 149) And (SIG3 = 2) Then
                    txtSignature.Text = txtSignature.Text & ControlChars.CrLf & "Match Selected Device"
                ElseIf (cmbDevice.Text = "ATmega128") And (SIG1 = 30) And (SIG2 = 151) And (SIG3 = 2) Then
                    txtSignature.Text = txtSignature.Text & ControlChars.CrLf & "Match Selected Device"
                Else
                    txtSignature.Text = txtSignature.Text & ControlChars.CrLf & "No Match"
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends enter programming mode, chip erase and leave programming mode, and checks only the
    ''' erase reply.
    ''' </summary>
    Private Sub cmdEraseDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEraseDevice.Click
        If SerialPort1.IsOpen = False Then
        Else
            txtErase.Text = ""
            ' Unlike the signature handler, an empty device text is rejected here as well as the
            ' placeholder.
            If cmbDevice.Text = "Device" Or cmbDevice.Text = "" Then
                txtErase.Text = "Failed..."
            Else
                SerialPort1.DiscardInBuffer()
                Thread.Sleep(100)
                EnterProgMode_ISP()
                Thread.Sleep(200)
                SerialPort1.DiscardInBuffer()
                Thread.Sleep(100)
                EraseDevice_ISP()
                ' Waits 200 ms before counting reply bytes. An erase that answers later than that
                ' is reported as "Failed...".
                Thread.Sleep(200)
                ' At least 8 bytes are needed, so that positions 6 and 7 can be examined.
                If SerialPort1.BytesToRead > 7 Then
                    SerialPort1.Read(BufferRX, 1, SerialPort1.BytesToRead)
                    ' Success requires reply byte 6 to echo CMD_CHIP_ERASE_ISP and byte 7 to equal
                    ' STATUS_CMD_OK. A full reply with any other status leaves txtErase empty.
                    If BufferRX(6) = CMD_CHIP_ERASE_ISP And BufferRX(7) = STATUS_CMD_OK Then
                        txtErase.Text = "Erase OK"
                    End If
                Else
                    txtErase.Text = "Failed..."
                End If
                SerialPort1.DiscardInBuffer()
                Thread.Sleep(100)
                LeaveProgMode_ISP()
                Thread.Sleep(100)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Frame layout: start byte, sequence number, size high byte, size low byte, token, command, 11
    ''' device parameters, then checksum, 18 bytes in all. The size of 12 counts the command plus
    ''' the 11 parameters.
    ''' </summary>
    Sub EnterProgMode_ISP()
        SEQUENCE_NUMBER = 5
        MESSAGE_SIZE_BYTE1 = &H0
        MESSAGE_SIZE_BYTE2 = &HC
        ' XOR is order independent, so this checksum still matches the frame even though the frame
        ' puts pollValue before pollIndex at positions 12 and 13.
        CHECKSUM = MESSAGE_START Xor SEQUENCE_NUMBER Xor MESSAGE_SIZE_BYTE1 Xor MESSAGE_SIZE_BYTE2 Xor TOKEN Xor CMD_ENTER_PROGMODE_ISP Xor IspEnterProgMode_timeout Xor IspEnterProgMode_stabDelay Xor IspEnterProgMode_cmdexeDelay Xor IspEnterProgMode_synchLoops Xor IspEnterProgMode_byteDelay Xor IspEnterProgMode_pollValue Xor IspEnterProgMode_pollIndex Xor IspEnterProgMode_cmd1 Xor IspEnterProgMode_cmd2 Xor IspEnterProgMode_cmd3 Xor IspEnterProgMode_cmd4

        BufferTX(1) = MESSAGE_START
        BufferTX(2) = SEQUENCE_NUMBER
        BufferTX(3) = MESSAGE_SIZE_BYTE1
        BufferTX(4) = MESSAGE_SIZE_BYTE2
        BufferTX(5) = TOKEN
        BufferTX(6) = CMD_ENTER_PROGMODE_ISP
        BufferTX(7) = IspEnterProgMode_timeout
        BufferTX(8) = IspEnterProgMode_stabDelay
        BufferTX(9) = IspEnterProgMode_cmdexeDelay
        BufferTX(10) = IspEnterProgMode_synchLoops
        BufferTX(11) = IspEnterProgMode_byteDelay
        BufferTX(12) = IspEnterProgMode_pollValue
        BufferTX(13) = IspEnterProgMode_pollIndex
        BufferTX(14) = IspEnterProgMode_cmd1
        BufferTX(15) = IspEnterProgMode_cmd2
        BufferTX(16) = IspEnterProgMode_cmd3
        BufferTX(17) = IspEnterProgMode_cmd4
        BufferTX(18) = CHECKSUM
        ' Sends BufferTX(1) through BufferTX(18).
        SerialPort1.Write(BufferTX, 1, 18)
    End Sub

    ''' <summary>
    ''' The size of 3 counts the command plus the pre-delay and post-delay bytes, giving a 9-byte
    ''' frame.
    ''' </summary>
    Sub LeaveProgMode_ISP()
        SEQUENCE_NUMBER = 9
        MESSAGE_SIZE_BYTE1 = &H0
        MESSAGE_SIZE_BYTE2 = &H3
        CHECKSUM = MESSAGE_START Xor SEQUENCE_NUMBER Xor MESSAGE_SIZE_BYTE1 Xor MESSAGE_SIZE_BYTE2 Xor TOKEN Xor CMD_LEAVE_PROGMODE_ISP Xor IspLeaveProgMode_preDelay Xor IspLeaveProgMode_postDelay

        BufferTX(1) = MESSAGE_START
        BufferTX(2) = SEQUENCE_NUMBER
        BufferTX(3) = MESSAGE_SIZE_BYTE1
        BufferTX(4) = MESSAGE_SIZE_BYTE2
        BufferTX(5) = TOKEN
        BufferTX(6) = CMD_LEAVE_PROGMODE_ISP
        BufferTX(7) = IspLeaveProgMode_preDelay
        BufferTX(8) = IspLeaveProgMode_postDelay
        BufferTX(9) = CHECKSUM
        SerialPort1.Write(BufferTX, 1, 9)
    End Sub

    ''' <summary>
    ''' The size of 5 counts the command plus four address bytes. This frame is built as a string in
    ''' strSend, one Chr character per byte, in the same field order the other frames use.
    ''' </summary>
    Sub LoadAddress_ISP()
        SEQUENCE_NUMBER = &H3
        MESSAGE_SIZE_BYTE1 = &H0
        MESSAGE_SIZE_BYTE2 = &H5
        CHECKSUM = MESSAGE_START Xor SEQUENCE_NUMBER Xor MESSAGE_SIZE_BYTE1 Xor MESSAGE_SIZE_BYTE2 Xor TOKEN Xor CMD_LOAD_ADDRESS Xor IspLoadAddressByte1_value Xor IspLoadAddressByte2_value Xor IspLoadAddressByte3_value Xor IspLoadAddressByte4_value
        strSend = Chr(MESSAGE_START) & Chr(SEQUENCE_NUMBER) & Chr(MESSAGE_SIZE_BYTE1) & Chr(MESSAGE_SIZE_BYTE2) & Chr(TOKEN) & Chr(CMD_LOAD_ADDRESS) & Chr(IspLoadAddressByte1_value) & Chr(IspLoadAddressByte2_value) & Chr(IspLoadAddressByte3_value) & Chr(IspLoadAddressByte4_value) & Chr(CHECKSUM)

    End Sub

    ''' <summary>
    ''' The body is just the command, so the size is 1. Worked checksum: &amp;H1B Xor &amp;H01 Xor
    ''' &amp;H00 Xor &amp;H01 Xor &amp;H0E Xor &amp;H01 = &amp;H14, giving a 7-byte frame.
    ''' </summary>
    Sub SignOn_ISP()
        SEQUENCE_NUMBER = &H1
        MESSAGE_SIZE_BYTE1 = &H0
        MESSAGE_SIZE_BYTE2 = &H1
        CHECKSUM = MESSAGE_START Xor SEQUENCE_NUMBER Xor MESSAGE_SIZE_BYTE1 Xor MESSAGE_SIZE_BYTE2 Xor TOKEN Xor CMD_SIGN_ON
        BufferTX(1) = MESSAGE_START
        BufferTX(2) = SEQUENCE_NUMBER
        BufferTX(3) = MESSAGE_SIZE_BYTE1
        BufferTX(4) = MESSAGE_SIZE_BYTE2
        BufferTX(5) = TOKEN
        BufferTX(6) = CMD_SIGN_ON
        BufferTX(7) = CHECKSUM
        SerialPort1.Write(BufferTX, 1, 7)
    End Sub

    ''' <summary>
    ''' A get-parameter request for the hardware version: the size of 2 counts the command and the
    ''' parameter id. Its checksum is &amp;H1B Xor &amp;H02 Xor &amp;H00 Xor &amp;H02 Xor &amp;H0E
    ''' Xor &amp;H03 Xor &amp;H90 = &amp;H86.
    ''' </summary>
    Sub HW_Revision_ISP()
        SEQUENCE_NUMBER = &H2
        MESSAGE_SIZE_BYTE1 = &H0
        MESSAGE_SIZE_BYTE2 = &H2
        CHECKSUM = MESSAGE_START Xor SEQUENCE_NUMBER Xor MESSAGE_SIZE_BYTE1 Xor MESSAGE_SIZE_BYTE2 Xor TOKEN Xor CMD_GET_PARAMETER Xor PARAM_HW_VER
        BufferTX(1) = MESSAGE_START
        BufferTX(2) = SEQUENCE_NUMBER
        BufferTX(3) = MESSAGE_SIZE_BYTE1
        BufferTX(4) = MESSAGE_SIZE_BYTE2
        BufferTX(5) = TOKEN
        BufferTX(6) = CMD_GET_PARAMETER
        BufferTX(7) = PARAM_HW_VER
        BufferTX(8) = CHECKSUM
        SerialPort1.Write(BufferTX, 1, 8)
    End Sub

    ''' <summary>
    ''' Same layout as the hardware request, with sequence number 3 and the software-major parameter
    ''' id.
    ''' </summary>
    Sub SWMajor_Revision_ISP()
        SEQUENCE_NUMBER = &H3
        MESSAGE_SIZE_BYTE1 = &H0
        MESSAGE_SIZE_BYTE2 = &H2
        CHECKSUM = MESSAGE_START Xor SEQUENCE_NUMBER Xor MESSAGE_SIZE_BYTE1 Xor MESSAGE_SIZE_BYTE2 Xor TOKEN Xor CMD_GET_PARAMETER Xor PARAM_SW_MAJOR
        BufferTX(1) = MESSAGE_START
        BufferTX(2) = SEQUENCE_NUMBER
        BufferTX(3) = MESSAGE_SIZE_BYTE1
        BufferTX(4) = MESSAGE_SIZE_BYTE2
        BufferTX(5) = TOKEN
        BufferTX(6) = CMD_GET_PARAMETER
        BufferTX(7) = PARAM_SW_MAJOR
        BufferTX(8) = CHECKSUM
        SerialPort1.Write(BufferTX, 1, 8)
    End Sub

    ''' <summary>
    ''' Same layout, with sequence number 4 and the software-minor parameter id.
    ''' </summary>
    Sub SWMinor_Revision_ISP()
        SEQUENCE_NUMBER = &H4
        MESSAGE_SIZE_BYTE1 = &H0
        MESSAGE_SIZE_BYTE2 = &H2
        CHECKSUM = MESSAGE_START Xor SEQUENCE_NUMBER Xor MESSAGE_SIZE_BYTE1 Xor MESSAGE_SIZE_BYTE2 Xor TOKEN Xor CMD_GET_PARAMETER Xor PARAM_SW_MINOR
        BufferTX(1) = MESSAGE_START
        BufferTX(2) = SEQUENCE_NUMBER
        BufferTX(3) = MESSAGE_SIZE_BYTE1
        BufferTX(4) = MESSAGE_SIZE_BYTE2
        BufferTX(5) = TOKEN
        BufferTX(6) = CMD_GET_PARAMETER
        BufferTX(7) = PARAM_SW_MINOR
        BufferTX(8) = CHECKSUM
        SerialPort1.Write(BufferTX, 1, 8)
    End Sub

    ''' <summary>
    ''' The size of 6 counts the command, the poll index and four command bytes, giving 12 bytes in
    ''' all. The four command bytes are set here and do not depend on the device; the poll index
    ''' comes from device selection.
    ''' </summary>
    Sub ReadSignatureByte1()
        SEQUENCE_NUMBER = &H6
        MESSAGE_SIZE_BYTE1 = &H0
        MESSAGE_SIZE_BYTE2 = &H6

        IspReadSign_cmd1 = &H30
        IspReadSign_cmd2 = &H0
        IspReadSign_cmd3 = &H0
        IspReadSign_cmd4 = &H0

        CHECKSUM = MESSAGE_START Xor SEQUENCE_NUMBER Xor MESSAGE_SIZE_BYTE1 Xor MESSAGE_SIZE_BYTE2 Xor TOKEN Xor CMD_READ_SIGNATURE_ISP Xor IspReadSign_pollIndex Xor IspReadSign_cmd1 Xor IspReadSign_cmd2 Xor IspReadSign_cmd3 Xor IspReadSign_cmd4
        BufferTX(1) = MESSAGE_START
        BufferTX(2) = SEQUENCE_NUMBER
        BufferTX(3) = MESSAGE_SIZE_BYTE1
        BufferTX(4) = MESSAGE_SIZE_BYTE2
        BufferTX(5) = TOKEN
        BufferTX(6) = CMD_READ_SIGNATURE_ISP
        BufferTX(7) = IspReadSign_pollIndex
        BufferTX(8) = IspReadSign_cmd1
        BufferTX(9) = IspReadSign_cmd2
        BufferTX(10) = IspReadSign_cmd3
        BufferTX(11) = IspReadSign_cmd4
        BufferTX(12) = CHECKSUM
        SerialPort1.Write(BufferTX, 1, 12)
    End Sub

    ''' <summary>
    ''' Differs from the first signature request only in sequence number 7 and a third command byte
    ''' of 1.
    ''' </summary>
    Sub ReadSignatureByte2()
        SEQUENCE_NUMBER = &H7
        MESSAGE_SIZE_BYTE1 = &H0
        MESSAGE_SIZE_BYTE2 = &H6

        IspReadSign_cmd1 = &H30
        IspReadSign_cmd2 = &H0
        IspReadSign_cmd3 = &H1
        IspReadSign_cmd4 = &H0

        CHECKSUM = MESSAGE_START Xor SEQUENCE_NUMBER Xor MESSAGE_SIZE_BYTE1 Xor MESSAGE_SIZE_BYTE2 Xor TOKEN Xor CMD_READ_SIGNATURE_ISP Xor IspReadSign_pollIndex Xor IspReadSign_cmd1 Xor IspReadSign_cmd2 Xor IspReadSign_cmd3 Xor IspReadSign_cmd4
        BufferTX(1) = MESSAGE_START
        BufferTX(2) = SEQUENCE_NUMBER
        BufferTX(3) = MESSAGE_SIZE_BYTE1
        BufferTX(4) = MESSAGE_SIZE_BYTE2
        BufferTX(5) = TOKEN
        BufferTX(6) = CMD_READ_SIGNATURE_ISP
        BufferTX(7) = IspReadSign_pollIndex
        BufferTX(8) = IspReadSign_cmd1
        BufferTX(9) = IspReadSign_cmd2
        BufferTX(10) = IspReadSign_cmd3
        BufferTX(11) = IspReadSign_cmd4
        BufferTX(12) = CHECKSUM
        SerialPort1.Write(BufferTX, 1, 12)
    End Sub

    ''' <summary>
    ''' Differs from the first signature request only in sequence number 8 and a third command byte
    ''' of 2.
    ''' </summary>
    Sub ReadSignatureByte3()
        SEQUENCE_NUMBER = &H8
        MESSAGE_SIZE_BYTE1 = &H0
        MESSAGE_SIZE_BYTE2 = &H6

        IspReadSign_cmd1 = &H30
        IspReadSign_cmd2 = &H0
        IspReadSign_cmd3 = &H2
        IspReadSign_cmd4 = &H0

        CHECKSUM = MESSAGE_START Xor SEQUENCE_NUMBER Xor MESSAGE_SIZE_BYTE1 Xor MESSAGE_SIZE_BYTE2 Xor TOKEN Xor CMD_READ_SIGNATURE_ISP Xor IspReadSign_pollIndex Xor IspReadSign_cmd1 Xor IspReadSign_cmd2 Xor IspReadSign_cmd3 Xor IspReadSign_cmd4
        BufferTX(1) = MESSAGE_START
        BufferTX(2) = SEQUENCE_NUMBER
        BufferTX(3) = MESSAGE_SIZE_BYTE1
        BufferTX(4) = MESSAGE_SIZE_BYTE2
        BufferTX(5) = TOKEN
        BufferTX(6) = CMD_READ_SIGNATURE_ISP
        BufferTX(7) = IspReadSign_pollIndex
        BufferTX(8) = IspReadSign_cmd1
        BufferTX(9) = IspReadSign_cmd2
        BufferTX(10) = IspReadSign_cmd3
        BufferTX(11) = IspReadSign_cmd4
        BufferTX(12) = CHECKSUM
        SerialPort1.Write(BufferTX, 1, 12)
    End Sub

    ''' <summary>
    ''' The size of 7 counts the command, the erase delay, the poll method and four command bytes,
    ''' giving a 13-byte frame. The command bytes are fixed here, while the delay and poll method
    ''' come from device selection.
    ''' </summary>
    Sub EraseDevice_ISP()
        SEQUENCE_NUMBER = &HA
        MESSAGE_SIZE_BYTE1 = &H0
        MESSAGE_SIZE_BYTE2 = &H7

        IspChipErase_cmd1 = &HAC
        IspChipErase_cmd2 = &H80
        IspChipErase_cmd3 = &H0
        IspChipErase_cmd4 = &H0

        CHECKSUM = MESSAGE_START Xor SEQUENCE_NUMBER Xor MESSAGE_SIZE_BYTE1 Xor MESSAGE_SIZE_BYTE2 Xor TOKEN Xor CMD_CHIP_ERASE_ISP Xor IspChipErase_eraseDelay Xor IspChipErase_pollMethod Xor IspChipErase_cmd1 Xor IspChipErase_cmd2 Xor IspChipErase_cmd3 Xor IspChipErase_cmd4
        BufferTX(1) = MESSAGE_START
        BufferTX(2) = SEQUENCE_NUMBER
        BufferTX(3) = MESSAGE_SIZE_BYTE1
        BufferTX(4) = MESSAGE_SIZE_BYTE2
        BufferTX(5) = TOKEN
        BufferTX(6) = CMD_CHIP_ERASE_ISP
        BufferTX(7) = IspChipErase_eraseDelay
        BufferTX(8) = IspChipErase_pollMethod
        BufferTX(9) = IspChipErase_cmd1
        BufferTX(10) = IspChipErase_cmd2
        BufferTX(11) = IspChipErase_cmd3
        BufferTX(12) = IspChipErase_cmd4
        BufferTX(13) = CHECKSUM
        SerialPort1.Write(BufferTX, 1, 13)
    End Sub

    ''' <summary>
    ''' Loads the per-device parameters used by the frame builders. Only the six exact names below
    ''' change anything. Other text keeps the previous values, which are 0 before the first
    ''' selection.
    ''' </summary>
    Private Sub cmbDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDevice.SelectedIndexChanged
        ' ATtiny13 uses its own block. Its erase delay of &H2D with poll method 1 matches the
        ' ATmega128 block rather than the shared block below.
        If cmbDevice.Text = "ATtiny13" Then
            IspEnterProgMode_timeout = &HC8
            IspEnterProgMode_stabDelay = &H64
            IspEnterProgMode_cmdexeDelay = &H19
            IspEnterProgMode_synchLoops = &H20
            IspEnterProgMode_byteDelay = &H0
            IspEnterProgMode_pollIndex = &H3
            IspEnterProgMode_pollValue = &H53
            IspEnterProgMode_cmd1 = &HAC
            IspEnterProgMode_cmd2 = &H53
            IspEnterProgMode_cmd3 = &H0
            IspEnterProgMode_cmd4 = &H0

            IspLeaveProgMode_preDelay = &H1
            IspLeaveProgMode_postDelay = &H1

            IspChipErase_eraseDelay = &H2D
            IspChipErase_pollMethod = &H1

            IspProgramFlash_mode = &H41
            IspProgramFlash_blockSize = &H20
            IspProgramFlash_delay = &HA
            IspProgramFlash_cmd1 = &H40
            IspProgramFlash_cmd2 = &H4C
            IspProgramFlash_cmd3 = &H0
            IspProgramFlash_pollVal1 = &H0
            IspProgramFlash_pollVal2 = &H0

            IspProgramEeprom_mode = &H41
            IspProgramEeprom_blockSize = &H4
            IspProgramEeprom_delay = &H5
            IspProgramEeprom_cmd1 = &HC1
            IspProgramEeprom_cmd2 = &HC2
            IspProgramEeprom_cmd3 = &H0
            IspProgramEeprom_pollVal1 = &H0
            IspProgramEeprom_pollVal2 = &H0

            ' Read block sizes of 256 need the Integer fields.
            IspReadFlash_blockSize = &H100
            IspReadEeprom_blockSize = &H100

            IspReadFuse_pollIndex = &H4
            IspReadLock_pollIndex = &H4
            IspReadSign_pollIndex = &H4
            IspReadOsccal_pollIndex = &H4

            IspResetPolarity_value = &H1
        End If

        ' ATmega8, ATmega16 and ATmega32 share these values, except the flash and EEPROM block sizes
        ' and delays, which their own blocks below set again.
        If cmbDevice.Text = "ATtiny26" Or cmbDevice.Text = "ATmega8" Or cmbDevice.Text = "ATmega16" Or cmbDevice.Text = "ATmega32" Then
            IspEnterProgMode_timeout = &HC8
            IspEnterProgMode_stabDelay = &H64
            IspEnterProgMode_cmdexeDelay = &H19
            IspEnterProgMode_synchLoops = &H20
            IspEnterProgMode_byteDelay = &H0
            IspEnterProgMode_pollIndex = &H3
            IspEnterProgMode_pollValue = &H53
            IspEnterProgMode_cmd1 = &HAC
            IspEnterProgMode_cmd2 = &H53
            IspEnterProgMode_cmd3 = &H0
            IspEnterProgMode_cmd4 = &H0

            IspLeaveProgMode_preDelay = &H1
            IspLeaveProgMode_postDelay = &H1

            ' The shared block uses erase delay &HA with poll method 0, unlike the ATtiny13 and
            ' ATmega128 blocks.
            IspChipErase_eraseDelay = &HA
            IspChipErase_pollMethod = &H0

            IspProgramFlash_mode = &H21
            IspProgramFlash_blockSize = &H10
            IspProgramFlash_delay = &H6
            IspProgramFlash_cmd1 = &H40
            IspProgramFlash_cmd2 = &H4C
            IspProgramFlash_cmd3 = &H20
            IspProgramFlash_pollVal1 = &HFF
            IspProgramFlash_pollVal2 = &H0

            IspProgramEeprom_mode = &H4
            IspProgramEeprom_blockSize = &H40
            IspProgramEeprom_delay = &HA
            IspProgramEeprom_cmd1 = &HC0
            IspProgramEeprom_cmd2 = &H0
            IspProgramEeprom_cmd3 = &HA0
            IspProgramEeprom_pollVal1 = &HFF
            IspProgramEeprom_pollVal2 = &HFF

            IspReadFlash_blockSize = &H100
            IspReadEeprom_blockSize = &H100

            IspReadFuse_pollIndex = &H4
            IspReadLock_pollIndex = &H4
            IspReadSign_pollIndex = &H4
            IspReadOsccal_pollIndex = &H4

            IspResetPolarity_value = &H1
        End If

        ' Runs after the shared block. Selecting ATmega8 therefore ends with a flash block size of
        ' 64 (&H40) instead of the shared 16 (&H10), and an EEPROM block size of 128 (&H80)
        ' instead of 64 (&H40).
        If cmbDevice.Text = "ATmega8" Then
            IspProgramFlash_blockSize = &H40
            IspProgramFlash_delay = &HA
            IspProgramEeprom_blockSize = &H80
            IspProgramEeprom_delay = &H14
        End If

        If cmbDevice.Text = "ATmega16" Then
            IspProgramFlash_blockSize = &H80
            IspProgramFlash_delay = &H6
            IspProgramEeprom_blockSize = &H80
            IspProgramEeprom_delay = &HA
        End If

        If cmbDevice.Text = "ATmega32" Then
            IspProgramFlash_blockSize = &H40
            IspProgramFlash_delay = &H6
            IspProgramEeprom_blockSize = &H40
            IspProgramEeprom_delay = &HA
        End If

        ' ATmega128 sets every parameter in its own block, with a flash block size of 256 and an
        ' EEPROM block size of 8.
        If cmbDevice.Text = "ATmega128" Then
            IspEnterProgMode_timeout = &HC8
            IspEnterProgMode_stabDelay = &H64
            IspEnterProgMode_cmdexeDelay = &H19
            IspEnterProgMode_synchLoops = &H20
            IspEnterProgMode_byteDelay = &H0
            IspEnterProgMode_pollIndex = &H3
            IspEnterProgMode_pollValue = &H53
            IspEnterProgMode_cmd1 = &HAC
            IspEnterProgMode_cmd2 = &H53
            IspEnterProgMode_cmd3 = &H0
            IspEnterProgMode_cmd4 = &H0

            IspLeaveProgMode_preDelay = &H1
            IspLeaveProgMode_postDelay = &H1

            IspChipErase_eraseDelay = &H2D
            IspChipErase_pollMethod = &H1

            IspProgramFlash_mode = &H41
            IspProgramFlash_blockSize = &H100
            IspProgramFlash_delay = &H6
            IspProgramFlash_cmd1 = &H40
            IspProgramFlash_cmd2 = &H4C
            IspProgramFlash_cmd3 = &H0
            IspProgramFlash_pollVal1 = &H0
            IspProgramFlash_pollVal2 = &H0

            IspProgramEeprom_mode = &H41
            IspProgramEeprom_blockSize = &H8
            IspProgramEeprom_delay = &H14
            IspProgramEeprom_cmd1 = &HC1
            IspProgramEeprom_cmd2 = &HC2
            IspProgramEeprom_cmd3 = &H0
            IspProgramEeprom_pollVal1 = &H0
            IspProgramEeprom_pollVal2 = &H0

            IspReadFlash_blockSize = &H100
            IspReadEeprom_blockSize = &H100

            IspReadFuse_pollIndex = &H4
            IspReadLock_pollIndex = &H4
            IspReadSign_pollIndex = &H4
            IspReadOsccal_pollIndex = &H4

            IspResetPolarity_value = &H1
        End If


    End Sub
End Class
