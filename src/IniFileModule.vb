''' <summary>
''' Loads and saves the five game settings held in stConfig, using the DESTROY_ALL_THEM section of
''' DAT.ini in the program's startup folder, and reports whether that file exists as 1 or 0.
''' </summary>
Module IniFileModule
    Public Sub readIni()
        Const INISECTION As String = "DESTROY_ALL_THEM"
        Dim vFileName As String
        Dim vIni As EasyIni.EasyIni

        vFileName = System.Windows.Forms.Application.StartupPath
        vFileName += "\DAT.ini"
        vIni = New EasyIni.EasyIni(vFileName)
        vIni.INIAppName = INISECTION

        ' Each key maps to one stConfig field, and WriteIni uses the same key names, so a key
        ' renamed in one routine must be renamed in the other.
        stConfig.Atari = vIni.EasyGetVal("ATARI")
        stConfig.Windowed = vIni.EasyGetVal("WINDOWED")
        stConfig.WayShotButton = vIni.EasyGetVal("3WAY")
        stConfig.LaserButton = vIni.EasyGetVal("LASER")
        stConfig.BombButton = vIni.EasyGetVal("BOMB")

        vIni = Nothing
    End Sub

    Public Sub WriteIni()
        Const INISECTION As String = "DESTROY_ALL_THEM"
        Dim vFileName As String
        Dim vIni As EasyIni.EasyIni

        ' All three routines build the path the same way, so they always refer to the same file.
        vFileName = System.Windows.Forms.Application.StartupPath
        vFileName += "\DAT.ini"
        vIni = New EasyIni.EasyIni(vFileName)
        vIni.INIAppName = INISECTION

        vIni.EasySetVal("ATARI", stConfig.Atari)
        vIni.EasySetVal("WINDOWED", stConfig.Windowed)
        vIni.EasySetVal("3WAY", stConfig.WayShotButton)
        vIni.EasySetVal("LASER", stConfig.LaserButton)
        vIni.EasySetVal("BOMB", stConfig.BombButton)
    End Sub

    Public Function IniExists() As Integer
        Dim vFileName As String
        Dim vRet As Integer

        vRet = 0

        vFileName = System.Windows.Forms.Application.StartupPath
        vFileName += "\DAT.ini"

        If System.IO.File.Exists(vFileName) Then
            vRet = 1
        End If

        Return vRet
    End Function
End Module
