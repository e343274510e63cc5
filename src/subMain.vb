' Entry point that reads the command-line arguments to choose between a countdown balloon, a
' reminder popup, or an immediate power action. With no arguments it returns at once.
' Application.Run is started without a main form, so the message loop stays alive after a popup is
' hidden, and the process ends only through End or Application.Exit in the forms. Any exception
' ends Main silently through the empty Catch.
Option Strict Off
Option Explicit On
Imports System
Imports System.Windows.Forms
Imports DevComponents
Imports DevComponents.DotNetBar
Imports W7MPCL

Module subMain
    '主要应用根据command argument实现 调用所关联的窗体，并调用其对应功能

    Public Sub Main(ByVal comArg As String())
        Application.EnableVisualStyles()

        '保证有command arg才进行下一步的操作
        If comArg.Length = 0 Then
            Exit Sub
        End If

        'Shutdown任务分两种command arg:
        '1. TaskOption arg: power off,turn off, restart, logoff, hibernate, stand by, reminder
        '2. ShutdownSetup arg: (only for shutdown) (string array)

        Try
            If comArg.Length = 2 Then       'shutdown
                ' CShort throws for text that is not numeric or lies outside the Int16 range,
                ' which drops into the empty Catch without showing a window.
                Dim frmSTWin As New frmShutdownPopWindow(comArg(0), CShort(comArg(1)))
                frmSTWin.Show()
                Application.Run()
            Else
                ' With one argument, or with three or more, only the first argument is used, and
                ' its match ignores case.
                Select Case comArg(0).ToLower
                    Case "reminder"
                        Application.DoEvents()
                        Dim frmRemindWin As New frmReminderPopWindow
                        frmRemindWin.Show()                       'PopWin定义了下部的初始位置和最上
                        Application.Run()
                    Case Else
                        Select Case comArg(0).ToLower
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
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

End Module
