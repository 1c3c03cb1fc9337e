Imports System.IO
Imports System.Net
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' These tests run one at a time, as the assembly attribute above sets. They change state the whole
''' process and machine share, such as the settings' ParentURL and link files at the file system
''' root.
''' </summary>
Public Class InstallTests
    ''' <summary>
    ''' Folder the test assembly runs from; the built installer and its dlls sit here too, since the
    ''' full install test copies them from it.
    ''' </summary>
    Private Shared ReadOnly BuildFolder As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' Folder served over HTTP in the full install test, reached by climbing four folders from the
    ''' build output into the download server's build.
    ''' </summary>
    Private Shared ReadOnly ServedFolder As String = Path.Combine(BuildFolder, "..", "..", "..", "..", "stubs", "DownloadServer", "bin", "served")

    <Fact>
    Sub StartOpensWindowWithProgramFolderAndResources()
        ' The first half runs the installer in its own mono process only to see that a window with
        ' its title appears; if none appears within 30 s, FindWindow returns an empty string and
        ' the assertion fails.
        Using installer As Process = StartInstaller(BuildFolder, Environment.GetEnvironmentVariable("HOME"))
            Try
                Assert.NotEqual("", FindWindow())
            Finally
                ' Killed and awaited so the process has ended before it is disposed and before the
                ' form is built in this process.
                installer.Kill()
                installer.WaitForExit()
            End Try
        End Using

        Using form As New Install()
            form.Show()
            ' The path field starts with the folder of the running executable, which here is the
            ' test host's.
            Assert.Equal(Application.StartupPath, form.Controls("txt_path").Text)
            Assert.StartsWith("Das war's", form.Controls("Label4").Text)
            Assert.NotNull(CType(form.Controls("cmd_install"), TrapezeImageButton).Image)
            Assert.NotNull(CType(form.Controls("cmd_folder"), TrapezeImageButton).Image)
        End Using
    End Sub

    <Fact>
    Sub FolderTileWritesChosenFolderOnOkOnly()
        Using form As New Install()
            form.Show()
            Dim field As Control = form.Controls("txt_path")
            field.Text = Path.GetTempPath()
            Dim description As String = Nothing, answer As String = "Cancel"
            ' The callback reads the dialog's only label, selects the first tree node and clicks
            ' the button named by answer; answer is captured by reference, so setting it later
            ' changes how the next dialog is answered.
            Dim answered As Func(Of Integer) = AnswerDialogs(form, Sub(dialog)
                description = dialog.Controls.OfType(Of Label).Single().Text
                Dim tree As TreeView = dialog.Controls.OfType(Of TreeView).Single()
                tree.SelectedNode = tree.Nodes(0)
                Button(dialog, answer).PerformClick()
            End Sub)
            ' Press only starts the tile's press. The click and the folder dialog come while
            ' PumpUntil pumps messages, and the answering timer keeps ticking inside the dialog's
            ' modal loop.
            Press(form.Controls("cmd_folder"))
            Assert.True(PumpUntil(Function() answered() = 1))
            Assert.Equal("Bitte wähle den Pfad, in den SpedV installiert werden soll.", description)
            Assert.Equal(Path.GetTempPath(), field.Text)
            answer = "OK"
            Press(form.Controls("cmd_folder"))
            Assert.True(PumpUntil(Function() answered() = 2))
            ' OK with the first node selected writes that node's folder, here the desktop.
            Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), field.Text)
        End Using
    End Sub

    <Fact>
    Sub InstallIntoFolderWithFilesAnsweredNoDoesNothing()
        ' A new folder holding one file, so it is not empty when the install starts.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        File.WriteAllText(Path.Combine(folder, "alt.txt"), "")
        Using form As New Install()
            form.Show()
            form.Controls("txt_path").Text = folder
            Dim answered As Func(Of Integer) = AnswerDialogs(form, Sub(box) Button(box, "No").PerformClick())
            Press(form.Controls("cmd_install"))
            Assert.True(PumpUntil(Function() answered() = 1))
            ' Pumps 300 ms more with a condition that never holds, giving anything the answer
            ' might start time to run before the checks.
            PumpUntil(Function() False, 300)
            Assert.True(CType(form.Controls("cmd_install"), TrapezeImageButton).isEnabled)
            Assert.Equal("...", form.Controls("lbl_progress").Text)
        End Using
        ' The folder still holds only its one file.
        Assert.Equal({Path.Combine(folder, "alt.txt")}, Directory.GetFileSystemEntries(folder))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Sub InstallIntoNewFolderReportsFailedListAndFileAndCanStartAgain()
        Dim root As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Dim served As String = Directory.CreateDirectory(Path.Combine(root, "served")).FullName
        ' The list names a single file that the served folder does not contain, so its download
        ' must fail.
        File.WriteAllText(Path.Combine(served, "filelist.txt"), "fehlt.txt")
        Dim port As Integer = FreePort()
        ' Reads the settings object by reflection and sets ParentURL by late binding, so the
        ' in-process installer downloads from this port.
        Dim settings As Object = GetType(Install).Assembly.GetType("ELROREX.SpedV.Client.Install.My.MySettings").GetProperty("Default").GetValue(Nothing)
        settings("ParentURL") = "http://127.0.0.1:" & port & "/"
        Using form As New Install()
            form.Show()
            form.Controls("txt_path").Text = Path.Combine(root, "neu")
            Dim tile As TrapezeImageButton = CType(form.Controls("cmd_install"), TrapezeImageButton)
            Press(tile)
            ' Without a server the install ends with a message starting Fehler: and re-enables the
            ' tile.
            Assert.True(PumpUntil(Function() tile.isEnabled AndAlso form.Controls("lbl_progress").Text.StartsWith("Fehler: ")))
            ' The target folder exists although the install failed, so it is created before the
            ' failing download.
            Assert.True(Directory.Exists(Path.Combine(root, "neu")))

            Using server As Process = Serve(served, port)
                Try
                    ' A second press on the same form, now with the server up: the list downloads,
                    ' the missing file fails and the message starts with Fehler: fehlt.txt:
                    ' followed by the error.
                    Press(tile)
                    Assert.True(PumpUntil(Function() tile.isEnabled AndAlso form.Controls("lbl_progress").Text.StartsWith("Fehler: fehlt.txt: "), 10000))
                Finally
                    server.Kill()
                End Try
            End Using
        End Using
        settings("ParentURL") = "http://127.0.0.1:8000/"
        Directory.Delete(root, True)
    End Sub

    ''' <summary>
    ''' The install as a user runs it: the built installer in its own process, pointed at the stand-in
    ''' download server, driven with xdotool from an empty folder to the started program.
    ''' </summary>
    <Fact>
    Sub InstallDownloadsUnpacksLinksAndStarts()
        Dim root As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        ' Desktop is made inside a new home so the installer's desktop links land under this
        ' test's folder; Parent yields the home path.
        Dim home As String = Directory.CreateDirectory(Path.Combine(root, "home", "Desktop")).Parent.FullName
        Dim target As String = Directory.CreateDirectory(Path.Combine(root, "target")).FullName
        Dim installerFolder As String = Directory.CreateDirectory(Path.Combine(root, "installer")).FullName
        ' Copies the dlls and every file starting with the installer's executable name, which
        ' takes in its .config, so the config can be edited without touching the build.
        For Each file As String In Directory.GetFiles(BuildFolder, "*.dll").Concat(Directory.GetFiles(BuildFolder, "ELROREXSpedVClientInstall.exe*"))
            IO.File.Copy(file, Path.Combine(installerFolder, Path.GetFileName(file)))
        Next
        Dim port As Integer = FreePort()
        Dim config As String = Path.Combine(installerFolder, "ELROREXSpedVClientInstall.exe.config")
        ' Points the copied config at the free port by replacing the default URL text; this works
        ' only while the config holds exactly that text.
        IO.File.WriteAllText(config, IO.File.ReadAllText(config).Replace("http://127.0.0.1:8000/", "http://127.0.0.1:" & port & "/"))
        ' Clears root links left from earlier runs, since the checks below read them.
        RemoveRootLinks()

        Using server As Process = Serve(ServedFolder, port)
            Try
                Using installer As Process = StartInstaller(installerFolder, home)
                    Dim window As String = FindWindow()
                    Dim geometry As String = Run("xdotool", "getwindowgeometry --shell " & window)
                    ' Clicks are given for a 677 by 436 window and scaled to its real size; in a
                    ' window 1354 pixels wide, x 338 becomes 676.
                    Dim scaleX As Double = Value(geometry, "WIDTH") / 677, scaleY As Double = Value(geometry, "HEIGHT") / 436
                    ' One xdotool fragment: move within the window, left click, then pause 0.3 s
                    ' so the form can react.
                    Dim clickAt = Function(x As Integer, y As Integer) " mousemove --window " & window & " " & CInt(x * scaleX) & " " & CInt(y * scaleY) & " click 1 sleep 0.3"
                    ' Selects all text in the focused field and types the target path over it,
                    ' which relies on the path field holding focus when the window opens.
                    Run("xdotool", "windowfocus " & window & " sleep 0.3 key ctrl+a type """ & target & """")
                    Run("xdotool", clickAt(28, 191) & clickAt(28, 221) & clickAt(338, 378))
                    ' The installer must exit by itself within 60 s with code 0.
                    Assert.True(installer.WaitForExit(60000))
                    Assert.Equal(0, installer.ExitCode)
                End Using
            Finally
                server.Kill()
            End Try
        End Using

        For Each listed As String In {"ELROREX SpedV.exe", "Telemetry.zip"}
            Assert.True(File.Exists(Path.Combine(target, listed)))
        Next
        Assert.False(File.Exists(Path.Combine(root, "x.txt")))
        ' The archive was also unpacked into a Telemetry subfolder of the target.
        Assert.True(File.Exists(Path.Combine(target, "Telemetry", "Ets2Telemetry.exe")))
        ' Two links on the desktop under the given home and three at the file system root; each
        ' should point to the target folder followed by a backslash path.
        Dim links As New Dictionary(Of String, String) From {
            {Path.Combine(home, "Desktop", "ELROREX SpedV.lnk"), "\ELROREX SpedV.exe"},
            {Path.Combine(home, "Desktop", "ETS2 Telemetry.lnk"), "\Telemetry\Ets2Telemetry.exe"},
            {"/ELROREX SpedV/ELROREX SpedV.lnk", "\ELROREX SpedV.exe"},
            {"/ELROREX SpedV/ETS2 Telemetry.lnk", "\Telemetry\Ets2Telemetry.exe"},
            {"/ETS2 Telemetry.lnk", "\Telemetry\Ets2Telemetry.exe"}}
        For Each link In links
            ' Only Path was set, so each link file holds that single line.
            Assert.Equal("Path=" & target & link.Value, File.ReadAllText(link.Key).Trim())
        Next
        ' The program in the target folder wrote exactly one start line, so it was started once.
        Assert.Equal("ELROREX SpedV.exe started", File.ReadAllText(Path.Combine(target, "started.txt")).Trim())
        RemoveRootLinks()
        Directory.Delete(root, True)
    End Sub

    ''' <summary>
    ''' Runs the exe under mono with MONO_IOMAP=all, so backslash paths resolve, and with HOME set,
    ''' which decides where the desktop links go; UseShellExecute must be False for the environment
    ''' variables to apply.
    ''' </summary>
    Private Shared Function StartInstaller(folder As String, home As String) As Process
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(folder, "ELROREXSpedVClientInstall.exe") & """") With {.UseShellExecute = False}
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        start.EnvironmentVariables("HOME") = home
        Return Process.Start(start)
    End Function

    ''' <summary>
    ''' Binding to port 0 lets the system choose a free port; the listener stops at once so the
    ''' caller can use the port.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    ''' <summary>
    ''' Starts Python's http.server on loopback and waits up to 10 s until filelist.txt can be
    ''' fetched; a folder without that file fails the assertion.
    ''' </summary>
    Private Shared Function Serve(folder As String, port As Integer) As Process
        Dim server As Process = Process.Start(New ProcessStartInfo("python3", "-m http.server " & port & " --bind 127.0.0.1 --directory """ & folder & """") With {.UseShellExecute = False})
        Assert.True(PumpUntil(Function() Answers("http://127.0.0.1:" & port & "/filelist.txt"), 10000))
        Return server
    End Function

    Private Shared Function FindWindow() As String
        ' --sync makes xdotool wait for a matching window and timeout ends it after 30 s; the
        ' first of possibly several window ids is used, and an empty string comes back when none
        ' was found.
        Return Run("timeout", "30 xdotool search --sync --name ""ELROREX SpedV Installer""").Split(CChar(vbLf))(0)
    End Function

    Private Shared Function Run(program As String, arguments As String) As String
        Using process As Process = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Output is read to its end before waiting, so a full pipe cannot stall the child.
            Dim output As String = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            Return output.Trim()
        End Using
    End Function

    Private Shared Function Value(shellLines As String, name As String) As Integer
        ' Picks the one NAME=value line from xdotool's --shell output and parses the value, e.g.
        ' WIDTH=677 gives 677; Single throws when the name is missing or repeated.
        Return CInt(shellLines.Split(CChar(vbLf)).Single(Function(l) l.StartsWith(name & "=")).Substring(name.Length + 1))
    End Function

    Private Shared Function Answers(url As String) As Boolean
        ' True once a request succeeds; a refused connection or an HTTP error status raises
        ' WebException and gives False, while other exceptions pass on.
        Try
            Using client As New WebClient()
                client.DownloadString(url)
            End Using
            Return True
        Catch ex As WebException
            Return False
        End Try
    End Function

    ''' <summary>Mono has no Start Menu or Startup folder: the installer's links there land at the root.</summary>
    Private Shared Sub RemoveRootLinks()
        ' Directory.Delete throws on a missing folder, so it is checked first; File.Delete ignores
        ' a missing file.
        If Directory.Exists("/ELROREX SpedV") Then Directory.Delete("/ELROREX SpedV", True)
        File.Delete("/ETS2 Telemetry.lnk")
    End Sub
End Class
