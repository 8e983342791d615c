' The player ship. Move reads the pad state once per frame, turns direction bits into motion
' clamped to the play area, and fires 3-way shots, the laser or a bomb through ShotModule and the
' global oBomb. Damage and Charge are called from outside to change shield, the Muteki countdown
' and laser energy. Draw shows the sprite and blinks it while Muteki is running.
Option Explicit On

Imports DxLibDLL

Public Class Player

    Private fHandle As Integer
    Private fX As Double
    Private fY As Double
    Private fW As Double
    Private fH As Double

    Private fShield As Integer '耐久力(ダメージ値になる）

    Private fEnergy As Integer '必殺ビームのエネルギー

    Private fMuteki As Integer

    Private fBomb As Integer

    Private fOver As Integer

    Private vShotCnt As Integer

    Sub New(pHandle As Integer, Optional ByVal pX As Double = 0.0, Optional ByVal pY As Double = 0.0)
        fHandle = pHandle

        fX = pX
        fY = pY

        Dim vHeight As Double
        Dim vWidth As Double

        DxLibDLL.DX.GetGraphSize(fHandle, vWidth, vHeight)
        fW = vWidth
        fH = vHeight

        fShield = 10
        fEnergy = 1000 * 1
        vShotCnt = 0

        fMuteki = 0

        fBomb = 3

        fOver = 0

    End Sub

    Sub Move()

        Dim vStick As Integer
        Dim vDX As Double = 0
        Dim vDY As Double = 0

        vStick = EStick1(DX.DX_INPUT_KEY_PAD1)


        '方向キー
        If vStick And DX.PAD_INPUT_UP Then vDY = -FIGHTER_SPEED
        ' Down is tested after up, and right after left, so when both are held the later one wins;
        ' diagonals move 4 pixels on each axis.
        If vStick And DX.PAD_INPUT_DOWN Then vDY = FIGHTER_SPEED

        If vStick And DX.PAD_INPUT_LEFT Then vDX = -FIGHTER_SPEED
        If vStick And DX.PAD_INPUT_RIGHT Then vDX = FIGHTER_SPEED


        ' Comparison binds tighter than And, so this reads vStick And mask And (vPush3DIR = 0);
        ' True converts to -1 with all bits set, so the result is nonzero only when the button bit
        ' is held and vPush3DIR is 0.
        If vStick And stConfig.WayShotButton And vPush3DIR = 0 Then
            vPush3WAY = 1

            vShotCnt += 1
            ' The counter only advances while the button is held and is never reset, so the first
            ' volley comes on the 5th held frame. If released at count 3, the next press fires
            ' after 2 frames.
            If vShotCnt Mod SHOT_RAPID = 0 Then
                'ショット発射
                modEasyDxlib.EMPlay(hSoundShot, DX.DX_PLAYTYPE_BACK)
                ShotModule.Shot_Enter(ARM_3WAY)
            End If

        Else
            vPush3WAY = 0
        End If


        ''ビーム発射
        If vStick And stConfig.LaserButton Then
            ' Only one laser may exist at a time, and only with full energy; firing empties the
            ' gauge.
            If ShotModule.OnLaser() = 0 And fEnergy >= 1000 Then
                modEasyDxlib.EMPlay(hSoundLaser, DX.DX_PLAYTYPE_BACK)
                ShotModule.Shot_Enter(ARM_LASER)
                vCharge = 1
                fEnergy = 0
            End If
        End If

        If (vStick And stConfig.BombButton) And fBomb > 0 Then
            ' Holding the button spends at most one bomb, because a new effect is made and the
            ' stock reduced only while no effect exists.
            If oBomb Is Nothing Then
                oBomb = New BombEffect
                fBomb -= 1
            End If
        End If


        If fMuteki > 0 Then
            fMuteki -= 1
            If fMuteki <= 0 Then fMuteki = 0
        End If

        fX += vDX
        fY += vDY

        If fX < SC_X Then fX = SC_X
        If fX + fW > SC_X + SC_W Then fX = SC_X + SC_W - fW
        If fY < SC_Y Then fY = SC_Y
        If fY + fH > SC_Y + SC_H Then fY = SC_Y + SC_H - fH

    End Sub

    Sub Draw()

        Dim vX1 As Double
        Dim vX2 As Double
        Dim vY1 As Double
        Dim vY2 As Double


        vX1 = oPlayer.X + oPlayer.W / 2 - 3
        vY1 = oPlayer.Y + oPlayer.H / 2 - 3

        vX2 = oPlayer.X + oPlayer.W / 2 + 3
        vY2 = oPlayer.Y + oPlayer.H / 2 + 3


        ' While Muteki runs, the ship is drawn only on even vGameCnt, which makes it blink. When
        ' stConfig.Atari is 1, a 6×6 box at the ship's centre is drawn white here and red
        ' otherwise.
        If fMuteki > 0 Then
            If vGameCnt Mod 2 = 0 Then
                modEasyDxlib.EDraw(CInt(fX), CInt(fY), fHandle, DTRUE)

                If stConfig.Atari = 1 Then DxLibDLL.DX.DrawBox(CInt(vX1), CInt(vY1), CInt(vX2), CInt(vY2), DxLibDLL.DX.GetColor(255, 255, 255), DTRUE)
            End If
        Else
            modEasyDxlib.EDraw(CInt(fX), CInt(fY), fHandle, DTRUE)

            If stConfig.Atari = 1 Then DxLibDLL.DX.DrawBox(CInt(vX1), CInt(vY1), CInt(vX2), CInt(vY2), DxLibDLL.DX.GetColor(255, 0, 0), DTRUE)
        End If


    End Sub

    Sub Charge(Optional ByVal pPts As Integer = 1)

        ' Returning early at full means the full-charge sound plays only once, when the gauge
        ' first reaches 1000.
        If fEnergy >= 1000 Then Exit Sub

        fEnergy += pPts

        If fEnergy >= 1000 Then
            modEasyDxlib.EMPlay(hSoundFullCharge, DX.DX_PLAYTYPE_BACK)
            fEnergy = 1000
        End If

    End Sub

    Sub Damage(Optional ByVal pDam As Integer = 1)

        fShield -= pDam

        ' A negative pDam heals, capped at 10. A shield of 0 or below sets fOver, which nothing
        ' here clears, and every call restarts 60 frames of Muteki.
        If fShield >= 10 Then
            fShield = 10
        End If

        If fShield <= 0 Then
            fOver = 1
        End If

        fMuteki = 60


    End Sub

    Property Bomb() As Object
        Get
            Return fBomb
        End Get
        Set(value As Object)
            fBomb = CInt(value)
        End Set
    End Property

    ReadOnly Property X() As Object
        Get
            Return fX
        End Get
    End Property

    ReadOnly Property Y() As Object
        Get
            Return fY
        End Get
    End Property

    ReadOnly Property W() As Object
        Get
            Return fW
        End Get
    End Property

    ReadOnly Property H() As Object
        Get
            Return fH
        End Get
    End Property

    ReadOnly Property Shield() As Object
        Get
            Return fShield
        End Get
    End Property

    ReadOnly Property Energy() As Object
        Get
            Return fEnergy
        End Get
    End Property

    ReadOnly Property Muteki() As Object
        Get
            If fMuteki > 0 Then Return 1
            Return 0
        End Get
    End Property

    ReadOnly Property Over() As Object
        Get
            Return fOver
        End Get
    End Property
End Class
