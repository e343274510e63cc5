' Shows a countdown balloon in the bottom-right corner of the working area that warns of a coming
' power action, then carries out that action when the count reaches zero. The constructor stores
' the action text and starting seconds, and InitForm places the window, fills the labels and
' starts Timer1. Each tick lowers the number shown in lblRemainSec. At zero, the tick maps the
' action text to a Shutdown.ExitWindows option and ends the process. Cancel exits the application,
' while OK and the close button only hide the balloon, so the countdown keeps running unseen.
Imports DevComponents
Imports DevComponents.DotNetBar
Imports W7MPCL

Partial Public Class frmShutdownPopWindow
    Inherits Balloon

#Region "Declarations"
    ''' <summary>
    ''' Action text such as "restart", compared in lower case at zero; text that matches no case
    ''' ends the program with no power action.
    ''' </summary>
    Dim STType As String
    Dim intRemainSec As Int16

#End Region
#Region "Constructor"
    Public Sub New(ByVal ShutdownType As String, ByVal remainSec As Int16)
        MyBase.New()

        '调用该行以初始化新窗体中的设计器。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加所有初始化。
        STType = ShutdownType
        intRemainSec = remainSec

        Call InitForm()
    End Sub

#End Region

#Region "Form initialization"
    Private Sub InitForm()
        Dim rcScreen As Rectangle

        rcScreen = Screen.GetWorkingArea(Me)

        '设到屏幕的右下角
        Location = New Point(rcScreen.Right - Width, rcScreen.Bottom - Height)
        AlertAnimation = DevComponents.DotNetBar.eAlertAnimation.BottomToTop
        TopMost = True   '保持最上
        lblTip.Text = "Will " & STType & ", please save your works..."
        lblRemainSec.Text = intRemainSec
        Timer1.Enabled = True

    End Sub
#End Region

#Region "Form Control"
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is paused while the label is updated and resumed at the end, which is reached
        ' only when the count has not hit zero.
        Timer1.Enabled = False
        ' The label text is the only counter, so a start of 30 shows 29 after the first tick.
        lblRemainSec.Text = CInt(lblRemainSec.Text) - 1
        If CInt(lblRemainSec.Text) = 0 Then
            Select Case STType.ToLower
                Case "power off"
                    Shutdown.ExitWindows(Shutdown.RestartOptions.PowerOff, True)
                Case "turn off"
                    Shutdown.ExitWindows(Shutdown.RestartOptions.ShutDown, True)
                Case "restart"
                    Shutdown.ExitWindows(Shutdown.RestartOptions.Reboot, True)
                Case "logoff"
                    Shutdown.ExitWindows(Shutdown.RestartOptions.LogOff, True)
                Case "hibernate"
                    Shutdown.ExitWindows(Shutdown.RestartOptions.Hibernate, True)
                Case "stand by"
                    Shutdown.ExitWindows(Shutdown.RestartOptions.StandBy, True)
            End Select
            End
        End If
        Timer1.Enabled = True
    End Sub
#End Region

    Private Sub llCancel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCancel.LinkClicked
        Application.Exit()
    End Sub

    Private Sub llOK_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llOK.LinkClicked
        Me.Hide()
    End Sub

#Region "dotnetbar.balloon"
    Private Sub frmShutdownPopWindow_CloseButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.CloseButtonClick
        Me.Hide()
    End Sub
#End Region

End Class
