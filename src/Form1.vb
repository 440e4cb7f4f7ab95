''' <summary>
''' Collects installation settings (target folder, license number, memory size, dongle driver and
''' examples options) into one shared Setup object and runs its Start method on a BackgroundWorker,
''' so the form stays responsive. Form1_Load creates the Setup instance, Button3 sets its target
''' folder and enables Button1, and Button1 validates the input, copies the values and starts the
''' worker. The worker reports progress back through a small protocol that ProgressChanged decodes.
''' Button2 either requests cancellation while the worker runs or closes the form.
''' RunWorkerCompleted shows exactly one final message, chosen from error, cancellation or success.
''' </summary>
Public Class Form1
    Private pcginstall As Setup

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        '\\ Folder-Browser Dialog für Zielverzeichnis anzeigen
        Me.FolderBrowserDialog1.ShowNewFolderButton = True
        Me.FolderBrowserDialog1.Description = "Bitte wählen Sie den Zielordner für die PCGEOFIM-Installation aus. ACHTUNG: Es wird automatisch ein Unterordner pcgeofim erstellt."

        '-\\ Dialog anzeigen, weiter nur, wenn nicht abgebrochen
        If FolderBrowserDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            txtGoalPath.Text = FolderBrowserDialog1.SelectedPath
            ' goalpath is only assigned when the dialog returns OK, so Button1_Click can rely on
            ' Nothing meaning no folder was chosen.
            pcginstall.goalpath = New IO.DirectoryInfo(FolderBrowserDialog1.SelectedPath)
            '// sobald ein Zielverzeichnis ausgewählt wurde, wird der OK-Button freigeschaltet
            Button1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' CancelAsync only requests cancellation, and the form stays open until RunWorkerCompleted has
    ''' run; after that IsBusy is False, so the same button closes the form.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        '-\\ Abbrechen: wenn Installation noch läuft, bitte diese erst anhalten
        If BackgroundWorker1.IsBusy Then
            '\\ Bitte Worker anhalten und Form nicht beenden
            BackgroundWorker1.CancelAsync()
        Else
            '-\\ Form beenden, sobald Installation nicht mehr läuft
            Me.Close()
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' ToolStripProgressBar und ToolstripStatusLabel zunächst verstecken
        Me.ToolStripProgressBar1.Visible = False
        Me.ToolStripStatusLabel1.Visible = False
        '// Speicher-Defaultwert
        Me.txtRAM.Text = "1024"
        Me.ToolStripStatusLabel1.Text = ""
        Me.ToolStripProgressBar1.Value = 0
        Me.chkInstDongleDriver.Checked = False

        Me.StatusStrip1.SizingGrip = False
        Me.chkInstallExamples.Checked = True
        ' The box is locked in its checked state, so InstallExamples is always passed on as True.
        Me.chkInstallExamples.Enabled = False

        '// Tooltips hinzufügen
        Me.ToolTip1.IsBalloon = False
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.SetToolTip(Me.txtGoalPath, "Im Pfad darf das Wort PCGEOFIM nicht enthalten sein. Eine Installation im Wurzelverzeichnis (z.B. C:) eines Laufwerks hat sich bewährt.")
        Me.ToolTip1.SetToolTip(Me.chkInstDongleDriver, "Installation des Dongle-Treibers, falls Ihre Lizenz mit einem Dongle verknüpft ist")
        Me.ToolTip1.SetToolTip(Me.txtLicNum, "Geben Sie bitte hier Ihre zugewiesene Lizenznummer an")
        Me.ToolTip1.SetToolTip(Me.Label4, "Geben Sie bitte hier Ihre zugewiesene Lizenznummer an")
        Me.ToolTip1.SetToolTip(Me.txtRAM, "Der Betrag des hier vorgegebenen Speichers wird für alle über PCGEOFIM neu erstellten Projekte verwendet (memory in filname)")
        Me.ToolTip1.SetToolTip(Me.Label2, "Der Betrag des hier vorgegebenen Speichers wird für alle über PCGEOFIM neu erstellten Projekte verwendet (memory in filname)")

        ' This must run before any button handler, because all of them read or write pcginstall
        ' without checking for Nothing.
        pcginstall = New Setup(Application.StartupPath & "\pcgeofim")

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        '-\\ Erst prüfen, ob alle notwendigen Daten angegeben sind.
        If pcginstall.goalpath Is Nothing Then
            MsgBox("Es wurde kein Zielverzeichnis angegeben!", MsgBoxStyle.Exclamation, "PCGEOFIM Setup")
            Return
        End If
        ' Only the length is checked, so "AB1" is rejected while any four or more characters are
        ' accepted.
        If Me.txtLicNum.Text.Length < 4 Then
            MsgBox("Es wurde keine gültige Lizenznummer angegeben!", MsgBoxStyle.Exclamation, "PCGEOFIM Setup")
            Return
        End If

        pcginstall.licnumber = Me.txtLicNum.Text.ToUpper 'immer nur großbuchstaben für Kenner!
        If Me.txtRAM.Text.Length = 0 Then
            ' An empty field falls back to 512, even though the form starts with 1024 in it.
            pcginstall.ram = 512
        Else
            ' txtRAM_Validating has already limited the text to numbers from 8 to 16000, but CInt
            ' still rounds decimals, so "1024.6" becomes 1025.
            pcginstall.ram = CInt(Me.txtRAM.Text)
        End If
        ' The bit version is fixed at 64 and is not taken from the form.
        pcginstall.BitVersion = 64

        pcginstall.install_dongle = Me.chkInstDongleDriver.Checked
        pcginstall.InstallExamples = Me.chkInstallExamples.Checked

        '\\ Fortschrittsanzeigen anzeigen
        ToolStripProgressBar1.Visible = True
        ToolStripStatusLabel1.Visible = True
        '\\ OK-Button deaktivieren
        Button1.Enabled = False
        '\\ Background-Worker starten
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        ' The shared Setup object is passed as the argument and read back in DoWork as e.Argument.
        BackgroundWorker1.RunWorkerAsync(pcginstall)
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' DoWork runs on a worker thread, so Setup must use the worker's ReportProgress and may
        ' not touch controls directly.
        Dim objPcgInstall As PCGSetup.Setup = CType(e.Argument, Setup)
        Dim Worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

        ' The worker and the event args are passed on so that Start can report progress and mark
        ' the run as cancelled.
        objPcgInstall.Start(Worker, e)
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' UserState "SetMax" means ProgressPercentage holds the new bar maximum; any other text is
        ' shown as status. For example, (20, "SetMax") followed by (5, "Kopiere") shows 5 of 20.
        ' Value must not exceed Maximum, so SetMax has to arrive first.
        Select Case CType(e.UserState, String)
            Case Is = "SetMax"
                ToolStripProgressBar1.Maximum = e.ProgressPercentage
            Case Else
                ToolStripProgressBar1.Value = e.ProgressPercentage
                ToolStripStatusLabel1.Text = CType(e.UserState, String)
        End Select
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        If e.Error IsNot Nothing Then
            ToolStripStatusLabel1.Text = "Fehler bei der Installation"
            MsgBox(e.Error.Message, MsgBoxStyle.Exclamation, "Fehler bei der Installation")
        End If

        If e.Cancelled = True Then
            '// Worker wurde manuell abgebrochen
            MsgBox("Die Installation von PCGEOFIM wurde abgebrochen!", MsgBoxStyle.Information, "PCGEOFIM Setup")
        ElseIf e.Error Is Nothing Then
            '// Worker normal beendet
            MsgBox("PCGEOFIM wurde erfolgreich auf Ihrem Rechner installiert!", MsgBoxStyle.Information, "PCGEOFIM Setup")
        End If
        Me.Button2.Text = "Schließen"

    End Sub

    Private Sub txtRAM_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtRAM.Validating
        '-\\ Gültigkeitsprüfung des angegebenen Speichers
        If Me.txtRAM.Text.Length > 0 Then
            If IsNumeric(Me.txtRAM.Text) = False Then
                '// keine Zahl
                MsgBox("Bitte eine gültige Zahl eingeben!", MsgBoxStyle.Exclamation, "PCGEOFIM Setup")
                e.Cancel = True
            Else
                ' The range check uses CDbl, so fractional input such as 7.5 is rejected as below
                ' 8.
                If (CDbl(Me.txtRAM.Text) > 16000 Or CDbl(Me.txtRAM.Text) < 8) Then
                    MsgBox("Bitte eine Zahl zwischen 8 und 16000 eingeben!", MsgBoxStyle.Exclamation, "PCGEOFIM Setup")
                    ' Cancelling validation keeps focus in the field until the value is valid.
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    Private Sub txtLicNum_Validated(sender As Object, e As EventArgs) Handles txtLicNum.Validated
        '-\\ bei DEMO-Lizenz gesonderte Handhabung
        If Me.txtLicNum.Text.ToUpper.Contains("DEMO") Then
            ' A demo license unchecks the dongle driver, but the user can check it again
            ' afterwards.
            Me.chkInstDongleDriver.CheckState = CheckState.Unchecked
        End If
    End Sub

End Class
