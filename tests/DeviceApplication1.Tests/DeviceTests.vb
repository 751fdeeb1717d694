Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Each Bench given a chip name puts a programmer on the cable's far end that answers signature
''' reads with that chip's bytes; ATtiny26, for example, gives &amp;H1E, &amp;H91, &amp;H9.
''' </summary>
Public Class DeviceTests
    <Fact>
    Public Sub SignOnShowsTheProgrammersNameAndRevisions()
        Using Bench As New Bench("ATtiny26")
            Bench.Connect()
            Bench.Click("TabDevice", "cmdSignOn")
            Assert.Equal("Status: ISP_STUB", Bench.Text("txtDeviceStatus"))
            ' The three revision values trace to the programmer's CMD_GET_PARAMETER replies, &H2
            ' for PARAM_HW_VER and PARAM_SW_MAJOR and &HA for PARAM_SW_MINOR, shown as 0x02, 0x02
            ' and 0x0A.
            Assert.Equal("Revision: " & vbCrLf & vbCrLf & "Hardware: 0x02" & vbCrLf & "Software Major: 0x02" & vbCrLf & "Software Minor: 0x0A", Bench.Text("txtRevision"))
        End Using
    End Sub

    <Fact>
    Public Sub SignOnWithNoProgrammerAnsweringSaysSo()
        ' No chip is named, so nothing reads the programmer end of socat's cable and the sign-on
        ' gets no reply.
        Using Bench As New Bench()
            Bench.Connect()
            Bench.Click("TabDevice", "cmdSignOn")
            Assert.Equal("Status: No Programmer!", Bench.Text("txtDeviceStatus"))
            Assert.Equal("Revision:", Bench.Text("txtRevision"))
        End Using
    End Sub

    <Fact>
    Public Sub SignatureOfTheChosenDeviceMatches()
        Using Bench As New Bench("ATtiny26")
            Bench.Connect()
            Bench.Find(Of ComboBox)("cmbDevice").SelectedItem = "ATtiny26"
            Bench.Click("TabDevice", "cmdSignatur")
            ' Signature bytes are shown without zero padding, so &H09 appears as 0x9.
            Assert.Equal("0x1E,0x91,0x9" & vbCrLf & "Match Selected Device", Bench.Text("txtSignature"))
        End Using
    End Sub

    <Fact>
    Public Sub SignatureOfAnotherDeviceDoesNotMatch()
        Using Bench As New Bench("ATtiny26")
            Bench.Connect()
            ' cmbDevice is still unset here, and the text says so.
            Bench.Click("TabDevice", "cmdSignatur")
            Assert.Equal("No Device Selected", Bench.Text("txtSignature"))

            Bench.Find(Of ComboBox)("cmbDevice").SelectedItem = "ATtiny13"
            Bench.Click("TabDevice", "cmdSignatur")
            ' The chip keeps answering with ATtiny26's bytes, so the selected ATtiny13 does not
            ' match.
            Assert.Equal("0x1E,0x91,0x9" & vbCrLf & "No Match", Bench.Text("txtSignature"))
        End Using
    End Sub

    <Fact>
    Public Sub EraseErasesTheChosenDeviceOnly()
        Using Bench As New Bench("ATtiny26")
            Bench.Connect()
            ' The programmer answers erase with OK only after a successful CMD_ENTER_PROGMODE_ISP;
            ' without a selected device the result is Failed..., and selecting ATtiny26 turns the
            ' same click into Erase OK.
            Bench.Click("TabDevice", "cmdEraseDevice")
            Assert.Equal("Failed...", Bench.Text("txtErase"))

            Bench.Find(Of ComboBox)("cmbDevice").SelectedItem = "ATtiny26"
            Bench.Click("TabDevice", "cmdEraseDevice")
            Assert.Equal("Erase OK", Bench.Text("txtErase"))
        End Using
    End Sub

    <Fact>
    Public Sub AnAtmega8IsMatchedAndErased()
        Using Bench As New Bench("ATmega8")
            Bench.Connect()
            ' ATmega8 answers &H1E, &H93, &H7, and one session covers both the signature match and
            ' the erase.
            Bench.Find(Of ComboBox)("cmbDevice").SelectedItem = "ATmega8"
            Bench.Click("TabDevice", "cmdSignatur")
            Assert.Equal("0x1E,0x93,0x7" & vbCrLf & "Match Selected Device", Bench.Text("txtSignature"))
            Bench.Click("TabDevice", "cmdEraseDevice")
            Assert.Equal("Erase OK", Bench.Text("txtErase"))
        End Using
    End Sub
End Class
