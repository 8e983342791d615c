Imports System.Drawing
Imports System.Windows.Forms
Imports DxLibDLL
Imports Xunit

' The game keeps its state in modules, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers

    Private fLoaded As Boolean

    Public ReadOnly Property IniPath As String
        Get
            Return Application.StartupPath & "\DAT.ini"
        End Get
    End Property

    ''' <summary>
    ''' Starts a game as MainModule.Main does at FUNC_INIT: the art loaded, then PlayInit, with
    ''' the default settings, no key held and the full brightness that Title sets.
    ''' </summary>
    Public Sub NewGame()
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        DX.HeldKeys.Clear()
        stConfig = New Config With {.Windowed = 1, .WayShotButton = 16, .LaserButton = 32, .BombButton = 64}
        If Not fLoaded Then LoadImage()
        fLoaded = True
        For vCnt = 0 To BALLET_MAX
            oBallet(vCnt) = Nothing
        Next
        For vCnt = 0 To MESSAGE_MAX
            oMessage(vCnt) = Nothing
        Next
        vParticleCnt = 0
        PlayInit()
        vHiscore = 1400000
        DX.SetDrawBright(255, 255, 255)
    End Sub

    Public Sub Hold(ParamArray pKeys As Keys())
        DX.HeldKeys.Clear()
        DX.HeldKeys.UnionWith(pKeys)
    End Sub

    Public Sub MoveFrames(pFrames As Integer)
        For vCnt = 1 To pFrames
            oPlayer.Move()
        Next
    End Sub

    Public Function CountShots(pType As Integer) As Integer
        Return oShot.Count(Function(pShot) pShot IsNot Nothing AndAlso pShot.ShotType = pType)
    End Function

    Public Function Pixel(pX As Integer, pY As Integer) As Integer
        Return DX.BackBuffer.GetPixel(pX, pY).ToArgb()
    End Function

    Public Function Rgb(pR As Integer, pG As Integer, pB As Integer) As Integer
        Return Color.FromArgb(pR, pG, pB).ToArgb()
    End Function

    ''' <summary>
    ''' Puts an enemy of type pType in the field under a laser, runs the hit check and takes the
    ''' laser away again.
    ''' </summary>
    Public Sub KillWithLaser(pType As Integer)
        oEnemy(0) = New Enemy(pType, 200, 100)
        oShot(0) = New Shot(SHOT_LASER, 210, 60, 270)
        HitCheckMain()
        oShot(0) = Nothing
    End Sub

    Private Function Snap(pX As Integer, pY As Integer) As Integer()
        Dim vPixels As New List(Of Integer)
        For vY = pY To pY + 17
            For vX = pX To 639
                vPixels.Add(DX.BackBuffer.GetPixel(vX, vY).ToArgb())
            Next
        Next
        Return vPixels.ToArray()
    End Function

    ''' <summary>
    ''' True when the back buffer holds exactly pText in white at (pX, pY), as EWrite draws it, and
    ''' nothing else to its right. It clears the back buffer.
    ''' </summary>
    Public Function Shows(pX As Integer, pY As Integer, pText As String) As Boolean
        Dim vNow = Snap(pX, pY)
        EClear()
        EWrite(pX, pY, pText, DX.GetColor(255, 255, 255))
        Return vNow.SequenceEqual(Snap(pX, pY))
    End Function

    Public Function GameWindow() As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(pForm) pForm.Text = "DESTROY ALL THEM!")
    End Function

End Module
