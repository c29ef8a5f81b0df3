' Tests for Form1, driven through its own controls. xUnit builds a fresh instance for each test,
' which shows a new Form1 and creates an empty random temp folder, then disposes both afterwards.
' Tests fill boxes and click buttons, and CreateInstaller answers the modal boxes and folder
' dialog through Dialogs. The tests then inspect the files written into the temp folder, or call
' private generators by reflection. Dialogs scans the process-wide Application.OpenForms, and one
' test swaps the thread culture, so parallel runs could answer another test's boxes; the assembly
' attribute therefore serialises all tests.
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports YamlDotNet.RepresentationModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Constructor and Dispose wrap every single test, so no state carries over between tests except
''' the thread culture, which SpeedsKeepTheirPointUnderACommaCulture restores itself.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly Form As New Form1()
    ''' <summary>
    ''' Only a name is generated here; the constructor creates the folder and Dispose deletes it
    ''' recursively with everything the test wrote.
    ''' </summary>
    Private ReadOnly Target As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Target)
        ' Showing the form creates its control handles, which the Focused check in
        ' ValidationStopsAtTheBoxToFix needs.
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is disposed before the folder is deleted.
        Form.Dispose()
        Directory.Delete(Target, True)
    End Sub

    ''' <summary>Clicks Create Installer with the folder dialog answered by folder (Nothing cancels it).</summary>
    Private Function CreateInstaller(folder As String) As Dialogs
        ' The Dialogs timer starts before the click, and PerformClick returns only after every
        ' modal loop has closed. Disposing it on return stops the timer, but the returned object
        ' still holds Messages and FolderDialogShown for the caller.
        Using answers As New Dialogs(folder)
            Form.Button1.PerformClick()
            Return answers
        End Using
    End Function

    ''' <summary>Parses the compose text, after install.sh's own ${SERVER_IP} and $INSTALL_USER substitutions, as YAML and returns its service names.</summary>
    Private Shared Function Services(compose As String) As String()
        Dim yaml As New YamlStream()
        ' Mirrors install.sh's substitutions so the text parses as plain YAML. ${SERVER_IP} is
        ' replaced before $INSTALL_USER, so the shorter pattern cannot cut into the longer one.
        yaml.Load(New StringReader(compose.Replace("${SERVER_IP}", "localhost").Replace("$INSTALL_USER", "ai")))
        Dim root = CType(yaml.Documents(0).RootNode, YamlMappingNode)
        ' Throws if the first document is not a mapping or has no services key, so malformed
        ' compose text fails the test rather than returning an empty list.
        Return CType(root.Children(New YamlScalarNode("services")), YamlMappingNode).Children.Keys.Select(Function(k) k.ToString()).ToArray()
    End Function

    Private Function Box(name As String) As MaskedTextBox
        ' The recursive Find reaches boxes inside nested containers. Single throws on zero or
        ' several matches, so a mistyped name fails loudly.
        Return CType(Form.Controls.Find(name, True).Single(), MaskedTextBox)
    End Function

    Private Function GeneratedCompose() As String
        ' Calls the private generator directly, with no arguments, so compose text can be checked
        ' without writing a package or answering dialogs.
        Return CStr(GetType(Form1).GetMethod("GenerateDockerCompose", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, Nothing))
    End Function

    ''' <summary>Feeds script to bash through a pipe, so with no terminal, SUDO_USER unset and the name/value pairs set; returns what it prints.</summary>
    Private Shared Function Bash(script As String, ParamArray environment As String()) As String
        ' UseShellExecute must be False for the standard streams to be redirected.
        Dim start As New ProcessStartInfo("bash") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        ' Removing SUDO_USER forces the script onto its fallback branch that runs when SUDO_USER
        ' is empty.
        start.EnvironmentVariables.Remove("SUDO_USER")
        ' Arguments come as name, value pairs; for example "PKEXEC_UID", "65534", "USER", "root"
        ' sets two variables. An odd count throws IndexOutOfRange.
        For i = 0 To environment.Length - 1 Step 2
            start.EnvironmentVariables(environment(i)) = environment(i + 1)
        Next
        Using shell = Process.Start(start)
            shell.StandardInput.Write(script)
            ' Closing stdin gives bash end of input, so it exits after the script; without this,
            ' ReadToEnd would wait forever.
            shell.StandardInput.Close()
            ' Output is read to the end before WaitForExit, so a full pipe buffer cannot deadlock
            ' the two processes.
            Dim output = shell.StandardOutput.ReadToEnd()
            shell.WaitForExit()
            Return output
        End Using
    End Function

    <Fact>
    Public Sub ProgramStartsWithItsDefaults()
        Assert.Equal("Core AI Installer GT v1.0.0.1", Form.Text)
        Assert.Equal({"gemma3:4b", "gemma3:12b", "gemma3:27b", "qwen3-vl:4b", "qwen3-vl:8b", "qwen3-vl:30b", "qwen3-vl:32b"}, Form.ComboBox1.Items.Cast(Of String))
        Assert.Equal("gemma3:12b", Form.ComboBox1.SelectedItem)
        Assert.Equal({"0.50", "0.75", "1.00", "1.25", "1.50", "1.75", "2.00", "2.25", "2.50"}, Form.ComboBox3.Items.Cast(Of String))
        Assert.Equal("1.00", Form.ComboBox3.SelectedItem)
        Assert.Equal(15, Form.ComboBox4.Items.Count)
        Assert.Equal("en-US", Form.ComboBox4.SelectedItem)
        ' The boxes are listed as host box then container box for each service, matching the
        ' "host:container" mappings checked in ComposeCarriesTheFormsValues; Open-WebUI is
        ' therefore 3000 on the host and 8080 inside.
        Dim pairs = {Form.MaskedTextBox9, Form.MaskedTextBox10, Form.MaskedTextBox12, Form.MaskedTextBox11, Form.MaskedTextBox14, Form.MaskedTextBox13,
                     Form.MaskedTextBox22, Form.MaskedTextBox21, Form.MaskedTextBox25, Form.MaskedTextBox24, Form.MaskedTextBox27, Form.MaskedTextBox26,
                     Form.MaskedTextBox30, Form.MaskedTextBox29}
        Assert.Equal({"11434", "11434", "8000", "8000", "3000", "8080", "5678", "5678", "9998", "9998", "5050", "5050", "8188", "8188"}, pairs.Select(Function(b) b.Text))
        Assert.False(Form.CheckBox1.Checked)
        Assert.True(Form.CheckBox2.Checked)
        Assert.True(Form.RadioButton1.Checked)
    End Sub

    <Fact>
    Public Sub CreateInstallerWritesThePackage()
        ' After Button5 every other field passes validation, which the later tests rely on before
        ' changing a single box.
        Form.Button5.PerformClick()
        Form.MaskedTextBox6.Text = "pa'ss$1"
        Form.MaskedTextBox5.Text = "pa'ss$1"
        Form.MaskedTextBox14.Text = "3100"
        Form.MaskedTextBox22.Text = "5700"
        Dim answers = CreateInstaller(Target)

        Dim folder = Assert.Single(Directory.GetDirectories(Target))
        Assert.Matches("^AI_Install_\d{4}-\d{2}-\d{2}_\d{6}$", Path.GetFileName(folder))
        ' Ordinal sorting makes the comparison independent of directory order and culture.
        Assert.Equal({"DISCLAIMER-README.txt", "INSTRUCTIONS.txt", "Install_AI_System.desktop", "install.sh", "installation_settings.csv"},
                     Directory.GetFiles(folder).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
        Assert.Equal(5, answers.Messages.Count)
        Assert.Equal("Installation package generated successfully!" & vbCrLf & vbCrLf & "Location: " & folder, answers.Messages(4))

        Dim bytes = File.ReadAllBytes(Path.Combine(folder, "install.sh"))
        Dim script = Encoding.UTF8.GetString(bytes)
        Assert.StartsWith("#!/bin/bash" & vbLf, script)
        ' Any carriage return would reach bash as part of a command or value, so the script must
        ' use LF only.
        Assert.DoesNotContain(vbCr, script)
        Assert.Contains("AI_ADMIN_PASS='pa'\''ss$1'" & vbLf, script)
        Assert.Contains("AI_NAME='Ryzenna'" & vbLf, script)
        Assert.Contains("DEFAULT_MODEL='gemma3:12b'" & vbLf, script)
        Assert.Contains("curl -s http://localhost:3100/", script)
        For Each heredoc In {"SEARXNGCOMPOSEEOF", "SEARXNGSETTINGSEOF", "STARTSCRIPTEOF"}
            ' For each quoted heredoc this checks that it opens, has at least one non-empty line,
            ' and closes with its terminator alone on a line.
            Assert.Matches("<<'" & heredoc & "'\n[^\n]+[\s\S]*\n" & heredoc & "\n", script)
        Next
        ' The greedy group runs to the last terminator line; if there is no match the group is
        ' empty and Services then throws.
        Dim compose = Regex.Match(script, "<<'DOCKERCOMPOSEEOF'\n([\s\S]*)\nDOCKERCOMPOSEEOF\n").Groups(1).Value
        Assert.Equal({"ollama", "open-webui", "chromadb", "n8n", "tika", "openai-edge-tts", "comfyui"}, Services(compose))
        ' The Open-WebUI host port is written as a shell-style default: 3100 unless
        ' OPEN_WEBUI_PORT is set.
        Assert.Contains("""${OPEN_WEBUI_PORT-3100}:8080""", compose)
        Assert.Contains("""5700:5678""", compose)
        Assert.Contains("WEBUI_URL=http://${SERVER_IP}:3100", compose)

        Dim csv = File.ReadAllLines(Path.Combine(folder, "installation_settings.csv"))
        ' Each row is checked by Contains, so row order in the CSV is not tested.
        For Each row In {"Setting,Value", "Installation Type,Linux", "Username,AI", "Password,ai", "AI Name,Ryzenna", "Admin Email,admin@admin.com",
                         "Admin Password,pa'ss$1", "Default Model,gemma3:12b", "Open-WebUI Port 1,3100", "N8N Port 1,5700", "N8N Port 2,5678",
                         "Default Speed,1.00", "Default Language,en-US", "Auto Update,Enabled", "Show Update Notifications,Admin Only"}
            Assert.Contains(row, csv)
        Next

        ' Carriage returns are stripped so the LF-based checks hold whichever line ending the file
        ' uses.
        Dim instructions = File.ReadAllText(Path.Combine(folder, "INSTRUCTIONS.txt")).Replace(vbCr, "")
        Assert.Contains("LINUX INSTALLATION", instructions)
        Assert.Contains("http://localhost:3100" & vbLf, instructions)
        Assert.Contains("Email: admin@admin.com" & vbLf & "Password: pa'ss$1" & vbLf, instructions)
        Assert.Contains("- N8N: Automation" & vbLf & "  Port: 5700" & vbLf, instructions)

        Assert.Equal(String.Concat(answers.Messages.Take(4)), File.ReadAllText(Path.Combine(folder, "DISCLAIMER-README.txt")))

        Dim desktop = File.ReadAllText(Path.Combine(folder, "Install_AI_System.desktop"))
        Assert.StartsWith("[Desktop Entry]" & vbLf, desktop)
        Assert.DoesNotContain(vbCr, desktop)
        Assert.Contains("Exec=bash -c ""cd ""$(dirname %k)"" && chmod +x install.sh && pkexec", desktop)
    End Sub

    <Fact>
    Public Sub CancelledFolderDialogWritesNothing()
        Form.Button5.PerformClick()
        Dim answers = CreateInstaller(Nothing)
        ' The four earlier messages still appear; cancelling the folder dialog must leave the temp
        ' folder empty.
        Assert.True(answers.FolderDialogShown)
        Assert.Equal(4, answers.Messages.Count)
        Assert.Empty(Directory.GetFileSystemEntries(Target))
    End Sub

    <Fact>
    Public Sub InstallScriptFindsThePkexecUserAndSignsUpWithValidJson()
        Form.Button5.PerformClick()
        Form.MaskedTextBox8.Text = "Nova AI"
        ' Double quote, backslash, space and single quote all need escaping for both the shell and
        ' the JSON signup body.
        Form.MaskedTextBox6.Text = "p""a\s s'1"
        Form.MaskedTextBox5.Text = Form.MaskedTextBox6.Text
        CreateInstaller(Target)
        Dim script = File.ReadAllText(Path.Combine(Assert.Single(Directory.GetDirectories(Target)), "install.sh"))

        ' The lazy match takes the INSTALL_USER block only up to its first closing fi.
        Dim user = Regex.Match(script, "INSTALL_USER=""\$SUDO_USER""\n[\s\S]*?\nfi\n").Value
        ' With SUDO_USER unset, the block must derive the account name from PKEXEC_UID rather than
        ' keep USER's root. The expected name is the one the host reports for that uid.
        Assert.Equal("nobody", Bash(user & "echo ""$INSTALL_USER""", "PKEXEC_UID", "65534", "USER", "root").Trim())

        ' Every AI_ assignment line is collected so the variables used by the signup command
        ' resolve when bash runs it.
        Dim values = String.Join(vbLf, Regex.Matches(script, "^AI_\w+=.*$", RegexOptions.Multiline).Cast(Of Match).Select(Function(m) m.Value))
        Dim signup = Regex.Match(script, "  curl -X POST [^\n]*/auths/signup \\\n[\s\S]*?\|\| true\n").Value
        Dim json As New YamlStream()
        ' The stub curl prints only the argument after -d, so bash's output is exactly the JSON
        ' body. JSON flow syntax is valid YAML, so YamlStream parses it and fails on any bad
        ' escaping.
        json.Load(New StringReader(Bash("curl() { while [ $# -gt 0 ]; do [ ""$1"" = -d ] && printf '%s' ""$2""; shift; done; }" & vbLf & values & vbLf & signup)))
        Dim fields = CType(json.Documents(0).RootNode, YamlMappingNode).Children.ToDictionary(Function(f) f.Key.ToString(), Function(f) f.Value.ToString())
        Assert.Equal({"admin@admin.com", "p""a\s s'1", "Nova AI Admin"}, {fields("email"), fields("password"), fields("name")})
    End Sub

    <Fact>
    Public Sub SpeedsKeepTheirPointUnderACommaCulture()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Under de-DE a number formatted by culture would read "1,00", so this shows the speed
        ' list is not culture-formatted.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using german As New Form1()
                german.Show()
                Assert.Equal("1.00", german.ComboBox3.SelectedItem)
            End Using
        Finally
            ' Restored in Finally because the culture belongs to the thread and would otherwise
            ' leak into later tests.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub WindowsInstallerClosesItsHereStringsAndStartsInTheInstallFolders()
        ' The settings file is written beside the test binaries for the generator to read, and is
        ' deleted in Finally even when Invoke throws.
        Dim settings = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SEARXNG-SETUP-=-SEARXNG-settings.yml")
        File.WriteAllText(settings, "use_default_settings: true")
        Try
            GetType(Form1).GetMethod("GenerateWindowsInstaller", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, {Target})
        Finally
            File.Delete(settings)
        End Try
        Dim lines = File.ReadAllLines(Path.Combine(Target, "install.ps1"))
        ' Every line opening a single-quoted here-string must have a matching '@ closing line;
        ' unbalanced counts would leave PowerShell reading the rest of the file as text.
        Assert.Equal(lines.Count(Function(l) l.EndsWith("= @'")), lines.Count(Function(l) l = "'@"))
        ' If the line is absent IndexOf returns -1, Skip(0) starts at the top, and the next
        ' assertion fails.
        Dim start = Array.IndexOf(lines, "$startupScript = @""")
        Assert.Equal({"cd ""$openWebuiPath""", "docker compose up -d", "cd ""$searxngPath""", "docker compose up -d", """@"}, lines.Skip(start + 1).Take(5))
    End Sub

    ''' <summary>
    ''' Each row breaks one box after Button5. The four disclaimer messages come first, then the
    ''' validation error as the fifth message, and no folder dialog or files follow. Port rows cover
    ''' 0, 65536 and a non-numeric value.
    ''' </summary>
    <Theory>
    <InlineData("MaskedTextBox2", "", "Admin User Name is required.")>
    <InlineData("MaskedTextBox4", "other", "Admin Password and Confirm Password do not match.")>
    <InlineData("MaskedTextBox8", " ", "AI Name is required.")>
    <InlineData("MaskedTextBox7", "admin@", "A valid Default Admin Email is required.")>
    <InlineData("MaskedTextBox5", "other", "Default Admin Password and Confirm Admin Password do not match.")>
    <InlineData("MaskedTextBox9", "0", "Port number must be between 1 and 65535.")>
    <InlineData("MaskedTextBox30", "65536", "Port number must be between 1 and 65535.")>
    <InlineData("MaskedTextBox22", "80a", "Port number must be between 1 and 65535.")>
    Public Sub ValidationStopsAtTheBoxToFix(name As String, value As String, message As String)
        Form.Button5.PerformClick()
        Box(name).Text = value
        Dim answers = CreateInstaller(Target)
        Assert.Equal(message, answers.Messages.Last())
        Assert.Equal(5, answers.Messages.Count)
        Assert.True(Box(name).Focused)
        Assert.False(answers.FolderDialogShown)
        Assert.Empty(Directory.GetFileSystemEntries(Target))
    End Sub

    <Fact>
    Public Sub BlankPortPassesAndPartlyFilledUrlIsRejected()
        Form.Button5.PerformClick()
        ' A blank port is accepted, so the only error must come from the URL having protocol and
        ' port but no address.
        Form.MaskedTextBox9.Text = ""
        Form.MaskedTextBox17.Text = "https"
        Form.MaskedTextBox19.Text = "8443"
        Dim answers = CreateInstaller(Target)
        Assert.StartsWith("If specifying WEBUI_URL, all components (protocol, IP, port) must be provided.", answers.Messages.Last())
        Assert.False(answers.FolderDialogShown)
        Assert.Empty(Directory.GetFileSystemEntries(Target))
    End Sub

    <Fact>
    Public Sub ComposeCarriesTheFormsValues()
        Form.Button5.PerformClick()
        Form.Button2.PerformClick()
        ' Box number and value pairs; for example "9", "11500" sets MaskedTextBox9 and produces
        ' "11500:11435" together with box 10.
        Dim ports = {"9", "11500", "10", "11435", "12", "8001", "11", "8002", "14", "3100", "13", "8081", "22", "5700", "21", "5701",
                     "25", "9990", "24", "9991", "27", "5051", "26", "5052", "30", "8190", "29", "8191"}
        For i = 0 To ports.Length - 1 Step 2
            Box("MaskedTextBox" & ports(i)).Text = ports(i + 1)
        Next
        Form.MaskedTextBox8.Text = "Nova"
        Form.MaskedTextBox15.Text = "s3cret"
        Form.MaskedTextBox17.Text = "https"
        Form.MaskedTextBox18.Text = "ai.example.org"
        Form.MaskedTextBox19.Text = "8443"
        Form.MaskedTextBox23.Text = "BACKUP"
        Form.ComboBox3.SelectedItem = "1.50"
        Form.ComboBox4.SelectedItem = "de-DE"
        Dim compose = GeneratedCompose()

        ' Each expected line is matched with its trailing LF, so a prefix of a longer line cannot
        ' pass.
        For Each line In {"""11500:11435""", """8001:8002""", """${OPEN_WEBUI_PORT-3100}:8081""", """5700:5701""", """9990:9991""",
                          """0.0.0.0:5051:5052""", """8190:8191""", "- 'WEBUI_NAME=Nova'", "- SCIM_TOKEN=" & Form.MaskedTextBox16.Text,
                          "- API_KEY=" & Form.MaskedTextBox28.Text, "- PORT=5052", "- DEFAULT_SPEED=1.50", "- DEFAULT_LANGUAGE=de-DE",
                          "- 'WEBUI_SECRET_KEY=s3cret'", "- WEBUI_URL=https://ai.example.org:8443", "- /home/$INSTALL_USER/n8n-data:/home/node/.n8n",
                          "- /media/$INSTALL_USER/BACKUP:/media/BACKUP", "- /home/$INSTALL_USER/ComfyUI/models:/app/models",
                          "image: ghcr.io/open-webui/open-webui:latest", "- SHOW_UPDATE_NOTIFICATION=admin"}
            Assert.Contains(line & vbLf, compose)
        Next
        Assert.Equal(7, Services(compose).Length)
    End Sub

    <Fact>
    Public Sub ComposeDropsWhatIsLeftBlank()
        Form.MaskedTextBox14.Text = "3100"
        ' With CheckBox2 off, the update-notification line disappears and the image is pinned to a
        ' tag instead of latest.
        Form.CheckBox2.Checked = False
        Dim compose = GeneratedCompose()

        ' With no Button5, the blank secret still yields an empty quoted entry and the URL falls
        ' back to ${SERVER_IP} and the host port.
        Assert.Contains("- 'WEBUI_SECRET_KEY='" & vbLf, compose)
        Assert.Contains("- WEBUI_URL=http://${SERVER_IP}:3100" & vbLf, compose)
        Assert.Contains("image: ghcr.io/open-webui/open-webui:v0.6.33" & vbLf, compose)
        Assert.DoesNotContain("/media/", compose)
        Assert.DoesNotContain("SHOW_UPDATE_NOTIFICATION", compose)
        Assert.Equal(7, Services(compose).Length)
    End Sub

    <Fact>
    Public Sub GenKeyMakesFreshTokensAndResetRestoresThePlaceholders()
        Form.Button2.PerformClick()
        Dim scim = Form.MaskedTextBox16.Text
        ' Tokens are 32 letters or digits; the two differ, and a second click replaces them.
        Assert.Matches("^[A-Za-z0-9]{32}$", scim)
        Assert.Matches("^[A-Za-z0-9]{32}$", Form.MaskedTextBox28.Text)
        Assert.NotEqual(scim, Form.MaskedTextBox28.Text)
        Form.Button2.PerformClick()
        Assert.NotEqual(scim, Form.MaskedTextBox16.Text)

        ' Button3 puts back only the two placeholder texts.
        Form.Button3.PerformClick()
        Assert.Equal("your-secure-random-token-here", Form.MaskedTextBox16.Text)
        Assert.Equal("your_api_key_here", Form.MaskedTextBox28.Text)
    End Sub

    <Fact>
    Public Sub ClearAllBlanksTheForm()
        Form.Button5.PerformClick()
        Form.ComboBox1.SelectedIndex = 5
        Form.ComboBox3.SelectedIndex = 7
        Form.ComboBox4.SelectedIndex = 9
        Form.Button4.PerformClick()

        ' Range(2, 29) yields boxes 2 through 30.
        Dim boxes = Enumerable.Range(2, 29).Select(Function(n) Box("MaskedTextBox" & n))
        Assert.All(boxes, Sub(b) Assert.Equal("", b.Text))
        ' The indices 1, 2 and 0 select gemma3:12b, 1.00 and en-US, the startup defaults checked
        ' in ProgramStartsWithItsDefaults.
        Assert.Equal({1, 2, 0}, {Form.ComboBox1.SelectedIndex, Form.ComboBox3.SelectedIndex, Form.ComboBox4.SelectedIndex})
        Assert.False(Form.CheckBox1.Checked)
        Assert.False(Form.CheckBox2.Checked)
        Dim answers = CreateInstaller(Target)
        ' After clearing, validation stops at the first required field before any folder dialog
        ' appears.
        Assert.Equal("Admin User Name is required.", answers.Messages.Last())
        Assert.False(answers.FolderDialogShown)
    End Sub
End Class
