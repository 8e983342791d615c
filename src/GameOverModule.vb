' Runs the game-over screen in its own frame loop with looping music. A configured button starts a
' fade that dims the image by one brightness step per frame. The function returns 0 when the fade
' ends and 1 when the window is closed or Escape is pressed.
Imports DxLibDLL
Imports DxLibDLL.DX
Module GameOverModule
    Public Function GameOver() As Integer
        EMPlay(hSoundGameOverBGM, DX_PLAYTYPE_LOOP)
        Dim vBright As Integer = 255
        Dim vFade As Integer = 0
        Do
            EClear()
            If vFade = 1 Then
                vBright = vBright - 1
                If vBright <= 0 Then
                    ' Starting from 255, the fade reaches 0 after 255 frames.
                    GameOver = 0 : Exit Do
                End If
            End If
            DxLibDLL.DX.SetDrawBright(vBright, vBright, vBright)
            EDraw(SC_X, SC_Y, hGameOver, DFALSE)
            EFlip()
            Dim vStick1 As Integer = EStick1(DX_INPUT_KEY_PAD1)
            ' And binds tighter than Or here, so any one of the three configured buttons or
            ' PAD_INPUT_1 starts the fade.
            If (vStick1 And stConfig.WayShotButton Or vStick1 And stConfig.LaserButton Or vStick1 And stConfig.BombButton Or vStick1 And PAD_INPUT_1) <> 0 _
            AndAlso vFade = 0 Then
                vFade = 1
            End If
            If EProcMsg() = -1 Or EInKey(KEY_INPUT_ESCAPE) = 1 Then
                GameOver = 1 : Exit Do
            End If
        Loop
        EMStop(hSoundGameOverBGM)
    End Function
End Module
