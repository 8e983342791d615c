' Per-frame drawing and on-screen messages. DrawMain sets the layering: each later call paints
' over the earlier ones, from the background and side panel through enemies, shots, player, bomb,
' particles and bullets up to the messages on top. It also releases the bomb once beErase is 1,
' and DrawMessage releases messages whose OFF is 1, so drawing also does cleanup. MessageMain
' triggers the stage clear when vGameCnt reaches 4000. EntryMessage_StageClear then scores
' bonuses, posts the result lines into free message slots and advances the stage.
Imports System.Math
Imports DxLibDLL

Module DrawModule

    '描画メイン処理
    Sub DrawMain()
        DrawBack()
        DrawInformation()
        DrawEnemy()
        DrawShot()

        If oPlayer IsNot Nothing Then
            oPlayer.Draw()
        End If
        If oBomb IsNot Nothing Then
            oBomb.Draw()
            ' The bomb is drawn once more on its final call before release; its Draw also applies
            ' damage, so that last call still counts.
            If oBomb.beErase = 1 Then
                oBomb = Nothing
            End If
        End If

        DrawParticle()
        DrawBallet()

        DrawMessage()

    End Sub

    '敵の描画
    Sub DrawEnemy()
        Dim i As Integer
        Dim X As Double
        Dim Y As Double
        Dim W As Double
        Dim H As Double


        For i = 0 To 499
            If oEnemy(i) IsNot Nothing Then
                X = oEnemy(i).X
                Y = oEnemy(i).Y
                W = oEnemy(i).W
                H = oEnemy(i).H
                ' The bottom bound allows 160 extra pixels, so enemies and shots slightly below
                ' the field are still drawn.
                If (X >= SC_X) And (X + W <= SC_X + SC_W) And (Y >= SC_Y) And (Y + H <= SC_Y + SC_H + 160) Then
                    oEnemy(i).Draw()
                End If
            End If
        Next

    End Sub

    '弾の描画
    Sub DrawShot()
        Dim i As Integer
        Dim X As Double
        Dim Y As Double
        Dim W As Double
        Dim H As Double


        For i = 0 To 499
            If oShot(i) IsNot Nothing Then
                X = oShot(i).X
                Y = oShot(i).Y
                W = oShot(i).W
                H = oShot(i).H
                If (X >= SC_X) And (X + W <= SC_X + SC_W) And (Y >= SC_Y) And (Y + H <= SC_Y + SC_H + 160) Then
                    oShot(i).Draw()
                End If
            End If
        Next

    End Sub

    '爆散の描画
    Sub DrawParticle()
        Dim i As Integer
        For i = 0 To 4999
            If oParticle(i) IsNot Nothing Then
                oParticle(i).Draw()
            End If
        Next
    End Sub

    '弾の描画
    Sub DrawBallet()
        Dim i As Integer
        For i = 0 To 499
            If oBallet(i) IsNot Nothing Then
                oBallet(i).Draw()
            End If
        Next
    End Sub

    '背景描画
    Sub DrawBack()
        ' Two copies sit one period of 1637 apart; for example, vScrollY 2000 gives offset 363,
        ' placing them at SC_Y - 1274 and SC_Y + 363, and they wrap back as the offset cycles.
        Const vScrollY1 As Integer = 1637

        EDraw(SC_X, SC_Y + vScrollY Mod vScrollY1 - vScrollY1, hBack(vStage), DFALSE)
        EDraw(SC_X, SC_Y + vScrollY Mod vScrollY1, hBack(vStage), DFALSE)


    End Sub

    '情報ウィンドウの描画
    Sub DrawInformation()
        Dim vColorS As UInt32
        Dim vColorW As UInt32
        Dim vValueS As String
        Dim vValueD As Double

        DrawScore()

        vColorS = DX.GetColor(255, 0, 0)
        vColorW = DX.GetColor(255, 255, 255)

        'シールド
        EWrite(480 + 5, 130, "SHIELD", vColorS)
        If oPlayer IsNot Nothing Then
            vValueD = oPlayer.Shield
        Else
            vValueD = 0
        End If
        ' Str puts a leading space before a non-negative number.
        EWrite(480 + 5, 150, Str(vValueD), vColorW)

        'エナジー
        EWrite(480 + 5, 190, "ENERGY", vColorS)
        If oPlayer IsNot Nothing Then
            vValueD = oPlayer.Energy
            ' Only exactly 1000 shows FULL-CHARGE; other values are shown divided by 10, so 457
            ' becomes 045.7.
            If vValueD = 1000 Then
                vValueS = "FULL-CHARGE!"
            Else
                vValueS = Format(vValueD / 10, "000.0")
            End If
        Else
            vValueS = Format(0, "000.0")
        End If
        EWrite(480 + 5, 210, vValueS, vColorW)


        'ボム
        If oPlayer IsNot Nothing Then
            vValueS = Str(oPlayer.Bomb)
        Else
            vValueS = "0"
        End If
        EWrite(480 + 5, 250, "BOMB", vColorS)
        EWrite(480 + 5, 270, vValueS, vColorW)

    End Sub

    'スコアの表示
    Sub DrawScore()
        Dim vColorS As UInt32
        Dim vColorW As UInt32
        Dim vValueS As String

        vColorS = DX.GetColor(255, 0, 0)
        vColorW = DX.GetColor(255, 255, 255)

        'ハイスコア
        EWrite(480 + 5, 10, "HI-SCORE", vColorS)
        vValueS = Format(vHiscore, "00000000")
        EWrite(480 + 5, 30, vValueS, vColorW)

        'スコア
        EWrite(480 + 5, 70, "SCORE", vColorS)
        ' For example, score 1234 at rate 2 shows 00001234(x002).
        vValueS = Format(vScore, "00000000") & "(x" & Format(vRate, "000") & ")"
        EWrite(480 + 5, 90, vValueS, vColorW)
    End Sub

    'メッセージのメイン処理
    Sub MessageMain()

        ' The test is for equality, and resetting vGameCnt to 0 makes it fire once per stage;
        ' vEntry and vShotDown restart so the next hit rate counts only the new stage.
        If vGameCnt = 4000 Then
            EntryMessage_StageClear()
            vGameCnt = 0
            vEntry = 0
            vShotDown = 0
        End If

    End Sub

    'ステージクリアメッセージ突入
    Sub EntryMessage_StageClear()

        Dim vID As Integer

        'プレーヤー死んでいたら何もしない
        If oPlayer Is Nothing Then
            Exit Sub
        End If

        Dim vCnt As Integer
        Dim vYoho As Integer

        vCnt = 120
        vYoho = 32

        Dim vDu As Double
        Dim vDuS As String
        Dim vMsg As String
        Dim vBounsSD As Integer
        Dim vBounsHD As Integer

        '命中率計算
        vDu = vShotDown / vEntry * 100
        vDuS = Format(vDu, "000.0")

        'ショットダウンボーナス計算
        vBounsSD = vDu * 5000

        'シールドボーナス計算
        vBounsHD = oPlayer.Shield * 50000

        ' Each line asks for its own free slot; if none is left, that line is skipped silently but
        ' the bonuses still apply.
        vID = SearchMessageID()
        vMsg = "PHASE" & Str(vStage + 1) & " CLEAR!"
        If vID <> NOT_FIND Then
            ' The line spacing is 32 pixels, so the six lines start at heights 120, 152 and so on
            ' down to 280.
            oMessage(vID) = New InfoMessage(vMsg, 320, vCnt, 25)
        End If

        vID = SearchMessageID()
        vMsg = "HIT-RATE:" & vDuS & "%"
        If vID <> NOT_FIND Then
            oMessage(vID) = New InfoMessage(vMsg, 320, vCnt + vYoho * 1, 14)
        End If

        vID = SearchMessageID()
        vMsg = "SHOTDOWN-BOUNS:" & Str(vBounsSD) & " pts"
        If vID <> NOT_FIND Then
            oMessage(vID) = New InfoMessage(vMsg, 320, vCnt + vYoho * 2, 14)
        End If

        vID = SearchMessageID()
        vMsg = "SHIELD-BOUNS:" & Str(oPlayer.Shield) & "x 50000 =" & Str(vBounsHD) & "pts!"
        If vID <> NOT_FIND Then
            oMessage(vID) = New InfoMessage(vMsg, 320, vCnt + vYoho * 3, 14)
        End If

        ' The stage advances before the next-phase line is built, so that line shows the new
        ' number; going past 3 wraps to 0 and sets vLoop to 2.
        vStage = vStage + 1
        If vStage > 3 Then
            vStage = 0
            vLoop = 2
        End If

        vID = SearchMessageID()
        vMsg = "LET'S RUSHING INTO PHASE" & Str(vStage + 1) & "!"
        If vID <> NOT_FIND Then
            oMessage(vID) = New InfoMessage(vMsg, 320, vCnt + vYoho * 4, 14)
        End If

        vID = SearchMessageID()
        vMsg = "GOOD LUCK!"
        If vID <> NOT_FIND Then
            oMessage(vID) = New InfoMessage(vMsg, 320, vCnt + vYoho * 5, 14)
        End If

        ' The bonuses are added under the same 99999999 cap used for kill points.
        vScore = vScore + vBounsSD + vBounsHD
        If vScore > 99999999 Then
            vScore = 99999999
        End If
        If vScore > vHiscore Then
            vHiscore = vScore
        End If

        ' This call comes after Shield has been read for the bonus, so the bonus uses the shield
        ' value from before it.
        oPlayer.Damage(-3)
    End Sub

    'メッセージの描画
    Sub DrawMessage()
        Dim i As Integer
        For i = 0 To 9
            If oMessage(i) IsNot Nothing Then
                oMessage(i).Draw()
                ' A message is drawn once more on the call that finds OFF set, then its slot is
                ' freed for SearchMessageID.
                If oMessage(i).OFF = 1 Then
                    oMessage(i) = Nothing
                End If
            End If
        Next
    End Sub

    'インフォメーション配列IDの検索
    Public Function SearchMessageID() As Integer
        ' Returns the first free message slot, or NOT_FIND when all ten are in use.
        Dim i As Integer
        Dim vID As Integer

        vID = NOT_FIND
        For i = 0 To 9
            If oMessage(i) Is Nothing Then
                vID = i
                Exit For
            End If
        Next

        Return vID

    End Function


End Module
