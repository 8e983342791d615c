''' <summary>
''' Lets the player choose the shot, laser and bomb buttons and set two on/off options, one of which
''' picks windowed or full-screen mode. On load, every list gets the same eight button labels.
''' Set_ConfigValue then fills the matching pad bit values, and PadValueToIndex maps the stored
''' settings back to list positions. OK copies the controls into stConfig and saves them with
''' WriteIni. Cancel closes the form without touching stConfig.
''' </summary>
Public Class frmConfig

    Dim aConfigText As String() = New String(7) {"ボタン1", "ボタン2", "ボタン3", "ボタン4", "ボタン5", "ボタン6", "ボタン7", "ボタン8"}
    ''' <summary>
    ''' Holds the pad bit value for each label position; it stays all zero until Set_ConfigValue
    ''' runs.
    ''' </summary>
    Dim aConfigValue As Integer() = New Integer(7) {}
    Private Sub frmConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cboShot.Items.Clear()
        cboLaser.Items.Clear()
        cboBomb.Items.Clear()
        For i As Integer = 0 To 7
            cboShot.Items.Add(aConfigText(i))
            cboLaser.Items.Add(aConfigText(i))
            cboBomb.Items.Add(aConfigText(i))
        Next

        ' This must run before PadValueToIndex below, or no stored button value would match.
        Call Set_ConfigValue()

        If stConfig.Atari = 1 Then
            chkAtari.Checked = True
        Else
            chkAtari.Checked = False
        End If

        If stConfig.Windowed = 1 Then
            radWindow.Checked = True
            radFullScreen.Checked = False
        Else
            radWindow.Checked = False
            radFullScreen.Checked = True
        End If


        ' A stored value that matches no entry gives -1, which leaves the list with no selection.
        cboShot.SelectedIndex = PadValueToIndex(stConfig.WayShotButton)
        cboLaser.SelectedIndex = PadValueToIndex(stConfig.LaserButton)
        cboBomb.SelectedIndex = PadValueToIndex(stConfig.BombButton)
    End Sub
    Function PadValueToIndex(ByVal pPad As Integer) As Integer
        Dim n As Integer = -1
        For i As Integer = 0 To 7
            ' The search does not stop early, but the eight values are distinct, so at most one
            ' position matches.
            If pPad = aConfigValue(i) Then n = i
        Next
        Return n
    End Function
    Sub Set_ConfigValue()
        ' Each value doubles the previous one, so position 2 maps to 64 and position 7 to 2048.
        aConfigValue(0) = 16
        aConfigValue(1) = 32
        aConfigValue(2) = 64
        aConfigValue(3) = 128
        aConfigValue(4) = 256
        aConfigValue(5) = 512
        aConfigValue(6) = 1024
        aConfigValue(7) = 2048
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If chkAtari.Checked = True Then
            stConfig.Atari = 1
        Else
            stConfig.Atari = 0
        End If

        If radWindow.Checked = True Then
            stConfig.Windowed = 1
        ElseIf radFullScreen.Checked = True Then
            stConfig.Windowed = 0
        End If

        ' A list with no selection keeps its previous value, because index -1 is outside aConfigValue.
        If cboShot.SelectedIndex <> -1 Then stConfig.WayShotButton = aConfigValue(cboShot.SelectedIndex)
        If cboLaser.SelectedIndex <> -1 Then stConfig.LaserButton = aConfigValue(cboLaser.SelectedIndex)
        If cboBomb.SelectedIndex <> -1 Then stConfig.BombButton = aConfigValue(cboBomb.SelectedIndex)

        WriteIni()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
