' One projectile. The constructor sets power and speed from the type and takes its size from
' hShot. Move steps it along its angle each frame and sets Out once it passes beyond the play area
' by more than its speed plus half its size.
Option Explicit On

Public Class Shot

    Private fX As Double
    Private fY As Double
    Private fW As Double
    Private fH As Double

    Private fType As Integer

    Private fPow As Integer
    Private fAngle As Double

    Private fHandle As Integer
    Private fSpd As Double

    Private fOut As Integer

    Private vCnt As Integer


    Sub New(pType As Integer, pX As Double, pY As Double, pAngle As Double)
        fType = pType

        ' Any type other than SHOT_NORMAL or SHOT_LASER leaves power and speed at 0.
        If fType = SHOT_NORMAL Then
            fPow = 1
            fSpd = SHOT_SPEED
        ElseIf fType = SHOT_LASER Then
            fPow = 999
            fSpd = 10
        End If

        DxLibDLL.DX.GetGraphSize(hShot(fType), fW, fH)
        fX = pX
        fY = pY
        fAngle = pAngle

        vCnt = 0

        fOut = 0
    End Sub


    Sub Draw()

        modEasyDxlib.EDraw(CInt(fX), CInt(fY), hShot(fType), DTRUE)

    End Sub

    Sub Move()

        Dim vPxW As Double
        Dim vPxH As Double
        Dim vAngle As Double

        Dim vDX As Double
        Dim vDY As Double


        ' This margin lets a shot get fully off the screen before it is removed.
        vPxW = fSpd + fW / 2
        vPxH = fSpd + fH / 2


        ' Angles are degrees in screen space, where y grows downward, so 270 moves straight up. At
        ' 245 degrees and speed 5, dx is about −2.11 and dy about −4.53.
        vAngle = modEasyDxlib.Radian(CInt(fAngle))

        vDX = Math.Cos(vAngle) * fSpd
        vDY = Math.Sin(vAngle) * fSpd

        fX += vDX
        fY += vDY

        vCnt += 1

        If fX < SC_X - vPxW Or fX > 640 + vPxW Or fY < SC_Y - vPxH Or fY > SC_Y + SC_H + vPxH Then fOut = 1

    End Sub

    ReadOnly Property ShotType() As Object
        Get
            Return fType
        End Get
    End Property

    ReadOnly Property Power() As Object
        Get
            Return fPow
        End Get
    End Property

    ReadOnly Property Out() As Object
        Get
            Return fOut
        End Get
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

End Class
