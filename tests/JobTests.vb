Imports System.Reflection
Imports ShutDownCommand

Public Class JobTests

    ' Starts the built program as the scheduler does; returns what it wrote on standard error.
    Private Shared Function RunExe(ParamArray args() As String) As String
        ' Each argument is wrapped in double quotes so a type such as "power off" arrives as one
        ' argument.
        Dim psi As New ProcessStartInfo("mono", "ShutDownCommand.exe " & String.Join(" ", args.Select(Function(a) """" & a & """"))) With {
            .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, .UseShellExecute = False, .RedirectStandardError = True}
        Using p = Process.Start(psi)
            ' Standard error is read to the end before waiting, so a full pipe cannot block the
            ' child while the test waits on it.
            Dim err = p.StandardError.ReadToEnd()
            Assert.True(p.WaitForExit(20000))
            Return err
        End Using
    End Function

    Private Shared Sub ClickLink(ByVal link As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    Private Shared Sub ClickCloseButton(ByVal form As Form)
        ' The point (Width - 12, 12) lies inside Balloon's close box, which spans x from Width -
        ' 20 to Width - 6 and y from 6 to 20.
        GetType(Form).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {New MouseEventArgs(MouseButtons.Left, 1, form.ClientSize.Width - 12, 12, 0)})
    End Sub

    ' Shows the form as Main does, clicks once it has slid in, and tells whether Application.Run() ended.
    Private Shared Function RunEndsOnClick(ByVal form As Form, ByVal click As Action) As Boolean
        Dim ended = True
        Dim tmrClick As New Timer With {.Interval = 600}
        ' If the click has not ended the loop within 5 seconds, this marks failure and exits the
        ' thread so the test cannot hang.
        Dim tmrGiveUp As New Timer With {.Interval = 5000}
        AddHandler tmrClick.Tick, Sub()
                                      tmrClick.Stop()
                                      click()
                                  End Sub
        AddHandler tmrGiveUp.Tick, Sub()
                                       ended = False
                                       Application.ExitThread()
                                   End Sub
        form.Show()
        tmrClick.Start()
        tmrGiveUp.Start()
        Application.Run()
        ' Stopped so it cannot fire during a later test's message loop.
        tmrGiveUp.Stop()
        Return ended
    End Function

    ''' <summary>
    ''' Expected flags are the option OR'd with EWX_FORCE 4: power off 8|4 = 0xc, turn off 1|4 =
    ''' 0x5, restart 2|4 = 0x6, logoff 0|4 = 0x4; the suspend cases show the hibernate, force and
    ''' wake-disable arguments.
    ''' </summary>
    <Theory>
    <InlineData("power off", "ExitWindowsEx 0xc ")>
    <InlineData("turn off", "ExitWindowsEx 0x5 ")>
    <InlineData("RESTART", "ExitWindowsEx 0x6 ")>
    <InlineData("logoff", "ExitWindowsEx 0x4 ")>
    <InlineData("hibernate", "SetSuspendState 1 1 0")>
    <InlineData("Stand By", "SetSuspendState 0 1 0")>
    Public Sub ImmediateActionsMapToTheWindowsCalls(ByVal type As String, ByVal expected As String)
        Dim err = RunExe(type)
        Assert.Contains("AdjustTokenPrivileges 0 1 19 0x2", err)
        Assert.Contains(expected, err)
    End Sub

    ' Every action starts by opening the process token.
    <Theory>
    <InlineData()>
    <InlineData("reboot")>
    <InlineData("Restart", "abc")>
    Public Sub NoActionForNoArgumentUnknownTypeOrBadSeconds(ByVal ParamArray args() As String)
        ' Covers no argument, a type the program does not accept, and a seconds value that is not
        ' a number.
        Assert.DoesNotContain("OpenProcessToken", RunExe(args))
    End Sub

    <Fact>
    Public Sub CountdownActsAtZeroAndEnds()
        Dim watch = Stopwatch.StartNew()
        Assert.Contains("ExitWindowsEx 0x6 ", RunExe("Restart", "2"))
        ' With a 2-second count the action cannot come much before 2000 ms; 1900 leaves timer
        ' slack.
        Assert.InRange(watch.ElapsedMilliseconds, 1900, 15000)
    End Sub

    <Fact>
    Public Sub AbortEndsTheProgramBeforeTheAction()
        Dim frm As New frmShutdownPopWindow("Restart", 30)
        Assert.True(RunEndsOnClick(frm, Sub() ClickLink(frm.Controls("llCancel"))))
    End Sub

    <Fact>
    Public Sub IKnownAndCloseButtonHideWhileTheCountGoesOn()
        Using frm As New frmShutdownPopWindow("Restart", 30)
            frm.Show()
            ClickLink(frm.Controls("llOK"))
            Assert.False(frm.Visible)
            frm.Show()
            ClickCloseButton(frm)
            Assert.False(frm.Visible)
            Dim watch = Stopwatch.StartNew()
            ' Pumping messages for 1.5 seconds lets the form's countdown keep ticking while
            ' hidden; starting from 30, 27 to 29 allows for tick timing.
            Do While watch.ElapsedMilliseconds < 1500
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.InRange(CInt(frm.Controls("lblRemainSec").Text), 27, 29)
        End Using
    End Sub

    <Fact>
    Public Sub ReminderShowsTheTimeAtBottomRightAndItsLinkEndsRun()
        ' The time is taken both before and after construction so a minute change in between still
        ' passes.
        Dim before = Now.ToShortTimeString()
        Dim frm As New frmReminderPopWindow
        Dim after = Now.ToShortTimeString()
        Dim wa = Screen.GetWorkingArea(frm)
        Dim expected As New Point(wa.Right - frm.Width, wa.Bottom - frm.Height)
        Dim tip = frm.Controls("lblTip").Text
        Assert.True(tip.Contains(before) OrElse tip.Contains(after), tip)
        Assert.True(frm.TopMost)
        Dim where As Point
        Assert.True(RunEndsOnClick(frm, Sub()
                                            ' Read inside the click, after the slide has finished,
                                            ' so it is the final position rather than the start of
                                            ' the animation.
                                            where = frm.Location
                                            ClickLink(frm.Controls("llOK"))
                                        End Sub))
        Assert.Equal(expected, where)
    End Sub

End Class
