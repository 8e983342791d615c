''' <summary>
''' Resolves all collisions for one frame in three passes: player shots against enemies, then enemy
''' bullets against the player, then enemy bodies against the player. A kill updates the score, the
''' high score, bombs, the kill counter that doubles the score rate, and the charge given to the
''' player. Each hit on the player divides the rate by four, and a fatal hit starts the game-over
''' countdown through vParticleCnt. All passes work on the shared fixed-size slot arrays and clear a
''' slot by setting it to Nothing, and the helpers return 1 for an overlap and 0 otherwise.
''' </summary>
Module HitCheckModule
    Public Sub HitCheckMain()
        Dim vCntA As Integer
        Dim vCntE As Integer

        ' Every shot slot is tested against every enemy slot, up to 500 by 500 pairs, and empty
        ' slots are skipped before HitCheckShot so it never reads a Nothing entry.
        For vCntA = 0 To 499
            If (oShot(vCntA) IsNot Nothing) Then
                For vCntE = 0 To 499
                    If (oEnemy(vCntE) IsNot Nothing) AndAlso (HitCheckShot(vCntA, vCntE) = 1) Then
                        oEnemy(vCntE).Damage(oShot(vCntA).Power)

                        ' Kill is read right after Damage, so a shot whose Power finishes the
                        ' enemy scores in the same frame.
                        If oEnemy(vCntE).Kill = 1 Then
                            ' The dying enemy fires only when vLoop is 2, and PlayInit starts
                            ' vLoop at 1.
                            If vLoop = 2 Then
                                oEnemy(vCntE).Fire()
                            End If

                            vShotDown = vShotDown + 1

                            EMPlay(hSoundBreak, DxLibDLL.DX.DX_PLAYTYPE_BACK)
                            Entry_Particle(oEnemy(vCntE).X, oEnemy(vCntE).Y)

                            ' ENEMY_BIG is worth 50 times the rate and adds a bomb, capped at 5.
                            ' ENEMY_ZAKO is worth 10 times the rate.
                            If oEnemy(vCntE).EnemyType = ENEMY_BIG Then
                                ' Example: with vRate 4 a big kill adds 200 and a normal kill adds
                                ' 40; the score stops at 99999999 and the high score follows it
                                ' upward.
                                vScore = vScore + (50 * vRate)
                                If vScore > 99999999 Then
                                    vScore = 99999999
                                End If
                                If vScore > vHiscore Then
                                    vHiscore = vScore
                                End If

                                If oPlayer IsNot Nothing Then
                                    oPlayer.Bomb += 1
                                    If oPlayer.Bomb > 5 Then
                                        oPlayer.Bomb = 5
                                    End If
                                End If

                                ' vHit counts the kills left before the rate doubles and restarts
                                ' at RATE_CHANGE, so from 1 the rate goes 2, 4, 8 and so on,
                                ' reaching the cap of 256 after eight doublings.
                                vHit = vHit - 1
                                If vHit <= 0 Then
                                    vRate = vRate * 2
                                    If vRate > 256 Then
                                        vRate = 256
                                    End If
                                    vHit = RATE_CHANGE
                                End If
                            Else
                                vScore = vScore + (10 * vRate)
                                If vScore > 99999999 Then
                                    vScore = 99999999
                                End If
                                If vScore > vHiscore Then
                                    vHiscore = vScore
                                End If

                                vHit = vHit - 1
                                If vHit <= 0 Then
                                    vRate = vRate * 2
                                    If vRate > 256 Then
                                        vRate = 256
                                    End If
                                    vHit = RATE_CHANGE
                                End If
                            End If

                            ' Later shots in this frame skip the dead enemy through the IsNot
                            ' Nothing test.
                            oEnemy(vCntE) = Nothing

                            If oPlayer IsNot Nothing Then
                                ' The player gets the charge before it is raised, so the first
                                ' kill after PlayInit passes 1, the next passes 2, and from the
                                ' 50th kill on it passes 50.
                                oPlayer.Charge(vCharge)
                            End If

                            vCharge = vCharge + 1
                            If vCharge >= 50 Then
                                vCharge = 50
                            End If

                        End If

                        ' A SHOT_NORMAL shot is used up by its first hit, even when the enemy
                        ' survives. Exit For keeps the cleared slot from being read again. The laser
                        ' keeps going and can hit several enemies in one frame.
                        If oShot(vCntA).ShotType = SHOT_NORMAL Then
                            oShot(vCntA) = Nothing
                            Exit For
                        End If

                    End If

                Next
            End If

        Next

        ' Muteki is read once before each player pass, and HitCheckBallet and HitCheckEnemy read
        ' oPlayer with no Nothing check, so this guard is their precondition.
        If (oPlayer IsNot Nothing) AndAlso (oPlayer.Muteki = 0) Then
            For vCntE = 0 To 499
                If (oBallet(vCntE) IsNot Nothing) AndAlso (HitCheckBallet(vCntE) = 1) Then
                    ' Example: a rate of 8 becomes 2, and a rate of 2 or 1 falls below 1 and is
                    ' set back to 1.
                    vRate = vRate / 4
                    If vRate < 1 Then
                        vRate = 1
                    End If
                    oPlayer.Damage(1)
                    ' A fatal hit removes the player and sets a 122-frame countdown that Main
                    ' turns into game over; Exit For stops the next bullet from reading the
                    ' cleared oPlayer.
                    If oPlayer.Over = 1 Then
                        EMPlay(hSoundBreak, DxLibDLL.DX.DX_PLAYTYPE_BACK)
                        Entry_Particle(oPlayer.X, oPlayer.Y)
                        vParticleCnt = 122
                        oPlayer = Nothing
                        Exit For
                    Else
                        EMPlay(hSoundShock, DxLibDLL.DX.DX_PLAYTYPE_BACK)
                        oBallet(vCntE) = Nothing
                    End If
                End If
            Next
        End If

        ' This check is repeated because the bullet pass may have removed the player.
        If (oPlayer IsNot Nothing) AndAlso (oPlayer.Muteki = 0) Then
            For vCntE = 0 To 499
                If (oEnemy(vCntE) IsNot Nothing) AndAlso (HitCheckEnemy(vCntE) = 1) Then
                    vRate = vRate / 4
                    If vRate < 1 Then
                        vRate = 1
                    End If
                    If oEnemy(vCntE).EnemyType = ENEMY_BIG Then
                        ' Touching an ENEMY_BIG enemy does 99 damage, other enemies do 1.
                        oPlayer.Damage(99)
                    Else
                        oPlayer.Damage(1)
                    End If

                    If oPlayer.Over = 1 Then
                        EMPlay(hSoundBreak, DxLibDLL.DX.DX_PLAYTYPE_BACK)
                        Entry_Particle(oPlayer.X, oPlayer.Y)
                        vParticleCnt = 122
                        oPlayer = Nothing
                        Exit For
                    Else
                        EMPlay(hSoundShock, DxLibDLL.DX.DX_PLAYTYPE_BACK)
                        oEnemy(vCntE) = Nothing
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Tests for overlap of two axis-aligned rectangles spanning X to X+W and Y to Y+H. The tests
    ''' are strict, so a shot at X 10 with W 4 ends at 14 and misses an enemy starting at X 14. Both
    ''' slots must hold an object.
    ''' </summary>
    Public Function HitCheckShot(ByVal pShot As Integer, ByVal pEnemy As Integer) As Integer
        Dim vEnemyRBX As Double
        Dim vEnemyRBY As Double
        Dim vShotRBX As Double
        Dim vShotRBY As Double
        Dim vRet As Integer

        vShotRBX = oShot(pShot).X + oShot(pShot).W
        vShotRBY = oShot(pShot).Y + oShot(pShot).H
        vEnemyRBX = oEnemy(pEnemy).X + oEnemy(pEnemy).W
        vEnemyRBY = oEnemy(pEnemy).Y + oEnemy(pEnemy).H
        vRet = 0

        If oShot(pShot).X < vEnemyRBX And vShotRBX > oEnemy(pEnemy).X And oShot(pShot).Y < vEnemyRBY And vShotRBY > oEnemy(pEnemy).Y Then
            vRet = 1
        End If

        Return vRet
    End Function

    ''' <summary>
    ''' Tests a bullet's full rectangle against a 6 by 6 box centred on the player, not against the
    ''' whole sprite. Example: a player at X 288 with W 32 has a box from 301 to 307 on X.
    ''' </summary>
    Public Function HitCheckBallet(ByVal pBallet As Integer) As Integer
        Dim vShotRBX As Double
        Dim vShotRBY As Double
        Dim vPlayerRBX As Double
        Dim vPlayerRBY As Double
        Dim vPlayerLUX As Double
        Dim vPlayerLUY As Double
        Dim vRet As Integer

        vShotRBX = oBallet(pBallet).X + oBallet(pBallet).W
        vShotRBY = oBallet(pBallet).Y + oBallet(pBallet).H
        vPlayerLUX = oPlayer.X + (oPlayer.W / 2) - 3
        vPlayerLUY = oPlayer.Y + (oPlayer.H / 2) - 3
        vPlayerRBX = oPlayer.X + (oPlayer.W / 2) + 3
        vPlayerRBY = oPlayer.Y + (oPlayer.H / 2) + 3
        vRet = 0

        If oBallet(pBallet).X < vPlayerRBX And vShotRBX > vPlayerLUX And oBallet(pBallet).Y < vPlayerRBY And vShotRBY > vPlayerLUY Then
            vRet = 1
        End If

        Return vRet
    End Function

    ''' <summary>
    ''' Uses the same small central box as HitCheckBallet, so an enemy counts as touching only once
    ''' it reaches the player's centre.
    ''' </summary>
    Public Function HitCheckEnemy(ByVal pEnemy As Integer) As Integer
        Dim vEnemyRBX As Double
        Dim vEnemyRBY As Double
        Dim vPlayerRBX As Double
        Dim vPlayerRBY As Double
        Dim vPlayerLUX As Double
        Dim vPlayerLUY As Double
        Dim vRet As Integer

        vEnemyRBX = oEnemy(pEnemy).X + oEnemy(pEnemy).W
        vEnemyRBY = oEnemy(pEnemy).Y + oEnemy(pEnemy).H
        vPlayerLUX = oPlayer.X + (oPlayer.W / 2) - 3
        vPlayerLUY = oPlayer.Y + (oPlayer.H / 2) - 3
        vPlayerRBX = oPlayer.X + (oPlayer.W / 2) + 3
        vPlayerRBY = oPlayer.Y + (oPlayer.H / 2) + 3
        vRet = 0

        If oEnemy(pEnemy).X < vPlayerRBX And vEnemyRBX > vPlayerLUX And oEnemy(pEnemy).Y < vPlayerRBY And vEnemyRBY > vPlayerLUY Then
            vRet = 1
        End If

        Return vRet
    End Function

End Module
