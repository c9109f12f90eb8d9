' Each job runs through Main's own handlers in a scratch folder that stands in for C:\Windows,
' with the stand-ins of stubs/ first on PATH.
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' Climbs four folders up from the test binaries' folder to reach stubs/, and resolves it to a
    ''' full path so the prefix check in the constructor compares like with like.
    ''' </summary>
    Private Shared ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))
    ''' <summary>
    ''' Each test class instance gets its own random folder under the temp path, and Dispose deletes
    ''' it.
    ''' </summary>
    Private ReadOnly scratch As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly home As String = Environment.CurrentDirectory
    Private ReadOnly form As New Main
    ''' <summary>
    ''' Stays empty until ShellStarted reads the recorded ids, so ShellRunning returns False before
    ''' any shell has been seen.
    ''' </summary>
    Private shellIds As Integer() = {}

    Public Sub New()
        ' PATH is process-wide and the constructor runs once per test, so stubs/ is put in front
        ' only once instead of piling up.
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(Stubs) Then
            Environment.SetEnvironmentVariable("PATH", Stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
        Directory.CreateDirectory(scratch)
        Environment.CurrentDirectory = scratch
        ' Waits for the node script to exit so that its effect is in place before the form opens.
        Process.Start(New ProcessStartInfo("node", Path.Combine(Stubs, "empty-shell-file.js")) With {.UseShellExecute = False}).WaitForExit()
        form.Show()
    End Sub

    <Fact>
    Public Sub ChangeOrbWithAutoCloseWritesTheBitmapAndEndsTheShell()
        Dim original = File.ReadAllBytes("C:\Windows\explorer.exe")
        StartShell()
        Dim picture = ChangeOrb()

        Assert.Equal(original, File.ReadAllBytes("C:\Windows\explorer.old"))
        Dim exe = Latin1(File.ReadAllBytes("C:\Windows\explorer.exe"))
        Dim picked = Latin1(File.ReadAllBytes(picture))
        ' The first 14 bytes of a .bmp are its file header; the remaining bytes are expected
        ' inside explorer.exe without that header.
        Dim bitmap = picked.Substring(14)
        ' Counts occurrences by how much the text shrinks once every copy is removed: with a
        ' 100-character bitmap found three times, the length drops by 300, and 300 \ 100 = 3.
        Assert.Equal(3, (exe.Length - exe.Replace(bitmap, "").Length) \ bitmap.Length)
        Assert.DoesNotContain(picked.Substring(0, 14), exe)
        Assert.True(WaitFor(Function() Not File.Exists("orb.bmp")))
        Assert.True(WaitFor(Function() Not ShellRunning()))
        AssertEnabled(startExplorer:=True, closeExplorer:=False, changeOrb:=False)
    End Sub

    <Fact>
    Public Sub ChangeOrbWithoutAutoCloseLeavesTheShellRunning()
        StartShell()
        form.chbAutoClose.Checked = False
        ChangeOrb()

        Assert.True(File.Exists("C:\Windows\explorer.old"))
        Assert.True(ShellRunning())
        AssertEnabled(startExplorer:=False, closeExplorer:=True, changeOrb:=False)
    End Sub

    <Fact>
    Public Sub ChangeOrbKeepsTheOriginalBackupWhenCancelledOrRunAgain()
        Dim original = File.ReadAllBytes("C:\Windows\explorer.exe")
        form.chbAutoClose.Checked = False
        ChangeOrb()
        Assert.True(WaitFor(Function() Not File.Exists("orb.bmp")))
        ' Re-enables the button by hand, because the earlier change left Change Orb disabled.
        form.cmdChangeOrb.Enabled = True
        ' With cancel set, FileOk is never raised, so the backup written by the first change must
        ' survive untouched.
        ChangeOrb(cancel:=True)
        Dim picture = ChangeOrb(KnownColor.Teal)

        Assert.Equal(original, File.ReadAllBytes("C:\Windows\explorer.old"))
        Assert.Contains(Latin1(File.ReadAllBytes(picture)).Substring(14), Latin1(File.ReadAllBytes("C:\Windows\explorer.exe")))
    End Sub

    <Fact>
    Public Sub ChangeOrbWithoutTheEditorPutsTheOriginalBack()
        Dim original = File.ReadAllBytes("C:\Windows\explorer.exe")
        StartShell()
        Dim bin = Directory.CreateDirectory(Path.Combine(scratch, "bin")).FullName
        ' Copies every stub except r.exe, so the search path offers the other tools but not that
        ' one.
        For Each stub In Directory.GetFiles(Stubs).Where(Function(f) Path.GetFileName(f) <> "r.exe")
            File.Copy(stub, Path.Combine(bin, Path.GetFileName(stub)))
        Next
        ' Swaps the stubs entry for the new folder, which leaves r.exe out of reach.
        Environment.SetEnvironmentVariable("PATH", Environment.GetEnvironmentVariable("PATH").Replace(Stubs, bin))
        ChangeOrb()

        Assert.Equal(original, File.ReadAllBytes("C:\Windows\explorer.exe"))
        Assert.True(ShellRunning())
        AssertEnabled(startExplorer:=False, closeExplorer:=False, changeOrb:=True)
    End Sub

    <Fact>
    Public Sub CloseExplorerEndsTheShell()
        StartShell()
        form.cmdCloseExplorer.Enabled = True
        form.cmdCloseExplorer.PerformClick()

        Assert.True(WaitFor(Function() Not ShellRunning()))
        AssertEnabled(startExplorer:=True, closeExplorer:=False, changeOrb:=False)
    End Sub

    <Fact>
    Public Sub StartExplorerStartsTheShell()
        form.cmdStartExplorer.Enabled = True
        form.cmdStartExplorer.PerformClick()

        Assert.True(WaitFor(AddressOf ShellStarted))
        AssertEnabled(startExplorer:=False, closeExplorer:=False, changeOrb:=True)
    End Sub

    ' Clicks Change Orb and, once its dialog is up, picks a new bitmap: FileOk is raised on obd as
    ' the dialog raises it, unless the pick is cancelled, and the dialog closes.
    Private Function ChangeOrb(Optional background As KnownColor = KnownColor.Orange, Optional cancel As Boolean = False) As String
        Dim picture = Path.Combine(scratch, "picked.bmp")
        ' Draws a 54×162, 24-bit image, and each call overwrites picked.bmp in the scratch folder.
        Using bitmap As New Bitmap(54, 162, Imaging.PixelFormat.Format24bppRgb), canvas = Graphics.FromImage(bitmap)
            canvas.Clear(Color.FromKnownColor(background))
            canvas.FillEllipse(Brushes.Navy, 5, 60, 44, 44)
            bitmap.Save(picture, Imaging.ImageFormat.Bmp)
        End Using
        Dim pick As EventHandler =
            Sub()
                ' Removes itself on the first Idle, so the pick runs once even though Idle is
                ' raised repeatedly.
                RemoveHandler Application.Idle, pick
                form.obd.FileName = picture
                ' OnFileOk is protected, so it is invoked through reflection to raise FileOk with
                ' a fresh, uncancelled CancelEventArgs.
                If Not cancel Then GetType(FileDialog).GetMethod("OnFileOk", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.obd, {New CancelEventArgs})
                ' ToList takes a snapshot first, because closing a form changes
                ' Application.OpenForms while it is being walked.
                For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                    dialog.Close()
                Next
            End Sub
        AddHandler Application.Idle, pick
        form.cmdChangeOrb.PerformClick()
        Return picture
    End Function

    Private Sub StartShell()
        Shell("explorer.exe", AppWinStyle.Hide)
        Assert.True(WaitFor(AddressOf ShellStarted))
    End Sub

    ' Reads the ids that the stand-in shell recorded and tells whether it runs.
    Private Function ShellStarted() As Boolean
        If File.Exists("explorer.exe.pids") Then
            shellIds = File.ReadAllLines("explorer.exe.pids").Select(AddressOf Integer.Parse).ToArray()
        End If
        Return ShellRunning()
    End Function

    Private Function ShellRunning() As Boolean
        ' Takes one snapshot of the running process ids, so each recorded id is checked against
        ' the same list.
        Dim running = Process.GetProcesses().Select(Function(p) p.Id).ToList()
        Return shellIds.Any(AddressOf running.Contains)
    End Function

    Private Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        ' Polls up to 100 times, 100 ms apart, which gives a condition about ten seconds before
        ' the wait fails.
        For attempt = 1 To 100
            If condition() Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    Private Shared Function Latin1(bytes As Byte()) As String
        ' Code page 28591 is ISO-8859-1, which maps each byte to exactly one character, so string
        ' offsets and lengths equal byte offsets and lengths.
        Return Text.Encoding.GetEncoding(28591).GetString(bytes)
    End Function

    Private Sub AssertEnabled(startExplorer As Boolean, closeExplorer As Boolean, changeOrb As Boolean)
        Assert.Equal(startExplorer, form.cmdStartExplorer.Enabled)
        Assert.Equal(closeExplorer, form.cmdCloseExplorer.Enabled)
        Assert.Equal(changeOrb, form.cmdChangeOrb.Enabled)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Rereads the recorded ids, so shells started by the form's own buttons are killed too.
        ShellStarted()
        For Each id In shellIds
            Try
                Process.GetProcessById(id).Kill()
            Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is InvalidOperationException
            End Try
        Next
        form.Close()
        ' Moves out of the scratch folder first, so it is no longer the working directory when it
        ' is deleted.
        Environment.CurrentDirectory = home
        Directory.Delete(scratch, True)
    End Sub
End Class
