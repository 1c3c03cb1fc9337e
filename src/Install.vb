Imports System.ComponentModel
Imports System.Net

''' <summary>
''' Installer form: it fetches a file list from the configured server, downloads each listed file
''' into the chosen folder one at a time, extracts Telemetry.zip, creates the selected shortcuts and
''' launches the first listed file.
''' </summary>
Public Class Install
    Private WithEvents client As New WebClient()
    ''' <summary>
    ''' Entries come from filelist.txt split on line feeds, so they may keep a trailing carriage
    ''' return; every use calls Trim. A final empty entry resolves to the install folder itself, and
    ''' GetTargetPath rejects it, so it is skipped.
    ''' </summary>
    Dim filelist As New List(Of String)
    ''' <summary>
    ''' Index of the entry being downloaded. It starts at -1 because getNextFile increments before
    ''' use, and InstallFailed resets it to -1 so a retry starts over.
    ''' </summary>
    Dim position As Integer = -1

    Private Sub Install_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        txt_path.Text = Application.StartupPath
    End Sub

    Private Sub cmd_folder_OnLClick() Handles cmd_folder.OnLClick
        Dim dialog As New FolderBrowserDialog
        With dialog
            .Description = "Bitte wähle den Pfad, in den SpedV installiert werden soll."
            .ShowNewFolderButton = True
            .SelectedPath = txt_path.Text
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txt_path.Text = .SelectedPath
            End If
        End With
    End Sub

    Private Sub cmd_install_OnLClick() Handles cmd_install.OnLClick
        ' GetFiles only looks at the top level, so a folder holding only subfolders counts as
        ' empty here.
        If My.Computer.FileSystem.DirectoryExists(txt_path.Text) AndAlso My.Computer.FileSystem.GetFiles(txt_path.Text).Count <> 0 Then
            If MsgBox("Dieser Pfad enthält bereits Dateien. Wirklich sicher, hier zu installieren?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        End If
        cmd_install.isEnabled = False
        cmd_folder.isEnabled = False
        txt_path.ReadOnly = True
        lbl_progress.Text = "Lade Dateiliste ..."
        ' Lets the label repaint before the synchronous DownloadString blocks the UI thread.
        Application.DoEvents()
        Try
            My.Computer.FileSystem.CreateDirectory(txt_path.Text)
            filelist.AddRange(client.DownloadString(My.Settings.ParentURL & "filelist.txt").Split(CChar(vbLf)))
        Catch ex As Exception
            InstallFailed(ex.Message)
            Exit Sub
        End Try
        lbl_progress.Text = "Dateiliste geladen, starte Download ..."
        Application.DoEvents()
        getNextFile()
    End Sub

    ''' <summary>
    ''' Downloads run one after another: each DownloadFileCompleted calls this again. Rejected
    ''' entries are skipped by recursing, and once position reaches Count the finishing steps run.
    ''' </summary>
    Sub getNextFile()
        position += 1
        If filelist.Count = position Then
            fileDownloadComplete()
        ElseIf GetTargetPath(filelist(position)) Is Nothing Then
            getNextFile()
        Else
            lbl_progress.Text = "Lade Datei " & (position + 1) & " von " & filelist.Count & ": " & filelist(position).Trim
            client.DownloadFileAsync(New Uri(My.Settings.ParentURL & filelist(position).Trim), GetTargetPath(filelist(position)))
        End If
    End Sub

    ''' <summary>
    ''' Resolves a list entry against the install folder. It returns Nothing for any path outside
    ''' the folder or equal to it. For example, with base "C:\SpedV\", "..\x.exe" becomes "C:\x.exe"
    ''' and is rejected. The separator is appended so that "C:\SpedV2\a" does not pass as being
    ''' under "C:\SpedV".
    ''' </summary>
    Private Function GetTargetPath(name As String) As String
        Dim basePath As String = IO.Path.GetFullPath(txt_path.Text)
        If Not basePath.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then basePath &= IO.Path.DirectorySeparatorChar
        Dim target As String = IO.Path.GetFullPath(IO.Path.Combine(basePath, name.Trim))
        If target.Length > basePath.Length AndAlso target.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then Return target
        Return Nothing
    End Function

    Private Sub client_DownloadProgressChanged(ByVal sender As Object,
                                           ByVal e As System.Net.DownloadProgressChangedEventArgs) _
                                       Handles client.DownloadProgressChanged
        Try
            ' The bar has one 100-step slot per entry plus one for the finishing stage. With 3
            ' entries, position 1 and 50% done, Value is 150 of 400. Out-of-range values are
            ' swallowed.
            pb_progress.Maximum = (filelist.Count + 1) * 100
            pb_progress.Value = position * 100 + e.ProgressPercentage
        Catch ex As Exception
        End Try
    End Sub

    Private Sub client_DownloadFileCompleted(ByVal sender As Object,
                                             ByVal e As System.ComponentModel.AsyncCompletedEventArgs) _
                                             Handles client.DownloadFileCompleted
        ' Any error stops the whole install, and the message names the failing entry.
        If e.Error IsNot Nothing Then
            InstallFailed(filelist(position).Trim & ": " & e.Error.Message)
        Else
            getNextFile()
        End If
    End Sub

    ''' <summary>
    ''' The list is cleared because the next install click appends to it with AddRange.
    ''' </summary>
    Private Sub InstallFailed(message As String)
        lbl_progress.Text = "Fehler: " & message
        filelist.Clear()
        position = -1
        txt_path.ReadOnly = False
        cmd_folder.isEnabled = True
        cmd_install.isEnabled = True
    End Sub

    Private Sub fileDownloadComplete()
        Try
            ' Here position equals Count, so the value lands partway into the extra finishing
            ' slot.
            pb_progress.Value = position * 100 + 66
        Catch
        End Try
        ' Extraction must come first, because the Telemetry shortcuts point into the extracted
        ' folder.
        UnZip()
        lbl_progress.Text = "Erstelle Verknüpfungen ..."
        Application.DoEvents()

        If cb_desktop_spedV.Checked = True Then CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\ELROREX SpedV.lnk", txt_path.Text & "\ELROREX SpedV.exe")
        If cb_desktop_telemetry.Checked = True Then CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\ETS2 Telemetry.lnk", txt_path.Text & "\Telemetry\Ets2Telemetry.exe")

        ' The Start-menu folder is needed when either Start-menu option is ticked.
        If cb_start_spedV.Checked = True OrElse (cb_start_telemetry.Checked = True And Not My.Computer.FileSystem.DirectoryExists(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\ELROREX SpedV")) Then My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\ELROREX SpedV")
        If cb_start_spedV.Checked = True Then CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\ELROREX SpedV\ELROREX SpedV.lnk", txt_path.Text & "\ELROREX SpedV.exe")
        If cb_start_telemetry.Checked = True Then CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.StartMenu) & "\ELROREX SpedV\ETS2 Telemetry.lnk", txt_path.Text & "\Telemetry\Ets2Telemetry.exe")

        ' A shortcut in the Startup folder makes telemetry start at user logon.
        If cb_telemetry_auto.Checked = True Then CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\ETS2 Telemetry.lnk", txt_path.Text & "\Telemetry\Ets2Telemetry.exe")
        Try
            pb_progress.Value = (position + 1) * 100
        Catch
        End Try
        lbl_progress.Text = "Installation abgeschlossen."
        Application.DoEvents()
        ' The first list entry is treated as the program to launch, under the same folder check.
        ' End then terminates the application at once.
        Dim startFile As String = GetTargetPath(filelist(0))
        If startFile IsNot Nothing Then Process.Start(startFile)
        End
    End Sub

    ''' <summary>
    ''' The Shell API can only open a link that already exists, so an empty file is written first,
    ''' then loaded as a ShellLinkObject, filled and saved. It returns False on any failure and
    ''' deletes the partial file. sLinkFile must contain a backslash.
    ''' </summary>
    Function CreateShortcut(sLinkFile As String, sTargetFile As String, Optional sArguments As String = "", Optional sDescription As String = "", Optional sWorkingDir As String = "") As Boolean
        Try
            Dim shellobj As New Shell32.Shell
            Dim folderobj As Shell32.Folder
            Dim linkobj As Shell32.ShellLinkObject
            Dim sDir As String = sLinkFile.Substring(0, sLinkFile.LastIndexOf("\"))
            Dim sFileName As String = sLinkFile.Substring(sLinkFile.LastIndexOf("\") + 1)
            ' FreeFile supplies an unused number for the legacy FileOpen call.
            Dim nFileNo As Integer = FreeFile()

            FileOpen(nFileNo, sLinkFile, OpenMode.Output)
            FileClose(nFileNo)
            folderobj = shellobj.NameSpace(sDir)
            linkobj = CType(folderobj.Items.Item(sFileName).GetLink, Shell32.ShellLinkObject)
            With linkobj
                If sArguments.Length > 0 Then .Arguments = sArguments
                If sDescription.Length > 0 Then .Description = sDescription
                If sWorkingDir.Length > 0 Then .WorkingDirectory = sWorkingDir
                .Path = sTargetFile
                .Save()
            End With
            linkobj = Nothing
            folderobj = Nothing
            shellobj = Nothing
            Return True
        Catch ex As Exception
            If IO.File.Exists(sLinkFile) = True Then Kill(sLinkFile) '-- Delete the Shortcut
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The Shell treats the zip as a folder namespace, so CopyHere copies its items into the
    ''' Telemetry subfolder of the install path.
    ''' </summary>
    Sub UnZip()
        Dim mySH = New Shell32.Shell
        System.IO.Directory.CreateDirectory(txt_path.Text & "\Telemetry")
        Dim fld = mySH.NameSpace(txt_path.Text & "\Telemetry")
        Dim File = mySH.NameSpace(txt_path.Text & "\Telemetry.zip")
        fld.CopyHere(File.Items(), 4)
    End Sub
End Class
