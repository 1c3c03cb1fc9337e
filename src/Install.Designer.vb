<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Install
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Install))
        Me.lbl_user = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_path = New System.Windows.Forms.TextBox()
        Me.pb_progress = New System.Windows.Forms.ProgressBar()
        Me.lbl_progress = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cb_desktop_spedV = New System.Windows.Forms.CheckBox()
        Me.cb_desktop_telemetry = New System.Windows.Forms.CheckBox()
        Me.cb_telemetry_auto = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cb_start_spedV = New System.Windows.Forms.CheckBox()
        Me.cb_start_telemetry = New System.Windows.Forms.CheckBox()
        Me.cmd_install = New ELROREX.SpedV.Client.Install.TrapezeImageButton()
        Me.cmd_folder = New ELROREX.SpedV.Client.Install.TrapezeImageButton()
        Me.SuspendLayout()
        '
        'lbl_user
        '
        Me.lbl_user.AutoSize = True
        Me.lbl_user.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_user.Font = New System.Drawing.Font("Segoe UI", 18.0!)
        Me.lbl_user.Location = New System.Drawing.Point(12, 9)
        Me.lbl_user.Name = "lbl_user"
        Me.lbl_user.Size = New System.Drawing.Size(410, 32)
        Me.lbl_user.TabIndex = 8
        Me.lbl_user.Text = "Herzlich willkommen bei ELROREX SpedV!"
        Me.lbl_user.UseMnemonic = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(404, 60)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Diese Seite ist alles was benötigt wird, um zu beginnen." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Er" & _
            "stmal das wichtigste: Wohin soll SpedV installiert werden?"
        '
        'txt_path
        '
        Me.txt_path.BackColor = System.Drawing.Color.Black
        Me.txt_path.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_path.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.txt_path.ForeColor = System.Drawing.Color.White
        Me.txt_path.Location = New System.Drawing.Point(18, 104)
        Me.txt_path.Name = "txt_path"
        Me.txt_path.Size = New System.Drawing.Size(612, 29)
        Me.txt_path.TabIndex = 1
        '
        'pb_progress
        '
        Me.pb_progress.Location = New System.Drawing.Point(0, 421)
        Me.pb_progress.Name = "pb_progress"
        Me.pb_progress.Size = New System.Drawing.Size(677, 15)
        Me.pb_progress.TabIndex = 20
        '
        'lbl_progress
        '
        Me.lbl_progress.AutoSize = True
        Me.lbl_progress.Location = New System.Drawing.Point(12, 405)
        Me.lbl_progress.Name = "lbl_progress"
        Me.lbl_progress.Size = New System.Drawing.Size(16, 13)
        Me.lbl_progress.TabIndex = 21
        Me.lbl_progress.Text = "..."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 156)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(326, 20)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Dann noch die etwas weniger wichtigen Sachen:"
        '
        'cb_desktop_spedV
        '
        Me.cb_desktop_spedV.AutoSize = True
        Me.cb_desktop_spedV.Font = New System.Drawing.Font("Segoe UI", 11.25!)
        Me.cb_desktop_spedV.Location = New System.Drawing.Point(18, 179)
        Me.cb_desktop_spedV.Name = "cb_desktop_spedV"
        Me.cb_desktop_spedV.Size = New System.Drawing.Size(178, 24)
        Me.cb_desktop_spedV.TabIndex = 3
        Me.cb_desktop_spedV.Text = "Desktopverknüpfung ..."
        Me.cb_desktop_spedV.UseVisualStyleBackColor = True
        '
        'cb_desktop_telemetry
        '
        Me.cb_desktop_telemetry.AutoSize = True
        Me.cb_desktop_telemetry.Font = New System.Drawing.Font("Segoe UI", 11.25!)
        Me.cb_desktop_telemetry.Location = New System.Drawing.Point(18, 209)
        Me.cb_desktop_telemetry.Name = "cb_desktop_telemetry"
        Me.cb_desktop_telemetry.Size = New System.Drawing.Size(178, 24)
        Me.cb_desktop_telemetry.TabIndex = 5
        Me.cb_desktop_telemetry.Text = "Desktopverknüpfung ..."
        Me.cb_desktop_telemetry.UseVisualStyleBackColor = True
        '
        'cb_telemetry_auto
        '
        Me.cb_telemetry_auto.AutoSize = True
        Me.cb_telemetry_auto.Checked = True
        Me.cb_telemetry_auto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_telemetry_auto.Font = New System.Drawing.Font("Segoe UI", 11.25!)
        Me.cb_telemetry_auto.Location = New System.Drawing.Point(18, 239)
        Me.cb_telemetry_auto.Name = "cb_telemetry_auto"
        Me.cb_telemetry_auto.Size = New System.Drawing.Size(365, 24)
        Me.cb_telemetry_auto.TabIndex = 7
        Me.cb_telemetry_auto.Text = "Telemetry-Server automatisch mit Windows starten"
        Me.cb_telemetry_auto.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 291)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(601, 60)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = resources.GetString("Label4.Text")
        '
        'cb_start_spedV
        '
        Me.cb_start_spedV.AutoSize = True
        Me.cb_start_spedV.Checked = True
        Me.cb_start_spedV.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_start_spedV.Font = New System.Drawing.Font("Segoe UI", 11.25!)
        Me.cb_start_spedV.Location = New System.Drawing.Point(193, 179)
        Me.cb_start_spedV.Name = "cb_start_spedV"
        Me.cb_start_spedV.Size = New System.Drawing.Size(354, 24)
        Me.cb_start_spedV.TabIndex = 4
        Me.cb_start_spedV.Text = "Startmenüverknüpfung für ELROREX SpedV hinzufügen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.cb_start_spedV.UseVisualStyleBackColor = True
        '
        'cb_start_telemetry
        '
        Me.cb_start_telemetry.AutoSize = True
        Me.cb_start_telemetry.Checked = True
        Me.cb_start_telemetry.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_start_telemetry.Font = New System.Drawing.Font("Segoe UI", 11.25!)
        Me.cb_start_telemetry.Location = New System.Drawing.Point(193, 209)
        Me.cb_start_telemetry.Name = "cb_start_telemetry"
        Me.cb_start_telemetry.Size = New System.Drawing.Size(422, 24)
        Me.cb_start_telemetry.TabIndex = 6
        Me.cb_start_telemetry.Text = "Startmenüverknüpfung für den Telemetry-Server hinzufügen"
        Me.cb_start_telemetry.UseVisualStyleBackColor = True
        '
        'cmd_install
        '
        Me.cmd_install.BackColor = System.Drawing.Color.Transparent
        Me.cmd_install.ButtonColor = System.Drawing.Color.Lime
        Me.cmd_install.data = ""
        Me.cmd_install.Description = "Installation starten"
        Me.cmd_install.Image = CType(resources.GetObject("cmd_install.Image"), System.Drawing.Image)
        Me.cmd_install.isEnabled = True
        Me.cmd_install.Location = New System.Drawing.Point(12, 354)
        Me.cmd_install.Name = "cmd_install"
        Me.cmd_install.Size = New System.Drawing.Size(653, 48)
        Me.cmd_install.TabIndex = 26
        '
        'cmd_folder
        '
        Me.cmd_folder.BackColor = System.Drawing.Color.Transparent
        Me.cmd_folder.ButtonColor = System.Drawing.Color.DeepSkyBlue
        Me.cmd_folder.data = ""
        Me.cmd_folder.Description = ""
        Me.cmd_folder.Image = CType(resources.GetObject("cmd_folder.Image"), System.Drawing.Image)
        Me.cmd_folder.isEnabled = True
        Me.cmd_folder.Location = New System.Drawing.Point(636, 104)
        Me.cmd_folder.Name = "cmd_folder"
        Me.cmd_folder.Size = New System.Drawing.Size(29, 29)
        Me.cmd_folder.TabIndex = 2
        '
        'Install
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(677, 436)
        Me.Controls.Add(Me.cb_start_telemetry)
        Me.Controls.Add(Me.cb_start_spedV)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmd_install)
        Me.Controls.Add(Me.cb_telemetry_auto)
        Me.Controls.Add(Me.cb_desktop_telemetry)
        Me.Controls.Add(Me.cb_desktop_spedV)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lbl_progress)
        Me.Controls.Add(Me.pb_progress)
        Me.Controls.Add(Me.cmd_folder)
        Me.Controls.Add(Me.txt_path)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbl_user)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Install"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ELROREX SpedV Installer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_user As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_path As System.Windows.Forms.TextBox
    Friend WithEvents cmd_folder As ELROREX.SpedV.Client.Install.TrapezeImageButton
    Friend WithEvents pb_progress As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl_progress As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cb_desktop_spedV As System.Windows.Forms.CheckBox
    Friend WithEvents cb_desktop_telemetry As System.Windows.Forms.CheckBox
    Friend WithEvents cb_telemetry_auto As System.Windows.Forms.CheckBox
    Friend WithEvents cmd_install As ELROREX.SpedV.Client.Install.TrapezeImageButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cb_start_spedV As System.Windows.Forms.CheckBox
    Friend WithEvents cb_start_telemetry As System.Windows.Forms.CheckBox

End Class
