' Draws a text message centred on fX that fades by one brightness step on each Draw call. After
' 255 draws the brightness reaches 0, OFF becomes 1, and the font handle made in the constructor
' is deleted.
Imports DxLibDLL.DX

Public Class InfoMessage
    Private sMsg As String
    Private fX As Double
    Private fY As Double
    Private fSize As Integer
    Private fBright As Integer
    Private fOff As Integer
    Private vHFont As Integer

    Public Sub New(ByVal pMessage As String, ByVal pX As Double, ByVal pY As Double, ByVal pSize As Integer)
        sMsg = pMessage
        fX = pX
        fY = pY
        fBright = 255
        fSize = pSize
        vHFont = EMakeFont("", pSize, -1, -1)
        fOff = 0
    End Sub

    Public Sub Draw()
        ' Subtracting half the string width from fX centres the text on fX.
        EWriteF(fX - (StrWidth() / 2), fY, sMsg, GetColor(fBright, fBright, fBright), vHFont)
        fBright = fBright - 1
        If fBright <= 0 Then
            fBright = 0
            fOff = 1
            ' The message is released after this last draw, so its font goes with it.
            DeleteFontToHandle(vHFont)
        End If
    End Sub

    Public Function StrWidth() As Integer
        Dim vRet As Integer
        vRet = GetDrawStringWidthToHandle(sMsg, strlenDx(sMsg), vHFont)
        Return vRet
    End Function

    Public ReadOnly Property OFF()
        Get
            Return fOff
        End Get
    End Property

End Class
