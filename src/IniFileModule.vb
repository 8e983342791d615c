Module IniFileModule
    ''' <summary>
    ''' Reads five keys from section DESTROY_ALL_THEM of DAT.ini in the executable's folder.
    ''' </summary>
    Public Sub readIni()
        Const INISECTION As String = "DESTROY_ALL_THEM"
        Dim ImyIniFileName As String
        Dim localVar As EasyIni.EasyIni

        ImyIniFileName = System.Windows.Forms.Application.StartupPath
        ImyIniFileName += "\DAT.ini"
        localVar = New EasyIni.EasyIni(ImyIniFileName)
        localVar.INIAppName = INISECTION

        stConfig.Atari = localVar.EasyGetVal("ATARI")
        stConfig.Windowed = localVar.EasyGetVal("WINDOWED")
        stConfig.WayShotButton = localVar.EasyGetVal("3WAY")
        stConfig.LaserButton = localVar.EasyGetVal("LASER")
        stConfig.BombButton = localVar.EasyGetVal("BOMB")

        localVar = Nothing
    End Sub

    ''' <summary>
    ''' The key names must match readIni exactly, or saved settings are not read back.
    ''' </summary>
    Public Sub WriteIni()
        Const INISECTION As String = "DESTROY_ALL_THEM"
        Dim ImyIniFileName As String
        Dim localVar As EasyIni.EasyIni

        ImyIniFileName = System.Windows.Forms.Application.StartupPath
        ImyIniFileName += "\DAT.ini"
        localVar = New EasyIni.EasyIni(ImyIniFileName)
        localVar.INIAppName = INISECTION

        localVar.EasySetVal("ATARI", stConfig.Atari)
        localVar.EasySetVal("WINDOWED", stConfig.Windowed)
        localVar.EasySetVal("3WAY", stConfig.WayShotButton)
        localVar.EasySetVal("LASER", stConfig.LaserButton)
        localVar.EasySetVal("BOMB", stConfig.BombButton)
    End Sub

    ''' <summary>
    ''' Returns 1 when DAT.ini exists beside the executable, else 0.
    ''' </summary>
    Public Function IniExists() As Integer
        Dim FILENAME As String
        Dim vRet As Integer

        vRet = 0

        FILENAME = System.Windows.Forms.Application.StartupPath
        FILENAME += "\DAT.ini"

        If System.IO.File.Exists(FILENAME) Then
            vRet = 1
        End If

        Return vRet
    End Function
End Module
