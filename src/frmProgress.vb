' Copies an embedded wtl2go.exe and the Watchtower Library data folders to a removable disk while
' showing progress. Load reads the source and destination paths from the installer form, writes
' the executable, counts the files for the progress bar and then starts the background worker.
' DoWork picks the folders to copy and hands each to ProcessDir, which reports every file to
' ProgressChanged on the UI thread. blnCancel, set when the form closes or Cancel is pressed,
' keeps RunWorkerCompleted from showing any result.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection

Public Class frmProgress

    Dim strSource As String = ""
    Dim strDestination As String = ""
    ''' <summary>
    ''' Set only by the counting pass of ProcessDir and used as the progress bar maximum.
    ''' </summary>
    Dim intFileCount As Integer = 0
    Dim blnCancel As Boolean = False

    Private Sub frmProgress_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' ProcessDir checks CancellationPending before each file, so a running copy stops at the
        ' next file rather than mid-file.
        bwFileCopy.CancelAsync()
        bwFileCopy.Dispose()
        blnCancel = True
    End Sub

    Private Sub frmProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        strSource = frmWTL2GoInstaller.txtWTLDir.Text
        ' strDestination is joined to "Watchtower" with no separator, so a drive root such as E:\
        ' yields E:\Watchtower.
        strDestination = frmWTL2GoInstaller.txtRemovableDisk.Text
        If File.Exists(strDestination & "Watchtower\wtl2go.exe") Then
            File.Delete(strDestination & "Watchtower\wtl2go.exe")
        End If
        If Directory.Exists(strDestination & "Watchtower") = False Then
            Directory.CreateDirectory(strDestination & "Watchtower")
        End If
        With Assembly.GetExecutingAssembly.GetManifestResourceStream("Instalador_WTL2Go.wtl2go.exe")
            Dim objIn(CInt(.Length - 1)) As Byte
            Dim intReadByte As Integer
            ' Read fills the first bytes and returns how many it got; the loop then fills the rest
            ' one byte at a time, starting at that count.
            For intReadByte = .Read(objIn, 0, 20) To .Length - 1
                objIn(intReadByte) = Convert.ToByte(.ReadByte())
            Next
            ' FileMode.Create overwrites any existing file of the same name.
            Using objStream As FileStream = File.Open(strDestination & "Watchtower\wtl2go.exe", FileMode.Create, FileAccess.Write)
                Using objWriter As BinaryWriter = New BinaryWriter(objStream)
                    objWriter.Write(objIn)
                    objWriter.Close()
                End Using
                objStream.Close()
            End Using
            .Close()
        End With
        ' The counting pass must finish before Maximum is set and the worker starts. It counts
        ' every file in the whole source tree.
        Call ProcessDir(strSource, True)
        pbFileCopy.Maximum = intFileCount
        bwFileCopy.RunWorkerAsync()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        blnCancel = True
        Me.Close()
    End Sub

    Private Sub bwFileCopy_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwFileCopy.DoWork
        Dim strSubDirs() As String = System.IO.Directory.GetDirectories(strSource)
        Dim strMepsCommonDir As String = ""
        Dim strLibraryDir As String = ""
        Dim intVersion As Integer = 0

        ' strMepsCommonDir gets the folder whose name contains MEPSCommon. strLibraryDir gets the
        ' Watchtower Library folder with the highest numeric word, so "... 5" beats "... 3". A
        ' folder with no number above 0 is never chosen.
        For Each dir As String In strSubDirs
            If dir.Contains("MEPSCommon") Then
                strMepsCommonDir = dir
            ElseIf dir.Contains("Watchtower Library") Then
                Dim strWordCollection() As String = dir.Split(" "c)
                For Each strWord As String In strWordCollection
                    If (IsNumeric(strWord.Trim())) Then
                        If Convert.ToInt32(strWord.Trim()) > intVersion Then
                            strLibraryDir = dir
                            intVersion = Convert.ToInt32(strWord.Trim())
                        End If
                    End If
                Next
            End If
        Next

        If strMepsCommonDir = "" Or strLibraryDir = "" Then
            ' Setting e.Cancel makes e.Cancelled true in RunWorkerCompleted, so no success box
            ' appears and the error text stays in the label.
            bwFileCopy.CancelAsync()
            If strMepsCommonDir = "" Then
                bwFileCopy.ReportProgress(0, "El archivo MEPSCommon no se encontró en lugar indicado donde está instalado Watchtower Library.")
            Else
                bwFileCopy.ReportProgress(0, "El archivo de Watchtower Library no se encontró en el lugar indicado donde está instalado Watchtower Library.")
            End If
            e.Cancel = True
            Return
        End If

        ' Only these two folders are copied. Their paths keep their full source prefix, so they
        ' land under Watchtower with the same relative names.
        Call ProcessDir(strMepsCommonDir)
        Call ProcessDir(strLibraryDir)
    End Sub

    Sub ProcessDir(ByVal strDir As String, Optional ByVal blnGetCount As Boolean = False)
        Dim strFiles() As String = System.IO.Directory.GetFiles(strDir)
        Dim strSubDirs() As String = System.IO.Directory.GetDirectories(strDir)
        If blnGetCount Then
            intFileCount += strFiles.Length
        Else
            For Each file As String In strFiles
                ' Return leaves only this call. Each later call in the recursion returns at its
                ' own first file, so no further files are copied.
                If bwFileCopy.CancellationPending Then
                    Return
                End If
                bwFileCopy.ReportProgress(1, "Copiando " & file)
                ' The relative folder runs from the end of strSource to the last separator. For
                ' source C:\WTL and file C:\WTL\MEPSCommon\a.dat, Substring(6, 11) gives
                ' \MEPSCommon, so the file goes to E:\Watchtower\MEPSCommon\a.dat.
                If Directory.Exists(strDestination & "Watchtower" & file.Substring(strSource.Length, file.LastIndexOf(Path.DirectorySeparatorChar) - strSource.Length)) = False Then
                    Directory.CreateDirectory(strDestination & "Watchtower" & file.Substring(strSource.Length, file.LastIndexOf(Path.DirectorySeparatorChar) - strSource.Length))
                End If
                System.IO.File.Copy(file, strDestination & "Watchtower" & file.Substring(strSource.Length), True)
            Next
        End If
        For Each dir As String In strSubDirs
            Call ProcessDir(dir, blnGetCount)
        Next
    End Sub

    Private Sub bwFileCopy_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwFileCopy.ProgressChanged
        lblFileName.Text = e.UserState.ToString().Trim()
        ' Each copied file reports 1, which advances the bar by one toward intFileCount. The error
        ' reports use 0 and leave the bar unchanged.
        pbFileCopy.Increment(e.ProgressPercentage)
    End Sub

    Private Sub bwFileCopy_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwFileCopy.RunWorkerCompleted
        ' The message shows only when neither the user closed the form nor a cancel was requested,
        ' and the copy raised no error; an error shows in the status strip instead.
        If Not blnCancel And e.Error IsNot Nothing Then
            lblFileName.Text = e.Error.Message
        ElseIf Not blnCancel And Not e.Cancelled Then
            MessageBox.Show("Watchtower Library ha sido copiado a su dispositivo removible.", frmWTL2GoInstaller.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End If
    End Sub

End Class
