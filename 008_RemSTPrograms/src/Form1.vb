''' <summary>
''' Load only starts the timer; its first tick closes the launcher window, waits for the settings
''' window, runs the cleanup, reports any error, then exits.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped first so the cleanup runs only once, since the wait calls DoEvents,
        ' which could otherwise dispatch further ticks.
        Timer1.Enabled = False
        Try
            CloseMelsanor()
            WaitMelsanorSetting()
            ModGeneral.main()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Uninstall")
        End Try
        Application.Exit()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Enabled = True
    End Sub
End Class
