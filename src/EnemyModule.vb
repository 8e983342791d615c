' Spawns enemy waves on a timer, moves every live enemy each frame and frees the slots of enemies
' that leave. EnemyMain calls EnemyEntry, which takes slots from SearchID in the 500-slot oEnemy
' array. When an enemy reports Out = 1, its slot is cleared, vCharge is set to 1 and vEscape
' counts down toward halving vRate. SearchBalletID does the same slot search over oBallet.
Imports DxLibDLL
Imports DxLibDLL.DX
Module EnemyModule
    Public Sub EnemyMain()
        ' Waves start only while vGameCnt is between 200 and 3500 inclusive, on counts that are
        ' multiples of ENEMY_POP.
        If vGameCnt >= 200 And vGameCnt <= 3500 And vGameCnt Mod ENEMY_POP = 0 Then
            EnemyEntry()
        End If
        For a As Integer = 0 To 499
            If oEnemy(a) IsNot Nothing Then
                oEnemy(a).MoveMain()
                If oEnemy(a).Out = 1 Then
                    vCharge = 1
                    oEnemy(a) = Nothing
                    vEscape -= 1
                    If vEscape <= 0 Then
                        ' Every second escape halves vRate, with a floor of 1; for example 8
                        ' becomes 4, then 2, then 1, and stays 1.
                        vRate = vRate / 2
                        If vRate < 1 Then
                            vRate = 1
                        End If
                        ' Resetting the counter to 2 means the next halving needs two more
                        ' escapes.
                        vEscape = 2
                    End If
                End If
            End If
        Next
    End Sub
    Public Sub EnemyEntry()
        ' The bound is inclusive, so a stage spawns aEntry(vStage) + 1 enemies per wave.
        For a As Integer = 0 To aEntry(vStage)
            ' vEntry counts every attempt, including one that finds no free slot.
            vEntry += 1
            Dim vCanShot As Integer
            Dim vType As Integer
            Dim vID As Integer
            ' At counts 1500 and 3000 the wave uses type 3 or 4 that shoots. Otherwise it uses type
            ' 0 to 2 and a vCanShot from aCanShot.
            If vGameCnt Mod 1500 = 0 Then
                vType = 3 + GetRand(1)
                vCanShot = 1
            Else
                vType = GetRand(2)
                ' GetRand(9) picks one of ten shot settings for the stage.
                vCanShot = aCanShot(vStage, GetRand(9))
            End If
            vID = SearchID()
            If vID <> NOT_FIND Then
                ' X falls between SC_X and SC_X + 260, and every enemy starts at Y = -100.
                oEnemy(vID) = New Enemy(vType, SC_X + GetRand(260), -100, vCanShot)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the lowest free slot, or NOT_FIND when all 500 are in use.
    ''' </summary>
    Function SearchID() As Integer
        Dim id As Integer = NOT_FIND
        For a As Integer = 0 To 499
            If oEnemy(a) Is Nothing Then
                id = a
                Exit For
            End If
        Next
        Return id
    End Function
    Function SearchBalletID() As Integer
        Dim id As Integer = NOT_FIND
        For a As Integer = 0 To 499
            If oBallet(a) Is Nothing Then
                id = a
                Exit For
            End If
        Next
        Return id
    End Function
End Module
