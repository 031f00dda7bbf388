' The forms share one display and the My.Forms default instances, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test as a person uses the installer, on the UI thread, answering each modal window that
''' opens meanwhile.
''' Also makes the folders that stand in for the library and the drive.
''' </summary>
Friend Class Ui
    Implements IDisposable

    ''' <summary>The texts of the message boxes shown, in order.</summary>
    Friend ReadOnly Messages As New List(Of String)
    ''' <summary>The answers to the message boxes, in order; OK once none is left.</summary>
    Friend ReadOnly Replies As New Queue(Of DialogResult)
    ''' <summary>The folder chosen in the next folder dialog.</summary>
    Friend Folder As String
    ''' <summary>Called while the test waits in a window's loop, with each other open window.</summary>
    Friend OnWindow As Action(Of Form)
    ''' <summary>A new empty folder of this test's own.</summary>
    Friend ReadOnly Root As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName

    Friend Shared ReadOnly Property Installer As frmWTL2GoInstaller
        Get
            Return Global.Instalador_WTL2Go.My.MyProject.Forms.frmWTL2GoInstaller
        End Get
    End Property

    ''' <summary>
    ''' The one UI thread of all the tests: Mono's Windows Forms posts the events of every
    ''' BackgroundWorker to the first thread that used it.
    ''' </summary>
    Private Shared ReadOnly Work As Collections.Concurrent.BlockingCollection(Of Action) = StartUiThread()

    Private Shared Function StartUiThread() As Collections.Concurrent.BlockingCollection(Of Action)
        Dim queue As New Collections.Concurrent.BlockingCollection(Of Action)
        Dim thread As New Threading.Thread(Sub()
                                               For Each work As Action In queue.GetConsumingEnumerable()
                                                   work()
                                               Next
                                           End Sub) With {.IsBackground = True}
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        Return queue
    End Function

    ''' <summary>Runs a test on the UI thread; its windows are closed after it, so each test gets new ones.</summary>
    Friend Sub Run(test As Action)
        Dim failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Dim finished As New Threading.ManualResetEventSlim()
        Work.Add(Sub()
                     Dim timer As New Windows.Forms.Timer With {.Interval = 20}
                     AddHandler timer.Tick, AddressOf Answer
                     timer.Start()
                     Try
                         test()
                     Catch ex As Exception
                         failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                     Finally
                         timer.Dispose()
                         For Each window As Form In Application.OpenForms.Cast(Of Form)().ToList()
                             window.Dispose()
                         Next
                         finished.Set()
                     End Try
                 End Sub)
        finished.Wait()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>Shows the main window with the library and drive boxes set, as typed in.</summary>
    Friend Sub ShowInstaller(library As String, drive As String)
        Installer.Show()
        Installer.txtWTLDir.Text = library
        Installer.txtRemovableDisk.Text = drive
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If window.DialogResult <> DialogResult.None Then Continue For
            Select Case window.GetType().Name
                Case "MessageBoxForm"
                    Messages.Add(CStr(Field(window, "msgbox_text")))
                    window.DialogResult = If(Replies.Count > 0, Replies.Dequeue(), DialogResult.OK)
                Case "DialogForm"
                    CType(Field(window, "owner"), FolderBrowserDialog).SelectedPath = Folder
                    window.DialogResult = DialogResult.OK
                Case Else
                    If OnWindow IsNot Nothing Then OnWindow(window)
            End Select
        Next
    End Sub

    Private Shared Function Field(window As Form, name As String) As Object
        Return window.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(window)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
    End Sub

    ''' <summary>Makes each file (relative to Root, "/" between folders) holding its own name.</summary>
    Friend Sub MakeFiles(ParamArray names As String())
        For Each name As String In names
            Dim file As String = Path.Combine(Root, name)
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            IO.File.WriteAllText(file, name)
        Next
    End Sub

    ''' <summary>The bytes of a program the installer carries, "wtl2go.exe" or "U3WTL2GO.exe".</summary>
    Friend Shared Function Embedded(name As String) As Byte()
        Using stream As Stream = GetType(frmProgress).Assembly.GetManifestResourceStream("Instalador_WTL2Go." & name), copy As New MemoryStream()
            stream.CopyTo(copy)
            Return copy.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' The embedded wtl2go.exe with another FileVersion of the same length, which its version
    ''' resource holds as UTF-16 text.
    ''' </summary>
    Friend Shared Function Wtl2GoOfVersion(version As String) As Byte()
        Dim latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
        Dim utf16 As Func(Of String, String) = Function(value) latin1.GetString(Text.Encoding.Unicode.GetBytes(value))
        Return latin1.GetBytes(latin1.GetString(Embedded("wtl2go.exe")).Replace(utf16("2.0.5.0"), utf16(version)))
    End Function

End Class
