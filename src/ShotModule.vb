' Manages the shared oShot pool and spawns the player's weapons. Shot_Enter creates shots
' positioned from oPlayer, Shot_Main advances them each frame and frees the slots of shots that
' left the area, and OnLaser lets Player.Move allow only one laser at a time. Ballet_Act does the
' same per-frame update for the oBallet pool.
Option Explicit On

Module ShotModule

    Public Sub Shot_Main()

        For i = 0 To 499
            If oShot(i) IsNot Nothing Then
                oShot(i).Move()
                If oShot(i).Out = 1 Then
                    oShot(i) = Nothing
                End If
            End If
        Next

    End Sub

    Public Sub Shot_Enter(pType As Integer)

        Dim vID As Integer

        'The Shot will occur.
        Dim vAngle3WAY() As Double = {245, 270, 295}
        ' The 3-way fan spreads 25 degrees either side of straight up; the 3-direction set fires
        ' left, up and right.
        Dim vAngle3DIR() As Double = {180, 270, 0}

        Select Case pType
            Case ARM_3WAY
                For i = 0 To 2
                    vID = SearchShotID()
                    If vID <> NOT_FIND Then
                        ' Each 3-way shot starts at the top centre of the ship; if the pool fills
                        ' partway through the loop, only part of the fan appears.
                        oShot(vID) = New Shot(SHOT_NORMAL, oPlayer.X + oPlayer.W / 2, oPlayer.Y, vAngle3WAY(i))
                    End If
                Next

            Case ARM_LASER
                vID = SearchShotID()
                oShot(vID) = New Shot(SHOT_LASER, oPlayer.X + oPlayer.W / 2 - 12, oPlayer.Y - 160, 270)

            Case ARM_3DIR
                For i = 0 To 2
                    vID = SearchShotID()
                    If vID <> NOT_FIND Then
                        ' The side shots leave the ship's left and right edges at mid-height, and
                        ' the middle one leaves the top centre, matching X_3DIR and Y_3DIR by
                        ' index.
                        oShot(vID) = New Shot(SHOT_NORMAL, X_3DIR(i), Y_3DIR(i), vAngle3DIR(i))
                    End If
                Next

        End Select


    End Sub

    ''' <summary>
    ''' Returns NOT_FIND when all 500 slots are taken.
    ''' </summary>
    Public Function SearchShotID() As Integer

        Dim vRtn As Integer = NOT_FIND
        For i = 0 To 499
            If oShot(i) Is Nothing Then
                vRtn = i
                Exit For
            End If
        Next

        Return vRtn
    End Function

    Public Function OnLaser() As Integer

        Dim vRtn As Integer = 0

        For i = 0 To 499
            If oShot(i) IsNot Nothing Then
                ' ShotType returns Object, so this comparison is late-bound.
                If oShot(i).ShotType = SHOT_LASER Then
                    vRtn = 1
                    Exit For
                End If
            End If
        Next

        Return vRtn

    End Function

    Public Function X_3DIR(pShot As Integer) As Double
        Dim vX As Double

        Select Case pShot
            Case 0
                vX = oPlayer.X

            Case 1
                vX = oPlayer.X + oPlayer.W / 2

            Case 2
                vX = oPlayer.X + oPlayer.W

        End Select

        ' An index other than 0, 1 or 2 leaves vX at 0.
        Return vX
    End Function

    Public Function Y_3DIR(pShot As Integer) As Double
        Dim vY As Double

        If pShot = 1 Then
            vY = oPlayer.Y
        Else
            vY = oPlayer.Y + oPlayer.H / 2
        End If

        Return vY
    End Function

    Public Sub Ballet_Act()

        For i = 0 To 499
            If oBallet(i) IsNot Nothing Then
                oBallet(i).Move()
                If oBallet(i).Out = 1 Then
                    oBallet(i) = Nothing
                End If
            End If
        Next

    End Sub

End Module
