Imports System.IO

' J02: the start parameters, read by the splash screen's own StartParameterCheck.
Public Class StartTests

    <Fact>
    Public Sub StartParameterCheck_ohne_Parameter_legt_das_Protokoll_an()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "sco-start-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Ordner)
        Dim BisherigerOrdner As String = mdlAllgemein.CommonAppDataFolder
        Dim BisherigesProtokoll As Protokolldatei = mdlAllgemein.Protokoll
        mdlAllgemein.CommonAppDataFolder = Ordner
        mdlGlobal.ProgrammStartParameter = "vorher"

        Try
            Using Splash As New FrmSplashScreen()
                Splash.StartParameterCheck()
            End Using
        Finally
            ' The other tests go on with their own data folder and log.
            mdlAllgemein.CommonAppDataFolder = BisherigerOrdner
            mdlAllgemein.Protokoll = BisherigesProtokoll
        End Try

        ' The test runner's own arguments name no program parameter.
        Assert.Equal("", mdlGlobal.ProgrammStartParameter)
        Dim Dateien As String() = Directory.GetFiles(Path.Combine(Ordner, "Protokoll"), "Protokoll *.txt")
        Assert.Single(Dateien)
        Assert.Contains("Das Programm wurde gestartet.", File.ReadAllText(Dateien(0)))
    End Sub

End Class
