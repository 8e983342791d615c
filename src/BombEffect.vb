' A bomb blast whose Draw both renders and applies it. Each call paints the growing red circle
' centred at (320, 240), empties all 500 bullet slots and deals 999 damage to every enemy wholly
' inside the field. For each enemy killed it plays a sound, spawns particles, adds 10 or 50 points
' and frees the slot. beErase becomes 1 once the radius reaches 1600.
Imports DxLibDLL

Public Class BombEffect
    Private fRadius As Integer
    Private fX As Integer
    Private fY As Integer
    Private fErase As Integer

    Public Sub New()

        'サウンド
        EMPlay(hSoundBomb, DX.DX_PLAYTYPE_BACK)

        fX = 320
        fY = 240
        fRadius = 1

        fErase = 0

    End Sub

    Public Sub Draw()
        Dim i As Integer

        DX.DrawCircle(fX, fY, fRadius / 10, DX.GetColor(255, 0, 0), DTRUE)

        'すべての弾を消去
        For i = 0 To 499
            ' Clearing runs on every call, so bullets fired during the blast are gone by the next
            ' frame.
            oBallet(i) = Nothing
        Next


        '敵爆破
        For i = 0 To 499
            If oEnemy(i) IsNot Nothing Then
                If (oEnemy(i).X >= SC_X) And (oEnemy(i).X + oEnemy(i).W <= SC_X + SC_W) And (oEnemy(i).Y >= SC_Y) And (oEnemy(i).Y + oEnemy(i).H <= SC_Y + SC_H) Then

                    'ダメージ適用
                    oEnemy(i).Damage(999)

                    '死んでたら
                    If oEnemy(i).Kill = 1 Then
                        Dim vScoreT As Integer

                        '破壊音
                        EMPlay(hSoundBreak, DX.DX_PLAYTYPE_BACK)

                        Entry_Particle(oEnemy(i).X, oEnemy(i).Y)

                        'エネルギー追加
                        If oEnemy(i).EnemyType = ENEMY_ZAKO Then
                            vScoreT = 10
                        Else
                            vScoreT = 50
                        End If

                        'スコアー計算
                        vScore = vScore + vScoreT
                        ' The cap keeps the score within the eight digits that DrawScore formats.
                        If vScore > 99999999 Then
                            vScore = 99999999
                        End If
                        If vScore > vHiscore Then
                            vHiscore = vScore
                        End If

                        '破棄
                        oEnemy(i) = Nothing
                    End If
                End If
            End If
        Next

        ' fRadius is an Integer, so the sum is rounded: 1 + 8.89 gives 10, then 19, adding 9 per
        ' call, so 1600 is reached on the 178th call and the drawn radius ends near 160 pixels.
        fRadius = fRadius + 120 / 13.5

        If fRadius >= 1600 Then
            fErase = 1
        End If

    End Sub


    Public ReadOnly Property beErase()
        Get
            Return fErase
        End Get
    End Property


End Class
