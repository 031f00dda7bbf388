''' <summary>The main window, frmWTL2GoInstaller: start, exit, its boxes and buttons.</summary>
Public Class InstallerTests

    ''' <summary>
    ''' Main blocks in its message loop until the main window closes, so the window's state can only
    ''' be read from the callback, which then closes the window so Main and Run can return.
    ''' </summary>
    <Fact>
    Public Sub StartOpensTheMainWindowWithTheProgramFilesFolder()
        Using ui As New Ui()
            ' installEnabled starts True, so the final Assert.False passes only if the callback
            ' ran and read the button.
            Dim library As String = Nothing, version As String = Nothing, installEnabled As Boolean = True
            ' Answer's 20 ms timer passes the open main window here, since it is neither a message
            ' box nor a folder dialog.
            ui.OnWindow = Sub(window)
                              library = Ui.Installer.txtWTLDir.Text
                              version = Ui.Installer.lblVersion.Text
                              installEnabled = Ui.Installer.btnInstall.Enabled
                              window.Close()
                          End Sub
            ui.Run(Sub() Global.Instalador_WTL2Go.My.MyApplication.Main({}))

            Dim programFiles As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
            ' The expected folder depends on the machine: ProgramFiles\Watchtower when that folder
            ' exists, otherwise ProgramFiles itself.
            Assert.Equal(If(Directory.Exists(programFiles & "\Watchtower"), programFiles & "\Watchtower", programFiles), library)
            ' The label must read "v. " followed by the assembly's informational version
            ' attribute, not its four-part assembly version.
            Dim productVersion As String = Reflection.CustomAttributeExtensions.GetCustomAttribute(Of Reflection.AssemblyInformationalVersionAttribute)(GetType(frmWTL2GoInstaller).Assembly).InformationalVersion
            Assert.Equal("v. " & productVersion, version)
            ' Install is off right after start, with the drive box still empty.
            Assert.False(installEnabled)
        End Using
    End Sub

    <Fact>
    Public Sub SalirClosesTheMainWindow()
        Using ui As New Ui()
            ui.Run(Sub()
                       Dim installer As frmWTL2GoInstaller = Ui.Installer
                       installer.Show()
                       ' The assertion runs straight after the click on the same thread, so Salir
                       ' must dispose the window synchronously rather than on a later message.
                       installer.btnCancel.PerformClick()
                       Assert.True(installer.IsDisposed)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub InstallIsEnabledOnlyWhenBothFoldersExistAndTheDriveGetsItsBackslash()
        Using ui As New Ui()
            ' Root exists and serves as the library folder; drive is a real folder inside it, so
            ' both boxes start valid.
            Dim drive As String = Directory.CreateDirectory(Path.Combine(ui.Root, "drive")).FullName
            Dim missing As String = Path.Combine(ui.Root, "missing")
            ui.Run(Sub()
                       ui.ShowInstaller(ui.Root, drive)
                       Assert.True(Ui.Installer.btnInstall.Enabled)
                       ' Each Text change re-evaluates Install at once; no button click is needed.
                       Ui.Installer.txtWTLDir.Text = missing
                       Assert.False(Ui.Installer.btnInstall.Enabled)
                       Ui.Installer.txtWTLDir.Text = ui.Root
                       Assert.True(Ui.Installer.btnInstall.Enabled)
                       ' The drive box gains a trailing backslash even on Mono's "/" paths, e.g.
                       ' "/tmp/<guid>/drive" becomes "/tmp/<guid>/drive\".
                       Assert.Equal(drive & "\", Ui.Installer.txtRemovableDisk.Text)
                       Ui.Installer.txtRemovableDisk.Text = missing
                       Assert.False(Ui.Installer.btnInstall.Enabled)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingTheLibraryFolderPutsItInItsBox()
        ' Folder is what Answer writes into the FolderBrowserDialog before answering OK; the temp
        ' path exists on any machine.
        Using ui As New Ui With {.Folder = Path.GetTempPath()}
            ui.Run(Sub()
                       Ui.Installer.Show()
                       Ui.Installer.btnBrowseWTL.PerformClick()
                       Assert.Equal(ui.Folder, Ui.Installer.txtWTLDir.Text)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingTheRemovableDriveKeepsItsRootAndRefusesTheLibrarysRoot()
        Using ui As New Ui With {.Folder = Path.GetTempPath()}
            ' A one-letter folder at the filesystem root plays a drive, as E:\ does on Windows.
            Dim driveMade As Boolean = Not Directory.Exists("/e")
            ' The folder takes Root's unique name, so a run never collides with another run's
            ' folder under /e.
            Dim onDrive As String = Directory.CreateDirectory("/e/" & Path.GetFileName(ui.Root)).FullName
            Try
                ui.Run(Sub()
                           ' The library is Root, under the temp path, so its filesystem root is
                           ' "/"; the first browse picks the temp path itself, which has the same
                           ' root and is refused.
                           ui.ShowInstaller(ui.Root, "")
                           Ui.Installer.btnBrowseRemovable.PerformClick()
                           Assert.Equal("", Ui.Installer.txtRemovableDisk.Text)
                           ui.Folder = onDrive
                           Ui.Installer.btnBrowseRemovable.PerformClick()
                           ' Only the chosen folder's root is kept, with the backslash appended:
                           ' "/e/<guid>" becomes "/e/\".
                           Assert.Equal("/e/\", Ui.Installer.txtRemovableDisk.Text)
                           Assert.True(Ui.Installer.btnInstall.Enabled)
                       End Sub)
            Finally
                ' /e is removed whole only when this test created it; an /e that already existed
                ' keeps everything but this test's folder.
                Directory.Delete(If(driveMade, "/e", onDrive), True)
            End Try
            ' Exactly one message box appeared, the refusal from the first browse; the accepted
            ' second browse shows none.
            Assert.Equal({"El disco removible no puede ser el mismo lugar donde está instalado el Watchtower Library."}, ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub AnOlderWtl2GoOnTheDriveIsOfferedTheUpdateAndYesWritesTheEmbeddedOne()
        Using ui As New Ui()
            Dim onDrive As String = Path.Combine(ui.Root, "drive", "Watchtower", "wtl2go.exe")
            Directory.CreateDirectory(Path.GetDirectoryName(onDrive))
            File.WriteAllBytes(onDrive, Ui.Wtl2GoOfVersion("2.0.4.0"))
            ' Yes answers the update offer; the second box, the confirmation, gets the default OK.
            ui.Replies.Enqueue(DialogResult.Yes)
            ' Setting the drive box alone triggers the version check and the offer; no button is
            ' clicked.
            ui.Run(Sub() ui.ShowInstaller(ui.Root, Path.Combine(ui.Root, "drive")))
            Assert.Equal(2, ui.Messages.Count)
            Assert.StartsWith("Nueva versión de Watchtower Library 2 Go disponible.", ui.Messages(0))
            Assert.Equal("Watchtower Library 2 Go actualizado.", ui.Messages(1))
            Assert.Equal(Ui.Embedded("wtl2go.exe"), File.ReadAllBytes(onDrive))
        End Using
    End Sub

    <Theory>
    <InlineData("2.0.5.0")>
    <InlineData("2.1.0.0")>
    Public Sub AWtl2GoOfTheSameOrANewerVersionGetsNoOffer(version As String)
        Using ui As New Ui()
            Dim onDrive As String = Path.Combine(ui.Root, "drive", "Watchtower", "wtl2go.exe")
            Directory.CreateDirectory(Path.GetDirectoryName(onDrive))
            File.WriteAllBytes(onDrive, Ui.Wtl2GoOfVersion(version))
            ui.Run(Sub() ui.ShowInstaller(ui.Root, Path.Combine(ui.Root, "drive")))
            Assert.Empty(ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub TheU3ButtonShowsForAU3DriveAndWritesAndStartsTheLinkOnlyWhereWtl2GoIs()
        Using ui As New Ui()
            ' u3 gets LaunchU3.exe and, below, wtl2go.exe; bare has LaunchU3.exe without
            ' wtl2go.exe; plain has neither.
            ui.MakeFiles("u3/LaunchU3.exe", "bare/LaunchU3.exe", "plain/file.dat")
            Dim u3 As String = Path.Combine(ui.Root, "u3"), bare As String = Path.Combine(ui.Root, "bare")
            Directory.CreateDirectory(Path.Combine(u3, "Watchtower"))
            File.WriteAllBytes(Path.Combine(u3, "Watchtower", "wtl2go.exe"), Ui.Embedded("wtl2go.exe"))
            ui.Run(Sub()
                       ui.ShowInstaller(ui.Root, u3)
                       Assert.True(Ui.Installer.btnU3Install.Visible)
                       ' Showing the U3 button grows the window from 340 to 400 pixels, as the
                       ' later asserts show it shrinking back.
                       Assert.Equal(400, Ui.Installer.Height)
                       Ui.Installer.btnU3Install.PerformClick()
                       ' Where wtl2go.exe is present, the link is written with no message box.
                       Assert.Empty(ui.Messages)
                       Ui.Installer.txtRemovableDisk.Text = bare
                       ' On bare, with no wtl2go.exe, the click shows the single message checked
                       ' below and creates no Watchtower folder.
                       Ui.Installer.btnU3Install.PerformClick()
                       Ui.Installer.txtRemovableDisk.Text = Path.Combine(ui.Root, "plain")
                       Assert.False(Ui.Installer.btnU3Install.Visible)
                       Assert.Equal(340, Ui.Installer.Height)
                   End Sub)
            Assert.Equal(Ui.Embedded("U3WTL2GO.exe"), File.ReadAllBytes(Path.Combine(u3, "Watchtower", "U3WTL2GO.exe")))
            Assert.StartsWith("No se detectó una instalación de Watchtower Library 2 Go.", ui.Messages.Single())
            Assert.False(Directory.Exists(Path.Combine(bare, "Watchtower")))
        End Using
    End Sub

End Class
