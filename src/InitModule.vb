' Handles startup and per-round setup. GlobalInit opens the library window once and ends the
' process if that fails, LoadImage frees and reloads every graphic and sound handle, and PlayInit
' empties the object slots and resets the round's counters. Title runs its own draw loop and
' blocks until the player starts or quits.
Imports DxLibDLL.DX

Module InitModule

    Public Sub GlobalInit()
        If EInit() = -1 Then
            End
        End If

        ESetTitle("DESTROY ALL THEM!")

        ' Window mode comes from stConfig, so the settings must be loaded before GlobalInit runs.
        ChangeWindowMode(stConfig.Windowed)

        ' Drawing goes to the back buffer, so nothing appears on screen until a flip.
        SetDrawScreen(DX_SCREEN_BACK)

    End Sub

    Public Sub LoadImage()
        ' Every game over comes back here, so the last round's handles are freed before loading.
        InitGraph()
        InitSoundMem()

        hTitle = ELoad("m\title.bmp")
        hGameOver = ELoad("m\gameover.bmp")
        hPlayer = ELoad("m\Fighter.bmp")

        hEnemy(0) = ELoad("m\Enemy_s1.bmp")
        hEnemy(1) = ELoad("m\Enemy_s2.bmp")
        hEnemy(2) = ELoad("m\Enemy_s3.bmp")
        hEnemy(3) = ELoad("m\Enemy_b1.bmp")
        hEnemy(4) = ELoad("m\Enemy_b2.bmp")

        hShot(0) = ELoad("m\shot.bmp")
        hShot(1) = ELoad("m\laser.bmp")

        hBack(0) = ELoad("m\back_s1.bmp")
        hBack(1) = ELoad("m\back_s2.bmp")
        hBack(2) = ELoad("m\back_s3.bmp")
        hBack(3) = ELoad("m\back_s4.bmp")

        hBallet(0) = ELoad("m\bal.bmp")
        hBallet(1) = ELoad("m\bal2.bmp")

        hSoundTitleBGM = EMLoad("m\title.mp3")
        hSoundGameOverBGM = EMLoad("m\gameover.mp3")
        hSoundBGM = EMLoad("m\bgm.mp3")
        hSoundShot = EMLoad("m\shot.mp3")
        hSoundLaser = EMLoad("m\laser.mp3")
        hSoundBreak = EMLoad("m\break.mp3")
        hSoundShock = EMLoad("m\shock.wav")
        hSoundFullCharge = EMLoad("m\fullcharge.mp3")
        hSoundBomb = EMLoad("m\bomb.mp3")

    End Sub

    Public Sub PlayInit()
        Dim vCnt As Integer
        oPlayer = Nothing
        oBomb = Nothing

        For vCnt = 0 To 499
            oEnemy(vCnt) = Nothing
        Next

        For vCnt = 0 To 499
            oShot(vCnt) = Nothing
        Next

        For vCnt = 0 To 4999
            oParticle(vCnt) = Nothing
        Next

        ' The slots are emptied before the new player is made, and vHit starts at RATE_CHANGE and
        ' vLoop at 1, which HitCheckMain relies on for rate doubling and enemy fire.
        oPlayer = New Player(hPlayer, 288, 410)
        vEntryMax = 3
        vGameCnt = 0
        vScrollY = 0
        vStage = 0
        vCharge = 1
        vRate = 1
        vScore = 0
        vEscape = 2
        vHit = RATE_CHANGE
        vEntry = 0
        vShotDown = 0
        vLoop = 1

    End Sub

    Public Function Title() As Integer
        Dim vKey As Integer
        Dim vRet As Integer

        EMPlay(hSoundTitleBGM, DX_PLAYTYPE_LOOP)
        SetDrawBright(255, 255, 255)

        Do While (True)
            EClear()
            EDraw(SC_X, SC_Y, hTitle, DFALSE)
            DrawScore()
            vKey = EStick1(DX_INPUT_KEY_PAD1)
            EFlip()

            ' Returns 0 when PAD_INPUT_10 is pressed, or 1 on Escape or when message processing
            ' reports -1; the title music is stopped before either return.
            If (vKey And PAD_INPUT_10) Then
                vRet = 0
                Exit Do
            ElseIf (EInKey(KEY_INPUT_ESCAPE) = 1) Or (EProcMsg() = -1) Then
                vRet = 1
                Exit Do
            End If
        Loop

        EMStop(hSoundTitleBGM)

        Return vRet
    End Function
End Module
