' Replacement for the EasyIni library: reads and writes one section of a real INI file, keeping
' what it does not touch, and hands the parsing and writing on to ini-parser.
Imports IniParser
Imports IniParser.Model

Namespace EasyIni

    Public Class EasyIni

        Private ReadOnly fFileName As String
        Private ReadOnly fParser As New FileIniDataParser

        ''' <summary>
        ''' The section that EasyGetVal and EasySetVal use.
        ''' </summary>
        Public Property INIAppName As String

        Public Sub New(pFileName As String)
            fFileName = pFileName
        End Sub

        Private Function ReadData() As IniData
            If Not IO.File.Exists(fFileName) Then Return New IniData
            Return fParser.ReadFile(fFileName)
        End Function

        ''' <summary>
        ''' Gives Nothing for a key or file that is not there.
        ''' </summary>
        Public Function EasyGetVal(pKey As String) As String
            Return ReadData()(INIAppName)(pKey)
        End Function

        ''' <summary>
        ''' Stores the value and writes the file, creating it when it is missing.
        ''' </summary>
        Public Sub EasySetVal(pKey As String, pValue As String)
            Dim vData = ReadData()
            vData(INIAppName)(pKey) = pValue
            fParser.WriteFile(fFileName, vData)
        End Sub

    End Class

End Namespace
