Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' With no chip named, the Bench starts only socat, so nothing answers on the far end of the cable
''' and these tests check just opening and closing COM1.
''' </summary>
Public Class ComSettingTests
    <Fact>
    Public Sub ConnectOpensCom1AndDisconnectClosesIt()
        Using Bench As New Bench()
            Bench.Connect()
            Assert.Equal("Status: Connected...", Bench.Text("txtStatusComSetting"))
            Assert.Equal("Disconnect", Bench.Text("cmdConnectDisconnect"))
            ' Or of the three Enabled flags is False only when all three combo boxes are disabled
            ' while the port is open.
            Assert.False(Bench.Find(Of Control)("cmbComPort").Enabled Or Bench.Find(Of Control)("cmbBaudrate").Enabled Or Bench.Find(Of Control)("cmbParity").Enabled)

            Bench.Click("TabComSetting", "cmdConnectDisconnect")
            Assert.Equal("Status: Disconnected", Bench.Text("txtStatusComSetting"))
            Assert.Equal("Connect", Bench.Text("cmdConnectDisconnect"))
        End Using
    End Sub

    <Fact>
    Public Sub ConnectWithNoPortOrBaudRateChosenIsRefused()
        Using Bench As New Bench()
            ' Unlike Bench.Connect, no index is set on cmbComPort or cmbBaudrate before the click.
            Bench.Click("TabComSetting", "cmdConnectDisconnect")
            Assert.Equal("Status: Wrong Settings...", Bench.Text("txtStatusComSetting"))
        End Using
    End Sub
End Class
