' Installs a program by copying it from a source folder to a target folder on a BackgroundWorker
' thread, then writes configuration and launcher files. Start first normalizes both paths with
' Check_PCG_path. It then collects the source subfolders with GetSubDirs, copies their files and a
' fixed list of executables picked by BitVersion, and writes files for each project folder and for
' the root. goalpath, BitVersion, ram, licnumber and install_dongle are read inside Start, so they
' must be set before it runs. Progress text goes to the worker as German messages.
Imports System.ComponentModel
Imports System.IO
Imports System.Text

Public Class Setup

    ''' <summary>
    ''' Start replaces this with its normalized form ending in "pcgeofim", and every source file
    ''' path is built from it.
    ''' </summary>
    Public sourcepath As DirectoryInfo
    Public goalpath As DirectoryInfo
    ''' <summary>
    ''' Written verbatim as the memory value into each project "filname", the root "filname" and
    ''' pcgeofim.cfg.
    ''' </summary>
    Public ram As Integer
    Public licnumber As String
    Public install_dongle As Boolean
    ''' <summary>
    ''' Only the value 32 selects the 32-bit file set and launchers; any other value, including the
    ''' default 0, selects the 64-bit set.
    ''' </summary>
    Public BitVersion As Integer
    Public InstallExamples As Boolean

    Sub New()

    End Sub

    ''' <summary>
    ''' Sets only sourcepath; goalpath stays Nothing until assigned, and Start would then fail in
    ''' Check_PCG_path.
    ''' </summary>
    Sub New(spfad As String)
        sourcepath = New DirectoryInfo(spfad)
    End Sub

    ''' <summary>
    ''' Example: "D:\Tools\" loses its trailing backslash and becomes "D:\Tools\pcgeofim". Paths of
    ''' three characters or fewer, such as "C:\", keep the backslash before "pcgeofim" is appended.
    ''' </summary>
    Private Function Check_PCG_path(gpath As DirectoryInfo) As DirectoryInfo
        If gpath.FullName.Length > 3 Then
            If gpath.FullName.EndsWith("\") Then
                Dim p As String = gpath.FullName.Remove(gpath.FullName.LastIndexOf("\"))
                gpath = New DirectoryInfo(p)
            End If
        End If
        ' This comparison ignores case, so a folder ending in "PCGEOFIM" gets no second
        ' "pcgeofim" appended.
        If Not gpath.FullName.EndsWith("pcgeofim", StringComparison.OrdinalIgnoreCase) Then
            Return New DirectoryInfo(Path.Combine(gpath.FullName, "pcgeofim"))
        Else
            Return gpath
        End If
    End Function

    ''' <summary>
    ''' ea is set to Cancel when the worker requests cancellation, and the method then returns
    ''' early; files already copied stay in place.
    ''' </summary>
    Public Sub Start(bgw As BackgroundWorker, ByRef ea As DoWorkEventArgs)

        Dim dirlist As New List(Of DirectoryInfo)
        Dim filelist As New List(Of String)
        Dim dirTemplateList As New List(Of String)

        Try
            filelist.Add("pcgreader.exe")
            If BitVersion = 32 Then
                filelist.Add("pcgeofim.exe")
                filelist.Add("geofim.exe")
                filelist.Add("shp.dll")
                filelist.Add("x86\ucrtbase.dll")
                filelist.Add("x86\vcruntime140.dll")
            Else
                filelist.Add("pcgeofim64.exe")
                filelist.Add("geofim64.exe")
                filelist.Add("shp64.dll")
                filelist.Add("x64\ucrtbase.dll")
                filelist.Add("x64\vcruntime140.dll")
                filelist.Add("x64\vcruntime140_1.dll")
            End If
            filelist.Add("pcgeofim.cod")

            ' These folders are created later inside each project folder if they are missing.
            dirTemplateList.Add("database")
            dirTemplateList.Add("ganglinb")
            dirTemplateList.Add("gangline")
            dirTemplateList.Add("ganglinr")
            dirTemplateList.Add("input")
            dirTemplateList.Add("isoline")
            dirTemplateList.Add("result")
            dirTemplateList.Add("save")
            dirTemplateList.Add("tmp")

            bgw.ReportProgress(1, "Lese zu kopierende Verzeichnisse ein")
            ' Both paths must be normalized before GetSubDirs runs and before the Substring below,
            ' which relies on sourcepath.FullName being a prefix of every collected folder.
            goalpath = Check_PCG_path(goalpath)
            sourcepath = Check_PCG_path(sourcepath)
            GetSubDirs(sourcepath, dirlist)
            ' The total is the fixed file count plus the files in each collected subfolder, so
            ' files lying directly in sourcepath are not counted. Example: the 32-bit list has 7
            ' entries, and two subfolders holding 10 and 5 files give 22.
            Dim maxProgress As Integer = filelist.Count
            For Each subDir In dirlist
                maxProgress += subDir.GetFiles.Length
            Next

            bgw.ReportProgress(1, String.Format("{0} Dateien zu kopieren", maxProgress.ToString))
            ' Here the first argument carries the total rather than a percentage, marked by the
            ' "SetMax" state text.
            bgw.ReportProgress(maxProgress, "SetMax")
            Dim countProgress As Integer = 0

            Dim targetDir As String
            For Each subDir In dirlist
                ' Cuts off the source prefix and its separator. For example,
                ' D:\a\pcgeofim\proj1\input maps to proj1\input under goalpath.
                targetDir = Path.Combine(goalpath.FullName, subDir.FullName.Substring(sourcepath.FullName.Length + 1))
                If Not Directory.Exists(targetDir) Then
                    Directory.CreateDirectory(targetDir)
                End If

                ' Cancellation is checked before each file, and existing target files are
                ' overwritten.
                For Each f In subDir.GetFiles
                    If bgw.CancellationPending = True Then
                        bgw.ReportProgress(countProgress, "Kopiervorgang abgebrochen")
                        ea.Cancel = True
                        Exit Sub
                    Else
                        File.Copy(f.FullName, Path.Combine(targetDir, f.Name), True)
                        countProgress += 1
                        ' Only every second file is reported, but the counter still advances once
                        ' per file.
                        If (countProgress Mod 2) = 0 Then
                            bgw.ReportProgress(countProgress, String.Format("Kopiere {0}", f.Name))
                        End If
                    End If
                Next

            Next
            dirlist.Clear()

            For Each filepath In filelist
                ' The counter advances even when the file is missing from the source, so the
                ' progress still reaches maxProgress; missing files are skipped without a message.
                countProgress += 1
                If bgw.CancellationPending = True Then
                    bgw.ReportProgress(countProgress, "Kopiervorgang abgebrochen")
                    ea.Cancel = True
                    Exit Sub
                Else
                    If File.Exists(Path.Combine(sourcepath.FullName, filepath)) Then
                        If filepath.Contains("\") Then
                            Dim targetpath As String = filepath.Substring(filepath.IndexOf("\") + 1)
                            File.Copy(Path.Combine(sourcepath.FullName, filepath), Path.Combine(goalpath.FullName, targetpath), True)
                        Else
                            File.Copy(Path.Combine(sourcepath.FullName, filepath), Path.Combine(goalpath.FullName, filepath), True)
                        End If
                        bgw.ReportProgress(countProgress, String.Format("Kopiere {0}", filepath))
                    End If
                End If
            Next

            Dim st As StreamWriter
            Dim acs As ASCIIEncoding = New ASCIIEncoding
            'erstellen der Projekte
            Dim projpath As String
            ' Every folder directly under goalpath counts as a project except those named exactly
            ' "doku" or "database". The check is case-sensitive.
            For Each projdir In goalpath.GetDirectories
                projpath = GetGeofimProj(projdir.FullName)
                If Not projpath = "doku" And Not projpath = "database" Then
                    For Each subDir In dirTemplateList
                        If Not Directory.Exists(Path.Combine(projdir.FullName, subDir)) Then
                            Directory.CreateDirectory(Path.Combine(projdir.FullName, subDir))
                        End If
                    Next

                    ' Written in ASCII and overwritten on each run. The .mes and .txt names come
                    ' from the folder name, so folder "proj1" gives proj1.mes and proj1.txt.
                    st = New StreamWriter(Path.Combine(projdir.FullName, "filname"), False, encoding:=acs)
                    st.WriteLine("caterr    dummy")
                    st.WriteLine(String.Format("catpro    {0}", Path.Combine(projdir.FullName, projpath + ".mes")))
                    st.WriteLine(String.Format("geofim    {0}", Path.Combine(projdir.FullName, projpath + ".txt")))
                    st.WriteLine(String.Format("geodbs    {0}", Path.Combine(projdir.FullName, "database")))
                    st.WriteLine(String.Format("geoout    {0}", Path.Combine(projdir.FullName, "result") + " sp(1)"))
                    st.WriteLine(String.Format("geosav    {0}", Path.Combine(projdir.FullName, "save")))
                    st.WriteLine(String.Format("geotmp    {0}", Path.Combine(projdir.FullName, "tmp")))
                    st.WriteLine(String.Format("geols     {0}", Path.Combine(projdir.FullName, "tmp\ls.txt")))
                    st.WriteLine(String.Format("memory    {0}", ram))
                    st.WriteLine("prn:      dummy")
                    st.Close()

                    st = New StreamWriter(Path.Combine(projdir.FullName, "geofim.cmd"), False, encoding:=acs)
                    st.WriteLine("@echo off")
                    If BitVersion = 32 Then
                        ' The empty "" title argument keeps start from treating the quoted exe
                        ' path as a window title.
                        st.WriteLine(String.Format("start """" ""{0}""", Path.Combine(goalpath.FullName, "geofim.exe")))
                    Else
                        st.WriteLine(String.Format("start """" ""{0}""", Path.Combine(goalpath.FullName, "geofim64.exe")))
                    End If
                    st.Close()

                    st = New StreamWriter(Path.Combine(projdir.FullName, "pcgeofim.cmd"), False, encoding:=acs)
                    st.WriteLine("@echo off")
                    If BitVersion = 32 Then
                        st.WriteLine(String.Format("start """" ""{0}""", Path.Combine(goalpath.FullName, "pcgeofim.exe")))
                    Else
                        st.WriteLine(String.Format("start """" ""{0}""", Path.Combine(goalpath.FullName, "pcgeofim64.exe")))
                    End If
                    st.Close()
                End If
            Next

            ' The root "filname" uses uppercase keys and mostly dummy values, unlike the project
            ' files.
            st = New StreamWriter(Path.Combine(goalpath.FullName, "filname"), False, encoding:=acs)
            st.WriteLine("CATERR  dummy")
            st.WriteLine("CATPRO  dummy")
            st.WriteLine(String.Format("MEMORY  {0}", ram))
            st.WriteLine("GEOSAV  dummy")
            st.WriteLine("GEOTMP  dummy")
            st.Close()

            st = New StreamWriter(Path.Combine(goalpath.FullName, "pcgeofim.cfg"), False, encoding:=acs)
            ' Each line puts its value first and a text label after it, so the line order carries
            ' the meaning. The language is fixed to "g".
            st.WriteLine(String.Format("IBGW {0}          reg.-nummer", licnumber))
            st.WriteLine(String.Format("{0}         pcgeofim-path", goalpath.FullName))
            st.WriteLine(String.Format("{0}               memory in mbyte", ram))
            st.WriteLine("                   dummy")
            st.WriteLine("                   dummy")
            st.WriteLine("                   dummy")
            st.WriteLine("                   database")
            st.WriteLine("                   dummy")
            st.WriteLine("                   dummy")
            st.WriteLine("a3                 printmode a3")
            st.WriteLine("yes                saving binary")
            st.WriteLine("yes                full screen")
            st.WriteLine("10                 character height")
            st.WriteLine("2                  iport")
            st.WriteLine(String.Format("{0}                  language (g/e)", "g"))
            st.WriteLine("yes                ansi.sys available")
            st.Close()

            If install_dongle = True Then
                bgw.ReportProgress(maxProgress, "Installation Dongle-Treiber")
                Dim prozess_dongle As New Process
                ' The installer is looked up in the normalized sourcepath. WaitForExit blocks the
                ' worker, and cancellation is not checked while it runs.
                prozess_dongle.StartInfo.FileName = Path.Combine(sourcepath.FullName, "haspdinst.exe")
                prozess_dongle.StartInfo.Arguments = "-i"
                prozess_dongle.Start()
                prozess_dongle.WaitForExit()
            End If

            ' This final check runs only after all config files are written, so a late cancel
            ' still leaves them on disk.
            If bgw.CancellationPending = True Then
                bgw.ReportProgress(maxProgress, "Kopiervorgang abgebrochen")
                ea.Cancel = True
                Exit Sub
            Else
                bgw.ReportProgress(maxProgress, "Kopiervorgang erfolgreich beendet")
            End If
        Catch ex As Exception
            ' Only the message is passed on; the original exception type and stack trace are not
            ' kept.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the last path segment; a path without a separator is returned whole.
    ''' </summary>
    Private Function GetGeofimProj(projpath As String) As String
        Return projpath.Substring(projpath.LastIndexOf(Path.DirectorySeparatorChar) + 1)
    End Function

    ''' <summary>
    ''' Adds each folder before recursing into it, so parents come before children in dirlist.
    ''' Folders named exactly "x86" or "x64" are skipped at any depth, together with everything
    ''' below them.
    ''' </summary>
    Private Sub GetSubDirs(dir As IO.DirectoryInfo, dirlist As List(Of IO.DirectoryInfo))
        If dir.GetDirectories.Length > 0 Then
            For Each di In dir.GetDirectories
                If Not di.Name = "x86" AndAlso Not di.Name = "x64" Then
                    dirlist.Add(di)
                    GetSubDirs(di, dirlist)
                End If
            Next
        End If
    End Sub

End Class
