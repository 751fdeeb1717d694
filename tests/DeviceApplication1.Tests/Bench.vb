Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports DeviceApplication1
Imports Xunit

' Every bench uses COM1 in the working folder, so no two tests may run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A serial cable made by socat, whose end COM1 lies in the working folder where the form opens its
''' port, with the stand-in programmer of stubs/ on the other end when a chip is named, and the
''' program's form shown on top, driven as a user drives it.
''' </summary>
Public Class Bench
    Implements IDisposable

    ''' <summary>The settings file in the program's folder, which is also the working folder.</summary>
    Public Shared ReadOnly SettingsFile As String = Path.Combine(Path.GetDirectoryName(GetType(frmAVRBlueProg).Assembly.Location), "comsetting.cfg")

    Public ReadOnly Form As frmAVRBlueProg
    Private ReadOnly Helpers As New List(Of Process)

    Public Sub New(Optional ByVal strChip As String = Nothing)
        Helpers.Add(Start("socat", "pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=programmer"))
        Do Until File.Exists("COM1") And File.Exists("programmer")
            Thread.Sleep(10)
        Loop
        If strChip IsNot Nothing Then
            Helpers.Add(Start("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StandInProgrammer.exe") & " programmer " & strChip))
            ' Its first line says that it has opened its end of the cable.
            Helpers.Last().StandardOutput.ReadLine()
        End If
        Form = New frmAVRBlueProg
        Form.Show()
    End Sub

    Public Function Find(Of T As Control)(ByVal strName As String) As T
        Return CType(Form.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>Selects the tab, as a button on a hidden tab can't be clicked, and clicks.</summary>
    Public Sub Click(ByVal strTab As String, ByVal strButton As String)
        Find(Of TabControl)("TabControl1").SelectedTab = Find(Of TabPage)(strTab)
        Find(Of Button)(strButton).PerformClick()
    End Sub

    ''' <summary>Connects to COM1 at 57600 baud.</summary>
    Public Sub Connect()
        Find(Of ComboBox)("cmbComPort").SelectedIndex = 0
        Find(Of ComboBox)("cmbBaudrate").SelectedIndex = 5
        Click("TabComSetting", "cmdConnectDisconnect")
    End Sub

    ''' <summary>The form's own serial port.</summary>
    Public Function Port() As IO.Ports.SerialPort
        Return CType(GetType(frmAVRBlueProg).GetProperty("SerialPort1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Form), IO.Ports.SerialPort)
    End Function

    Public Function Text(ByVal strName As String) As String
        Return Find(Of Control)(strName).Text
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        For Each Helper As Process In Helpers
            Helper.Kill()
            Helper.WaitForExit()
        Next
        File.Delete("COM1")
        File.Delete("programmer")
        File.Delete(SettingsFile)
    End Sub

    Private Shared Function Start(ByVal strProgram As String, ByVal strArguments As String) As Process
        Return Process.Start(New ProcessStartInfo(strProgram, strArguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
    End Function
End Class
