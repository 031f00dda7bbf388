''' <summary>Install and its copy in frmProgress: the copy, the refusals, a missing folder, Cancelar.</summary>
Public Class ProgressTests

    ''' <summary>
    ''' The only message box a complete copy shows.
    ''' </summary>
    Private Const Done As String = "Watchtower Library ha sido copiado a su dispositivo removible."

    ''' <summary>The files under a folder, relative to it; none where it doesn't exist.</summary>
    Private Shared Function Files(folder As String) As String()
        ' An empty array for a missing folder lets a refusal compare a drive that was deleted
        ' before and after Install.
        If Not Directory.Exists(folder) Then Return {}
        ' The prefix cut takes the folder plus one separator. Ordinal sorting puts "Sub/deep.dat"
        ' before "common.dat", since 'S' (0x53) sorts below 'c' (0x63).
        Return Directory.GetFiles(folder, "*", SearchOption.AllDirectories).Select(Function(file) file.Substring(folder.Length + 1)).OrderBy(Function(file) file, StringComparer.Ordinal).ToArray()
    End Function

    <Fact>
    Public Sub InstallWritesWtl2GoAndCopiesMEPSCommonAndTheNewestLibrary()
        Using ui As New Ui()
            ' Two library years exist; only the newer, 2010, may reach the drive.
            ui.MakeFiles("Watchtower/MEPSCommon/common.dat", "Watchtower/MEPSCommon/Sub/deep.dat", "Watchtower/Watchtower Library 2009/old.dat", "Watchtower/Watchtower Library 2010/new.dat")
            Dim drive As String = Directory.CreateDirectory(Path.Combine(ui.Root, "drive")).FullName
            ui.Run(Sub()
                       ui.ShowInstaller(Path.Combine(ui.Root, "Watchtower"), drive)
                       Ui.Installer.btnInstall.PerformClick()
                   End Sub)
            Assert.Equal({Done}, ui.Messages)
            ' The drive gets MEPSCommon with its subfolders, the newest library, and wtl2go.exe,
            ' all under Watchtower; the 2009 folder is absent.
            Assert.Equal({"Watchtower/MEPSCommon/Sub/deep.dat", "Watchtower/MEPSCommon/common.dat", "Watchtower/Watchtower Library 2010/new.dat", "Watchtower/wtl2go.exe"}, Files(drive))
            For Each copied As String In Files(drive).Where(Function(file) file.EndsWith(".dat"))
                ' MakeFiles wrote each file's Root-relative name into it, and the drive keeps the
                ' same relative paths, so matching text proves each file came from its own source.
                Assert.Equal(copied, File.ReadAllText(Path.Combine(drive, copied)))
            Next
            Assert.Equal(Ui.Embedded("wtl2go.exe"), File.ReadAllBytes(Path.Combine(drive, "Watchtower", "wtl2go.exe")))
        End Using
    End Sub

    <Fact>
    Public Sub InstallRefusesWithoutTouchingTheDrive()
        Using ui As New Ui()
            ' Each refusal below gets its own library or drive folder from this list;
            ' drive/file.dat gives the drive contents that must stay unchanged.
            ui.MakeFiles("Watchtower/Watchtower Library 2010/new.dat", "Watchtower/MEPSCommon/common.dat", "gone/Watchtower/Watchtower Library 2010/new.dat",
                         "Library/Watchtower Library 2010/new.dat", "old/Watchtower/Watchtower Library 2005/old.dat", "drive/file.dat", "gone drive/file.dat")
            Dim library As String = Path.Combine(ui.Root, "Watchtower"), drive As String = Path.Combine(ui.Root, "drive")
            Dim installed As String = Path.Combine(ui.Root, "installed")
            Directory.CreateDirectory(Path.Combine(installed, "Watchtower"))
            File.WriteAllBytes(Path.Combine(installed, "Watchtower", "wtl2go.exe"), Ui.Embedded("wtl2go.exe"))
            ' The fields name a library folder, a drive, a folder to delete before Install, the
            ' reply to the box, and the one message expected.
            Dim noLibrary As String = "No se encontró una instalación de Watchtower Library 2007 en adelante en el directorio indicado."
            ' Removed: a folder taken away after it was typed in, as a drive pulled out.
            Dim refusals As (Library As String, Drive As String, Removed As String, Reply As DialogResult, Message As String)() = {
                (Path.Combine(ui.Root, "Library"), drive, Nothing, DialogResult.OK, noLibrary),
                (Path.Combine(ui.Root, "gone", "Watchtower"), drive, Path.Combine(ui.Root, "gone"), DialogResult.OK, noLibrary),
                (library, Path.Combine(ui.Root, "gone drive"), Path.Combine(ui.Root, "gone drive"), DialogResult.OK, "El Disco/Dispositivo removible indicado no es válido."),
                (Path.Combine(ui.Root, "old", "Watchtower"), drive, Nothing, DialogResult.OK, "Este instalador y el Watchtower Library 2 Go solo funciona con el Watchtower Library 2007 en adelante."),
                (library, installed, Nothing, DialogResult.No, "Se encontró una instalación de Watchtower Library 2 Go.  ¿Desea re-instalar?")}
            ui.Run(Sub()
                       For Each refusal In refusals
                           ui.ShowInstaller(refusal.Library, refusal.Drive)
                           ' Deletion comes after the boxes were filled while the folder still
                           ' existed, so the refusal must arise when Install runs, not when the
                           ' box was typed in.
                           If refusal.Removed IsNot Nothing Then Directory.Delete(refusal.Removed, True)
                           ' The snapshot is taken after any deletion, so a removed drive is
                           ' compared as empty before and after.
                           Dim before As String() = Files(refusal.Drive)
                           ' Clearing per refusal makes each check see only the message boxes from
                           ' its own click.
                           ui.Messages.Clear()
                           ' Only the reinstall question uses the reply; No must stop the install
                           ' before the drive is written.
                           ui.Replies.Enqueue(refusal.Reply)
                           Ui.Installer.btnInstall.PerformClick()
                           Assert.Equal({refusal.Message}, ui.Messages)
                           ' A refused Install leaves the drive's file list unchanged, including
                           ' not writing wtl2go.exe.
                           Assert.Equal(before, Files(refusal.Drive))
                       Next
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ACopyThatCannotEndShowsWhyInTheStatusStrip()
        Using ui As New Ui()
            ' A library without MEPSCommon; a whole library, and a drive holding a file where its MEPSCommon folder goes.
            ui.MakeFiles("Watchtower/Watchtower Library 2010/new.dat", "whole/Watchtower/MEPSCommon/common.dat", "whole/Watchtower/Watchtower Library 2010/new.dat", "blocked/Watchtower/MEPSCommon")
            Dim drive As String = Directory.CreateDirectory(Path.Combine(ui.Root, "drive")).FullName
            Dim status As String = Nothing
            ' The callback waits until frmProgress's worker has finished, then keeps the status
            ' text and closes the window with Cancelar.
            ui.OnWindow = Sub(window)
                              Dim progress As frmProgress = TryCast(window, frmProgress)
                              If progress IsNot Nothing AndAlso Not progress.bwFileCopy.IsBusy Then
                                  status = progress.lblFileName.Text
                                  progress.btnCancel.PerformClick()
                              End If
                          End Sub
            ui.Run(Sub()
                       ui.ShowInstaller(Path.Combine(ui.Root, "Watchtower"), drive)
                       Ui.Installer.btnInstall.PerformClick()
                       ' The status is already set when the click returns, so the copy and its
                       ' window finish within Install's click.
                       Assert.Equal("El archivo MEPSCommon no se encontró en lugar indicado donde está instalado Watchtower Library.", status)
                       ui.ShowInstaller(Path.Combine(ui.Root, "whole", "Watchtower"), Path.Combine(ui.Root, "blocked"))
                       Ui.Installer.btnInstall.PerformClick()
                   End Sub)
            ' The error names the file in the way.
            Assert.Contains(Path.Combine(ui.Root, "blocked", "Watchtower", "MEPSCommon"), status)
            ' Neither failed copy shows the completion box or any other message box.
            Assert.Empty(ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CancelarStopsTheCopyBetweenFiles()
        Using ui As New Ui()
            ui.MakeFiles("Watchtower/Watchtower Library 2010/new.dat")
            Dim library As String = Path.Combine(ui.Root, "Watchtower")
            ' MEPSCommon, copied first, holds a pipe: its copy waits until the test writes to it.
            Dim pipe As String = Path.Combine(Directory.CreateDirectory(Path.Combine(library, "MEPSCommon")).FullName, "pipe")
            ' mkfifo makes a named pipe; copying it blocks on reading until some process opens it
            ' for writing and closes it.
            Process.Start("mkfifo", pipe).WaitForExit()
            Dim drive As String = Directory.CreateDirectory(Path.Combine(ui.Root, "drive")).FullName
            Dim progress As frmProgress = Nothing
            ui.OnWindow = Sub(window)
                              ' A status beginning with "Copiando" means the copy is under way;
                              ' the Nothing check lets Cancelar be clicked only once.
                              If progress Is Nothing AndAlso TypeOf window Is frmProgress AndAlso CType(window, frmProgress).lblFileName.Text.StartsWith("Copiando") Then
                                  progress = CType(window, frmProgress)
                                  progress.btnCancel.PerformClick()
                              End If
                          End Sub
            ui.Run(Sub()
                       ui.ShowInstaller(library, drive)
                       ' The click returns once Cancelar has closed the window, while the worker
                       ' may still be blocked on the pipe.
                       Ui.Installer.btnInstall.PerformClick()
                       ' Another process writes to the pipe, out of the way of Mono's own file sharing checks.
                       Using writer As Process = Process.Start("sh", "-c "": > " & pipe & """")
                           ' The writer gets five seconds and is killed after that, so the test
                           ' cannot hang on the pipe.
                           If Not writer.WaitForExit(5000) Then writer.Kill()
                       End Using
                       ' DoEvents pumps this thread's messages so the worker's completion, posted
                       ' to it, can run and IsBusy can turn False.
                       While progress.bwFileCopy.IsBusy
                           Application.DoEvents()
                       End While
                   End Sub)
            Assert.Empty(ui.Messages)
            ' Only the pipe, copied empty, and wtl2go.exe reach the drive; the library's new.dat
            ' is never copied, so the cancel took effect after the first file.
            Assert.Equal({"Watchtower/MEPSCommon/pipe", "Watchtower/wtl2go.exe"}, Files(drive))
        End Using
    End Sub

End Class
