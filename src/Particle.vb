' A 5×5 spark that flies from a spawn point, falls under its own random gravity and fades to
' black; Move advances one frame and sets the erase flag that the pool checks.
Option Explicit On

Public Class Particle

    Private fX As Double
    Private fY As Double
    Private fVX As Double
    Private fVY As Double
    Private fG As Integer
    Private fBright As Integer
    Private fErase As Integer


    Sub New(pX As Double, pY As Double)
        ' Coordinates and velocities are in hundredths of a pixel. GetRand(1000)-500 gives −5 to
        ' +5 pixels per frame sideways.
        fX = pX * 100
        fY = pY * 100
        fVX = DxLibDLL.DX.GetRand(1000) - 500
        fVY = DxLibDLL.DX.GetRand(500)
        fG = DxLibDLL.DX.GetRand(10)


        fBright = 255
        fErase = 0
    End Sub

    Sub Move()

        fX += fVX
        fY += fVY

        fVY += fG
        fBright = fBright - 2

        If fX / 100 < SC_X Or fX / 100 + 5 > SC_X + SC_W Then fErase = 1
        If fY / 100 < SC_Y Or fY / 100 + 5 > SC_Y + SC_H Then fErase = 1

        ' Brightness starts at 255 and drops 2 per frame, so it reaches −1 on the 128th Move and
        ' no spark lives longer than that.
        If fBright < 0 Then fErase = 1

    End Sub

    Sub Draw()
         DxLibDLL.DX.DrawBox(CInt(fX / 100), CInt(fY / 100), CInt(fX / 100 + 5), CInt(fY / 100 + 5), DxLibDLL.DX.GetColor(fBright, fBright, fBright), DTRUE)
    End Sub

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

    ReadOnly Property beErase() As Object
        Get
            Return fErase
        End Get
    End Property
End Class
