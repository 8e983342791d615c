' Thin wrappers over the DxLib .NET binding that give the game short E-prefixed names for window
' setup, drawing, text, sound and input. Most of them pass their arguments through and return
' DxLib's result unchanged. DTRUE and DFALSE are the integer flags that DxLib calls expect.
' EStick2 adds a one-button query over the pad state, and Radian converts degrees for Shot.Move.
Option Explicit On
Option Infer On

Imports DxLibDLL

Module modEasyDxlib

    ''' <summary>
    ''' DxLib takes integer flags rather than Boolean, so transparency and fill arguments are passed
    ''' as these values.
    ''' </summary>
    Public Const DTRUE As Integer = 1
    Public Const DFALSE As Integer = 0

    Function ESetTitle(inTitle As String) As Integer
        Return DxLibDLL.DX.SetMainWindowText(inTitle)
    End Function

    Function ESetMode(inMode As Integer) As Integer
        Return DxLibDLL.DX.ChangeWindowMode(inMode)
    End Function

    Function EInit() As Integer
        Return DxLibDLL.DX.DxLib_Init
    End Function

    Function EEnd() As Integer
        Return DxLibDLL.DX.DxLib_End
    End Function

    Function EProcMsg() As Integer
        Return DxLibDLL.DX.ProcessMessage
    End Function

    Function ELoad(inFile As String) As Integer
        Return DxLibDLL.DX.LoadGraph(inFile)
    End Function

    Function EClear() As Integer
        Return DxLibDLL.DX.ClearDrawScreen
    End Function

    ''' <summary>
    ''' Draws the image with its top-left corner at inX, inY; a nonzero inTrans honours the image's
    ''' transparency.
    ''' </summary>
    Function EDraw(inX As Integer, inY As Integer, inHnd As Integer, inTrans As Integer) As Integer
        Return DxLibDLL.DX.DrawGraph(inX, inY, inHnd, inTrans)
    End Function

    Function EDrawEx(inX1 As Integer, inY1 As Integer, inX2 As Integer, inY2 As Integer, inHnd As Integer, inTrans As Integer) As Integer
        Return DxLibDLL.DX.DrawExtendGraph(inX1, inY1, inX2, inY2, inHnd, inTrans)
    End Function

    Function EDrawRo(inX As Integer, inY As Integer, inExtRate As Double, inAngle As Double, inHnd As Integer, inTrans As Integer, inTurnFlag As Integer) As Integer
        Return DxLibDLL.DX.DrawRotaGraph(inX, inY, inExtRate, inAngle, inHnd, inTrans, inTurnFlag)
    End Function

    Function EDrawRe(inX As Integer, inY As Integer, inStartX As Integer, inStartY As Integer, inW As Integer, inH As Integer, inHnd As Integer, inTrans As Integer, inTurnFlag As Integer) As Integer
        Return DxLibDLL.DX.DrawRectGraph(inX, inY, inStartX, inStartY, inW, inH, inHnd, inTrans, inTurnFlag)
    End Function

    Function EFlip() As Integer
        Return DxLibDLL.DX.ScreenFlip
    End Function

    Function EInKey(inKey As Integer) As Integer
        Return DxLibDLL.DX.CheckHitKey(inKey)
    End Function

    Function EStick1(inType As Integer) As Integer
        ' Returns a bit set with one PAD_INPUT bit per held direction or button.
        ' DX_INPUT_KEY_PAD1, which Player uses, merges the keyboard with pad 1.
        Return DxLibDLL.DX.GetJoypadInputState(inType)
    End Function

    Function EStick2(inType As Integer, inKey As Integer) As Integer
        ' Accepts either a PAD_INPUT constant or the matching KEY_INPUT constant; for example,
        ' KEY_INPUT_Z and PAD_INPUT_A both test the A bit. It always reads the pad-state word from
        ' EStick1 and never calls CheckHitKey.
        Dim vStick = EStick1(inType)

        Select Case inKey
            Case DxLibDLL.DX.PAD_INPUT_UP, DX.KEY_INPUT_UP
                If (vStick And DX.PAD_INPUT_UP) = 0 Then
                    Return DFALSE
                Else
                    Return DTRUE
                End If
            Case DxLibDLL.DX.PAD_INPUT_DOWN, DX.KEY_INPUT_DOWN
                If (vStick And DX.PAD_INPUT_DOWN) = 0 Then
                    Return DFALSE
                Else
                    Return DTRUE
                End If
            Case DxLibDLL.DX.PAD_INPUT_LEFT, DX.KEY_INPUT_LEFT
                If (vStick And DX.PAD_INPUT_LEFT) = 0 Then
                    Return DFALSE
                Else
                    Return DTRUE
                End If
            Case DxLibDLL.DX.PAD_INPUT_RIGHT, DX.KEY_INPUT_RIGHT
                If (vStick And DX.PAD_INPUT_RIGHT) = 0 Then
                    Return DFALSE
                Else
                    Return DTRUE
                End If

            Case DxLibDLL.DX.PAD_INPUT_A, DX.KEY_INPUT_Z
                If (vStick And DX.PAD_INPUT_A) = 0 Then
                    Return DFALSE
                Else
                    Return DTRUE
                End If

            Case DxLibDLL.DX.PAD_INPUT_B, DX.KEY_INPUT_X
                If (vStick And DX.PAD_INPUT_B) = 0 Then
                    Return DFALSE
                Else
                    Return DTRUE
                End If


            Case DxLibDLL.DX.PAD_INPUT_C, DX.KEY_INPUT_C
                If (vStick And DX.PAD_INPUT_C) = 0 Then
                    Return DFALSE
                Else
                    Return DTRUE
                End If


            Case DxLibDLL.DX.PAD_INPUT_M, DX.KEY_INPUT_SPACE

                If (vStick And DX.PAD_INPUT_M) = 0 Then
                    Return DFALSE
                Else
                    Return DTRUE
                End If

        End Select

        ' Any key not listed above reports DFALSE rather than raising an error.
        Return DFALSE

    End Function

    Function EWait(inTime As Integer) As Integer
        ' Blocks for inTime milliseconds.
        Return DxLibDLL.DX.WaitTimer(inTime)
    End Function

    Function EWrite(inX As Integer, inY As Integer, inText As String, inColor As Long) As Integer
        ' CUInt narrows the Long colour, so a value outside 0 to 4294967295 throws an
        ' OverflowException.
        Return DxLibDLL.DX.DrawString(inX, inY, inText, CUInt(inColor))
    End Function

    ''' <summary>
    ''' This function has no As clause, so under default options it returns Object holding the font
    ''' handle; the default arguments are forwarded unchanged.
    ''' </summary>
    Function EMakeFont(Optional inFontName As String = "", Optional inSize As Integer = -1, Optional inThick As Integer = -1, Optional inFontType As Integer = -1)
        Return DxLibDLL.DX.CreateFontToHandle(inFontName, inSize, inThick, inFontType)
    End Function

    Function EWriteF(inX As Integer, inY As Integer, inText As String, inColor As Long, inFontHandle As Integer) As Integer
        Return DxLibDLL.DX.DrawStringToHandle(inX, inY, inText, CUInt(inColor), inFontHandle)
    End Function

    Function EMLoad(inFile As String) As Integer
        Return DxLibDLL.DX.LoadSoundMem(inFile)
    End Function

    ''' <summary>
    ''' DX_PLAYTYPE_BACK, which Player uses, starts playback and returns at once so the frame
    ''' continues.
    ''' </summary>
    Function EMPlay(inHnd As Integer, inPlayType As Integer) As Integer
        Return DxLibDLL.DX.PlaySoundMem(inHnd, inPlayType)
    End Function

    Function EMStop(inHnd As Integer) As Integer
        Return DxLibDLL.DX.StopSoundMem(inHnd)
    End Function

    Function Radian(inAngle As Integer) As Double
        ' For example, 270 becomes about 4.712 and 245 about 4.276. Because the parameter is
        ' Integer, callers lose any fraction of a degree, and CInt rounds 12.5 to 12.
        Const RADIAN_CONST As Double = Math.PI / 180
        Dim vRadian = RADIAN_CONST * inAngle

        Return vRadian
    End Function


End Module
