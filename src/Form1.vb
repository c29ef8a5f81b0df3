Imports System.Text
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography

''' <summary>
''' Form1 is the whole program: the designer controls hold every setting, and the generator methods
''' read those controls directly when they run, with no separate settings object. Button1_Click is
''' the only path that writes files. It validates first, so every generator may assume the rules
''' that ValidateInputs enforces, such as matching passwords, a parseable email and an
''' all-or-nothing URL. Any new field therefore needs both a check in ValidateInputs and a read in
''' each generator that should emit it.
''' </summary>
Public Class Form1
    'Variables
    Private ProgramName As String = "Core AI Installer GT"
    ''' <summary>
    ''' Load joins this with ProgramName to form the window title, which replaces the designer's
    ''' "Form1" text.
    ''' </summary>
    Private ProgramVersion As String = "v1.0.0.1"
    ''' <summary>
    ''' Four quotes in a VB literal make one double-quote character. It lets the .desktop Exec line
    ''' nest bash quoting without a run of doubled quotes that is hard to read.
    ''' </summary>
    Private DQ As String = """"

    ''' <summary>
    ''' Runs after InitializeComponent, so the values set here win over the designer values. For
    ''' example, the designer checks CheckBox1, but the form opens with it unchecked. Button4 and
    ''' Button5 later reset the same controls by index, so they depend on the item order built here.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = ProgramName & " " & ProgramVersion

        ' Initialize combobox items
        ComboBox1.Items.Clear()
        ' Each entry is passed unchanged to "ollama pull" in the generated scripts, so it must be
        ' a tag the model registry accepts. The order matters because SelectedIndex values
        ' elsewhere refer to positions in this list.
        ComboBox1.Items.AddRange(New String() {"gemma3:4b", "gemma3:12b", "gemma3:27b", "qwen3-vl:4b", "qwen3-vl:8b", "qwen3-vl:30b", "qwen3-vl:32b"})
        ' Index 1 is the second entry, "gemma3:12b". Button4 and Button5 restore this same index.
        ComboBox1.SelectedIndex = 1

        ' Initialize TTS Speed (0.5 to 2.5 in 0.25 increments)
        ComboBox3.Items.Clear()
        ' Steps of 0.25 are exact in binary floating point, so the loop reaches 2.5 without drift.
        ' It yields nine entries: 0.50, 0.75, 1.00 … 2.50. Index 2 is "1.00", which is the index
        ' Button4 and Button5 use. The invariant culture keeps the decimal point under every
        ' system culture.
        For speed As Double = 0.5 To 2.5 Step 0.25
            ComboBox3.Items.Add(speed.ToString("0.00", Globalization.CultureInfo.InvariantCulture))
        Next
        ' This selects by text, so it only works because the loop formatted the entries with
        ' "0.00". An entry formatted as "1" would not match and would leave nothing selected.
        ComboBox3.SelectedItem = "1.00"

        ' Initialize TTS Language
        ComboBox4.Items.Clear()
        ' The selected tag replaces DEFAULT_LANGUAGE in the compose text. Index 0, "en-US", is the
        ' default restored by the reset buttons.
        ComboBox4.Items.AddRange(New String() {"en-US", "zh-CN", "es-ES", "hi-IN", "ar-SA", "fr-FR", "ru-RU", "pt-BR", "de-DE", "ja-JP", "ko-KR", "it-IT", "tr-TR", "pl-PL", "nl-NL"})
        ComboBox4.SelectedItem = "en-US"

        ' Set default port values as shown in MaskedTextBoxes
        MaskedTextBox9.Text = "11434" 'Ollama port 1
        ' Both sides default to the same number, so an unchanged form reproduces the template
        ' mapping exactly.
        MaskedTextBox10.Text = "11434" 'Ollama port 2
        MaskedTextBox12.Text = "8000" 'Chromadb Port 1
        MaskedTextBox11.Text = "8000" 'Chromadb Port 2
        ' The Web UI host port, MaskedTextBox14, is reused throughout the Linux script's curl
        ' checks, the browser launch and the instructions. Changing it moves all of those
        ' together.
        MaskedTextBox14.Text = "3000" 'Open-WebUI port 1
        ' The container side of the Web UI mapping defaults to 8080 while the host side defaults
        ' to 3000, giving "3000:8080".
        MaskedTextBox13.Text = "8080" 'Open-WebUI port 2
        MaskedTextBox22.Text = "5678" 'n8n port 1
        MaskedTextBox21.Text = "5678" 'n8n port 2
        MaskedTextBox25.Text = "9998" 'Tika port 1
        MaskedTextBox24.Text = "9998" 'Tika port 2
        MaskedTextBox27.Text = "5050" 'OpenAI-Edge-TTS port 1
        MaskedTextBox26.Text = "5050" 'OpenAI-Edge-TTS port 2
        MaskedTextBox30.Text = "8188" 'ComfyUI port 1
        MaskedTextBox29.Text = "8188" 'ComfyUI port 2

        'Set Check/Select values
        CheckBox1.Checked = False 'Auto Update Webui
        ' Checked means GenerateDockerCompose ensures SHOW_UPDATE_NOTIFICATION=admin is present.
        ' Unchecked means it strips that entry.
        CheckBox2.Checked = True 'Update Notification
        ' RadioButton1 (Linux) decides the branch in Button1_Click, the installation type in the
        ' CSV and the OS-specific parts of the instructions.
        RadioButton1.Checked = True


    End Sub

    ''' <summary>
    ''' The sequence is fixed: show the disclaimer, validate, pick a folder, create a timestamped
    ''' subfolder, write the installer for the chosen OS, then the CSV and the instructions, and
    ''' finally open Explorer. Nothing is written before validation passes and a folder is chosen,
    ''' so a cancel at either step leaves the disk untouched.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Display Disclaimer
        Dim DisclaimerTxt As String
        ' The disclaimer is split over four strings because each is shown in its own message box.
        ' The same four texts are repeated in GenerateLinuxInstaller, so wording changes must be
        ' made in both places.
        Dim DisclaimerTermsOfServiceTxt As String
        Dim DisclaimerTermsOfServiceTxt2 As String
        Dim DisclaimerTermsOfServiceTxt3 As String

        ' The multi-line literal keeps its line breaks exactly as typed, including the trailing
        ' blank lines. Those blank lines separate this piece from the next when the pieces are
        ' concatenated into the disclaimer file.
        DisclaimerTxt =
"==============================================
DISCLAIMER
==============================================

Generated by: Core AI Installer GT
Created by: SelmeMex, LLC
Date: 2025-12-07 22:16:45

==============================================
IMPORTANT NOTICE
==============================================

USE AT YOUR OWN RISK

SelmeMex, LLC is NOT responsible for:
- Any loss of data
- System issues
- Service interruptions
- Any other issues that may arise from using this software

This installer script is provided as-is without warranty
of any kind, either express or implied.


"

        ' This piece ends in the middle of entry 4, and DisclaimerTermsOfServiceTxt2 begins with
        ' that entry's indented Website line. The two halves read as one list only when they are
        ' joined or shown in this order.
        DisclaimerTermsOfServiceTxt =
"==============================================
THIRD-PARTY SOFTWARE
==============================================

This installer installs the following FREE third-party
software products. SelmeMex, LLC is NOT affiliated
with any of these projects.

Please review their individual Terms of Service and
licenses before using:

1. Docker
   Website: https://www.docker.com
   License: Apache 2.0

2. NVIDIA Drivers & Container Toolkit
   Website: https://www.nvidia.com
   License: Proprietary/Apache 2.0

3. Ollama
   Website: https://ollama.ai
   License: MIT

4. Open WebUI
"
        ' This piece continues the list from entry 4 and stops in the middle of entry 10, which
        ' the third piece completes.
        DisclaimerTermsOfServiceTxt2 =
"   Website: https://github.com/open-webui/open-webui
   License: MIT

5. SearXNG
   Website: https://github.com/searxng/searxng
   License: AGPLv3

6. n8n
   Website: https://n8n.io
   License: Sustainable Use License

7. Apache Tika
   Website: https://tika.apache.org
   License: Apache 2.0

8. OpenAI Edge TTS
   Website: https://github.com/travisvn/openai-edge-tts
   License: MIT

9. ComfyUI
   Website: https://github.com/comfyanonymous/ComfyUI
   License: GPL-3.0

10. AI Models (Gemma, Qwen, etc.)
"
        ' This closes entry 10 and adds the acceptance terms. It has no trailing newline, so it
        ' must stay last in the concatenation.
        DisclaimerTermsOfServiceTxt3 =
"    Various licenses - check individual model licenses


==============================================
YOUR RESPONSIBILITY
==============================================

By using this installer, you agree that:

1. You have read and understood this disclaimer
2. You will review the Terms of Service for all installed
   software before use
3. You accept all risks associated with installation and use
4. You are responsible for compliance with all applicable
   licenses and regulations
5. You will not hold SelmeMex, LLC liable for any
   issues arising from use of this software"

        ' Show disclaimer to user
        MsgBox(DisclaimerTxt)
        ' MsgBox blocks until dismissed, and its result is ignored. The user can only acknowledge
        ' each box, not decline, and the four boxes always appear in this order before validation
        ' starts.
        MsgBox(DisclaimerTermsOfServiceTxt)
        MsgBox(DisclaimerTermsOfServiceTxt2)
        MsgBox(DisclaimerTermsOfServiceTxt3)

        ' The Try covers folder creation and every file write, so any I/O or argument error
        ' becomes one error dialog. Files written before the failure stay in the output folder.
        Try
            ' Validate inputs first
            If Not ValidateInputs() Then
                ' ValidateInputs has already shown the reason and focused the offending box, so
                ' the handler just stops.
                Exit Sub
            End If

            ' Get folder path from user
            Dim exportPath As String = GetExportPath()
            ' GetExportPath returns Nothing when the dialog is cancelled. IsNullOrEmpty treats
            ' that like an empty path, so no folder is created.
            If String.IsNullOrEmpty(exportPath) Then
                Exit Sub
            End If

            ' Create timestamped folder
            Dim timestamp As String = DateTime.Now.ToString("yyyy-MM-dd_HHmmss")
            ' The timestamp has one-second resolution, giving names like "AI_Install_" followed by
            ' the date and time. Two runs in the same second map to the same folder.
            ' CreateDirectory accepts an existing folder, and File.WriteAllText overwrites, so the
            ' later run replaces the earlier files.
            Dim outputFolder As String = Path.Combine(exportPath, "AI_Install_" & timestamp)
            ' CreateDirectory also creates any missing parent folders and does nothing if the
            ' folder already exists.
            Directory.CreateDirectory(outputFolder)

            ' Generate installer files
            If RadioButton1.Checked Then
                ' Linux installer
                GenerateLinuxInstaller(outputFolder)
            Else
                ' Windows installer
                GenerateWindowsInstaller(outputFolder)
            End If

            ' Generate settings CSV
            GenerateSettingsCSV(outputFolder)

            ' Generate README instructions
            GenerateInstructions(outputFolder)

            ' This is reached only after all generators return without throwing, so the message
            ' means every file for the chosen OS was written.
            MessageBox.Show("Installation package generated successfully!" & vbCrLf & vbCrLf &
                          "Location: " & outputFolder,
                          "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Open the folder
            Process.Start("explorer.exe", outputFolder)

        Catch ex As Exception
            ' Only the exception message is shown. There is no rollback, so a partly written
            ' folder may remain.
            MessageBox.Show("Error generating installer: " & ex.Message,
                          "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The checks run in a fixed order and stop at the first failure: the computer account (2, 3,
    ''' 4), then the Web UI profile (8, 7, 6, 5), the fourteen port boxes, and the URL trio. The
    ''' user sees one problem at a time, with focus on the box to fix.
    ''' </summary>
    Private Function ValidateInputs() As Boolean
        ' Validate admin account
        If String.IsNullOrWhiteSpace(MaskedTextBox2.Text) Then
            ' MaskedTextBox2 reaches the Windows script as $INSTALL_USER and the CSV. The Linux
            ' script takes the user from SUDO_USER instead.
            MessageBox.Show("Admin User Name is required.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            MaskedTextBox2.Focus()
            Return False
        End If

        ' CRITICAL: Validate admin password
        If String.IsNullOrWhiteSpace(MaskedTextBox3.Text) Then
            MessageBox.Show("Admin Password is required.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' MaskedTextBox3 is the computer account password. It appears only in the settings
            ' CSV, not in either script.
            MaskedTextBox3.Focus()
            Return False
        End If

        ' CRITICAL: Validate password confirmation
        If MaskedTextBox3.Text <> MaskedTextBox4.Text Then
            ' Focus goes to the confirmation box, because the password box itself passed the
            ' non-blank check above.
            MessageBox.Show("Admin Password and Confirm Password do not match.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            MaskedTextBox4.Focus()
            Return False
        End If

        ' Validate AI name
        If String.IsNullOrWhiteSpace(MaskedTextBox8.Text) Then
            ' The AI name becomes WEBUI_NAME in the compose text and the "<name> Admin" display
            ' name at signup, so it must not be blank.
            MessageBox.Show("AI Name is required.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            MaskedTextBox8.Focus()
            Return False
        End If

        ' Validate email
        If String.IsNullOrWhiteSpace(MaskedTextBox7.Text) OrElse Not IsValidEmail(MaskedTextBox7.Text) Then
            ' The blank check runs first so IsValidEmail is not asked about empty text. OrElse
            ' skips the parse when the box is blank.
            MessageBox.Show("A valid Default Admin Email is required.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            MaskedTextBox7.Focus()
            Return False
        End If

        ' CRITICAL: Validate default admin password
        If String.IsNullOrWhiteSpace(MaskedTextBox6.Text) Then
            ' MaskedTextBox6 is the Web UI admin password that the scripts send to the signup API
            ' and print at the end.
            MessageBox.Show("Default Admin Password is required.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            MaskedTextBox6.Focus()
            Return False
        End If

        ' CRITICAL: Validate default admin password confirmation
        If MaskedTextBox6.Text <> MaskedTextBox5.Text Then
            ' MaskedTextBox5 is the confirmation of MaskedTextBox6. Note the reversed numbering
            ' compared with the computer account pair, where 4 confirms 3.
            MessageBox.Show("Default Admin Password and Confirm Admin Password do not match.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            MaskedTextBox5.Focus()
            Return False
        End If

        ' CRITICAL: Validate ports (numeric and valid range)
        Dim portBoxes() As MaskedTextBox = {MaskedTextBox9, MaskedTextBox10, MaskedTextBox11,
                                              MaskedTextBox12, MaskedTextBox13, MaskedTextBox14, MaskedTextBox21, MaskedTextBox22,
                                              MaskedTextBox24, MaskedTextBox25, MaskedTextBox26, MaskedTextBox27, MaskedTextBox29,
                                              MaskedTextBox30}

        ' Blank boxes are skipped, so only text that is present must be a port. For example,
        ' "8080" passes, while "0", "70000" and "80a" are each rejected with the same message.
        For Each portBox In portBoxes
            If Not String.IsNullOrWhiteSpace(portBox.Text) Then
                Dim port As Integer
                ' If TryParse fails, OrElse stops before the range tests, so a value that is not a
                ' number or does not fit in an Integer is rejected without being compared.
                If Not Integer.TryParse(portBox.Text, port) OrElse port < 1 OrElse port > 65535 Then
                    MessageBox.Show("Port number must be between 1 and 65535.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    portBox.Focus()
                    Return False
                End If
            End If
        Next

        ' Validate WEBUI_URL components - all must be filled or all blank
        Dim urlProtocol = MaskedTextBox17.Text
        Dim urlIP = MaskedTextBox18.Text
        Dim urlPort = MaskedTextBox19.Text

        ' Whitespace-only text counts as blank here, just as it does in GenerateDockerCompose.
        ' Both places must agree for the all-or-nothing rule to hold.
        Dim allBlank = String.IsNullOrWhiteSpace(urlProtocol) AndAlso
                       String.IsNullOrWhiteSpace(urlIP) AndAlso
                       String.IsNullOrWhiteSpace(urlPort)

        Dim allFilled = Not String.IsNullOrWhiteSpace(urlProtocol) AndAlso
                        Not String.IsNullOrWhiteSpace(urlIP) AndAlso
                        Not String.IsNullOrWhiteSpace(urlPort)

        ' Only "all blank" or "all filled" passes. For example, protocol "https" and port "443"
        ' with no host gives neither, so the form is rejected. This guarantee is what lets
        ' GenerateDockerCompose treat its fallback branch as the all-blank case.
        If Not (allBlank OrElse allFilled) Then
            MessageBox.Show("If specifying WEBUI_URL, all components (protocol, IP, port) must be provided." & vbCrLf & vbCrLf &
                           "Leave ALL blank to auto-detect IP address.",
                           "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' Reached only when every check above passed. Button1_Click relies on this before any file
        ' is written.
        Return True
    End Function

    Private Function IsValidEmail(email As String) As Boolean
        Try
            Return New System.Net.Mail.MailAddress(email).Address = email
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The Using disposes the dialog even though the Return is inside the block. Nothing is
    ''' returned when the dialog closes any way other than OK.
    ''' </summary>
    Private Function GetExportPath() As String
        Using folderDialog As New FolderBrowserDialog()
            folderDialog.Description = "Select destination folder for installation package"
            ' This lets the user create the destination folder from inside the dialog instead of
            ' choosing an existing one.
            folderDialog.ShowNewFolderButton = True

            If folderDialog.ShowDialog() = DialogResult.OK Then
                Return folderDialog.SelectedPath
            End If
        End Using

        Return Nothing
    End Function

    ''' <summary>
    ''' Enumerable.Repeat yields the 62-character alphabet once per output position, and Select
    ''' draws one character from each copy, so the result has exactly length characters. For
    ''' example, 32 gives 32 characters. A length of 0 gives "". ToArray runs inside the Using, so
    ''' every draw happens before the generator is disposed; returning the lazy sequence would draw
    ''' from a disposed object.
    ''' </summary>
    Private Function GenerateSecureToken(length As Integer) As String
        Dim chars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"
        Using rng As New RNGCryptoServiceProvider()
            Return New String(Enumerable.Repeat(chars, length).Select(Function(s) s(NextSecureIndex(rng, s.Length))).ToArray())
        End Using
    End Function

    ''' <summary>
    ''' maxValue must be at least 1, because a zero would make the Mod divide by zero. This uses
    ''' rejection sampling: only values below limit are kept, and limit is a multiple of maxValue,
    ''' so each index has the same number of source values.
    ''' </summary>
    Private Function NextSecureIndex(rng As RandomNumberGenerator, maxValue As Integer) As Integer
        ' Unbiased index in [0, maxValue) from a cryptographic source
        Dim buffer(3) As Byte
        ' For maxValue 62: UInteger.MaxValue Mod 62 is 3, so limit is 4294967292, which is 62 ×
        ' 69273666. The four values from 4294967292 up are redrawn, and every index from 0 to 61
        ' then has 69273666 source values.
        Dim limit As UInteger = UInteger.MaxValue - (UInteger.MaxValue Mod CUInt(maxValue))
        Dim value As UInteger
        Do
            rng.GetBytes(buffer)
            ' Byte order does not matter here, because every 32-bit pattern is equally likely from
            ' the generator either way.
            value = BitConverter.ToUInt32(buffer, 0)
        Loop While value >= limit
        ' value is below limit at this point, so the remainder is uniform over 0 to maxValue−1.
        Return CInt(value Mod CUInt(maxValue))
    End Function

    ''' <summary>
    ''' Inside single quotes bash expands nothing. The only character that cannot appear is the
    ''' single quote itself, so each one becomes '\'' (close the quote, add an escaped quote,
    ''' reopen). For example, O'Neil becomes 'O'\''Neil', and pa$$ stays literal as 'pa$$'.
    ''' </summary>
    Private Function BashQuote(value As String) As String
        ' Single-quoted bash literal, no expansion
        Return "'" & value.Replace("'", "'\''") & "'"
    End Function

    ''' <summary>
    ''' PowerShell treats the typographic single quotes U+2018, U+2019, U+201A and U+201B as quote
    ''' characters in single-quoted strings, just like the ASCII quote. Each one is doubled, as the
    ''' ASCII quote is. For example, it's becomes 'it''s', and a password with $ or a backtick stays
    ''' literal.
    ''' </summary>
    Private Function PowerShellQuote(value As String) As String
        ' Single-quoted PowerShell literal, no expansion
        Return "'" & value.Replace("'", "''").Replace(ChrW(&H2018), ChrW(&H2018) & ChrW(&H2018)).Replace(ChrW(&H2019), ChrW(&H2019) & ChrW(&H2019)).Replace(ChrW(&H201A), ChrW(&H201A) & ChrW(&H201A)).Replace(ChrW(&H201B), ChrW(&H201B) & ChrW(&H201B)) & "'"
    End Function

    ''' <summary>
    ''' The script is built as a resumable state machine. A stage number persists in STATE_FILE, and
    ''' each "if stage = N" block runs its work, records N+1, and falls through to the next block in
    ''' the same run. Stage 1 reboots, so a second run picks up at stage 2. The compose files,
    ''' SearXNG files and start script are embedded as heredocs. The method then also writes the
    ''' disclaimer file and a .desktop launcher.
    ''' </summary>
    Private Sub GenerateLinuxInstaller(outputFolder As String)
        ' Generate install.sh with stage-based installation
        Dim installScriptPath As String = Path.Combine(outputFolder, "install.sh")

        Dim installScript As New StringBuilder()
        ' The shebang must be the first line. The line-ending normalization below keeps it free of
        ' a trailing CR, which would otherwise become part of the interpreter name.
        installScript.AppendLine("#!/bin/bash")
        ' DateTime.Now.ToString() follows the current culture, but it only appears in a script
        ' comment, so its format has no effect.
        installScript.AppendLine("# Core AI Installer - Generated on " & DateTime.Now.ToString())
        installScript.AppendLine("# This script will install and configure the complete AI system")
        installScript.AppendLine("# It will automatically resume after reboot")
        installScript.AppendLine()
        ' With set -e, any failing command ends the run. Because set_stage records progress only
        ' after a stage's work, running the script again retries the stage that failed.
        installScript.AppendLine("set -e  # Exit on any error")
        installScript.AppendLine()
        installScript.AppendLine("# Detect if we need to run with GUI")
        ' When started from a desktop session without root, the script re-launches itself through
        ' pkexec in a gnome-terminal with the display variables passed on. exec replaces the
        ' unprivileged process, so nothing below runs in it, and "$@" forwards the original
        ' arguments.
        installScript.AppendLine("if [ -n ""$DISPLAY"" ] && [ ""$EUID"" -ne 0 ]; then")
        installScript.AppendLine("  # Running in GUI, not root - relaunch with pkexec in terminal")
        installScript.AppendLine("  exec pkexec env DISPLAY=$DISPLAY XAUTHORITY=$XAUTHORITY /usr/bin/gnome-terminal --title=""AI System Installer"" --wait -- bash ""$0"" ""$@""")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        installScript.AppendLine("# Use current user instead of creating new one")
        ' sudo sets SUDO_USER to the invoking account. In other launches it is empty, and the
        ' fallback below is used. This account owns the home-directory files, the docker group
        ' membership and the cron entry.
        installScript.AppendLine("INSTALL_USER=""$SUDO_USER""")
        installScript.AppendLine("if [ -z ""$INSTALL_USER"" ]; then")
        ' pkexec sets no SUDO_USER but passes the invoking account's number in PKEXEC_UID, which
        ' id turns into a name. Otherwise logname reports the terminal's login name. If both fail,
        ' $USER is used, which is root when the script runs as root.
        installScript.AppendLine("  INSTALL_USER=""$(id -un ""$PKEXEC_UID"" 2>/dev/null || logname 2>/dev/null || echo $USER)""")
        installScript.AppendLine("fi")
        installScript.AppendLine("echo ""Installing for user: $INSTALL_USER""")
        ' The values are single-quoted by BashQuote, so characters such as $, spaces or backticks
        ' in the email, password or name are stored literally and not expanded when the script
        ' runs.
        installScript.AppendLine("AI_ADMIN_EMAIL=" & BashQuote(MaskedTextBox7.Text))
        installScript.AppendLine("AI_ADMIN_PASS=" & BashQuote(MaskedTextBox6.Text))
        installScript.AppendLine("AI_NAME=" & BashQuote(MaskedTextBox8.Text))
        ' ComboBox1.SelectedItem is quoted like the other values, although the list only contains
        ' plain model tags.
        installScript.AppendLine("DEFAULT_MODEL=" & BashQuote(ComboBox1.SelectedItem.ToString()))
        ' The state file lives under /var/lib, which survives the reboot in stage 1. That is what
        ' lets the next run resume instead of starting over.
        installScript.AppendLine("STATE_FILE=""/var/lib/ai_installer_state""")
        installScript.AppendLine("SCRIPT_PATH=""$(readlink -f ""$0"")""")
        installScript.AppendLine()
        installScript.AppendLine("# Auto-detect server IP address if not provided")
        installScript.AppendLine("detect_ip() {")
        ' ip route get reports which source address the kernel would use to reach a public
        ' address. grep -oP with \K prints only the address after "src". If that is empty, the
        ' first address from hostname -I is used, and if that is also empty, "localhost".
        installScript.AppendLine("  local ip=$(ip route get 8.8.8.8 2>/dev/null | grep -oP 'src \K\S+')")
        installScript.AppendLine("  if [ -z ""$ip"" ]; then")
        installScript.AppendLine("    ip=$(hostname -I 2>/dev/null | awk '{print $1}')")
        installScript.AppendLine("  fi")
        installScript.AppendLine("  if [ -z ""$ip"" ]; then")
        installScript.AppendLine("    ip=""localhost""")
        installScript.AppendLine("  fi")
        installScript.AppendLine("  echo ""$ip""")
        installScript.AppendLine("}")
        installScript.AppendLine()
        ' SERVER_IP is computed before the root check and on every run. Only stage 6 uses it, to
        ' fill the ${SERVER_IP} placeholders in the compose file.
        installScript.AppendLine("SERVER_IP=$(detect_ip)")
        installScript.AppendLine("echo ""Detected server IP: $SERVER_IP""")
        installScript.AppendLine()
        installScript.AppendLine("# Check if running as root")
        ' This check is reached by any non-root run that did not re-launch above, such as a run
        ' without a display. That run ends here with status 1 before touching any stage.
        installScript.AppendLine("if [ ""$EUID"" -ne 0 ]; then")
        installScript.AppendLine("  echo ""This script must be run as root (use sudo)""")
        installScript.AppendLine("  exit 1")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        installScript.AppendLine("# Function to set installation stage")
        ' sync flushes the state file to disk, so a stage written just before the reboot in stage
        ' 1 is still there after the restart. chmod 644 lets non-root users read the progress.
        installScript.AppendLine("set_stage() {")
        installScript.AppendLine("  echo ""$1"" > ""$STATE_FILE""")
        installScript.AppendLine("  chmod 644 ""$STATE_FILE""")
        installScript.AppendLine("  sync")
        installScript.AppendLine("}")
        installScript.AppendLine()
        installScript.AppendLine("# Function to get installation stage")
        ' A missing state file means stage 0, which is a fresh install. Stage 11 deletes the file,
        ' so running the script after completion starts again from the beginning.
        installScript.AppendLine("get_stage() {")
        installScript.AppendLine("  if [ -f ""$STATE_FILE"" ]; then")
        installScript.AppendLine("    cat ""$STATE_FILE""")
        installScript.AppendLine("  else")
        installScript.AppendLine("    echo ""0""")
        installScript.AppendLine("  fi")
        installScript.AppendLine("}")
        installScript.AppendLine()
        ' The stage is read once here. From stage 3 on it is also re-read between blocks, which
        ' gives the same value because each block writes before it continues.
        installScript.AppendLine("CURRENT_STAGE=$(get_stage)")
        installScript.AppendLine()
        installScript.AppendLine("echo ""============================================""")
        installScript.AppendLine("echo ""  Core AI System Installer""")
        installScript.AppendLine("echo ""  Current stage: $CURRENT_STAGE""")
        installScript.AppendLine("echo ""============================================""")
        installScript.AppendLine()
        installScript.AppendLine()
        ' Every block updates CURRENT_STAGE in the shell as well as in the file, so a single run
        ' goes straight through stages 0 and 1 without re-reading.
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""0"" ]; then")
        installScript.AppendLine("  echo ""Stage 0: Initial setup...""")
        installScript.AppendLine("  ")
        installScript.AppendLine("  echo ""Stage 0: Updating system packages...""")
        installScript.AppendLine("  apt update && apt upgrade -y")
        installScript.AppendLine("  set_stage 1")
        installScript.AppendLine("  echo ""Stage 0 complete. Moving to stage 1...""")
        ' Setting the shell variable makes the stage 1 block below run now instead of on the next
        ' start.
        installScript.AppendLine("  CURRENT_STAGE=1")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        ' Stage 2 is recorded before the reboot. If it were written afterwards, or not at all,
        ' every run would return to the driver install and reboot again.
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""1"" ]; then")
        installScript.AppendLine("  echo ""Stage 1: Installing NVIDIA drivers...""")
        installScript.AppendLine("  ubuntu-drivers autoinstall")
        installScript.AppendLine("  apt install -y nvidia-driver-575-open")
        installScript.AppendLine("  set_stage 2")
        installScript.AppendLine("  sync")
        installScript.AppendLine("  clear")
        installScript.AppendLine("  echo ""============================================""")
        installScript.AppendLine("  echo ""  NVIDIA Drivers Installed!""")
        installScript.AppendLine("  echo ""============================================""")
        installScript.AppendLine("  echo """"")
        installScript.AppendLine("  echo ""The system needs to REBOOT to load the drivers.""")
        installScript.AppendLine("  echo """"")
        installScript.AppendLine("  echo ""After reboot, continue installation by running""")
        installScript.AppendLine("  echo ""the same prompts as before.""")
        installScript.AppendLine("  echo """"")
        installScript.AppendLine("  echo ""TIP: Press UP arrow twice, then ENTER""")
        installScript.AppendLine("  echo ""      Press UP arrow twice again, then ENTER""")
        installScript.AppendLine("  echo """"")
        installScript.AppendLine("  echo ""============================================""")
        installScript.AppendLine("  echo """"")
        installScript.AppendLine("  echo ""Press ENTER to restart the system...""")
        ' read waits for Enter, so the user sees the instructions before the restart. The exit 0
        ' stops the script in case reboot returns before the system goes down.
        installScript.AppendLine("  read")
        installScript.AppendLine("  reboot")
        installScript.AppendLine("  exit 0")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        ' Docker is installed from its own apt repository with a keyring-signed source list.
        ' INSTALL_USER is added to the docker group, which takes effect at that user's next login.
        ' The daemon is then polled for up to 30 × 2 s = 60 s; the stage moves on even if docker
        ' info never succeeds within that time.
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""2"" ]; then")
        installScript.AppendLine("  echo ""Stage 2: Installing Docker...""")
        ' This pause gives the freshly rebooted system time to settle before apt runs.
        installScript.AppendLine("  sleep 15  # Wait for system to fully boot")
        installScript.AppendLine("  ")
        installScript.AppendLine("  apt install -y apt-transport-https ca-certificates curl software-properties-common")
        installScript.AppendLine("  curl -fsSL https://download.docker.com/linux/ubuntu/gpg | gpg --dearmor -o /usr/share/keyrings/docker.gpg")
        ' lsb_release -cs supplies the distribution codename, so the repository line matches the
        ' installed release. The architecture is fixed to amd64.
        installScript.AppendLine("  echo ""deb [arch=amd64 signed-by=/usr/share/keyrings/docker.gpg] https://download.docker.com/linux/ubuntu $(lsb_release -cs) stable"" | tee /etc/apt/sources.list.d/docker.list > /dev/null")
        installScript.AppendLine("  apt update")
        installScript.AppendLine("  apt install -y docker-ce docker-ce-cli containerd.io docker-buildx-plugin docker-compose-plugin")
        installScript.AppendLine("  ")
        installScript.AppendLine("  # Add user to docker group")
        installScript.AppendLine("  usermod -aG docker ""$INSTALL_USER""")
        installScript.AppendLine("  ")
        installScript.AppendLine("  systemctl enable docker")
        installScript.AppendLine("  systemctl start docker")
        installScript.AppendLine("  ")
        installScript.AppendLine("  # Wait for docker to be ready")
        installScript.AppendLine("  echo ""Waiting for Docker to start...""")
        installScript.AppendLine("  for i in {1..30}; do")
        installScript.AppendLine("    if docker info >/dev/null 2>&1; then")
        installScript.AppendLine("      echo ""Docker is ready!""")
        installScript.AppendLine("      break")
        installScript.AppendLine("    fi")
        installScript.AppendLine("    sleep 2")
        installScript.AppendLine("  done")
        installScript.AppendLine("  ")
        installScript.AppendLine("  set_stage 3")
        installScript.AppendLine("  sync")
        installScript.AppendLine("  echo ""Stage 2 complete. Moving to stage 3...""")
        installScript.AppendLine("  CURRENT_STAGE=3")
        installScript.AppendLine("  sleep 2")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        ' From here on, each block re-reads the stage from the file. This agrees with the shell
        ' variable because every block called set_stage before changing it.
        installScript.AppendLine("CURRENT_STAGE=$(get_stage)")
        installScript.AppendLine()
        ' The sed adds the signed-by keyring to every deb line of the downloaded list. nvidia-ctk
        ' then registers the NVIDIA runtime with Docker, and the restart makes Docker load it
        ' before any GPU container is created.
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""3"" ]; then")
        installScript.AppendLine("  echo ""Stage 3: Installing NVIDIA Container Toolkit...""")
        installScript.AppendLine("  curl -fsSL https://nvidia.github.io/libnvidia-container/gpgkey | gpg --dearmor -o /usr/share/keyrings/nvidia-container-toolkit-keyring.gpg")
        installScript.AppendLine("  curl -s -L https://nvidia.github.io/libnvidia-container/stable/deb/nvidia-container-toolkit.list | sed 's#deb https://#deb [signed-by=/usr/share/keyrings/nvidia-container-toolkit-keyring.gpg] https://#g' | tee /etc/apt/sources.list.d/nvidia-container-toolkit.list")
        installScript.AppendLine("  apt update")
        installScript.AppendLine("  apt install -y nvidia-container-toolkit")
        installScript.AppendLine("  nvidia-ctk runtime configure --runtime=docker")
        installScript.AppendLine("  systemctl restart docker")
        installScript.AppendLine("  sleep 5")
        installScript.AppendLine("  set_stage 4")
        installScript.AppendLine("  sync")
        installScript.AppendLine("  echo ""Stage 3 complete. Moving to stage 4...""")
        installScript.AppendLine("  CURRENT_STAGE=4")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        installScript.AppendLine()
        installScript.AppendLine("CURRENT_STAGE=$(get_stage)")
        installScript.AppendLine()
        ' The vendor script installs Ollama on the host. The lines that follow stop, disable,
        ' remove and mask its service and delete the binary, so the only Ollama left is the
        ' container from the compose file. Stage 10 additionally kills any ollama process that
        ' remains.
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""4"" ]; then")
        installScript.AppendLine("  echo ""Stage 4: Installing Ollama...""")
        installScript.AppendLine("  curl -fsSL https://ollama.com/install.sh | sh")
        installScript.AppendLine("  systemctl stop ollama")
        installScript.AppendLine("  systemctl disable ollama")
        installScript.AppendLine("  rm -f /etc/systemd/system/ollama.service")
        installScript.AppendLine("  systemctl daemon-reexec")
        installScript.AppendLine("  systemctl daemon-reload")
        installScript.AppendLine("  systemctl mask ollama")
        installScript.AppendLine("  rm -f /usr/local/bin/ollama")
        installScript.AppendLine("  set_stage 5")
        installScript.AppendLine("  sync")
        installScript.AppendLine("  echo ""Stage 4 complete. Moving to stage 5...""")
        installScript.AppendLine("  CURRENT_STAGE=5")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        installScript.AppendLine()
        installScript.AppendLine("CURRENT_STAGE=$(get_stage)")
        installScript.AppendLine()
        ' The clone runs only if the folder is missing. git clone fails on an existing non-empty
        ' folder, and set -e would then end the run, so this keeps a repeated stage 5 from
        ' failing. chown is needed because root performs the clone.
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""5"" ]; then")
        installScript.AppendLine("  echo ""Stage 5: Setting up Open WebUI...""")
        installScript.AppendLine("  cd /home/$INSTALL_USER")
        installScript.AppendLine("  if [ ! -d ""open-webui"" ]; then")
        installScript.AppendLine("    git clone https://github.com/open-webui/open-webui")
        installScript.AppendLine("    chown -R $INSTALL_USER:$INSTALL_USER open-webui")
        installScript.AppendLine("  fi")
        installScript.AppendLine("  set_stage 6")
        installScript.AppendLine("  sync")
        installScript.AppendLine("  echo ""Stage 5 complete. Moving to stage 6...""")
        installScript.AppendLine("  CURRENT_STAGE=6")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        installScript.AppendLine()
        installScript.AppendLine("CURRENT_STAGE=$(get_stage)")
        installScript.AppendLine()
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""6"" ]; then")
        installScript.AppendLine("  echo ""Stage 6: Generating docker-compose.yaml...""")
        installScript.AppendLine("  cat > /home/$INSTALL_USER/open-webui/docker-compose.yaml <<'DOCKERCOMPOSEEOF'")
        ' Append followed by AppendLine puts the closing delimiter on its own unindented line even
        ' when the compose text has no final newline. A plain << heredoc ends only at a line that
        ' exactly matches the delimiter.
        installScript.Append(GenerateDockerCompose())
        installScript.AppendLine()
        installScript.AppendLine("DOCKERCOMPOSEEOF")
        installScript.AppendLine()
        ' Inside the double quotes, \$ reaches sed as a literal dollar sign, while $SERVER_IP is
        ' expanded by the shell to the detected address.
        installScript.AppendLine("  sed -i ""s/\${SERVER_IP}/$SERVER_IP/g"" /home/$INSTALL_USER/open-webui/docker-compose.yaml")
        ' This resolves the volume paths that GenerateDockerCompose wrote with $INSTALL_USER. For
        ' example, with user ai, "/home/$INSTALL_USER/n8n-data" becomes "/home/ai/n8n-data".
        installScript.AppendLine("  sed -i ""s/\$INSTALL_USER/$INSTALL_USER/g"" /home/$INSTALL_USER/open-webui/docker-compose.yaml")
        installScript.AppendLine("  chown $INSTALL_USER:$INSTALL_USER /home/$INSTALL_USER/open-webui/docker-compose.yaml")
        installScript.AppendLine("  set_stage 7")
        installScript.AppendLine("  sync")
        installScript.AppendLine("  echo ""Stage 6 complete. Moving to stage 7...""")
        installScript.AppendLine("  CURRENT_STAGE=7")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        installScript.AppendLine()
        installScript.AppendLine("CURRENT_STAGE=$(get_stage)")
        installScript.AppendLine()
        ' SearXNG gets its own folder and compose project. Both files use quoted heredocs, so
        ' their text is written exactly as the generator returned it, and the chown gives the tree
        ' to the install user.
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""7"" ]; then")
        installScript.AppendLine("  echo ""Stage 7: Setting up SearXNG...""")
        installScript.AppendLine("  cd /home/$INSTALL_USER")
        installScript.AppendLine("  mkdir -p searxng-setup/searxng")
        installScript.AppendLine("  cat > /home/$INSTALL_USER/searxng-setup/docker-compose.yml <<'SEARXNGCOMPOSEEOF'")
        installScript.Append(GenerateSearxngCompose())
        installScript.AppendLine()
        installScript.AppendLine("SEARXNGCOMPOSEEOF")
        installScript.AppendLine("  cat > /home/$INSTALL_USER/searxng-setup/searxng/settings.yml <<'SEARXNGSETTINGSEOF'")
        installScript.Append(GenerateSearxngSettings())
        installScript.AppendLine()
        installScript.AppendLine("SEARXNGSETTINGSEOF")
        installScript.AppendLine("  chown -R $INSTALL_USER:$INSTALL_USER /home/$INSTALL_USER/searxng-setup")
        installScript.AppendLine("  set_stage 8")
        installScript.AppendLine("  sync")
        installScript.AppendLine("  echo ""Stage 7 complete. Moving to stage 8...""")
        installScript.AppendLine("  CURRENT_STAGE=8")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        installScript.AppendLine()
        installScript.AppendLine("CURRENT_STAGE=$(get_stage)")
        installScript.AppendLine()
        ' The start script is written verbatim. chmod +x is needed because cron runs it by path at
        ' boot, not through bash.
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""8"" ]; then")
        installScript.AppendLine("  echo ""Stage 8: Creating startup script...""")
        installScript.AppendLine("  cat > /home/$INSTALL_USER/start_ai.sh <<'STARTSCRIPTEOF'")
        installScript.Append(GenerateStartScript())
        installScript.AppendLine()
        installScript.AppendLine("STARTSCRIPTEOF")
        installScript.AppendLine("  chmod +x /home/$INSTALL_USER/start_ai.sh")
        installScript.AppendLine("  chown $INSTALL_USER:$INSTALL_USER /home/$INSTALL_USER/start_ai.sh")
        installScript.AppendLine("  set_stage 9")
        installScript.AppendLine("  sync")
        installScript.AppendLine("  echo ""Stage 8 complete. Moving to stage 9...""")
        installScript.AppendLine("  CURRENT_STAGE=9")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        installScript.AppendLine()
        installScript.AppendLine("CURRENT_STAGE=$(get_stage)")
        installScript.AppendLine()
        ' The current crontab is dumped first; "|| true" keeps set -e from stopping when the user
        ' has none yet. The @reboot line is appended only if start_ai.sh is not already listed, so
        ' repeating stage 9 never adds a second entry.
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""9"" ]; then")
        installScript.AppendLine("  echo ""Stage 9: Setting up autostart...""")
        installScript.AppendLine("  crontab -u $INSTALL_USER -l 2>/dev/null > /tmp/crontab_temp || true")
        installScript.AppendLine("  if ! grep -q ""start_ai.sh"" /tmp/crontab_temp; then")
        installScript.AppendLine("    echo ""@reboot /home/$INSTALL_USER/start_ai.sh"" >> /tmp/crontab_temp")
        installScript.AppendLine("    crontab -u $INSTALL_USER /tmp/crontab_temp")
        installScript.AppendLine("  fi")
        installScript.AppendLine("  rm -f /tmp/crontab_temp")
        installScript.AppendLine("  set_stage 10")
        installScript.AppendLine("  sync")
        installScript.AppendLine("  echo ""Stage 9 complete. Moving to stage 10...""")
        installScript.AppendLine("  CURRENT_STAGE=10")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        installScript.AppendLine()
        installScript.AppendLine("CURRENT_STAGE=$(get_stage)")
        installScript.AppendLine()
        ' The order is: kill any host ollama, start the Web UI compose project, then SearXNG, then
        ' wait for the web page. The wait is 30 s, then up to 30 polls 5 s apart (150 s) for the
        ' text "Open WebUI". After that come the admin signup and the model download into the
        ' container.
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""10"" ]; then")
        installScript.AppendLine("  echo ""Stage 10: Starting services...""")
        installScript.AppendLine("  echo ""Killing any existing Ollama processes...""")
        ' "|| true" keeps set -e from ending the run when no ollama process or unit exists, which
        ' is the usual case after stage 4.
        installScript.AppendLine("  pkill -9 ollama 2>/dev/null || true")
        installScript.AppendLine("  systemctl stop ollama 2>/dev/null || true")
        installScript.AppendLine("  sleep 5")
        installScript.AppendLine("  echo ""Verifying no ollama processes remain...""")
        ' grep -v grep removes the search itself from the list. The echo after || runs only when
        ' nothing else matched.
        installScript.AppendLine("  ps aux | grep ollama | grep -v grep || echo ""No ollama processes found - good!""")
        installScript.AppendLine("  ")
        installScript.AppendLine("  ")
        installScript.AppendLine("  echo ""Starting Open WebUI services...""")
        installScript.AppendLine("  cd /home/$INSTALL_USER/open-webui")
        installScript.AppendLine("  docker compose up -d")
        installScript.AppendLine("  sleep 15")
        installScript.AppendLine("  ")
        installScript.AppendLine("  echo ""Starting SearXNG services...""")
        installScript.AppendLine("  cd /home/$INSTALL_USER/searxng-setup")
        installScript.AppendLine("  docker compose up -d")
        installScript.AppendLine("  sleep 10")
        installScript.AppendLine()
        installScript.AppendLine("  echo ""Waiting for Open WebUI to be ready...""")
        installScript.AppendLine("  sleep 30")
        installScript.AppendLine("  for i in {1..30}; do")
        installScript.AppendLine("    if curl -s http://localhost:" & MaskedTextBox14.Text & "/ | grep -q ""Open WebUI""; then")
        installScript.AppendLine("      echo ""Open WebUI is ready!""")
        installScript.AppendLine("      break")
        installScript.AppendLine("    fi")
        installScript.AppendLine("    echo ""Still waiting... (attempt $i/30)""")
        installScript.AppendLine("    sleep 5")
        installScript.AppendLine("  done")
        installScript.AppendLine("  sleep 5")
        installScript.AppendLine()
        installScript.AppendLine("  echo ""Creating admin account...""")
        ' The JSON in the -d argument is built here, with each value encoded as a JSON string and
        ' the whole body single-quoted by BashQuote, so spaces, quotes and backslashes in the
        ' values reach the server intact. "|| true" keeps a failed request from ending the run
        ' under set -e.
        installScript.AppendLine("  curl -X POST http://localhost:" & MaskedTextBox14.Text & "/api/v1/auths/signup \")
        installScript.AppendLine("    -H ""Content-Type: application/json"" \")
        installScript.AppendLine("    -d " & BashQuote("{""email"":" & HttpUtility.JavaScriptStringEncode(MaskedTextBox7.Text, True) & ",""password"":" & HttpUtility.JavaScriptStringEncode(MaskedTextBox6.Text, True) & ",""name"":" & HttpUtility.JavaScriptStringEncode(MaskedTextBox8.Text & " Admin", True) & "}") & " || true")
        installScript.AppendLine()
        installScript.AppendLine("  echo ""Downloading default model (this may take several minutes)...""")
        ' docker exec targets the container by the name "ollama", so the compose file must keep
        ' container_name: ollama for this pull to work.
        installScript.AppendLine("  docker exec ollama ollama pull $DEFAULT_MODEL")
        installScript.AppendLine()
        ' The stage is recorded only after the pull returns. Under set -e a failed pull ends the
        ' run, and the next run repeats stage 10.
        installScript.AppendLine("  set_stage 11")
        installScript.AppendLine("  sync")
        installScript.AppendLine("  echo ""Stage 10 complete. Moving to final stage...""")
        installScript.AppendLine("  CURRENT_STAGE=11")
        installScript.AppendLine("fi")
        installScript.AppendLine()
        installScript.AppendLine()
        installScript.AppendLine("CURRENT_STAGE=$(get_stage)")
        installScript.AppendLine()
        ' Deleting the state file marks the install as finished: any later run starts again at
        ' stage 0. The rest prints the address and suggested credentials and tries xdg-open, then
        ' firefox, then google-chrome.
        installScript.AppendLine("if [ ""$CURRENT_STAGE"" -eq ""11"" ]; then")
        installScript.AppendLine("  echo ""Stage 11: Finalizing installation...""")
        installScript.AppendLine("  rm -f ""$STATE_FILE""")
        installScript.AppendLine()
        installScript.AppendLine("  clear")
        installScript.AppendLine("  echo ""============================================""")
        installScript.AppendLine("  echo ""  Installation Complete!""")
        installScript.AppendLine("  echo ""============================================""")
        installScript.AppendLine("  echo ""Open WebUI is running at: http://localhost:" & MaskedTextBox14.Text & """")
        installScript.AppendLine("  echo """"")
        installScript.AppendLine("  echo ""IMPORTANT: Create your admin account NOW!""")
        installScript.AppendLine("  echo """"")
        installScript.AppendLine("  echo ""1. Open your browser and go to:""")
        installScript.AppendLine("  echo ""   http://localhost:" & MaskedTextBox14.Text & """")
        installScript.AppendLine("  echo """"")
        installScript.AppendLine("  echo ""2. Create/Login to an admin account (first user = admin)""")
        installScript.AppendLine("  echo """"")
        installScript.AppendLine("  echo ""Suggested credentials:""")
        installScript.AppendLine("  echo ""  Email: $AI_ADMIN_EMAIL""")
        installScript.AppendLine("  echo ""  Password: $AI_ADMIN_PASS""")
        installScript.AppendLine("  echo ""  Name: $AI_NAME Admin""")
        installScript.AppendLine("  echo """"")
        installScript.AppendLine("  echo ""Default Model Available: $DEFAULT_MODEL""")
        installScript.AppendLine("  echo """"")
        installScript.AppendLine("  echo ""You might need to reboot to take affect.""")
        installScript.AppendLine("  echo ""============================================""")
        installScript.AppendLine()
        installScript.AppendLine("  sleep 5")
        installScript.AppendLine("  # Try to open browser")
        installScript.AppendLine("  if command -v xdg-open &> /dev/null; then")
        installScript.AppendLine("    xdg-open http://localhost:" & MaskedTextBox14.Text & " 2>/dev/null || true")
        installScript.AppendLine("  elif command -v firefox &> /dev/null; then")
        installScript.AppendLine("    firefox http://localhost:" & MaskedTextBox14.Text & " 2>/dev/null &")
        installScript.AppendLine("  elif command -v google-chrome &> /dev/null; then")
        installScript.AppendLine("    google-chrome http://localhost:" & MaskedTextBox14.Text & " 2>/dev/null &")
        installScript.AppendLine("  fi")
        installScript.AppendLine()
        installScript.AppendLine("  echo ""Installation complete. Press any key to exit...""")
        ' This waits silently for one key. Since the terminal was opened with --wait, it stays
        ' visible until the user presses a key.
        installScript.AppendLine("  read -n 1 -s")
        installScript.AppendLine("fi")

        ' AppendLine uses the Windows CRLF ending, and templates read from disk may contain CRLF
        ' too.
        Dim linuxContent As String = installScript.ToString()
        ' "\r\n?" turns both CRLF and a lone CR into LF. For example, "fi\r\n" becomes "fi\n".
        ' Without this, bash would see a stray CR at the end of every command.
        linuxContent = Regex.Replace(linuxContent, "\r\n?", vbLf)
        ' UTF8Encoding(False) writes no byte-order mark. A BOM in front of "#!" would stop the
        ' kernel from recognising the shebang.
        File.WriteAllText(installScriptPath, linuxContent, New UTF8Encoding(False))

        ' These are the same four disclaimer texts shown by Button1_Click, repeated here to build
        ' the file. Wording changes must be made in both places.
        Dim DisclaimerTxt As String
        Dim DisclaimerTermsOfServiceTxt As String
        Dim DisclaimerTermsOfServiceTxt2 As String
        Dim DisclaimerTermsOfServiceTxt3 As String

        DisclaimerTxt =
"==============================================
DISCLAIMER
==============================================

Generated by: Core AI Installer GT
Created by: SelmeMex, LLC
Date: 2025-12-07 22:16:45

==============================================
IMPORTANT NOTICE
==============================================

USE AT YOUR OWN RISK

SelmeMex, LLC is NOT responsible for:
- Any loss of data
- System issues
- Service interruptions
- Any other issues that may arise from using this software

This installer script is provided as-is without warranty
of any kind, either express or implied.


"

        DisclaimerTermsOfServiceTxt =
"==============================================
THIRD-PARTY SOFTWARE
==============================================

This installer installs the following FREE third-party
software products. SelmeMex, LLC is NOT affiliated
with any of these projects.

Please review their individual Terms of Service and
licenses before using:

1. Docker
   Website: https://www.docker.com
   License: Apache 2.0

2. NVIDIA Drivers & Container Toolkit
   Website: https://www.nvidia.com
   License: Proprietary/Apache 2.0

3. Ollama
   Website: https://ollama.ai
   License: MIT

4. Open WebUI
"
        DisclaimerTermsOfServiceTxt2 =
"   Website: https://github.com/open-webui/open-webui
   License: MIT

5. SearXNG
   Website: https://github.com/searxng/searxng
   License: AGPLv3

6. n8n
   Website: https://n8n.io
   License: Sustainable Use License

7. Apache Tika
   Website: https://tika.apache.org
   License: Apache 2.0

8. OpenAI Edge TTS
   Website: https://github.com/travisvn/openai-edge-tts
   License: MIT

9. ComfyUI
   Website: https://github.com/comfyanonymous/ComfyUI
   License: GPL-3.0

10. AI Models (Gemma, Qwen, etc.)
"
        DisclaimerTermsOfServiceTxt3 =
"    Various licenses - check individual model licenses


==============================================
YOUR RESPONSIBILITY
==============================================

By using this installer, you agree that:

1. You have read and understood this disclaimer
2. You will review the Terms of Service for all installed
   software before use
3. You accept all risks associated with installation and use
4. You are responsible for compliance with all applicable
   licenses and regulations
5. You will not hold SelmeMex, LLC liable for any
   issues arising from use of this software"

        ' The pieces are joined without separators. The order must match the dialog order, because
        ' the second piece ends in the middle of entry 4 and the third begins with entry 4's
        ' details.
        Dim DisclaimerCombined As New StringBuilder()
        DisclaimerCombined.Append(DisclaimerTxt)
        DisclaimerCombined.Append(DisclaimerTermsOfServiceTxt)
        DisclaimerCombined.Append(DisclaimerTermsOfServiceTxt2)
        DisclaimerCombined.Append(DisclaimerTermsOfServiceTxt3)

        Dim disclaimerPath As String = Path.Combine(outputFolder, "DISCLAIMER-README.txt")
        Dim disclaimerContent As String = DisclaimerCombined.ToString()
        ' Like install.sh, the disclaimer is written as UTF-8 without a BOM. It is written for the
        ' Linux package only, since the Windows generator does not produce it.
        File.WriteAllText(disclaimerPath, disclaimerContent, New UTF8Encoding(False))

        ' Also generate a desktop launcher file for double-click execution
        ' Fix CR+LF to LF for the .desktop file
        Dim desktopPath As String = Path.Combine(outputFolder, "Install_AI_System.desktop")
        ' The launcher changes to the folder that holds the .desktop file (%k expands to that
        ' file's path), marks install.sh executable, and opens a root gnome-terminal through
        ' pkexec to run it. Terminal=false because the command opens its own terminal window.
        Dim desktopContent As New StringBuilder()
        desktopContent.AppendLine("[Desktop Entry]")
        desktopContent.AppendLine("Version=1.0")
        desktopContent.AppendLine("Type=Application")
        desktopContent.AppendLine("Name=Install AI System")
        desktopContent.AppendLine("Comment=One-click AI system installer")
        ' DQ supplies the double quotes of the bash -c argument and of the $(dirname %k) part, so
        ' a folder path with spaces stays one argument to cd.
        desktopContent.AppendLine("Exec=bash -c " & DQ & "cd " & DQ & "$(dirname %k)" & DQ & " && chmod +x install.sh && pkexec env DISPLAY=$DISPLAY XAUTHORITY=$XAUTHORITY /usr/bin/gnome-terminal --title='AI System Installer' --wait -- bash ./install.sh" & DQ)
        desktopContent.AppendLine("Icon=system-software-install")
        desktopContent.AppendLine("Terminal=false")
        desktopContent.AppendLine("Categories=System;")

        Dim desktopStr As String = desktopContent.ToString()
        ' Normalize all line endings to LF
        desktopStr = Regex.Replace(desktopStr, "\r\n?", vbLf)
        File.WriteAllText(desktopPath, desktopStr, New UTF8Encoding(False))
    End Sub

    ''' <summary>
    ''' Unlike the Linux script, this is a single pass with no stage file. If Docker Desktop is
    ''' missing, the script installs it and exits, asking for a restart and a second run, and the
    ''' Test-Path check lets that second run continue. The compose and SearXNG texts are embedded
    ''' in single-quoted here-strings, so they are literal, and only ${SERVER_IP} is replaced at run
    ''' time.
    ''' </summary>
    Private Sub GenerateWindowsInstaller(outputFolder As String)
        ' Generate install.ps1 (Windows PowerShell installer)
        Dim installScriptPath As String = Path.Combine(outputFolder, "install.ps1")
        Dim installScript As New StringBuilder()

        installScript.AppendLine("# Core AI Installer - Windows PowerShell")
        installScript.AppendLine("# Generated on " & DateTime.Now.ToString())
        installScript.AppendLine()
        installScript.AppendLine("# Require Administrator")
        ' If the session is not elevated, the script starts itself again with RunAs and exits the
        ' unelevated copy. The backtick-escaped quotes keep a path with spaces together as one
        ' -File argument.
        installScript.AppendLine("if (-NOT ([Security.Principal.WindowsPrincipal][Security.Principal.WindowsIdentity]::GetCurrent()).IsInRole([Security.Principal.WindowsBuiltInRole] ""Administrator"")) {")
        installScript.AppendLine("    Write-Warning ""This script must be run as Administrator!""")
        installScript.AppendLine("    Start-Process powershell.exe ""-NoProfile -ExecutionPolicy Bypass -File `""$PSCommandPath`"""" -Verb RunAs")
        installScript.AppendLine("    exit")
        installScript.AppendLine("}")
        installScript.AppendLine()
        ' 'Stop' turns non-terminating cmdlet errors, such as a failed Invoke-WebRequest, into
        ' terminating ones, so the try/catch blocks below actually catch them.
        installScript.AppendLine("$ErrorActionPreference = 'Stop'")
        installScript.AppendLine()
        ' PowerShellQuote keeps $ and backticks in these values literal. For example, p$ss becomes
        ' 'p$ss' and is not read as a variable reference.
        installScript.AppendLine("$INSTALL_USER = " & PowerShellQuote(MaskedTextBox2.Text))
        installScript.AppendLine("$AI_ADMIN_EMAIL = " & PowerShellQuote(MaskedTextBox7.Text))
        installScript.AppendLine("$AI_ADMIN_PASS = " & PowerShellQuote(MaskedTextBox6.Text))
        installScript.AppendLine("$AI_NAME = " & PowerShellQuote(MaskedTextBox8.Text))
        installScript.AppendLine("$DEFAULT_MODEL = " & PowerShellQuote(ComboBox1.SelectedItem.ToString()))
        installScript.AppendLine()
        installScript.AppendLine("# Auto-detect server IP address if not provided")
        installScript.AppendLine("function Get-ServerIP {")
        installScript.AppendLine("    try {")
        installScript.AppendLine("        # Get primary network adapter IP (not localhost)")
        ' This picks the first IPv4 address that is not on a loopback interface and not in
        ' 169.254.*, the self-assigned link-local range. If none is found or the cmdlet throws,
        ' the result is 'localhost'.
        installScript.AppendLine("        $ip = Get-NetIPAddress -AddressFamily IPv4 | Where-Object {")
        installScript.AppendLine("            $_.InterfaceAlias -notlike '*Loopback*' -and ")
        installScript.AppendLine("            $_.IPAddress -notlike '169.254.*'")
        installScript.AppendLine("        } | Select-Object -First 1 -ExpandProperty IPAddress")
        installScript.AppendLine("        ")
        installScript.AppendLine("        if (-not $ip) {")
        installScript.AppendLine("            # Fallback to localhost")
        installScript.AppendLine("            $ip = 'localhost'")
        installScript.AppendLine("        }")
        installScript.AppendLine("        return $ip")
        installScript.AppendLine("    } catch {")
        installScript.AppendLine("        return 'localhost'")
        installScript.AppendLine("    }")
        installScript.AppendLine("}")
        installScript.AppendLine()
        installScript.AppendLine("$SERVER_IP = Get-ServerIP")
        installScript.AppendLine("Write-Host ""Detected server IP: $SERVER_IP"" -ForegroundColor Cyan")
        installScript.AppendLine()
        installScript.AppendLine("Write-Host ""============================================"" -ForegroundColor Cyan")
        installScript.AppendLine("Write-Host ""  Core AI System Installer (Windows)"" -ForegroundColor Cyan")
        installScript.AppendLine("Write-Host ""============================================"" -ForegroundColor Cyan")
        installScript.AppendLine()
        installScript.AppendLine("Write-Host ""Checking for Docker Desktop..."" -ForegroundColor Yellow")
        ' Only this default install path counts as "installed". Docker Desktop installed elsewhere
        ' would be treated as missing and downloaded again.
        installScript.AppendLine("$dockerInstalled = Test-Path ""C:\Program Files\Docker\Docker\Docker Desktop.exe""")
        installScript.AppendLine()
        installScript.AppendLine("if (-not $dockerInstalled) {")
        installScript.AppendLine("    Write-Host ""Docker Desktop not found. Downloading..."" -ForegroundColor Yellow")
        installScript.AppendLine("    $dockerInstallerUrl = ""https://desktop.docker.com/win/main/amd64/Docker%20Desktop%20Installer.exe""")
        installScript.AppendLine("    $dockerInstallerPath = ""$env:TEMP\DockerDesktopInstaller.exe""")
        installScript.AppendLine("    Invoke-WebRequest -Uri $dockerInstallerUrl -OutFile $dockerInstallerPath")
        installScript.AppendLine()
        installScript.AppendLine("    Write-Host ""Installing Docker Desktop..."" -ForegroundColor Yellow")
        ' -Wait blocks until the installer exits, so the restart message below is shown only after
        ' installation finishes.
        installScript.AppendLine("    Start-Process -FilePath $dockerInstallerPath -ArgumentList 'install', '--quiet', '--accept-license' -Wait")
        installScript.AppendLine()
        installScript.AppendLine("    Write-Host ""Docker Desktop installed. Please restart your computer and run this script again."" -ForegroundColor Green")
        installScript.AppendLine("    Write-Host ""Press any key to exit..."" -ForegroundColor Yellow")
        ' ReadKey holds the window open until a key is pressed, so the message can be read before
        ' exit.
        installScript.AppendLine("    $null = $Host.UI.RawUI.ReadKey('NoEcho,IncludeKeyDown')")
        installScript.AppendLine("    exit")
        installScript.AppendLine("}")
        installScript.AppendLine()
        installScript.AppendLine("Write-Host ""Starting Docker Desktop..."" -ForegroundColor Yellow")
        installScript.AppendLine("Start-Process ""C:\Program Files\Docker\Docker\Docker Desktop.exe""")
        installScript.AppendLine("Write-Host ""Waiting for Docker to start..."" -ForegroundColor Yellow")
        ' This polls docker ps every 5 s for up to 300 s. The loop ends without error when time
        ' runs out, and the script continues either way.
        installScript.AppendLine("$timeout = 300")
        installScript.AppendLine("$timer = [Diagnostics.Stopwatch]::StartNew()")
        installScript.AppendLine("while ($timer.Elapsed.TotalSeconds -lt $timeout) {")
        installScript.AppendLine("    try {")
        installScript.AppendLine("        docker ps | Out-Null")
        installScript.AppendLine("        Write-Host ""Docker is running!"" -ForegroundColor Green")
        installScript.AppendLine("        break")
        installScript.AppendLine("    } catch {")
        installScript.AppendLine("        Start-Sleep -Seconds 5")
        installScript.AppendLine("    }")
        installScript.AppendLine("}")
        installScript.AppendLine("$timer.Stop()")
        installScript.AppendLine()
        installScript.AppendLine("Write-Host ""Creating directories..."" -ForegroundColor Yellow")
        installScript.AppendLine("$userHome = $env:USERPROFILE")
        installScript.AppendLine("$openWebuiPath = Join-Path $userHome ""open-webui""")
        installScript.AppendLine("$searxngPath = Join-Path $userHome ""searxng-setup""")
        installScript.AppendLine()
        installScript.AppendLine("New-Item -ItemType Directory -Force -Path $openWebuiPath | Out-Null")
        installScript.AppendLine("New-Item -ItemType Directory -Force -Path ""$searxngPath\searxng"" | Out-Null")
        installScript.AppendLine()
        installScript.AppendLine("Write-Host ""Generating docker-compose.yaml..."" -ForegroundColor Yellow")
        ' Text between @' and '@ is literal in PowerShell, so the ${SERVER_IP} and $ placeholders
        ' inside the compose text survive until the -replace below.
        ' As in install.sh, Append followed by AppendLine puts the closing '@ at the start of its own
        ' line even when the text has no final newline; PowerShell ends a here-string only there.
        installScript.AppendLine("$dockerCompose = @'")
        installScript.Append(GenerateDockerCompose())
        installScript.AppendLine()
        installScript.AppendLine("'@")
        installScript.AppendLine()
        installScript.AppendLine("# Replace SERVER_IP placeholder with detected IP")
        installScript.AppendLine("$dockerCompose = $dockerCompose -replace '\$\{SERVER_IP\}', $SERVER_IP")
        installScript.AppendLine()
        installScript.AppendLine("$dockerCompose | Out-File -FilePath ""$openWebuiPath\docker-compose.yaml"" -Encoding UTF8")
        installScript.AppendLine()
        installScript.AppendLine("Write-Host ""Generating SearXNG configuration..."" -ForegroundColor Yellow")
        installScript.AppendLine("$searxngCompose = @'")
        installScript.Append(GenerateSearxngCompose())
        installScript.AppendLine()
        installScript.AppendLine("'@")
        installScript.AppendLine("$searxngCompose | Out-File -FilePath ""$searxngPath\docker-compose.yml"" -Encoding UTF8")
        installScript.AppendLine()
        installScript.AppendLine("$searxngSettings = @'")
        installScript.Append(GenerateSearxngSettings())
        installScript.AppendLine()
        installScript.AppendLine("'@")
        installScript.AppendLine("$searxngSettings | Out-File -FilePath ""$searxngPath\searxng\settings.yml"" -Encoding UTF8")
        installScript.AppendLine()
        installScript.AppendLine("Write-Host ""Starting services..."" -ForegroundColor Yellow")
        installScript.AppendLine("Set-Location $openWebuiPath")
        installScript.AppendLine("docker compose up -d")
        installScript.AppendLine("Start-Sleep -Seconds 15")
        installScript.AppendLine()
        installScript.AppendLine("Set-Location $searxngPath")
        installScript.AppendLine("docker compose up -d")
        installScript.AppendLine("Start-Sleep -Seconds 10")
        installScript.AppendLine()
        installScript.AppendLine("Write-Host ""Creating admin account..."" -ForegroundColor Yellow")
        ' ConvertTo-Json escapes quotes and backslashes in the values, so any password text
        ' produces valid JSON for the signup request.
        installScript.AppendLine("$signupData = @{")
        installScript.AppendLine("    email = $AI_ADMIN_EMAIL")
        installScript.AppendLine("    password = $AI_ADMIN_PASS")
        installScript.AppendLine("    name = ""$AI_NAME Admin""")
        installScript.AppendLine("} | ConvertTo-Json")
        installScript.AppendLine()
        installScript.AppendLine("try {")
        ' A failed signup, for example when the account already exists, is caught and reported as
        ' a note, so the script goes on to download the model.
        installScript.AppendLine("    Invoke-RestMethod -Uri ""http://localhost:" & MaskedTextBox14.Text & "/api/v1/auths/signup"" -Method Post -Body $signupData -ContentType ""application/json"" | Out-Null")
        installScript.AppendLine("} catch {")
        installScript.AppendLine("    Write-Host ""Note: Admin account may already exist"" -ForegroundColor Yellow")
        installScript.AppendLine("}")
        installScript.AppendLine()
        installScript.AppendLine("Write-Host ""Downloading default model..."" -ForegroundColor Yellow")
        installScript.AppendLine("docker exec ollama ollama pull $DEFAULT_MODEL")
        installScript.AppendLine()
        installScript.AppendLine("Write-Host ""Setting up auto-start..."" -ForegroundColor Yellow")
        ' This here-string is double-quoted, so the two folder paths are expanded now and written
        ' into start_ai.ps1, where those variables do not exist.
        installScript.AppendLine("$startupScript = @""")
        installScript.AppendLine("cd ""$openWebuiPath""")
        installScript.AppendLine("docker compose up -d")
        installScript.AppendLine("cd ""$searxngPath""")
        installScript.AppendLine("docker compose up -d")
        installScript.AppendLine("""@")
        installScript.AppendLine("$startupScript | Out-File -FilePath ""$userHome\start_ai.ps1"" -Encoding UTF8")
        installScript.AppendLine()
        ' The task runs start_ai.ps1 at system startup under the current account with the highest
        ' run level. -Force replaces an existing task with the same name, so a second run of
        ' install.ps1 re-registers it instead of failing.
        installScript.AppendLine("$action = New-ScheduledTaskAction -Execute ""powershell.exe"" -Argument ""-NoProfile -ExecutionPolicy Bypass -File `""$userHome\start_ai.ps1`""""")
        installScript.AppendLine("$trigger = New-ScheduledTaskTrigger -AtStartup")
        installScript.AppendLine("$principal = New-ScheduledTaskPrincipal -UserId $env:USERNAME -LogonType Interactive -RunLevel Highest")
        installScript.AppendLine("Register-ScheduledTask -TaskName ""StartAIServices"" -Action $action -Trigger $trigger -Principal $principal -Force | Out-Null")
        installScript.AppendLine()
        installScript.AppendLine("Write-Host ""============================================"" -ForegroundColor Green")
        installScript.AppendLine("Write-Host ""  Installation Complete!"" -ForegroundColor Green")
        installScript.AppendLine("Write-Host ""============================================"" -ForegroundColor Green")
        installScript.AppendLine("Write-Host ""Open WebUI: http://localhost:" & MaskedTextBox14.Text & """ -ForegroundColor Cyan")
        installScript.AppendLine("Write-Host ""Admin Email: $AI_ADMIN_EMAIL"" -ForegroundColor Cyan")
        installScript.AppendLine("Write-Host ""Admin Password: $AI_ADMIN_PASS"" -ForegroundColor Cyan")
        installScript.AppendLine("Write-Host ""Default Model: $DEFAULT_MODEL"" -ForegroundColor Cyan")
        installScript.AppendLine("Write-Host ""============================================"" -ForegroundColor Green")
        installScript.AppendLine("Write-Host ""Press any key to exit..."" -ForegroundColor Yellow")
        installScript.AppendLine("$null = $Host.UI.RawUI.ReadKey('NoEcho,IncludeKeyDown')")

        ' UTF8Encoding(True) writes a BOM, without which Windows PowerShell 5.1 reads the file as
        ' ANSI and garbles non-ASCII values. The line endings stay CRLF, which PowerShell accepts.
        File.WriteAllText(installScriptPath, installScript.ToString(), New UTF8Encoding(True))
    End Sub

    ''' <summary>
    ''' The compose template comes from OPEN-WEBUI-docker-compose.yaml next to the executable, or
    ''' from the embedded default. It is then rewritten by literal Replace calls, each of which
    ''' changes something only if its exact search text is present. The calls run one after another
    ''' on the already-changed text, so if values typed for an earlier service equal a later search
    ''' string, they are rewritten again; for example, n8n ports 8188:8188 would take ComfyUI's
    ''' values. The result still contains $INSTALL_USER and SERVER_IP placeholders for the install
    ''' script to resolve.
    ''' </summary>
    Private Function GenerateDockerCompose() As String
        ' Read the default OPEN-WEBUI-docker-compose.yaml
        Dim baseDir As String = AppDomain.CurrentDomain.BaseDirectory
        ' BaseDirectory is the folder of the running executable, so a template dropped beside it
        ' overrides the embedded default without a rebuild.
        Dim defaultPath As String = Path.Combine(baseDir, "OPEN-WEBUI-docker-compose.yaml")

        Dim defaultCompose As String
        If File.Exists(defaultPath) Then
            defaultCompose = File.ReadAllText(defaultPath)
        Else
            ' Fallback to embedded default
            defaultCompose = GetDefaultDockerCompose()
        End If

        ' Replace ports based on user settings
        defaultCompose = defaultCompose.Replace("11434:11434", MaskedTextBox9.Text & ":" & MaskedTextBox10.Text)
        ' Like the Ollama mapping above, the host box comes first. For example, host 11500 with
        ' container 11434 turns "11434:11434" into "11500:11434".
        defaultCompose = defaultCompose.Replace("8000:8000", MaskedTextBox12.Text & ":" & MaskedTextBox11.Text)
        ' This keeps compose's ${VAR-default} form, so an OPEN_WEBUI_PORT variable set at run time
        ' still overrides the host port. With 3000 and 8080 the text stays
        ' "${OPEN_WEBUI_PORT-3000}:8080".
        defaultCompose = defaultCompose.Replace("${OPEN_WEBUI_PORT-3000}:8080", "${OPEN_WEBUI_PORT-" & MaskedTextBox14.Text & "}:" & MaskedTextBox13.Text)
        defaultCompose = defaultCompose.Replace("5678:5678", MaskedTextBox22.Text & ":" & MaskedTextBox21.Text)
        defaultCompose = defaultCompose.Replace("9998:9998", MaskedTextBox25.Text & ":" & MaskedTextBox24.Text)
        defaultCompose = defaultCompose.Replace("0.0.0.0:5050:5050", "0.0.0.0:" & MaskedTextBox27.Text & ":" & MaskedTextBox26.Text)
        ' This is the last port mapping replaced, so it acts on text that the earlier mappings
        ' have already rewritten.
        defaultCompose = defaultCompose.Replace("8188:8188", MaskedTextBox30.Text & ":" & MaskedTextBox29.Text)

        ' Replace WEBUI_NAME with user's AI name
        defaultCompose = defaultCompose.Replace("'WEBUI_NAME=Ryzenna'", "'WEBUI_NAME=" & MaskedTextBox8.Text & "'")

        ' Replace SCIM_TOKEN with user's input
        defaultCompose = defaultCompose.Replace("SCIM_TOKEN=your-secure-random-token-here", "SCIM_TOKEN=" & MaskedTextBox16.Text)

        ' Replace TTS API_KEY with user's input
        defaultCompose = defaultCompose.Replace("API_KEY=your_api_key_here", "API_KEY=" & MaskedTextBox28.Text)

        ' Replace OpenAI-Edge-TTS PORT
        defaultCompose = defaultCompose.Replace("PORT=5050", "PORT=" & MaskedTextBox26.Text)

        ' Replace TTS Speed
        defaultCompose = defaultCompose.Replace("DEFAULT_SPEED=1", "DEFAULT_SPEED=" & ComboBox3.SelectedItem.ToString())

        ' Replace TTS Language
        defaultCompose = defaultCompose.Replace("DEFAULT_LANGUAGE=en-US", "DEFAULT_LANGUAGE=" & ComboBox4.SelectedItem.ToString())

        ' Add WebUI Secret Key to the open-webui environment variables if provided
        If Not String.IsNullOrWhiteSpace(MaskedTextBox15.Text) Then
            ' This runs only when a key was typed. Otherwise the template's empty
            ' "WEBUI_SECRET_KEY=" entry stays as it is. The search includes the "- '" list prefix,
            ' so only the exact quoted list entry matches.
            defaultCompose = defaultCompose.Replace("- 'WEBUI_SECRET_KEY='", "- 'WEBUI_SECRET_KEY=" & MaskedTextBox15.Text & "'")
        End If

        ' Add WebUI URL only if ALL components are provided
        If Not String.IsNullOrWhiteSpace(MaskedTextBox17.Text) AndAlso
           Not String.IsNullOrWhiteSpace(MaskedTextBox18.Text) AndAlso
           Not String.IsNullOrWhiteSpace(MaskedTextBox19.Text) Then

            ' All components provided - use them
            Dim webuiUrl As String = MaskedTextBox17.Text & "://" & MaskedTextBox18.Text & ":" & MaskedTextBox19.Text

            If defaultCompose.Contains("WEBUI_URL=") Then
                defaultCompose = Regex.Replace(defaultCompose, "WEBUI_URL=http://[^\s]*", "WEBUI_URL=" & webuiUrl)
            Else
                ' The entry goes into the first "environment:" block in the text (matched
                ' regardless of case), whichever service that block belongs to.
                Dim envIndex As Integer = defaultCompose.IndexOf("environment:", StringComparison.OrdinalIgnoreCase)
                If envIndex > -1 Then
                    ' The insertion point is just after the newline that ends the "environment:"
                    ' line. If no LF follows it, IndexOf returns −1, which gives position 0, the
                    ' start of the text.
                    Dim insertPos As Integer = defaultCompose.IndexOf(vbLf, envIndex) + 1
                    ' Six spaces match a list item under an environment key nested in a service.
                    ' The CR of vbCrLf is later stripped by the Linux generator's LF
                    ' normalization.
                    defaultCompose = defaultCompose.Insert(insertPos, "      - WEBUI_URL=" & webuiUrl & vbCrLf)
                End If
            End If
        Else
            ' Build URL with defaults for missing fields
            Dim protocol = If(String.IsNullOrWhiteSpace(MaskedTextBox17.Text), "http", MaskedTextBox17.Text)
            Dim port = If(String.IsNullOrWhiteSpace(MaskedTextBox19.Text), MaskedTextBox14.Text, MaskedTextBox19.Text)
            ' ${SERVER_IP} is left as a placeholder because the address is known only on the
            ' target machine. Stage 6 of install.sh fills it with sed, and install.ps1 fills it
            ' with -replace.
            Dim webuiUrl As String = protocol & "://${SERVER_IP}:" & port

            If defaultCompose.Contains("WEBUI_URL=") Then
                defaultCompose = Regex.Replace(defaultCompose, "WEBUI_URL=http://[^\s]*", "WEBUI_URL=" & webuiUrl)
            Else
                Dim envIndex As Integer = defaultCompose.IndexOf("environment:", StringComparison.OrdinalIgnoreCase)
                If envIndex > -1 Then
                    Dim insertPos As Integer = defaultCompose.IndexOf(vbLf, envIndex) + 1
                    defaultCompose = defaultCompose.Insert(insertPos, "      - WEBUI_URL=" & webuiUrl & vbCrLf)
                End If
            End If
        End If

        ' Replace home paths with user's username
        defaultCompose = defaultCompose.Replace("/home/ai/n8n-data:/home/node/.n8n", "/home/$INSTALL_USER/n8n-data:/home/node/.n8n")

        ' Handle N8N backup volume
        If Not String.IsNullOrWhiteSpace(MaskedTextBox23.Text) Then
            ' A backup name such as BACKUP rewrites the template path to
            ' "/media/$INSTALL_USER/BACKUP:/media/BACKUP". When the box is blank, the regex
            ' deletes any "- /media/x/y:/media/…" volume entry, and its leading \s* also removes
            ' the preceding line break, so no blank list item is left.
            defaultCompose = defaultCompose.Replace("/media/ai/RYZENNA:/media/RYZENNA", "/media/$INSTALL_USER/" & MaskedTextBox23.Text & ":/media/" & MaskedTextBox23.Text)
        Else
            ' Remove the entire backup volume line if empty
            defaultCompose = Regex.Replace(defaultCompose, "\s*-\s*/media/[^/]+/[^:]+:/media/[^\r\n]+", "")
        End If

        ' The ComfyUI model folder moves to the install user's home through the same $INSTALL_USER
        ' placeholder that stage 6 replaces.
        defaultCompose = defaultCompose.Replace("/home/ai/ComfyUI/models:/app/models", "/home/$INSTALL_USER/ComfyUI/models:/app/models")

        ' Handle Auto Update
        If CheckBox1.Checked Then
            ' If auto-update is enabled, change the image tag to latest
            defaultCompose = defaultCompose.Replace("image: ghcr.io/open-webui/open-webui:v0.6.33", "image: ghcr.io/open-webui/open-webui:latest")
        End If

        ' Handle Show Update Notification
        If CheckBox2.Checked Then
            ' If notifications are enabled (admin only), ensure the environment variable exists
            If Not defaultCompose.Contains("SHOW_UPDATE_NOTIFICATION") Then
                ' Add the environment variable if it doesn't exist
                Dim envIndex As Integer = defaultCompose.IndexOf("environment:", StringComparison.OrdinalIgnoreCase)
                ' The entry is added to the first "environment:" block only when it is not already
                ' present, so repeated generation never duplicates it. When the box is unchecked,
                ' the Else branch deletes the entry together with its leading whitespace and line
                ' break.
                If envIndex > -1 Then
                    Dim insertPos As Integer = defaultCompose.IndexOf(vbLf, envIndex) + 1
                    defaultCompose = defaultCompose.Insert(insertPos, "      - SHOW_UPDATE_NOTIFICATION=admin" & vbCrLf)
                End If
            End If
        Else
            ' If notifications are disabled, remove the environment variable
            defaultCompose = Regex.Replace(defaultCompose, "\s*- SHOW_UPDATE_NOTIFICATION=admin", "")
        End If

        ' Replace __AUTO_DETECT_IP__ placeholder only if not using custom URL
        If String.IsNullOrWhiteSpace(MaskedTextBox17.Text) OrElse
           String.IsNullOrWhiteSpace(MaskedTextBox18.Text) OrElse
           String.IsNullOrWhiteSpace(MaskedTextBox19.Text) Then
            defaultCompose = defaultCompose.Replace("__AUTO_DETECT_IP__", "http://$SERVER_IP:" & MaskedTextBox14.Text)
        End If

        ' The returned text is embedded by both installers, which resolve the remaining
        ' placeholders in their own way.
        Return defaultCompose
    End Function

    ''' <summary>
    ''' The template comes from SEARXNG-SETUP-docker-compose.yml next to the executable, or from the
    ''' embedded default. Both rewrites move a 3000-based mapping and hostname to 8080. The embedded
    ''' default already uses 8080, so for it both Replace calls change nothing.
    ''' </summary>
    Private Function GenerateSearxngCompose() As String
        ' Read the default SEARXNG-SETUP-docker-compose.yml
        Dim baseDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim defaultPath As String = Path.Combine(baseDir, "SEARXNG-SETUP-docker-compose.yml")

        Dim defaultCompose As String
        If File.Exists(defaultPath) Then
            defaultCompose = File.ReadAllText(defaultPath)
        Else
            ' Fallback to embedded default
            defaultCompose = GetDefaultSearxngCompose()
        End If

        ' Map the SearXNG port to 8080
        defaultCompose = defaultCompose.Replace("3000:8080", "8080:8080")

        ' Point the hostname at port 8080
        defaultCompose = defaultCompose.Replace("SEARXNG_HOSTNAME=localhost:3000/", "SEARXNG_HOSTNAME=localhost:8080/")

        Return defaultCompose
    End Function

    ''' <summary>
    ''' The settings file is returned unchanged, with no substitution. The file name, including its
    ''' "-=-", must match exactly for a file beside the executable to be used.
    ''' </summary>
    Private Function GenerateSearxngSettings() As String
        Dim baseDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim defaultPath As String = Path.Combine(baseDir, "SEARXNG-SETUP-=-SEARXNG-settings.yml")

        If File.Exists(defaultPath) Then
            Return File.ReadAllText(defaultPath)
        Else
            Return GetDefaultSearxngSettings()
        End If
    End Function

    ''' <summary>
    ''' The start script is returned unchanged. Because it goes into a quoted heredoc, any $ or ~ in
    ''' it is expanded only when cron runs it, under the install user's environment.
    ''' </summary>
    Private Function GenerateStartScript() As String
        Dim baseDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim defaultPath As String = Path.Combine(baseDir, "start_ai.sh")

        If File.Exists(defaultPath) Then
            Return File.ReadAllText(defaultPath)
        Else
            Return GetDefaultStartScript()
        End If
    End Function

    ''' <summary>
    ''' The CSV has two columns, Setting and Value. Section headers are rows with an empty value,
    ''' and blank lines separate sections. Optional rows (secret key, URL, backup volume) appear
    ''' only when their boxes are not blank, which mirrors when GenerateDockerCompose uses them.
    ''' </summary>
    Private Sub GenerateSettingsCSV(outputFolder As String)
        Dim csvPath As String = Path.Combine(outputFolder, "installation_settings.csv")
        Dim csv As New StringBuilder()

        csv.AppendLine("Setting,Value")
        ' The same radio button that chose the generator is read again here, so the CSV always
        ' names the OS whose script was written.
        csv.AppendLine("Installation Type," & If(RadioButton1.Checked, "Linux", "Windows"))
        csv.AppendLine("Generated Date," & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        csv.AppendLine()
        csv.AppendLine("Admin Account,")
        csv.AppendLine("Username," & MaskedTextBox2.Text)
        ' Both the computer account password and the Web UI admin password go into this file as
        ' typed. The instructions tell the user to keep it secure.
        csv.AppendLine("Password," & MaskedTextBox3.Text)
        csv.AppendLine()
        csv.AppendLine("AI Configuration,")
        csv.AppendLine("AI Name," & MaskedTextBox8.Text)
        csv.AppendLine("Admin Email," & MaskedTextBox7.Text)
        csv.AppendLine("Admin Password," & MaskedTextBox6.Text)
        csv.AppendLine("Default Model," & ComboBox1.SelectedItem.ToString())
        csv.AppendLine()
        csv.AppendLine("Port Configuration,")
        csv.AppendLine("Ollama Port 1," & MaskedTextBox9.Text)
        csv.AppendLine("Ollama Port 2," & MaskedTextBox10.Text)
        csv.AppendLine("ChromaDB Port 1," & MaskedTextBox12.Text)
        csv.AppendLine("ChromaDB Port 2," & MaskedTextBox11.Text)
        csv.AppendLine("Open-WebUI Port 1," & MaskedTextBox14.Text)
        csv.AppendLine("Open-WebUI Port 2," & MaskedTextBox13.Text)
        csv.AppendLine("N8N Port 1," & MaskedTextBox22.Text)
        csv.AppendLine("N8N Port 2," & MaskedTextBox21.Text)
        csv.AppendLine("Tika Port 1," & MaskedTextBox25.Text)
        csv.AppendLine("Tika Port 2," & MaskedTextBox24.Text)
        csv.AppendLine("OpenAI-Edge-TTS Port 1," & MaskedTextBox27.Text)
        csv.AppendLine("OpenAI-Edge-TTS Port 2," & MaskedTextBox26.Text)
        csv.AppendLine("ComfyUI Port 1," & MaskedTextBox30.Text)
        csv.AppendLine("ComfyUI Port 2," & MaskedTextBox29.Text)
        csv.AppendLine()
        csv.AppendLine("API Keys & Tokens,")
        csv.AppendLine("SCIM Token," & MaskedTextBox16.Text)
        csv.AppendLine("TTS API Key," & MaskedTextBox28.Text)
        ' This matches the compose rule: a blank secret key is neither substituted nor listed.
        If Not String.IsNullOrWhiteSpace(MaskedTextBox15.Text) Then
            csv.AppendLine("WebUI Secret Key," & MaskedTextBox15.Text)
        End If
        csv.AppendLine()
        csv.AppendLine("TTS Configuration,")
        csv.AppendLine("Default Speed," & ComboBox3.SelectedItem.ToString())
        csv.AppendLine("Default Language," & ComboBox4.SelectedItem.ToString())
        csv.AppendLine()
        csv.AppendLine("Options,")
        csv.AppendLine("Auto Update," & If(CheckBox1.Checked, "Enabled", "Disabled"))
        csv.AppendLine("Show Update Notifications," & If(CheckBox2.Checked, "Admin Only", "Disabled"))
        ' Only the protocol box is tested, but after ValidateInputs a non-blank protocol means the
        ' host and port boxes are filled as well.
        If Not String.IsNullOrWhiteSpace(MaskedTextBox17.Text) Then
            csv.AppendLine()
            csv.AppendLine("WebUI URL,")
            csv.AppendLine("Protocol," & MaskedTextBox17.Text)
            csv.AppendLine("IP Address," & MaskedTextBox18.Text)
            csv.AppendLine("Port," & MaskedTextBox19.Text)
        End If
        If Not String.IsNullOrWhiteSpace(MaskedTextBox23.Text) Then
            csv.AppendLine()
            csv.AppendLine("N8N Backup Volume," & MaskedTextBox23.Text)
        End If

        ' Written as UTF-8 without a BOM, with the Windows CRLF line endings from AppendLine.
        File.WriteAllText(csvPath, csv.ToString())
    End Sub

    ''' <summary>
    ''' The guide branches on the OS in three places: install steps, the command for finding the IP
    ''' address, and troubleshooting. The sections in between are shared and take their ports from
    ''' the host-side boxes. It is written last, after the installer and CSV, and refers to
    ''' installation_settings.csv by name.
    ''' </summary>
    Private Sub GenerateInstructions(outputFolder As String)
        Dim readmePath As String = Path.Combine(outputFolder, "INSTRUCTIONS.txt")
        Dim readme As New StringBuilder()

        readme.AppendLine("==============================================")
        readme.AppendLine("  CORE AI INSTALLER - INSTALLATION GUIDE")
        readme.AppendLine("==============================================")
        readme.AppendLine()
        readme.AppendLine("Generated: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
        readme.AppendLine()

        If RadioButton1.Checked Then
            ' Linux installation instructions
            readme.AppendLine("LINUX INSTALLATION")
            readme.AppendLine("==============================================")
            readme.AppendLine()
            readme.AppendLine("PREREQUISITES:")
            ' The Linux guide assumes an apt-based Ubuntu system, matching the apt, ubuntu-drivers
            ' and lsb_release commands in install.sh.
            readme.AppendLine("- Fresh Ubuntu installation (20.04 or later)")
            readme.AppendLine("- NVIDIA GPU (for GPU acceleration)")
            readme.AppendLine("- Internet connection")
            readme.AppendLine("- Root/sudo access")
            readme.AppendLine()
            readme.AppendLine("INSTALLATION STEPS:")
            readme.AppendLine()
            readme.AppendLine("1. Transfer this folder to your Linux machine")
            readme.AppendLine()
            readme.AppendLine("2. Open a terminal and navigate to this folder:")
            readme.AppendLine("   cd /path/to/AI_Install_folder")
            readme.AppendLine()
            readme.AppendLine("3. Run the installer with sudo (ONE TIME ONLY):")
            ' This matches the root check in install.sh: a run without sudo and without a desktop
            ' session stops at that check.
            readme.AppendLine("   sudo bash install.sh")
            readme.AppendLine()
            readme.AppendLine("4. The installation is FULLY AUTOMATIC:")
            readme.AppendLine("   - The system will reboot once for NVIDIA drivers")
            readme.AppendLine("   - After reboot, installation continues AUTOMATICALLY")
            readme.AppendLine("   - You do NOT need to run the script again")
            readme.AppendLine("   - Your browser will open automatically when complete")
            readme.AppendLine()
            readme.AppendLine("5. Monitor progress (optional):")
            readme.AppendLine("   After automatic reboot, you can watch the installation")
            readme.AppendLine("   by opening a terminal and running:")
            readme.AppendLine("   sudo journalctl -u ai-installer.service -f")
            readme.AppendLine()
            readme.AppendLine("ESTIMATED TIME: 30-60 minutes total (including reboot)")
            readme.AppendLine()
        Else
            ' Windows installation instructions
            readme.AppendLine("WINDOWS INSTALLATION")
            readme.AppendLine("==============================================")
            readme.AppendLine()
            readme.AppendLine("PREREQUISITES:")
            ' These are the requirements stated for the Docker Desktop install that install.ps1
            ' performs when Docker is missing.
            readme.AppendLine("- Windows 10/11 Pro or Enterprise (64-bit)")
            readme.AppendLine("- Administrator privileges")
            readme.AppendLine("- Internet connection")
            readme.AppendLine("- At least 20GB free disk space")
            readme.AppendLine()
            readme.AppendLine("INSTALLATION STEPS:")
            readme.AppendLine()
            readme.AppendLine("1. Right-click on 'install.ps1'")
            readme.AppendLine()
            readme.AppendLine("2. Select 'Run with PowerShell'")
            readme.AppendLine()
            readme.AppendLine("3. If prompted about execution policy, type 'Y' and press Enter")
            readme.AppendLine()
            readme.AppendLine("4. The script will automatically:")
            readme.AppendLine("   - Download and install Docker Desktop (if needed)")
            readme.AppendLine("   - Configure all services")
            readme.AppendLine("   - Set up auto-start")
            readme.AppendLine()
            ' This matches install.ps1, which exits after installing Docker Desktop and must be
            ' run a second time to continue.
            readme.AppendLine("5. If Docker Desktop was installed, you'll need to restart")
            readme.AppendLine("   your computer and run the script again.")
            readme.AppendLine()
            readme.AppendLine("ESTIMATED TIME: 30-45 minutes (depending on internet speed)")
            readme.AppendLine()
        End If

        readme.AppendLine()
        readme.AppendLine("==============================================")
        readme.AppendLine("POST-INSTALLATION")
        readme.AppendLine("==============================================")
        readme.AppendLine()
        readme.AppendLine("ACCESS YOUR AI:")
        readme.AppendLine("Open a web browser and navigate to:")
        readme.AppendLine("http://localhost:" & MaskedTextBox14.Text)
        readme.AppendLine()
        readme.AppendLine("LOGIN CREDENTIALS:")
        readme.AppendLine("Email: " & MaskedTextBox7.Text)
        ' This is the Web UI admin password from MaskedTextBox6, the same value the scripts send
        ' to the signup API, not the computer account password.
        readme.AppendLine("Password: " & MaskedTextBox6.Text)
        readme.AppendLine()
        readme.AppendLine("DEFAULT MODEL:")
        readme.AppendLine(ComboBox1.SelectedItem.ToString())
        readme.AppendLine()
        readme.AppendLine()
        readme.AppendLine("==============================================")
        readme.AppendLine("ACCESSING FROM OTHER DEVICES")
        readme.AppendLine("==============================================")
        readme.AppendLine()
        readme.AppendLine("To access from other devices on your network:")
        readme.AppendLine()
        readme.AppendLine("1. Find your machine's IP address:")
        ' The RadioButton1 test is repeated here because only this one line differs between the
        ' two OS versions of the section.
        If RadioButton1.Checked Then
            readme.AppendLine("   ip address show")
        Else
            readme.AppendLine("   ipconfig")
        End If
        readme.AppendLine()
        readme.AppendLine("2. On other devices, navigate to:")
        readme.AppendLine("   http://YOUR_IP_ADDRESS:" & MaskedTextBox14.Text)
        readme.AppendLine()
        readme.AppendLine()
        readme.AppendLine("==============================================")
        readme.AppendLine("SERVICES INCLUDED")
        readme.AppendLine("==============================================")
        readme.AppendLine()
        readme.AppendLine("- Open WebUI: AI chat interface")
        ' Each service's address in this list comes from the same host-side box the compose
        ' mapping uses, so editing a port in the form changes the text shown here too.
        readme.AppendLine("  Port: " & MaskedTextBox14.Text)
        readme.AppendLine()
        readme.AppendLine("- Ollama: LLM backend")
        readme.AppendLine("  Port: " & MaskedTextBox9.Text)
        readme.AppendLine()
        readme.AppendLine("- ChromaDB: Vector database")
        readme.AppendLine("  Port: " & MaskedTextBox12.Text)
        readme.AppendLine()
        readme.AppendLine("- SearXNG: Web search")
        readme.AppendLine("  Port: " & MaskedTextBox13.Text)
        readme.AppendLine()
        readme.AppendLine("- N8N: Automation")
        readme.AppendLine("  Port: " & MaskedTextBox22.Text)
        readme.AppendLine()
        readme.AppendLine("- Tika: Document parser")
        readme.AppendLine("  Port: " & MaskedTextBox25.Text)
        readme.AppendLine()
        readme.AppendLine("- OpenAI Edge TTS: Text-to-speech")
        readme.AppendLine("  Port: " & MaskedTextBox27.Text)
        readme.AppendLine("  API Key: " & MaskedTextBox28.Text)
        readme.AppendLine()
        readme.AppendLine("- ComfyUI: Image generation (setup required)")
        readme.AppendLine("  Port: " & MaskedTextBox30.Text)
        readme.AppendLine()
        readme.AppendLine()
        readme.AppendLine("==============================================")
        readme.AppendLine("TROUBLESHOOTING")
        readme.AppendLine("==============================================")
        readme.AppendLine()
        readme.AppendLine("If services don't start:")
        readme.AppendLine()

        ' This is the third OS branch. Each version ends with a compose down/up in the Web UI
        ' folder that the corresponding installer created.
        If RadioButton1.Checked Then
            readme.AppendLine("1. Check if installation completed:")
            readme.AppendLine("   sudo journalctl -u ai-installer.service")
            readme.AppendLine()
            readme.AppendLine("2. Check Docker status:")
            readme.AppendLine("   sudo systemctl status docker")
            readme.AppendLine()
            readme.AppendLine("3. View container logs:")
            readme.AppendLine("   docker logs ollama")
            readme.AppendLine("   docker logs open-webui")
            readme.AppendLine()
            readme.AppendLine("4. Restart services manually:")
            ' The tilde resolves to the home of whoever runs the command. The project folder was
            ' created under INSTALL_USER's home by stage 5.
            readme.AppendLine("   cd ~/open-webui")
            readme.AppendLine("   docker compose down")
            readme.AppendLine("   docker compose up -d")
        Else
            readme.AppendLine("1. Ensure Docker Desktop is running")
            readme.AppendLine()
            readme.AppendLine("2. Open PowerShell as Administrator and run:")
            readme.AppendLine("   docker ps")
            readme.AppendLine()
            readme.AppendLine("3. View logs:")
            readme.AppendLine("   docker logs ollama")
            readme.AppendLine("   docker logs open-webui")
            readme.AppendLine()
            readme.AppendLine("4. Restart services:")
            ' $env:USERPROFILE is the folder in which install.ps1 created open-webui, provided the
            ' same account runs both.
            readme.AppendLine("   cd $env:USERPROFILE\open-webui")
            readme.AppendLine("   docker compose down")
            readme.AppendLine("   docker compose up -d")
        End If

        readme.AppendLine()
        readme.AppendLine()
        readme.AppendLine("==============================================")
        readme.AppendLine("CONFIGURATION FILES")
        readme.AppendLine("==============================================")
        readme.AppendLine()
        readme.AppendLine("All your settings have been saved to:")
        readme.AppendLine("installation_settings.csv")
        readme.AppendLine()
        ' This warning matches what GenerateSettingsCSV writes: both passwords, the SCIM token,
        ' the TTS key and any secret key, in plain text.
        readme.AppendLine("Keep this file secure as it contains:")
        readme.AppendLine("- API keys and tokens")
        readme.AppendLine("- Passwords")
        readme.AppendLine("- Port configurations")
        readme.AppendLine()
        readme.AppendLine()
        readme.AppendLine("==============================================")
        readme.AppendLine("SUPPORT")
        readme.AppendLine("==============================================")
        readme.AppendLine()
        readme.AppendLine("For issues or questions, refer to:")
        readme.AppendLine("- Open WebUI: https://github.com/open-webui/open-webui")
        readme.AppendLine("- Ollama: https://ollama.ai")
        readme.AppendLine("- Docker: https://docs.docker.com")
        readme.AppendLine()

        ' Written as UTF-8 without a BOM with CRLF endings, which suits a text file opened on
        ' Windows or Linux.
        File.WriteAllText(readmePath, readme.ToString())
    End Sub

    ''' <summary>
    ''' This embedded fallback defines only the Ollama service, with a GPU reservation and a named
    ''' volume. Of the replacements in GenerateDockerCompose, only "11434:11434" finds a match. It
    ''' has no "environment:" block, so the WEBUI_URL and SHOW_UPDATE_NOTIFICATION insertions do
    ''' nothing. Doubled quotes in the literal become single double quotes, so the port line reads -
    ''' "11434:11434".
    ''' </summary>
    Private Function GetDefaultDockerCompose() As String
        Return "services:
  ollama:
    volumes:
      - ollama:/root/.ollama
    container_name: ollama
    pull_policy: always
    tty: true
    restart: unless-stopped
    image: ollama/ollama:latest
    ports:
      - ""11434:11434""
    deploy:
      resources:
        reservations:
          devices:
            - driver: nvidia
              count: all
              capabilities: [gpu]

volumes:
  ollama: {}
"
    End Function

    ''' <summary>
    ''' The ./searxng mount is relative to the compose folder, which is where stage 7 (or
    ''' install.ps1) writes settings.yml. The container therefore reads the generated settings.
    ''' </summary>
    Private Function GetDefaultSearxngCompose() As String
        Return "services:
  searxng:
    container_name: searxng
    image: searxng/searxng:latest
    ports:
      - ""8080:8080""
    volumes:
      - ./searxng:/etc/searxng:rw
    environment:
      - SEARXNG_HOSTNAME=localhost:8080/
    restart: unless-stopped
"
    End Function

    ''' <summary>
    ''' Listing json under formats lets clients ask SearXNG for JSON results as well as HTML pages.
    ''' </summary>
    Private Function GetDefaultSearxngSettings() As String
        Return "general:
  instance_name: ""SearXNG""

search:
  formats:
    - html
    - json
"
    End Function

    ''' <summary>
    ''' The script waits 10 s after boot, kills any host ollama ("|| true" keeps going if there is
    ''' none or sudo is refused), then starts both compose projects from the home folder of the user
    ''' whose crontab runs it.
    ''' </summary>
    Private Function GetDefaultStartScript() As String
        Return "#!/bin/bash
sleep 10
sudo pkill -9 ollama || true
cd ~/open-webui
docker compose up -d
sleep 15
cd ~/searxng-setup
docker compose up -d
"
    End Function

    ''' <summary>
    ''' Each key has 32 characters drawn uniformly from 62, about 32 × 5.95 ≈ 190 bits of
    ''' randomness. They go into the boxes that GenerateDockerCompose substitutes for the SCIM_TOKEN
    ''' and API_KEY placeholders.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Generate secure random tokens for SCIM and TTS
        MaskedTextBox16.Text = GenerateSecureToken(32) ' SCIM token
        ' This box is also listed as the TTS API key in the CSV and the instructions, so all three
        ' files carry the same generated value.
        MaskedTextBox28.Text = GenerateSecureToken(32) ' TTS API key
    End Sub

    ''' <summary>
    ''' The restored texts equal the search strings in GenerateDockerCompose. With them in place,
    ''' those replacements write the template's own placeholder back unchanged.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Reset to original defaults
        MaskedTextBox16.Text = "your-secure-random-token-here" ' SCIM token
        MaskedTextBox28.Text = "your_api_key_here" ' TTS API key
    End Sub

    ''' <summary>
    ''' Every text box is cleared, including the ports. Blank ports pass the validation loop, and
    ''' blank required fields are caught later by ValidateInputs. The combo boxes go back by index
    ''' to the defaults Load selects.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        MaskedTextBox2.Text = ""
        MaskedTextBox3.Text = ""
        MaskedTextBox4.Text = ""
        MaskedTextBox5.Text = ""
        MaskedTextBox6.Text = ""
        MaskedTextBox7.Text = ""
        MaskedTextBox8.Text = ""
        MaskedTextBox9.Text = ""
        MaskedTextBox10.Text = ""
        MaskedTextBox11.Text = ""
        MaskedTextBox12.Text = ""
        MaskedTextBox13.Text = ""
        MaskedTextBox14.Text = ""
        MaskedTextBox15.Text = ""
        MaskedTextBox16.Text = ""
        MaskedTextBox17.Text = ""
        MaskedTextBox18.Text = ""
        MaskedTextBox19.Text = ""
        MaskedTextBox20.Text = ""
        MaskedTextBox21.Text = ""
        MaskedTextBox22.Text = ""
        MaskedTextBox23.Text = ""
        MaskedTextBox24.Text = ""
        MaskedTextBox25.Text = ""
        MaskedTextBox26.Text = ""
        MaskedTextBox27.Text = ""
        MaskedTextBox28.Text = ""
        MaskedTextBox29.Text = ""
        MaskedTextBox30.Text = ""

        'Set Check/Select values
        ComboBox1.SelectedIndex = 1
        ' Index 2 of the speed list is "1.00" (after 0.50 and 0.75), and index 0 of the language
        ' list is "en-US", matching Load's defaults.
        ComboBox3.SelectedIndex = 2
        ComboBox4.SelectedIndex = 0
        CheckBox1.Checked = False 'Auto Update Webui
        ' Load checks this box, but clearing the form leaves it unchecked, which makes
        ' GenerateDockerCompose remove SHOW_UPDATE_NOTIFICATION.
        CheckBox2.Checked = False 'Update Notification

    End Sub

    ''' <summary>
    ''' The preset fills every field so the form passes ValidateInputs at once: each password pair
    ''' matches and the email passes the MailAddress check. Unlike Load, it also checks auto-update,
    ''' which switches the Web UI image tag to latest when that tag is present in the template.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        'Set Check/Select values
        CheckBox1.Checked = True 'Auto Update Webui
        CheckBox2.Checked = True 'Update Notification
        ComboBox1.SelectedIndex = 1
        ComboBox3.SelectedIndex = 2
        ComboBox4.SelectedIndex = 0

        'Enter Default Values
        MaskedTextBox2.Text = "AI"
        MaskedTextBox3.Text = "ai"
        ' This confirmation equals MaskedTextBox3, so the computer password check passes.
        MaskedTextBox4.Text = "ai"
        MaskedTextBox5.Text = "admin"
        ' MaskedTextBox6 equals its confirmation in MaskedTextBox5, which was set just above.
        MaskedTextBox6.Text = "admin"
        MaskedTextBox7.Text = "admin@admin.com"
        ' This equals the name in the template's WEBUI_NAME search text, so with the preset the
        ' replacement writes the same name back.
        MaskedTextBox8.Text = "Ryzenna"
        MaskedTextBox9.Text = "11434"
        MaskedTextBox10.Text = "11434"
        MaskedTextBox11.Text = "8000"
        MaskedTextBox12.Text = "8000"
        MaskedTextBox13.Text = "8080"
        MaskedTextBox14.Text = "3000"
        MaskedTextBox15.Text = ""
        ' This placeholder equals GenerateDockerCompose's SCIM search text, so the template value
        ' is kept unless Button2 generates a real key.
        MaskedTextBox16.Text = "your-secure-random-token-here"
        MaskedTextBox17.Text = ""
        MaskedTextBox18.Text = ""
        MaskedTextBox19.Text = ""
        MaskedTextBox20.Text = ""
        MaskedTextBox21.Text = "5678"
        MaskedTextBox22.Text = "5678"
        MaskedTextBox23.Text = ""
        MaskedTextBox24.Text = "9998"
        MaskedTextBox25.Text = "9998"
        MaskedTextBox26.Text = "5050"
        MaskedTextBox27.Text = "5050"
        ' This likewise equals the API_KEY search text, so the template value is kept unless a key
        ' is generated.
        MaskedTextBox28.Text = "your_api_key_here"
        MaskedTextBox29.Text = "8188"
        ' The ComfyUI pair ends the preset with both sides equal, the same as Load's default.
        MaskedTextBox30.Text = "8188"

    End Sub
End Class
