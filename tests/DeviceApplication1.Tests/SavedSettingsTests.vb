Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Bench.Dispose deletes SettingsFile, so each test starts with no saved settings unless it writes
''' the file before creating its Bench.
''' </summary>
Public Class SavedSettingsTests
    <Fact>
    Public Sub ConnectSavesTheSettingsInTheProgramsFolder()
        Using Bench As New Bench()
            Bench.Find(Of ComboBox)("cmbParity").SelectedIndex = 0
            Bench.Find(Of CheckBox)("chkAutoConnect").Checked = True
            Bench.Connect()
            ' The file holds four lines in this order: port, baud rate, parity and the
            ' auto-connect flag; index 0 of cmbParity appears as None, and Connect picks COM1 and
            ' 57600.
            Assert.Equal({"COM1", "57600", "None", "AutoConnectON"}, File.ReadAllLines(Bench.SettingsFile))
        End Using
    End Sub

    <Fact>
    Public Sub SavedAutoConnectOpensThePortAtLoad()
        ' Written before the Bench is made, so the form finds it while loading during Form.Show;
        ' Even is checked on the form's SerialPort as well as in the combo box.
        File.WriteAllLines(Bench.SettingsFile, {"COM1", "57600", "Even", "AutoConnectON"})
        Using Bench As New Bench()
            Assert.Equal("Status: Connected...", Bench.Text("txtStatusComSetting"))
            Assert.True(Bench.Find(Of CheckBox)("chkAutoConnect").Checked)
            For Each strCombo As String In {"cmbComPort", "cmbBaudrate", "cmbParity"}
                Assert.False(Bench.Find(Of ComboBox)(strCombo).Enabled)
            Next
            Assert.Equal({"COM1", "57600", "Even"}, {Bench.Text("cmbComPort"), Bench.Text("cmbBaudrate"), Bench.Text("cmbParity")})
            Assert.Equal(IO.Ports.Parity.Even, Bench.Port().Parity)
        End Using
    End Sub

    <Fact>
    Public Sub SavedAutoConnectOffLeavesThePortClosed()
        ' With AutoConnectOFF the status keeps its bare label and the button still offers Connect.
        File.WriteAllLines(Bench.SettingsFile, {"COM1", "57600", "None", "AutoConnectOFF"})
        Using Bench As New Bench()
            Assert.Equal("Status:", Bench.Text("txtStatusComSetting"))
            Assert.Equal("Connect", Bench.Text("cmdConnectDisconnect"))
            Assert.False(Bench.Find(Of CheckBox)("chkAutoConnect").Checked)
        End Using
    End Sub
End Class
