Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Pumps the form's messages while a test waits, and answers every modal window that opens: OK where it has one.</summary>
Friend Class Ui
    Implements IDisposable
    ''' <summary>
    ''' Holds the caption of each modal window in the order the timer answered it, so tests can
    ''' compare the exact sequence of dialogs a user action raised.
    ''' </summary>
    Public ReadOnly Captions As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer only ticks while this thread's message queue is pumped, so answers
    ''' arrive during WaitFor's DoEvents calls or inside a modal dialog's own loop.
    ''' </summary>
    Private WithEvents Clock As New Timer With {.Interval = 50}

    Sub New()
        ' Started in the constructor so dialogs are answered from the moment the object exists,
        ' before the test clicks anything.
        Clock.Start()
    End Sub

    Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
        ' ToList takes a snapshot first, because closing a form removes it from OpenForms and
        ' would change the collection during the loop.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
            Captions.Add(f.Text)
            ' Clicking the accept button gives the dialog its confirming result; a window without
            ' one is simply closed.
            If f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick() Else f.Close()
        Next
    End Sub

    ''' <summary>
    ''' Polls the condition while pumping messages, so timer ticks and BackgroundWorker events
    ''' marshalled to this thread can run; a run that never finishes fails after 30 seconds instead
    ''' of hanging the test run.
    ''' </summary>
    Public Shared Sub WaitFor(done As Func(Of Boolean))
        Dim limit = DateTime.Now.AddSeconds(30)
        While Not done() AndAlso DateTime.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        ' Checking once more after the loop turns a timeout into an assertion failure.
        Assert.True(done())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing stops the timer, so windows from later tests are not answered by this
        ' instance.
        Clock.Dispose()
    End Sub
End Class

Public Class FormTests
    Private Function Open() As Form1
        Dim f As New Form1
        ' The form must be shown for Focus, ActiveControl and Visible to behave as they do for a
        ' user; each test's Using disposes it.
        f.Show()
        Return f
    End Function

    Private Function NewFolder() As String
        ' A random name gives each test its own empty folder.
        Dim target = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(target)
        Return target
    End Function

    Private Sub ChooseFolder(f As Form1, target As String)
        ' The path is set before the click so the dialog, answered with OK by Ui, returns it; the
        ' test then expects it in txtGoalPath.
        f.FolderBrowserDialog1.SelectedPath = target
        f.Button3.PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsDefaults()
        ' No Ui here, so a modal window opening on start would block this test.
        Using f = Open()
            Assert.StartsWith("Installationsprogramm", f.Text)
            Assert.Equal("1024", f.txtRAM.Text)
            Assert.True(f.chkInstallExamples.Checked)
            Assert.False(f.chkInstallExamples.Enabled)
            Assert.False(f.chkInstDongleDriver.Checked)
            Assert.False(f.ToolStripProgressBar1.Visible)
            Assert.False(f.ToolStripStatusLabel1.Visible)
            Assert.NotEmpty(f.ToolTip1.GetToolTip(f.txtGoalPath))
        End Using
    End Sub

    <Fact>
    Public Sub ChosenFolderInstallsAndCloses()
        Dim target = NewFolder()
        Using ui As New Ui, f = Open()
            ChooseFolder(f, target)
            Assert.Equal(target, f.txtGoalPath.Text)
            f.txtLicNum.Text = "ab12"
            ' An empty memory entry is expected to end up as 512 in the third configuration line.
            f.txtRAM.Text = ""
            f.Button1.PerformClick()
            ' Button2 changing its text to "Schließen" marks the end of the background run.
            Ui.WaitFor(Function() f.Button2.Text = "Schließen")
            Assert.Equal({"Browse For Folder", "PCGEOFIM Setup"}, ui.Captions)
            Assert.Equal("Kopiervorgang erfolgreich beendet", f.ToolStripStatusLabel1.Text)
            Dim installed = Path.Combine(target, "pcgeofim")
            Dim cfg = File.ReadAllLines(Path.Combine(installed, "pcgeofim.cfg"))
            ' The licence typed as "ab12" is expected upper-cased as "AB12".
            Assert.StartsWith("IBGW AB12 ", cfg(0))
            Assert.StartsWith(installed & " ", cfg(1))
            Assert.StartsWith("512 ", cfg(2))
            Assert.Contains("catpro    " & Path.Combine(installed, "beispiel", "beispiel.mes"), File.ReadAllLines(Path.Combine(installed, "beispiel", "filname")))
            f.Button2.PerformClick()
            Assert.False(f.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub MemoryOutsideRulesKeepsFocus()
        Using ui As New Ui, f = Open()
            ' Setting the text, then moving focus into txtRAM and out again, runs the check that
            ' happens on leaving the field; the returned control shows where focus ended up.
            Dim leave = Function(entry As String)
                            f.txtRAM.Text = entry
                            f.txtRAM.Focus()
                            f.txtLicNum.Focus()
                            Return f.ActiveControl
                        End Function
            ' Non-numeric text, 7 and 16001 each keep focus in txtRAM and raise one message,
            ' giving three captions.
            For Each entry In {"abc", "7", "16001"}
                Assert.Same(f.txtRAM, leave(entry))
            Next
            Assert.Equal(3, ui.Captions.Count)
            ' The limits 8 and 16000 and an empty field are accepted, so the caption count stays
            ' at three.
            For Each entry In {"8", "16000", ""}
                Assert.Same(f.txtLicNum, leave(entry))
            Next
            Assert.Equal(3, ui.Captions.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ShortLicenceOrNoFolderRunsNothing()
        Using ui As New Ui, f = Open()
            f.txtLicNum.Text = "ab12"
            ' Without a chosen folder the click only shows one message; "ab1" then fails as a
            ' licence shorter than four characters.
            f.Button1.PerformClick()
            ChooseFolder(f, NewFolder())
            f.txtLicNum.Text = "ab1"
            f.Button1.PerformClick()
            Assert.Equal({"PCGEOFIM Setup", "Browse For Folder", "PCGEOFIM Setup"}, ui.Captions)
            ' Neither rejected click may start the worker or show progress.
            Assert.False(f.BackgroundWorker1.IsBusy)
            Assert.False(f.ToolStripProgressBar1.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DemoLicenceUnchecksDongleDriver()
        Using f = Open()
            f.chkInstDongleDriver.Checked = True
            f.txtLicNum.Text = "demo"
            ' Leaving txtLicNum with "demo" clears the dongle driver option.
            f.txtLicNum.Focus()
            f.txtRAM.Focus()
            Assert.False(f.chkInstDongleDriver.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub FailureEndsInErrorMessage()
        Dim target = NewFolder()
        ' A file named like the installation folder blocks its creation, forcing the install to
        ' fail.
        File.WriteAllText(Path.Combine(target, "pcgeofim"), "a file where the installation folder should go")
        Using ui As New Ui, f = Open()
            ChooseFolder(f, target)
            f.txtLicNum.Text = "ab12"
            f.Button1.PerformClick()
            Ui.WaitFor(Function() f.Button2.Text = "Schließen")
            Assert.Equal({"Browse For Folder", "Fehler bei der Installation"}, ui.Captions)
            Assert.Equal("Fehler bei der Installation", f.ToolStripStatusLabel1.Text)
        End Using
    End Sub
End Class
