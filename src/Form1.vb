''' <summary>
''' Main window that loads settings from the ini file at startup, or fills stConfig with defaults
''' when none is found, then starts MainModule.Main or opens the config dialog modally.
''' </summary>
Public Class Form1
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        MainModule.Main()
    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        frmConfig.ShowDialog()
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only a return of exactly 1 counts as found; any other value uses the defaults below.
        If IniExists() = 1 Then
            readIni()
        Else
            ' These defaults match the first three buttons in the config dialog's value table.
            stConfig.Atari = 0
            stConfig.Windowed = 1
            stConfig.WayShotButton = 16
            stConfig.LaserButton = 32
            stConfig.BombButton = 64
        End If
    End Sub
End Class
