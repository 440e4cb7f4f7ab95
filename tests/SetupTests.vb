Imports System.ComponentModel
Imports System.IO
Imports System.Threading

Public Class SetupTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own random tree under the
    ''' temp folder.
    ''' </summary>
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly source As String = Path.Combine(root, "dist", "pcgeofim")
    ''' <summary>
    ''' The space in "mein ziel" exercises quoting of paths in the generated files.
    ''' </summary>
    Private ReadOnly target As String = Path.Combine(root, "mein ziel", "pcgeofim")
    ''' <summary>
    ''' Collects each progress message in order; tests check the last one.
    ''' </summary>
    Private ReadOnly reports As New List(Of String)

    Sub New()
        ' Each file's content is its own relative name, so a later check can tell which copy (x64
        ' or x86) arrived.
        For Each f In {"proj1\input\a.txt", "proj2\b.txt", "doku\d.txt", "database\d.txt", "x86\ucrtbase.dll", "x64\ucrtbase.dll", "x64\vcruntime140.dll", "pcgeofim64.exe"}
            ' The names use backslashes and are converted to the platform's separator.
            Dim p = Path.Combine(source, f.Replace("\", Path.DirectorySeparatorChar))
            Directory.CreateDirectory(Path.GetDirectoryName(p))
            File.WriteAllText(p, f)
        Next
    End Sub

    ''' <summary>Runs Start on a BackgroundWorker as Form1 does, optionally with cancellation already pending.</summary>
    Private Function Install(setup As PCGSetup.Setup, Optional cancel As Boolean = False) As RunWorkerCompletedEventArgs
        ' With a Windows Forms context installed, the worker raises ProgressChanged and
        ' RunWorkerCompleted back on this thread, where WaitFor's DoEvents delivers them, just as
        ' under Form1.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim result As RunWorkerCompletedEventArgs = Nothing
        Dim worker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        AddHandler worker.DoWork, Sub(sender, e)
                                      ' Requesting cancellation inside DoWork, before Start runs,
                                      ' makes CancellationPending already true when copying
                                      ' begins.
                                      If cancel Then worker.CancelAsync()
                                      setup.Start(worker, e)
                                  End Sub
        AddHandler worker.ProgressChanged, Sub(sender, e) reports.Add(CStr(e.UserState))
        ' The completion arguments are kept so WaitFor can stop and the test can read Error and
        ' Cancelled.
        AddHandler worker.RunWorkerCompleted, Sub(sender, e) result = e
        worker.RunWorkerAsync()
        Ui.WaitFor(Function() result IsNot Nothing)
        Return result
    End Function

    Private Function NewSetup() As PCGSetup.Setup
        ' BitVersion 64 and ram 2048 are the values the checks below expect to find in the copied
        ' and generated files.
        Return New PCGSetup.Setup(source) With {.goalpath = New DirectoryInfo(target), .licnumber = "AB12", .ram = 2048, .BitVersion = 64}
    End Function

    <Fact>
    Public Sub InstallCopiesAndSetsUpProjects()
        Dim done = Install(NewSetup())
        Assert.Null(done.Error)
        Assert.False(done.Cancelled)
        ' The distribution's contents land directly in the target, not in a nested pcgeofim
        ' folder.
        Assert.False(Directory.Exists(Path.Combine(target, "pcgeofim")))
        Assert.True(File.Exists(Path.Combine(target, "proj1", "input", "a.txt")))
        ' Neither architecture folder is copied; for BitVersion 64 the x64 files sit at the target
        ' root, as the content check shows.
        Assert.False(Directory.Exists(Path.Combine(target, "x86")))
        Assert.False(Directory.Exists(Path.Combine(target, "x64")))
        Assert.Equal("x64\ucrtbase.dll", File.ReadAllText(Path.Combine(target, "ucrtbase.dll")))
        Assert.True(File.Exists(Path.Combine(target, "vcruntime140.dll")))
        ' Folders holding project files get the standard subfolders, a filname list and launch
        ' scripts; doku and database stay as copied.
        For Each proj In {"proj1", "proj2"}
            Dim dir = Path.Combine(target, proj)
            For Each subDir In {"database", "ganglinb", "gangline", "ganglinr", "input", "isoline", "result", "save", "tmp"}
                Assert.True(Directory.Exists(Path.Combine(dir, subDir)))
            Next
            Dim filname = File.ReadAllLines(Path.Combine(dir, "filname"))
            Assert.Contains("catpro    " & Path.Combine(dir, proj & ".mes"), filname)
            Assert.Contains("geofim    " & Path.Combine(dir, proj & ".txt"), filname)
            Assert.Contains("memory    2048", filname)
            ' Each script starts its executable by full quoted path, so the space in the target
            ' path is safe.
            Assert.Contains("start """" """ & Path.Combine(target, "geofim64.exe") & """", File.ReadAllText(Path.Combine(dir, "geofim.cmd")))
            Assert.Contains("start """" """ & Path.Combine(target, "pcgeofim64.exe") & """", File.ReadAllText(Path.Combine(dir, "pcgeofim.cmd")))
        Next
        For Each plain In {"doku", "database"}
            Assert.Equal({Path.Combine(target, plain, "d.txt")}, Directory.GetFileSystemEntries(Path.Combine(target, plain)))
        Next
        Assert.Contains("MEMORY  2048", File.ReadAllLines(Path.Combine(target, "filname")))
        Dim cfg = File.ReadAllLines(Path.Combine(target, "pcgeofim.cfg"))
        Assert.StartsWith("IBGW AB12 ", cfg(0))
        Assert.StartsWith(target & " ", cfg(1))
        Assert.StartsWith("2048 ", cfg(2))
        Assert.Equal("Kopiervorgang erfolgreich beendet", reports.Last())
    End Sub

    <Fact>
    Public Sub PendingCancelStopsCopying()
        Dim done = Install(NewSetup(), cancel:=True)
        Assert.True(done.Cancelled)
        Assert.Equal("Kopiervorgang abgebrochen", reports.Last())
        ' With cancellation pending from the start, not even the first project file is copied.
        Assert.False(File.Exists(Path.Combine(target, "proj1", "input", "a.txt")))
    End Sub

    <Fact>
    Public Sub MissingDistributionFailsWithReason()
        Dim setup = NewSetup()
        setup.sourcepath = New DirectoryInfo(Path.Combine(root, "fehlt", "pcgeofim"))
        Dim done = Install(setup)
        ' The error message is expected to name the missing part of the source path.
        Assert.Contains("fehlt", done.Error.Message)
    End Sub
End Class
