Imports Xunit

Public Class StartTests

    <Fact>
    Public Sub Job01_Start_LoadWithoutIniSetsDefaults()
        IO.File.Delete(System.Windows.Forms.Application.StartupPath & "/DAT.ini")
        stConfig = New Config With {.Atari = 7, .Windowed = 7}
        Using vForm As New Form1
            vForm.Show()
            Assert.Equal("START UP", vForm.Text)
        End Using
        Assert.Equal(0, stConfig.Atari)
        Assert.Equal(1, stConfig.Windowed)
        Assert.Equal(16, stConfig.WayShotButton)
        Assert.Equal(32, stConfig.LaserButton)
        Assert.Equal(64, stConfig.BombButton)
    End Sub

End Class
