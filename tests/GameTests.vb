Imports System.Windows.Forms
Imports DxLibDLL
Imports DxLibDLL.DX
Imports Xunit

''' <summary>
''' One test for each thing the player does, through the game's code in the order MainModule.Main
''' calls it.
''' </summary>
Public Class GameTests

    <Fact>
    Public Sub Start_LoadWithoutIniSetsDefaults()
        IO.File.Delete(IniPath)
        stConfig = New Config With {.Atari = 7, .Windowed = 7}
        Using vForm As New Form1
            vForm.Show()
            Assert.Equal("START UP", vForm.Text)
        End Using
        Assert.Equal(0, stConfig.Atari)
        Assert.Equal(1, stConfig.Windowed)
        Assert.Equal({16, 32, 64}, {stConfig.WayShotButton, stConfig.LaserButton, stConfig.BombButton})
    End Sub

    <Fact>
    Public Sub Config_OkStoresAndWritesTheSettingsAndTheNextStartReadsThem()
        NewGame()
        IO.File.Delete(IniPath)
        Try
            Using vForm As New frmConfig
                vForm.Show()
                Assert.False(vForm.chkAtari.Checked)
                Assert.True(vForm.radWindow.Checked)
                Assert.Equal({0, 1, 2}, {vForm.cboShot.SelectedIndex, vForm.cboLaser.SelectedIndex, vForm.cboBomb.SelectedIndex})
                vForm.chkAtari.Checked = True
                vForm.radFullScreen.Checked = True
                vForm.cboShot.SelectedIndex = 7
                vForm.cboLaser.SelectedIndex = 0
                vForm.cboBomb.SelectedIndex = 3
                vForm.btnOK.PerformClick()
            End Using
            Dim vText = IO.File.ReadAllText(IniPath)
            For Each vName In {"[DESTROY_ALL_THEM]", "ATARI", "WINDOWED", "3WAY", "LASER", "BOMB"}
                Assert.Contains(vName, vText)
            Next

            stConfig = New Config
            Using vStart As New Form1
                vStart.Show()
            End Using
            Assert.Equal(1, stConfig.Atari)
            Assert.Equal(0, stConfig.Windowed)
            Assert.Equal({2048, 16, 128}, {stConfig.WayShotButton, stConfig.LaserButton, stConfig.BombButton})

            ' A stored button that is not among the eight leaves its list empty, and OK still saves.
            stConfig.WayShotButton = 0
            Using vForm As New frmConfig
                vForm.Show()
                vForm.chkAtari.Checked = False
                vForm.btnOK.PerformClick()
            End Using
            readIni()
            Assert.Equal({0, 0}, {stConfig.Atari, stConfig.WayShotButton})
        Finally
            IO.File.Delete(IniPath)
        End Try
    End Sub

    <Fact>
    Public Sub Begin_OpensTheGameWindowAndSpaceStartsFromTheTitle()
        NewGame()
        GlobalInit()
        Try
            Assert.NotNull(GameWindow())
            Hold(Keys.Space)
            Assert.Equal(0, Title())
            Assert.Equal(Rgb(40, 40, 120), Pixel(300, 240))
            Assert.True(Shows(485, 30, "01400000"))
        Finally
            EEnd()
        End Try
    End Sub

    <Fact>
    Public Sub Move_ArrowsMoveTheShip4Pixels()
        NewGame()
        Hold(Keys.Right, Keys.Up)
        oPlayer.Move()
        Assert.Equal(292.0, CDbl(oPlayer.X))
        Assert.Equal(406.0, CDbl(oPlayer.Y))
    End Sub

    <Fact>
    Public Sub Shot_HeldShotFiresTheSpreadEveryFifthFrame()
        NewGame()
        Hold(Keys.Z)
        MoveFrames(4)
        Assert.Equal(0, CountShots(SHOT_NORMAL))
        MoveFrames(1)
        Assert.Equal(3, CountShots(SHOT_NORMAL))
        Shot_Main()
        Assert.True(oShot(0).X < 304)
        Assert.Equal(304.0, CDbl(oShot(1).X), 2)
        Assert.True(oShot(2).X > 304)
        Assert.True(oShot.Take(3).All(Function(pShot) pShot.Y < 410))
        MoveFrames(5)
        Assert.Equal(6, CountShots(SHOT_NORMAL))
    End Sub

    <Fact>
    Public Sub Laser_FullChargeFiresOneLaserAndEmptiesTheEnergy()
        NewGame()
        Assert.Equal(1000, CInt(oPlayer.Energy))
        Hold(Keys.X)
        oPlayer.Move()
        Assert.Equal(1, OnLaser())
        Assert.Equal(0, CInt(oPlayer.Energy))
        oPlayer.Charge(1)
        Assert.Equal(1, CInt(oPlayer.Energy))
    End Sub

    <Fact>
    Public Sub Bomb_ClearsBulletsAndDestroysTheEnemiesInTheField()
        NewGame()
        oEnemy(0) = New Enemy(0, 200, 100)
        oEnemy(1) = New Enemy(3, 300, 200)
        oEnemy(2) = New Enemy(0, 200, -100)
        oBallet(0) = New Ballet(250, 50)
        Hold(Keys.C)
        oPlayer.Move()
        Assert.NotNull(oBomb)
        Assert.Equal(2, CInt(oPlayer.Bomb))
        DrawMain()
        Assert.Null(oEnemy(0))
        Assert.Null(oEnemy(1))
        Assert.NotNull(oEnemy(2))
        Assert.Null(oBallet(0))
        Assert.Equal(60, vScore)
    End Sub

    <Fact>
    Public Sub Enemies_WavesEnterAndEnemiesFireAtTheShip()
        NewGame()
        vGameCnt = 200
        EnemyMain()
        Assert.Equal(0, CInt(oEnemy(0).EnemyType))
        Assert.Equal(-96.0, CDbl(oEnemy(0).Y))

        PlayInit()
        vGameCnt = 1500
        EnemyMain()
        Assert.Equal(1, CInt(oEnemy(0).EnemyType))

        PlayInit()
        oEnemy(0) = New Enemy(0, 288, 100)
        For vCnt = 1 To 50
            oEnemy(0).MoveMain()
        Next
        Assert.NotNull(oBallet(0))
        Dim vY As Double = oBallet(0).Y
        Ballet_Act()
        Assert.Equal(304.0, CDbl(oBallet(0).X), 3)
        Assert.Equal(vY + 5, CDbl(oBallet(0).Y), 3)
    End Sub

    <Fact>
    Public Sub Scoring_ShotsDestroyAnEnemyForPointsChargeAndParticles()
        NewGame()
        Hold(Keys.X)
        oPlayer.Move()
        oShot(0) = Nothing
        vRate = 2
        oEnemy(0) = New Enemy(0, 300, 100)
        For vCnt = 0 To 4
            oShot(vCnt) = New Shot(SHOT_NORMAL, 308, 108, 270)
        Next
        HitCheckMain()
        Assert.Null(oEnemy(0))
        Assert.Equal(0, CountShots(SHOT_NORMAL))
        Assert.Equal(20, vScore)
        Assert.Equal(1, vShotDown)
        Assert.Equal(1, CInt(oPlayer.Energy))
        Assert.NotNull(oParticle(0))
    End Sub

    <Fact>
    Public Sub Damage_HitsCostShieldAndAtZeroTheShipBursts()
        NewGame()
        vRate = 8
        oBallet(0) = New Ballet(301, 423)
        HitCheckMain()
        Assert.Equal(9, CInt(oPlayer.Shield))
        Assert.Equal(2, vRate)
        Assert.Equal(1, CInt(oPlayer.Muteki))
        Assert.Null(oBallet(0))
        MoveFrames(60)
        Assert.Equal(0, CInt(oPlayer.Muteki))
        oEnemy(0) = New Enemy(3, 272, 394)
        HitCheckMain()
        Assert.Null(oPlayer)
        Assert.Equal(122, vParticleCnt)
    End Sub

    <Fact>
    Public Sub Information_IsDrawnBesideTheField()
        NewGame()
        For Each vLine In {Tuple.Create(90, "00000000(x001)"), Tuple.Create(150, " 10"), Tuple.Create(210, "FULL-CHARGE!"), Tuple.Create(270, " 3")}
            EClear()
            DrawInformation()
            Assert.True(Shows(485, vLine.Item1, vLine.Item2), vLine.Item2)
        Next
        Hold(Keys.X)
        oPlayer.Move()
        oPlayer.Charge(455)
        EClear()
        DrawInformation()
        Assert.True(Shows(485, 210, "045.5"))
    End Sub

    <Fact>
    Public Sub StageClear_AddsTheBonusesAndGoesToTheNextPhase()
        NewGame()
        oPlayer.Damage(5)
        vGameCnt = 4000
        vEntry = 10
        vShotDown = 5
        MessageMain()
        Assert.Equal({0, 0, 0}, {vGameCnt, vEntry, vShotDown})
        Assert.Equal(50 * 5000 + 5 * 50000, vScore)
        Assert.Equal(8, CInt(oPlayer.Shield))
        Assert.Equal(1, vStage)
        Assert.Equal(6, oMessage.Count(Function(pMessage) pMessage IsNot Nothing))
        DrawBack()
        Assert.Equal(Rgb(0, 50, 0), Pixel(300, 240))
    End Sub

    <Fact>
    Public Sub GameOver_AButtonFadesOutBackToTheTitle()
        NewGame()
        EInit()
        Try
            Hold(Keys.Z)
            Assert.Equal(0, GameOver())
        Finally
            EEnd()
        End Try
    End Sub

    <Fact>
    Public Sub HitBoxOption_DrawsTheMarkerOnlyWhenChecked()
        NewGame()
        stConfig.Atari = 1
        EClear()
        oPlayer.Draw()
        Assert.Equal(Rgb(255, 0, 0), Pixel(304, 426))
        stConfig.Atari = 0
        EClear()
        oPlayer.Draw()
        Assert.Equal(Rgb(0, 200, 255), Pixel(304, 426))
    End Sub

    <Fact>
    Public Sub WindowOption_OpensAWindowOrFullScreen()
        NewGame()
        stConfig.Windowed = 0
        GlobalInit()
        Try
            Assert.Equal(FormBorderStyle.None, GameWindow().FormBorderStyle)
            Assert.Equal(Screen.PrimaryScreen.Bounds, GameWindow().Bounds)
        Finally
            EEnd()
        End Try
        stConfig.Windowed = 1
        GlobalInit()
        Try
            Assert.NotEqual(FormBorderStyle.None, GameWindow().FormBorderStyle)
            Assert.Equal(FormWindowState.Normal, GameWindow().WindowState)
        Finally
            EEnd()
        End Try
    End Sub

    <Fact>
    Public Sub Quit_EscOrClosingTheWindowEnds()
        NewGame()
        GlobalInit()
        Try
            Hold(Keys.Escape)
            Assert.Equal(1, Title())
            Assert.Equal(1, GameOver())
            DX.HeldKeys.Clear()
            GameWindow().Close()
            Assert.Equal(1, Title())
        Finally
            EEnd()
        End Try
    End Sub

    <Fact>
    Public Sub EasyDxlib_WrappersGiveBackWhatDxLibGives()
        NewGame()
        Dim vHandle = ELoad("m\Fighter.bmp")
        Assert.Equal(-1, ELoad("m\none.bmp"))
        Assert.Equal(-1, EMLoad("m\bgm.mp3"))
        Assert.Equal(0, EClear())
        Assert.Equal(0, EDraw(10, 20, vHandle, DTRUE))
        Assert.Equal(Rgb(0, 200, 255), Pixel(10, 20))
        Hold(Keys.Escape, Keys.Z)
        Assert.Equal(1, EInKey(KEY_INPUT_ESCAPE))
        Assert.Equal(PAD_INPUT_1 Or &H1000, EStick1(DX_INPUT_KEY_PAD1))
        Assert.Equal(Math.PI, Radian(180), 3)
    End Sub

End Class
