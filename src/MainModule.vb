' Holds the program entry and the frame loop. Main runs one vFunc state per frame, then flips,
' checks for Escape or a closed window, and busy-waits until about 16.7 ms have passed since the
' frame began, for roughly 60 frames per second. BalletAtan2 gives the angle from a point to the
' player's centre.
Imports DxLibDLL.DX

Module MainModule
    ''' <summary>
    ''' A state machine on vFunc: FUNC_INIT loads and initialises, FUNC_TITLE shows the title,
    ''' FUNC_MAIN plays, FUNC_GAMEOVER shows game over, and FUNC_QUIT quits.
    ''' </summary>
    Public Sub Main()
        Form1.Hide()

        GlobalInit()

        vFunc = FUNC_INIT
        ' The high score is set only here, before the loop, so it survives the return to FUNC_INIT
        ' after each game over.
        vHiscore = 1400000

        While (True)
            vFPSWait = GetNowCount()

            If EClear() = -1 Then
                Exit While
            End If

            Select Case vFunc
                Case FUNC_INIT
                    LoadImage()

                    PlayInit()

                    vFunc = FUNC_TITLE

                Case FUNC_TITLE
                    If Title() = 1 Then
                        vFunc = FUNC_QUIT
                    Else
                        EMPlay(hSoundBGM, DX_PLAYTYPE_LOOP)

                        vFunc = FUNC_MAIN
                    End If

                Case FUNC_MAIN
                    If Not (oPlayer Is Nothing) Then
                        oPlayer.Move()
                    End If

                    MessageMain()

                    Shot_Main()

                    EnemyMain()

                    Ballet_Act()

                    ' Collisions run after every mover has updated and before drawing, so drawing
                    ' sees objects removed this frame as already gone.
                    HitCheckMain()

                    Particle_Main()

                    DrawMain()

                    vScrollY = vScrollY + 4
                    vGameCnt = vGameCnt + 1
                    If Not (oPlayer Is Nothing) Then
                        oPlayer.Charge(1)
                    End If

                    ' A positive vParticleCnt, set to 122 when the player dies, counts down one
                    ' step per frame, giving about two seconds before game over.
                    If vParticleCnt > 0 Then
                        vParticleCnt = vParticleCnt - 1
                        If vParticleCnt <= 0 Then
                            vFunc = FUNC_GAMEOVER
                        End If
                    End If

                Case FUNC_GAMEOVER
                    EMStop(hSoundBGM)

                    If GameOver() = 1 Then
                        vFunc = FUNC_QUIT
                    Else
                        vFunc = FUNC_INIT
                    End If

                Case FUNC_QUIT
                    Exit While

            End Select

            If EFlip() = -1 Then
                Exit While
            End If

            If (EProcMsg() = -1) Or (EInKey(KEY_INPUT_ESCAPE) = 1) Then
                Exit While
            End If

            While GetNowCount() - vFPSWait < 16.666666666666668
            End While

        End While

        EEnd()
        End
    End Sub

    Public Function BalletAtan2(ByVal pX As Double, ByVal pY As Double) As Double
        Dim mX As Double
        Dim mY As Double

        ' Returns the angle in radians from (pX, pY) to the player's centre; y grows downward, so
        ' a player straight below the point gives pi/2. oPlayer must be set.
        mX = oPlayer.X + (oPlayer.W / 2)
        mY = oPlayer.Y + (oPlayer.H / 2)

        Return Math.Atan2(mY - pY, mX - pX)
    End Function
End Module
