' One enemy. The constructor maps type 0 to 4 to a graphic, a starting HP and random timings. Each
' MoveMain call lets the type's pattern set the velocity, moves, counts the frame, fires when the
' sprite is wholly inside the field and sets Out to 1 beyond a 120-pixel margin. Fire places a
' Ballet in a free slot found by SearchBalletID. Damage lowers HP, and Kill reports 1 once HP is
' zero or below.
Imports DxLibDLL

Public Class Enemy
    Private fType As Integer
    Private fHP As Integer
    Private fX As Double, fY As Double
    Private fVX As Double, fVY As Double
    Private fW As Double, fH As Double
    Private fMoveTime As Integer, fWaitTime As Integer, fShotTime As Integer
    Private fOut As Integer
    Private fCanShot As Integer

    Private vHandle As Integer

    Private vCnt As Integer

    ''' <summary>
    ''' Starting HP is indexed by type, so the type must be 0 to 4: types 0 to 2 get 5 and types 3
    ''' and 4 get 40.
    ''' </summary>
    Private aHP As Integer() = {5, 5, 5, 40, 40}

    Public Sub New(ByVal pType As Integer, Optional ByVal pX As Double = 0, Optional ByVal pY As Double = 0, Optional ByVal pCanShot As Integer = 1)
        Dim iWidth As Integer
        Dim iHeight As Integer

        '初期化
        fType = pType
        vHandle = hEnemy(fType)
        fHP = aHP(fType)
        fCanShot = pCanShot

        DX.GetGraphSize(vHandle, iWidth, iHeight)
        fH = iHeight
        fW = iWidth

        fX = pX
        fY = pY

        If fType > 2 Then
            ' DX.GetRand(n) returns 0 to n, so types 3 and 4 turn after 110 to 130 frames and the
            ' others after 70 to 90; the wait is 100 to 130 frames and the shot time 30 to 50.
            fMoveTime = 110 + DX.GetRand(20)
        Else
            fMoveTime = 70 + DX.GetRand(20)
        End If
        fWaitTime = 100 + DX.GetRand(30)
        fShotTime = 30 + DX.GetRand(20)

        fOut = 0

        vCnt = 0
    End Sub

    Public Sub MoveMain()

        '移動実行
        Select Case fType
            Case 0
                MoveSub_1()
            Case 1
                MoveSub_2()
            Case 2
                MoveSub_3()
            Case 3
                MoveSub_4()
            Case 4
                MoveSub_5()
        End Select

        ' The velocity is applied after the pattern sets it, so a change made at frame fMoveTime
        ' takes effect in the same call.
        fX = fX + fVX
        fY = fY + fVY

        ' The count rises after the pattern runs, so the patterns see vCnt 0 on the first call.
        vCnt = vCnt + 1

        '指定時間になったら撃つ
        If fX >= SC_X And fX + fW <= SC_X + SC_W And fY >= SC_Y And fY + fH <= SC_Y + SC_H Then
            Select Case fType
                Case 0 To 2
                    ' Because this is an equality test, types 0 to 2 fire at most once, and that
                    ' shot is lost if the enemy is outside the field on that frame; types 3 and 4
                    ' fire on every multiple of fShotTime, for example frames 40, 80 and 120.
                    If vCnt = fShotTime And fCanShot = 1 Then
                        Fire()
                    End If
                Case 3 To 4
                    If vCnt Mod fShotTime = 0 And fCanShot = 1 Then
                        Fire()
                    End If
            End Select
        End If

        If fX < SC_X - 120 Or fX + fW > SC_X + SC_W + 120 Or fY < SC_Y - 120 Or fY + fH > SC_Y + SC_H + 120 Then
            fOut = 1
        End If

    End Sub

    Sub MoveSub_1()
        fVX = 0
        fVY = ENEMY_SPEED
    End Sub


    Sub MoveSub_2()
        If vCnt = 0 Then
            fVX = 0
            fVY = ENEMY_SPEED
        End If
        If vCnt = fMoveTime Then
            ' GetRand(1) yields 0 or 1, so the enemy turns right or left with even odds.
            If DX.GetRand(1) = 0 Then
                fVX = ENEMY_SPEED
            Else
                fVX = -ENEMY_SPEED
            End If
            fVY = ENEMY_SPEED
        End If
    End Sub

    Sub MoveSub_3()
        If vCnt = 0 Then
            fVX = 0
            fVY = ENEMY_SPEED
        End If
        If vCnt = fMoveTime Then
            If DX.GetRand(1) = 0 Then
                fVX = ENEMY_SPEED
            Else
                fVX = -ENEMY_SPEED
            End If
            ' Type 2 turns back upward on a diagonal instead of continuing down.
            fVY = -ENEMY_SPEED
        End If
    End Sub

    ''' <summary>
    ''' The enemy descends at 2, stops at fMoveTime, waits fWaitTime, then leaves upward on a
    ''' diagonal; with 120 and 110 it leaves at frame 230.
    ''' </summary>
    Sub MoveSub_4()
        If vCnt = 0 Then
            fVX = 0
            fVY = 2
        End If
        If vCnt = fMoveTime Then
            fVX = 0
            fVY = 0
        End If
        If vCnt = fMoveTime + fWaitTime Then
            If DX.GetRand(1) = 0 Then
                fVX = ENEMY_SPEED
            Else
                fVX = -ENEMY_SPEED
            End If
            fVY = -ENEMY_SPEED
        End If
    End Sub


    Sub MoveSub_5()
        fVX = 0
        fVY = 2
    End Sub

    Public Sub Draw()
        EDraw(fX, fY, vHandle, DTRUE)
    End Sub

    Public Sub Damage(ByVal pDamage As Integer)
        ' HP has no floor and can go negative; Kill treats any value of zero or below as dead.
        fHP = fHP - pDamage
    End Sub


    '発射
    Public Sub Fire()
        Dim vBalletID As Integer

        'プレーヤーがいなかったら何もしない
        If oPlayer Is Nothing Then
            Exit Sub
        End If

        '画面範囲外なら何もしない
        If fX < SC_X Or fX > SC_X + SC_W Or fY < SC_Y Or fY > SC_Y + SC_H Then
            Exit Sub
        End If

        '設置場所がFullであれば、設置を中断
        vBalletID = SearchBalletID()
        If vBalletID <> NOT_FIND Then
            ' The bullet starts at the horizontal centre of the enemy's bottom edge.
            oBallet(vBalletID) = New Ballet(fX + fW / 2, fY + fH)
        End If

    End Sub

    Public ReadOnly Property X()
        Get
            Return fX
        End Get
    End Property

    Public ReadOnly Property Y()
        Get
            Return fY
        End Get
    End Property

    Public ReadOnly Property W()
        Get
            Return fW
        End Get
    End Property

    Public ReadOnly Property H()
        Get
            Return fH
        End Get
    End Property

    Public ReadOnly Property EnemyType()
        Get
            ' Types 0 to 2 are ENEMY_ZAKO and 3 to 4 ENEMY_BIG, which a bomb scores as 10 and 50.
            If fType <= 2 Then
                Return (ENEMY_ZAKO)
            Else
                Return (ENEMY_BIG)
            End If
        End Get
    End Property

    Public ReadOnly Property Out()
        Get
            Return fOut
        End Get
    End Property

    Public ReadOnly Property Kill()
        Get
            If fHP > 0 Then
                Return (0)
            Else
                Return (1)
            End If
        End Get
    End Property

End Class
