''' <summary>The main window, frmWTL2GoInstaller: start, exit, its boxes and buttons.</summary>
Public Class InstallerTests

    <Fact>
    Public Sub StartOpensTheMainWindowWithTheProgramFilesFolder()
        Dim ui As New Ui()
        Dim library As String = Nothing, version As String = Nothing, installEnabled As Boolean = True
        ui.OnWindow = Sub(window)
                          library = Ui.Installer.txtWTLDir.Text
                          version = Ui.Installer.lblVersion.Text
                          installEnabled = Ui.Installer.btnInstall.Enabled
                          window.Close()
                      End Sub
        ui.Run(Sub() Global.Instalador_WTL2Go.My.MyApplication.Main({}))

        Dim programFiles As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        Assert.Equal(If(Directory.Exists(programFiles & "\Watchtower"), programFiles & "\Watchtower", programFiles), library)
        Dim productVersion As String = Reflection.CustomAttributeExtensions.GetCustomAttribute(Of Reflection.AssemblyInformationalVersionAttribute)(GetType(frmWTL2GoInstaller).Assembly).InformationalVersion
        Assert.Equal("v. " & productVersion, version)
        Assert.False(installEnabled)
    End Sub

    <Fact>
    Public Sub SalirClosesTheMainWindow()
        Dim ui As New Ui()
        ui.Run(Sub()
                   Dim installer As frmWTL2GoInstaller = Ui.Installer
                   installer.Show()
                   installer.btnCancel.PerformClick()
                   Assert.True(installer.IsDisposed)
               End Sub)
    End Sub

End Class
