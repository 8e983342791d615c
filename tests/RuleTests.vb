Imports System.Windows.Forms
Imports DxLibDLL
Imports DxLibDLL.DX
Imports Xunit

''' <summary>
''' The rules, branches and error paths that the game rests on, one class for each part.
''' </summary>
Public Class HitCheckRules

    ''' <summary>
    ''' Enemy (200,100) and shot: x 232 is exactly 32 pixels away, so the edges only touch and
    ''' HitCheckShot returns 0; at 231 they overlap by one pixel and it returns 1. The same 32-pixel
    ''' gap on y at 132 is again a miss.
    ''' </summary>
    <Fact>
    Public Sub TouchingEdgesDoNotHit()
        NewGame()
        oEnemy(0) = New Enemy(0, 200, 100)
        oShot(0) = New Shot(SHOT_NORMAL, 232, 100, 270)
        Assert.Equal(0, HitCheckShot(0, 0))
        oShot(0) = New Shot(SHOT_NORMAL, 231, 100, 270)
        Assert.Equal(1, HitCheckShot(0, 0))
        oShot(0) = New Shot(SHOT_NORMAL, 200, 132, 270)
        Assert.Equal(0, HitCheckShot(0, 0))
        ' Against the ship NewGame sets up, a bullet at x 291 only touches and misses, and one
        ' pixel further, at 292, hits.
        oBallet(0) = New Ballet(291, 423)
        Assert.Equal(0, HitCheckBallet(0))
        oBallet(0) = New Ballet(292, 423)
        Assert.Equal(1, HitCheckBallet(0))
        oEnemy(0) = New Enemy(0, 288, 429)
        Assert.Equal(0, HitCheckEnemy(0))
    End Sub

    ''' <summary>
    ''' Both enemies share one spot, so any shot there overlaps both.
    ''' </summary>
    <Fact>
    Public Sub NormalShotIsUsedUpByItsFirstHitTheLaserGoesOn()
        NewGame()
        oEnemy(0) = New Enemy(0, 200, 100)
        oEnemy(1) = New Enemy(0, 200, 100)
        oShot(0) = New Shot(SHOT_NORMAL, 208, 108, 270)
        HitCheckMain()
        ' The normal shot is removed after one HitCheckMain, yet both enemies survive, so a single
        ' normal hit does not destroy a type 0 enemy.
        Assert.Null(oShot(0))
        Assert.NotNull(oEnemy(0))
        Assert.NotNull(oEnemy(1))
        ' The laser survives the pass and removes both stacked enemies, so it is not used up by a
        ' hit.
        oShot(0) = New Shot(SHOT_LASER, 204, 60, 270)
        HitCheckMain()
        Assert.Null(oEnemy(0))
        Assert.Null(oEnemy(1))
        Assert.NotNull(oShot(0))
    End Sub

    ''' <summary>
    ''' KillWithLaser takes the enemy type; types 3 and 4 both count as big here.
    ''' </summary>
    <Fact>
    Public Sub BigEnemyGives50TimesTheRateAndABombUpTo5()
        NewGame()
        vRate = 4
        KillWithLaser(3)
        Assert.Null(oEnemy(0))
        ' 50 times vRate 4 gives 200, and the bomb count ends at 4.
        Assert.Equal(200, vScore)
        Assert.Equal(4, CInt(oPlayer.Bomb))
        oPlayer.Bomb = 5
        ' With 5 bombs the next big kill adds another 200 to reach 400 but leaves the bombs at 5.
        KillWithLaser(4)
        Assert.Equal(400, vScore)
        Assert.Equal(5, CInt(oPlayer.Bomb))
    End Sub

    <Fact>
    Public Sub RateDoublesEveryFifthKillAndStopsAt256()
        NewGame()
        vRate = 128
        For vCnt = 1 To 4
            ' Multiplication binds tighter than Mod, so this is vCnt Mod 6, giving types 1, 2, 3
            ' and 4 for the four kills. The rate stays 128 until the fifth kill.
            KillWithLaser(vCnt Mod 2 * 3)
        Next
        Assert.Equal(128, vRate)
        KillWithLaser(0)
        Assert.Equal(256, vRate)
        For vCnt = 1 To 5
            ' Five more kills would double 256 again, but the rate holds at 256.
            KillWithLaser(0)
        Next
        Assert.Equal(256, vRate)
    End Sub

    <Fact>
    Public Sub HitQuartersTheRateNotBelowOne()
        NewGame()
        vRate = 2
        ' This enemy overlaps the ship: 2 quartered is 0.5, which is raised to 1. The shield drops
        ' from 10 to 9, and the enemy is removed.
        oEnemy(0) = New Enemy(0, 288, 410)
        HitCheckMain()
        Assert.Equal(1, vRate)
        Assert.Equal(9, CInt(oPlayer.Shield))
        Assert.Null(oEnemy(0))
    End Sub

    <Fact>
    Public Sub ScoreAndHiScoreStopAt99999999()
        NewGame()
        vScore = 99999990
        vRate = 2
        ' 99999990 plus the kill's points passes the limit, so the score is clamped to 99999999
        ' and the high score follows it; a big kill from the same start is clamped too.
        KillWithLaser(0)
        Assert.Equal(99999999, vScore)
        Assert.Equal(99999999, vHiscore)
        vScore = 99999990
        KillWithLaser(3)
        Assert.Equal(99999999, vScore)
    End Sub

    <Fact>
    Public Sub OnlyTheSecondLoopsDestroyedEnemyFires()
        NewGame()
        ' In the loop that NewGame starts, a destroyed enemy leaves no bullet; with vLoop set to
        ' 2, one appears in slot 0.
        KillWithLaser(0)
        Assert.Null(oBallet(0))
        vLoop = 2
        KillWithLaser(0)
        Assert.NotNull(oBallet(0))
    End Sub

End Class

Public Class PlayerRules

    <Fact>
    Public Sub MoveKeepsTheShipInTheField()
        NewGame()
        ' 120 frames are enough to reach the limits, so the asserts read the clamp: x runs from
        ' 160 to 448, y from 0 to 448.
        Hold(Keys.Left, Keys.Down)
        MoveFrames(120)
        Assert.Equal({160.0, 448.0}, {CDbl(oPlayer.X), CDbl(oPlayer.Y)})
        Hold(Keys.Right, Keys.Up)
        MoveFrames(120)
        Assert.Equal({448.0, 0.0}, {CDbl(oPlayer.X), CDbl(oPlayer.Y)})
    End Sub

    <Fact>
    Public Sub ChargeStopsAt1000()
        NewGame()
        ' X is held and Move is called once before charging.
        Hold(Keys.X)
        oPlayer.Move()
        oPlayer.Charge(995)
        Assert.Equal(995, CInt(oPlayer.Energy))
        ' 995 plus 10 would be 1005, but Energy is capped at 1000.
        oPlayer.Charge(10)
        Assert.Equal(1000, CInt(oPlayer.Energy))
    End Sub

    <Fact>
    Public Sub NegativeDamageHealsUpTo10()
        NewGame()
        oPlayer.Damage(3)
        Assert.Equal(7, CInt(oPlayer.Shield))
        ' Negative damage heals: 7 plus 2 is 9, and 9 plus 5 is capped at 10 without setting Over.
        oPlayer.Damage(-2)
        Assert.Equal(9, CInt(oPlayer.Shield))
        oPlayer.Damage(-5)
        Assert.Equal(10, CInt(oPlayer.Shield))
        Assert.Equal(0, CInt(oPlayer.Over))
    End Sub

    <Fact>
    Public Sub LaserWaitsForAFullChargeAndFliesOneAtATime()
        NewGame()
        Hold(Keys.X)
        oPlayer.Move()
        oPlayer.Charge(1000)
        ' At 1000, one Move fires a single laser, and Energy still reads 1000 straight after.
        oPlayer.Move()
        Assert.Equal(1, CountShots(SHOT_LASER))
        Assert.Equal(1000, CInt(oPlayer.Energy))

        ' 100 Shot_Main frames are enough for the laser to leave the list.
        For vCnt = 1 To 100
            Shot_Main()
        Next
        Assert.Equal(0, CountShots(SHOT_LASER))
        oPlayer.Move()
        oPlayer.Charge(999)
        For vCnt = 1 To 100
            Shot_Main()
        Next
        ' After that Move, charging 999 gives no laser; one more unit reaches 1000, and the next
        ' Move fires.
        oPlayer.Move()
        Assert.Equal(0, CountShots(SHOT_LASER))
        oPlayer.Charge(1)
        oPlayer.Move()
        Assert.Equal(1, CountShots(SHOT_LASER))
    End Sub

    <Fact>
    Public Sub OneBombForEachBombEffect()
        NewGame()
        Hold(Keys.C)
        ' C is held for three frames, yet only one bomb is spent while oBomb exists; clearing it
        ' lets the next Move spend another.
        MoveFrames(3)
        Assert.Equal(2, CInt(oPlayer.Bomb))
        oBomb = Nothing
        oPlayer.Move()
        Assert.Equal(1, CInt(oPlayer.Bomb))
        oBomb = Nothing
        ' At zero bombs, holding C creates no bomb effect.
        oPlayer.Bomb = 0
        oPlayer.Move()
        Assert.Null(oBomb)
    End Sub

End Class

Public Class EnemyRules

    <Fact>
    Public Sub WavesComeEvery20FramesFrom200To3500()
        NewGame()
        ' Only 220 and 3500 lie on the 20-frame grid inside 200 to 3500. 199 is too early, 210 is
        ' off the grid, and 3520 is too late, so two enemies appear and vEntry reaches 2.
        For Each vCnt In {199, 210, 3520, 220, 3500}
            vGameCnt = vCnt
            EnemyMain()
        Next
        Assert.Equal(2, oEnemy.Count(Function(pEnemy) pEnemy IsNot Nothing))
        Assert.Equal(2, vEntry)
    End Sub

    <Fact>
    Public Sub AFullSlotTableTakesNoEnemy()
        NewGame()
        For vCnt = 0 To 499
            ' All 500 slots are filled, so SearchID finds none.
            oEnemy(vCnt) = New Enemy(0, 200, 100)
        Next
        Assert.Equal(NOT_FIND, SearchID())
        vGameCnt = 200
        ' The wave at frame 200 still counts in vEntry, though no enemy is placed.
        EnemyEntry()
        Assert.Equal(1, vEntry)
    End Sub

    <Fact>
    Public Sub EverySecondEscapeHalvesTheRateNotBelowOne()
        NewGame()
        vRate = 8
        ' At y 700 the enemy has left the field and EnemyMain removes it. The first escape keeps
        ' the rate at 8, the second halves it to 4.
        oEnemy(0) = New Enemy(0, 200, 700)
        EnemyMain()
        Assert.Null(oEnemy(0))
        Assert.Equal(8, vRate)
        oEnemy(0) = New Enemy(0, 200, 700)
        EnemyMain()
        Assert.Equal(4, vRate)
        vRate = 1
        oEnemy(0) = New Enemy(0, 200, 700)
        ' Two escapes in one pass at rate 1 leave it at 1.
        oEnemy(1) = New Enemy(0, 200, 700)
        EnemyMain()
        Assert.Equal(1, vRate)
    End Sub

End Class

Public Class DrawRules

    <Fact>
    Public Sub AfterPhase4PlayGoesOnInTheSecondLoop()
        NewGame()
        vStage = 3
        vEntry = 1
        ' Clearing stage 3 wraps vStage to 0 and starts loop 2.
        EntryMessage_StageClear()
        Assert.Equal(0, vStage)
        Assert.Equal(2, vLoop)
    End Sub

    <Fact>
    Public Sub NoMessageAndNoAdvanceWithoutAPlayer()
        NewGame()
        ' Without a player, stage clear changes neither stage nor score, and message slot 0 stays
        ' free.
        oPlayer = Nothing
        vEntry = 1
        EntryMessage_StageClear()
        Assert.Equal(0, vStage)
        Assert.Equal(0, vScore)
        Assert.Equal(0, SearchMessageID())
    End Sub

    <Fact>
    Public Sub NoMessageSlotWithTenMessages()
        NewGame()
        For vCnt = 0 To 9
            ' Ten messages fill every slot, so SearchMessageID returns -1, yet the stage still
            ' advances to 1.
            oMessage(vCnt) = New InfoMessage("GOOD LUCK!", 320, 120, 14)
        Next
        Assert.Equal(-1, SearchMessageID())
        vEntry = 1
        EntryMessage_StageClear()
        Assert.Equal(1, vStage)
    End Sub

End Class

Public Class ConfigRules

    <Fact>
    Public Sub AValueNotInTheTableLeavesTheListWithoutASelection()
        NewGame()
        ' LaserButton 3 matches no list entry, so cboLaser shows no selection while cboShot keeps
        ' index 0.
        stConfig.LaserButton = 3
        Using vForm As New frmConfig
            vForm.Show()
            Assert.Equal(-1, vForm.cboLaser.SelectedIndex)
            Assert.Equal(0, vForm.cboShot.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub CancelChangesNothing()
        NewGame()
        ' The ini file is deleted first, so IniExists can show that Cancel wrote nothing.
        IO.File.Delete(IniPath)
        Using vForm As New frmConfig
            vForm.Show()
            vForm.chkAtari.Checked = True
            vForm.radFullScreen.Checked = True
            vForm.cboShot.SelectedIndex = 5
            vForm.btnCancel.PerformClick()
        End Using
        ' After Cancel, Atari, Windowed and WayShotButton keep the values NewGame set, despite the
        ' edits on the form.
        Assert.Equal({0, 1, 16}, {stConfig.Atari, stConfig.Windowed, stConfig.WayShotButton})
        Assert.Equal(0, IniExists())
    End Sub

End Class

Public Class EasyDxlibRules

    <Fact>
    Public Sub EStick2ReadsOnePadBitForThePadConstantOrItsKey()
        NewGame()
        Dim aCase = {Tuple.Create(PAD_INPUT_UP, KEY_INPUT_UP, Keys.Up), Tuple.Create(PAD_INPUT_DOWN, KEY_INPUT_DOWN, Keys.Down),
                     Tuple.Create(PAD_INPUT_LEFT, KEY_INPUT_LEFT, Keys.Left), Tuple.Create(PAD_INPUT_RIGHT, KEY_INPUT_RIGHT, Keys.Right),
                     Tuple.Create(PAD_INPUT_A, KEY_INPUT_Z, Keys.Z), Tuple.Create(PAD_INPUT_B, KEY_INPUT_X, Keys.X),
                     Tuple.Create(PAD_INPUT_C, KEY_INPUT_C, Keys.C), Tuple.Create(PAD_INPUT_M, KEY_INPUT_SPACE, Keys.Space)}
        ' Each case pairs a pad constant and its key constant with the key held. Both read DTRUE
        ' while held, and the pad constant reads DFALSE once HeldKeys is cleared.
        For Each vCase In aCase
            Hold(vCase.Item3)
            Assert.Equal(DTRUE, EStick2(DX_INPUT_KEY_PAD1, vCase.Item1))
            Assert.Equal(DTRUE, EStick2(DX_INPUT_KEY_PAD1, vCase.Item2))
            DX.HeldKeys.Clear()
            Assert.Equal(DFALSE, EStick2(DX_INPUT_KEY_PAD1, vCase.Item1))
        Next
        ' With A held, EStick2 reads DFALSE for &H80, which is not one of the listed pad
        ' constants.
        Hold(Keys.A)
        Assert.Equal(DFALSE, EStick2(DX_INPUT_KEY_PAD1, &H80))
    End Sub

End Class
