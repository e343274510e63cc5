Imports DevComponents.DotNetBar

Partial Public Class frmReminderPopWindow
    Inherits Balloon

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        '调用该行以初始化新窗体中的设计器。
        InitializeComponent()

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
        lblTip.Text = "It's " & Now.ToShortTimeString() & " now"
    End Sub
#End Region

#Region "Form Control"
    Private Sub frmReminderPopWindow_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Play, not PlaySync: the chime must not hold up the balloon.
        Dim player As New System.Media.SoundPlayer(My.Resources.CLOCK_CH)
        player.Play()
    End Sub

    ' Application.Run() in Main has no form, so only Application.Exit ends it.
    Private Sub llOK_LinkClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llOK.LinkClicked, MyBase.CloseButtonClick
        Application.Exit()
    End Sub
#End Region

End Class
