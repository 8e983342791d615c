' A single enemy bullet that flies in a straight line. The constructor picks graphic type 0 before
' stage 3 and type 1 after that, reads the sprite size, fixes the heading from BalletAtan2 at the
' spawn point and sets the speed to 5. Each Move call advances it one step and sets Out to 1 once
' it is past a margin outside the field; nothing resets it.
Imports DxLibDLL

Public Class Ballet
    Private fX As Double, fY As Double, fW As Double, fH As Double
    Private fAngle As Double, fHandle As Integer, fSpd As Double, fType As Integer
    Private fOut As Integer

    Private vCnt As Integer

    'コンストラクタ
    Public Sub New(ByVal pX As Double, ByVal pY As Double)
        Dim hHandle As Integer
        Dim iWidth As Integer
        Dim iHeight As Integer

        '弾のタイプを指定
        If vStage < 3 Then
            fType = 0
        Else
            fType = 1
        End If
        hHandle = hBallet(fType)

        DX.GetGraphSize(hHandle, iWidth, iHeight)
        fH = iHeight
        fW = iWidth

        fX = pX
        fY = pY

        ' The angle is computed only here, so the path never bends after spawning.
        fAngle = BalletAtan2(fX, fY)

        fSpd = 5

        vCnt = 0
        fOut = 0
    End Sub

    '描画
    Public Sub Draw()
        ' A sprite is drawn only if it lies wholly inside the field, so a partly visible bullet is
        ' not drawn.
        If fX >= SC_X And fX + fW <= SC_X + SC_W And fY >= SC_Y And fY + fH <= SC_Y + SC_H Then
            EDraw(fX, fY, hBallet(fType), DTRUE)
        End If
    End Sub

    '移動
    Public Sub Move()
        Dim vWidth As Double
        Dim vHeight As Double
        Dim VX As Double
        Dim VY As Double

        ' The exit margin is speed plus half the sprite size; a 16-pixel-wide sprite gives 5 + 8 =
        ' 13 pixels.
        vWidth = fSpd + fW / 2
        vHeight = fSpd + fH / 2

        VX = Math.Cos(fAngle) * fSpd
        VY = Math.Sin(fAngle) * fSpd
        fX = fX + VX
        fY = fY + VY

        vCnt = vCnt + 1

        '画面外判定
        If fX < SC_X - vWidth Or fX > 640 + vWidth Or fY < SC_Y - vHeight Or fY > SC_Y + SC_H + vHeight Then
            fOut = 1
        End If

    End Sub

    Public ReadOnly Property Out()
        Get
            Return fOut
        End Get
    End Property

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

End Class
