' Holds the program's global state as module-level fields: image and sound handles, the object
' pools for player, enemies, shots, sparks, Ballet objects and messages, scores and counters, and
' input configuration. It also defines the constants for screen area, speeds, pool sizes and type
' codes. Every other module reads and writes these directly.
Option Explicit On

Module ValiableAndConst

    Public hTitle As Integer
    Public hGameOver As Integer
    Public hPlayer As Integer
    Public hEnemy(4) As Integer
    Public hBack(3) As Integer

    ''' <summary>
    ''' Shot indexes this array by shot type, SHOT_NORMAL or SHOT_LASER.
    ''' </summary>
    Public hShot(1) As Integer
    Public hBallet(1) As Integer


    Public hSoundTitleBGM As Integer
    Public hSoundGameOverBGM As Integer
    Public hSoundBGM As Integer

    Public hSoundShot As Integer
    Public hSoundLaser As Integer
    Public hSoundBreak As Integer
    Public hSoundShock As Integer
    Public hSoundFullCharge As Integer

    Public hSoundBomb As Integer

    Public oPlayer As Player
    ''' <summary>
    ''' VB array bounds are upper indices, so each pool has MAX + 1 slots.
    ''' </summary>
    Public oEnemy(ENEMY_MAX) As Enemy
    Public oShot(SHOT_MAX) As Shot

    Public oParticle(PARTICLE_MAX) As Particle
    Public oBallet(BALLET_MAX) As Ballet

    Public oMessage(MESSAGE_MAX) As InfoMessage

    Public oBomb As BombEffect

    Public vFunc As Integer

    Public vScore As Integer
    Public vHiscore As Integer

    Public vEntryMax As Integer

    Public vGameCnt As Integer
    Public vScrollY As Integer
    Public vStage As Integer

    ''' <summary>
    ''' Player.Move sets vPush3WAY to 1 while the 3-way button is firing and to 0 otherwise, and it
    ''' refuses 3-way fire while vPush3DIR is nonzero.
    ''' </summary>
    Public vPush3WAY As Integer
    Public vPush3DIR As Integer

    Public vCharge As Integer

    Public vParticleCnt As Integer

    Public vRate As Integer
    Public vEscape As Integer
    Public vHit As Integer
    Public vEntry As Integer
    Public vShotDown As Integer

    Public vLoop As Integer

    Public vFPSWait As Integer

    Public aEntry() As Integer = {0, 0, 1, 1}
    Public aCanShot(,) As Integer = {{0, 0, 0, 0, 0, 0, 0, 0, 1, 1}, _
                                     {0, 0, 0, 0, 0, 0, 0, 1, 1, 1}, _
                                     {0, 0, 0, 0, 0, 0, 1, 1, 1, 1}, _
                                     {0, 0, 0, 0, 0, 1, 1, 1, 1, 1}}

    Public stConfig As Config

    ''' <summary>
    ''' The button fields are bit masks tested against the joypad state in Player.Move; Atari = 1
    ''' turns on drawing of the centre box in Player.Draw.
    ''' </summary>
    Structure Config
        Public Windowed As Integer
        Public Atari As Integer

        Public WayShotButton As Integer
        Public LaserButton As Integer
        Public BombButton As Integer
    End Structure


    ''' <summary>
    ''' The play area is 320x480, starting at x 160.
    ''' </summary>
    Public Const SC_X = 160
    Public Const SC_Y = 0
    Public Const SC_W = 320
    Public Const SC_H = 480


    ''' <summary>
    ''' Pixels per frame on each axis.
    ''' </summary>
    Public Const FIGHTER_SPEED = 4

    Public Const ENEMY_SPEED = 4

    Public Const SHOT_SPEED = 5
    ''' <summary>
    ''' Player.Move fires one volley per SHOT_RAPID held frames.
    ''' </summary>
    Public Const SHOT_RAPID = 5

    Public Const ENEMY_MAX = 500
    Public Const SHOT_MAX = 500
    Public Const PARTICLE_MAX = 5000
    Public Const BALLET_MAX = 500

    Public Const MESSAGE_MAX = 10


    Public Const ARM_3WAY = 0
    Public Const ARM_LASER = 1
    Public Const ARM_3DIR = 2

    Public Const SHOT_NORMAL = 0
    Public Const SHOT_LASER = 1

    Public Const ENEMY_ZAKO = 0
    Public Const ENEMY_BIG = 1
    Public Const ENEMY_POP = 20

    Public Const FUNC_INIT = 0
    Public Const FUNC_TITLE = 100
    Public Const FUNC_MAIN = 200
    Public Const FUNC_GAMEOVER = 300
    Public Const FUNC_QUIT = 400

    Public Const RATE_CHANGE = 5

    ''' <summary>
    ''' What the slot search functions return when no slot is free.
    ''' </summary>
    Public Const NOT_FIND = -1

End Module
