''' <summary>
''' Installs a companion program onto a removable drive from a form with two path boxes: the local
''' Watchtower folder and the removable drive root. The install button checks both paths, looks for
''' a year folder of 2007 or later, then opens a progress form modally. Each change to either box
''' re-runs the same checks and sets the install button. A change to the drive box also shows a U3
''' button if the drive has a U3 launcher. It also offers to replace an older wtl2go.exe on the
''' drive with the copy embedded as a resource. The U3 button needs wtl2go.exe to be on the drive
''' already.
''' </summary>
Public Class frmWTL2GoInstaller

    ''' <summary>
    ''' Holds the drive root of the running executable: a path like "D:\setup\app.exe" gives "D:\".
    ''' </summary>
    Dim strPath As String = Application.ExecutablePath.Substring(0, 1) & ":\"
    Private strWTLYear As String = "0"
    ''' <summary>
    ''' Compared against the file version of wtl2go.exe on the drive; NewVersion reads four
    ''' dot-separated numeric parts, so this string must keep that shape.
    ''' </summary>
    Private strWTL2GoVersion As String = "2.0.5.0"
    ''' <summary>
    ''' A new instance is created on each install that passes the checks.
    ''' </summary>
    Public frmFileCopy As frmProgress

    ''' <summary>
    ''' Starts in Program Files and adds "\Watchtower" only when that folder exists, so the default
    ''' text can pass the install check's "Watchtower" test without browsing.
    ''' </summary>
    Private Sub frmWTL2GoInstaller_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtWTLDir.Text = My.Computer.FileSystem.SpecialDirectories.ProgramFiles

        If IO.Directory.Exists(My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\Watchtower") Then
            txtWTLDir.Text = txtWTLDir.Text & "\Watchtower"
        End If

        lblVersion.Text = "v. " & Application.ProductVersion
    End Sub

    Private Sub btnInstall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInstall.Click

        ' The text must contain "Watchtower" and exist as a folder; either failure stops the
        ' install with the same warning.
        If Not txtWTLDir.Text.Contains("Watchtower") Or Not IO.Directory.Exists(txtWTLDir.Text.Trim) Then
            MessageBox.Show("No se encontró una instalación de Watchtower Library 2007 en adelante en el directorio indicado.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If Not IO.Directory.Exists(txtRemovableDisk.Text.Trim) Then
            MessageBox.Show("El Disco/Dispositivo removible indicado no es válido.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The drive box text ends in "\" (the TextChanged handler and the drive browser both
        ' ensure this), so plain concatenation gives paths like "E:\Watchtower\wtl2go.exe".
        If IO.File.Exists(txtRemovableDisk.Text.Trim & "Watchtower\wtl2go.exe") Then
            Dim dgResultado = MessageBox.Show("Se encontró una instalación de Watchtower Library 2 Go.  ¿Desea re-instalar?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dgResultado <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
        End If

        ' Only subfolders of the chosen folder are scanned, not deeper levels. A subfolder path
        ' containing "Watchtower Library" is split on spaces, and any numeric piece of 2007 or
        ' more counts. Example: "C:\Program Files\Watchtower\Watchtower Library 2008" yields the
        ' piece "2008", so bolFound becomes True.
        Dim arrDirectories() As String = IO.Directory.GetDirectories(txtWTLDir.Text.Trim)
        Dim bolFound As Boolean = False
        For Each strDir As String In arrDirectories
            If strDir.Contains("Watchtower Library") Then
                Dim strTmpArray() As String
                strTmpArray = strDir.Split(" ")
                For Each strItem As String In strTmpArray
                    If IsNumeric(strItem.Trim) Then
                        If Convert.ToInt32(strItem.Trim) >= 2007 Then
                            bolFound = True
                            Exit For
                        End If
                    End If
                Next
                ' The inner Exit For leaves only the piece loop; this check stops the folder scan
                ' too.
                If bolFound Then
                    Exit For
                End If
            End If
        Next

        If Not bolFound Then
            MessageBox.Show("Este instalador y el Watchtower Library 2 Go solo funciona con el Watchtower Library 2007 en adelante.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        frmFileCopy = New frmProgress()
        ' ShowDialog blocks, so this handler ends only after the progress form closes.
        frmFileCopy.ShowDialog()


    End Sub
    Private Sub btnBrowseWTL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseWTL.Click

        Dim Dialog As New FolderBrowserDialog()

        With Dialog
            .Description = "Identifique el archivo en esta computadora donde está instalado el Watchtower Library"
            .ShowNewFolderButton = False

            ' Only OK changes the text; the assignment raises TextChanged, which re-evaluates the
            ' install button.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then txtWTLDir.Text = .SelectedPath
        End With


    End Sub
    Private Sub btnBrowseRemovable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowseRemovable.Click

        Dim Dialog As New FolderBrowserDialog()

        With Dialog
            .Description = "Identifique el disco o dispositivo removible"
            .RootFolder = Environment.SpecialFolder.MyComputer
            .ShowNewFolderButton = False

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Compares drive roots by their first three characters, for example "E:\" against
                ' "C:\". This needs the folder box to hold at least three characters.
                If .SelectedPath.Substring(0, 3) = txtWTLDir.Text.Substring(0, 3) Then
                    MessageBox.Show("El disco removible no puede ser el mismo lugar donde está instalado el Watchtower Library.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' Keeps only the root, so picking "E:\Backups" stores "E:\". It already ends in
                ' "\", so the TextChanged handler does not append another.
                txtRemovableDisk.Text = .SelectedPath.Substring(0, 3)
                btnInstall.Text = "&Instalar WTL2Go"
                btnInstall.Enabled = True
            End If
        End With
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Both boxes share this handler. The install button is enabled only when both folders exist.
    ''' The U3 and update checks below run only when the drive box raised the event.
    ''' </summary>
    Private Sub TextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWTLDir.TextChanged, txtRemovableDisk.TextChanged

        If Not IO.Directory.Exists(txtRemovableDisk.Text.Trim) Or Not IO.Directory.Exists(txtWTLDir.Text.Trim) Then
            btnInstall.Enabled = False
            btnInstall.Text = "Identifique Disco/Dispositivo Removible"
        ElseIf IO.Directory.Exists(txtRemovableDisk.Text.Trim) Then
            btnInstall.Enabled = True
            btnInstall.Text = "&Instalar WTL2Go"
            ' Appends "\" only when the text has none, so "E:" becomes "E:\". Paths here are
            ' joined without a separator. Setting Text raises TextChanged and re-enters this
            ' handler, and that call runs the drive checks below, so this one ends here.
            If Not txtRemovableDisk.Text.Trim.Contains("\") Then
                txtRemovableDisk.Text = txtRemovableDisk.Text & "\"
                Exit Sub
            End If

        End If

        ' The sender's control name selects the drive-box branch; a change to the folder box skips
        ' it.
        If CType(sender, TextBox).Name = "txtRemovableDisk" Then
            ' LaunchU3.exe at the drive root marks a U3 drive. The taller form makes room for
            ' the U3 button.
            If IO.File.Exists(txtRemovableDisk.Text & "LaunchU3.exe") Then
                Me.Height = 400
                Me.Refresh()

                btnU3Install.Visible = True
            Else
                Me.Height = 340
                Me.Refresh()
                btnU3Install.Visible = False
            End If

            ' An existing wtl2go.exe triggers a version check. The user is asked only when its
            ' file version is lower than strWTL2GoVersion. The file is then deleted and rewritten
            ' from the embedded resource.
            If IO.File.Exists(txtRemovableDisk.Text.Trim & "Watchtower\wtl2go.exe") Then
                Dim MyFileVersion As String = FileVersionInfo.GetVersionInfo(txtRemovableDisk.Text.Trim & "Watchtower\wtl2go.exe").FileVersion
                Dim arrOldVersion() As String = MyFileVersion.Split(".")
                Dim arrNewVersion() As String = strWTL2GoVersion.Split(".")
                If NewVersion(arrOldVersion, arrNewVersion) Then
                    Dim dgResultado = MessageBox.Show("Nueva versión de Watchtower Library 2 Go disponible.  ¿Desea actualizar el Watchtower Library 2 Go?  Esto solamente actualiza el programa ""2 Go"" y no el Watchtower Library.", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    If dgResultado = Windows.Forms.DialogResult.Yes Then

                        IO.File.Delete(txtRemovableDisk.Text.Trim & "Watchtower\wtl2go.exe")

                        Dim oAssem As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
                        Dim oStrm As System.IO.Stream = oAssem.GetManifestResourceStream("Instalador_WTL2Go.wtl2go.exe")

                        With oStrm
                            ' Data is sized to the resource length. Read fills the first bytes and
                            ' returns how many it read, and the loop starts at that count and
                            ' reads the rest one byte at a time. For a 1000-byte resource where
                            ' Read returns 20, the loop fills indexes 20 to 999.
                            Dim Data(.Length - 1) As Byte
                            For intCounter As Integer = .Read(Data, 0, 20) To .Length - 1
                                Data(intCounter) = Convert.ToByte(.ReadByte)
                            Next
                            ' the IO.File class allows you to
                            ' open a binary file for writing
                            Using newWTLFile As System.IO.Stream = IO.File.Open(txtRemovableDisk.Text.Trim & "Watchtower\wtl2go.exe", IO.FileMode.Create, IO.FileAccess.Write)
                                ' the BinaryWriter class allows 
                                ' you to write to a binary file
                                Using binWriter As New IO.BinaryWriter(newWTLFile)
                                    ' write the byte array to a file
                                    binWriter.Write(Data)
                                    ' Closing the writer inside Using is repeated by the Using
                                    ' itself, which disposes it again without harm.
                                    binWriter.Close()
                                End Using
                                newWTLFile.Close()
                            End Using
                            .Close()
                        End With
                        MessageBox.Show("Watchtower Library 2 Go actualizado.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)


                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs only when wtl2go.exe is already on the drive. It writes the embedded U3WTL2GO.exe into
    ''' the drive's Watchtower folder and starts it.
    ''' </summary>
    Private Sub btnU3Install_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnU3Install.Click
        If IO.File.Exists(txtRemovableDisk.Text & "Watchtower\wtl2go.exe") Then

            ' Disabling the form blocks further clicks while the resource is written to the drive.
            Me.Enabled = False

            Dim oAssem As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly

            Dim oStrm As System.IO.Stream = oAssem.GetManifestResourceStream("Instalador_WTL2Go.U3WTL2GO.exe")
            Dim strRemovable As String = txtRemovableDisk.Text
            ' Any earlier copy is removed before the new bytes are written.
            If IO.File.Exists(strRemovable & "Watchtower\U3WTL2GO.exe") Then
                IO.File.Delete(strRemovable & "Watchtower\U3WTL2GO.exe")
            End If
            With oStrm
                Dim Data(.Length - 1) As Byte
                ' Fills the buffer the same way as the update path: one Read call, then
                ' byte-by-byte reads from the returned count to the end.
                For intCounter As Integer = .Read(Data, 0, 20) To .Length - 1
                    Data(intCounter) = Convert.ToByte(.ReadByte)
                Next
                ' the IO.File class allows you to
                ' open a binary file for writing
                Using newWTLFile As System.IO.Stream = IO.File.Open(strRemovable & "Watchtower\U3WTL2GO.exe", IO.FileMode.Create, IO.FileAccess.Write)
                    ' the BinaryWriter class allows 
                    ' you to write to a binary file
                    Using binWriter As New IO.BinaryWriter(newWTLFile)
                        ' write the byte array to a file
                        binWriter.Write(Data)
                        binWriter.Close()
                    End Using
                    newWTLFile.Close()
                End Using
                .Close()
            End With

            ' Process.Start does not wait for the launched program, so the form is re-enabled
            ' right after the launch.
            Process.Start(strRemovable & "Watchtower\U3WTL2GO.exe")
            Me.Enabled = True
        Else
            MessageBox.Show("No se detectó una instalación de Watchtower Library 2 Go.  Debe instalar el Watchtower Library 2 Go antes de instalar el enlace en el sistema U3.", "Instalador U3", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If

    End Sub
    Private Function NewVersion(ByVal strOldVersion() As String, ByVal strNewVersion() As String) As Boolean

        If Convert.ToInt32(strNewVersion(0)) > Convert.ToInt32(strOldVersion(0)) Then
            Return True
        End If
        If Convert.ToInt32(strNewVersion(0)) < Convert.ToInt32(strOldVersion(0)) Then
            Return False
        End If

        If Convert.ToInt32(strNewVersion(1)) > Convert.ToInt32(strOldVersion(1)) Then
            Return True
        End If
        If Convert.ToInt32(strNewVersion(1)) < Convert.ToInt32(strOldVersion(1)) Then
            Return False
        End If

        If Convert.ToInt32(strNewVersion(2)) > Convert.ToInt32(strOldVersion(2)) Then
            Return True
        End If
        If Convert.ToInt32(strNewVersion(2)) < Convert.ToInt32(strOldVersion(2)) Then
            Return False
        End If

        ' At the last part only "greater" matters, since both "equal" and "lower" lead to the
        ' final False.
        If Convert.ToInt32(strNewVersion(3)) > Convert.ToInt32(strOldVersion(3)) Then
            Return True
        End If

        Return False

    End Function


End Class
