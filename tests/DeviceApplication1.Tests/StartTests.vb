Imports System.Windows.Forms
Imports DeviceApplication1
Imports Xunit

Public Class StartTests
    <Fact>
    Public Sub MainOpensTheFormWithItsTabsAndExitClosesIt()
        Dim strTitle As String = Nothing
        Dim Tabs As New List(Of String)
        Dim bClosed As Boolean
        Dim Thrown As Exception = Nothing
        Dim OnIdle As EventHandler = Nothing
        ' Application.Idle fires once Main's message loop runs with the form shown, so this
        ' handler works inside that loop; it removes itself first so that it acts only once.
        OnIdle = Sub()
                     RemoveHandler Application.Idle, OnIdle
                     Dim Form As Form = Application.OpenForms(0)
                     strTitle = Form.Text
                     For Each Tab As TabPage In CType(Form.Controls.Find("TabControl1", True)(0), TabControl).TabPages
                         Tabs.Add(Tab.Text)
                     Next
                     CType(Form.Controls.Find("cmdExit", True)(0), Button).PerformClick()
                     bClosed = Form.IsDisposed
                     ' Ends the message loop even when Exit failed, so that the test fails instead of hanging.
                     If Not bClosed Then Application.ExitThread()
                 End Sub
        ' Exceptions raised on the UI thread during the loop are caught here and asserted to be
        ' absent after Main returns.
        Dim OnThreadException As Threading.ThreadExceptionEventHandler = Sub(s, e) Thrown = e.Exception
        AddHandler Application.Idle, OnIdle
        AddHandler Application.ThreadException, OnThreadException
        Try
            ' Blocks until the message loop ends, either because the Exit click closed the form or
            ' because of ExitThread in the Idle handler.
            frmAVRBlueProg.Main()
        Finally
            RemoveHandler Application.ThreadException, OnThreadException
        End Try

        ' Asserts run only after Main returns, since a failed Assert inside the Idle handler would
        ' surface in the message loop rather than here.
        Assert.Equal("AVR Blue Prog", strTitle)
        Assert.Equal({"Device", "Flash", "EEprom", "COM Setting", "About"}, Tabs)
        Assert.True(bClosed)
        Assert.Null(Thrown)
    End Sub
End Class
