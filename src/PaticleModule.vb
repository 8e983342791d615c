' Keeps the shared oParticle pool. Entry_Particle fills free slots with new sparks at a point, and
' Particle_Act moves each live spark once per frame and frees any slot whose spark has set its
' erase flag.
Option Explicit On

Module PaticleModule

    Public Sub Particle_Main()
        Particle_Act()

    End Sub

    Public Sub Entry_Particle(pX As Double, pY As Double)
        Dim vCnt = DxLibDLL.DX.GetRand(60)
        Dim vID As Integer

        ' GetRand(60) gives 0 to 60, so a burst spawns 1 to 61 sparks; once the pool is full, the
        ' rest are skipped.
        For i = 0 To vCnt
            vID = SearchParticleID()
            If vID <> NOT_FIND Then
                oParticle(vID) = New Particle(pX, pY)
            End If
        Next

    End Sub

    Public Sub Particle_Act()

        For i = 0 To 4999
            If oParticle(i) IsNot Nothing Then
                oParticle(i).Move()
                If oParticle(i).beErase = 1 Then
                    oParticle(i) = Nothing
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the first empty slot, or NOT_FIND when all 5000 are in use.
    ''' </summary>
    Public Function SearchParticleID() As Integer
        Dim vRtn = NOT_FIND
        For i = 0 To 4999
            If oParticle(i) Is Nothing Then
                vRtn = i
                Exit For
            End If
        Next

        Return vRtn

    End Function


End Module
