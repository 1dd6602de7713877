Imports TORRATIA

''' <summary>
''' Every test starts the program with no saved settings; Dispose closes all forms between tests.
''' </summary>
Public Class MenuTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        closeall()
    End Sub

    <Fact>
    Public Sub FtpToServerUploadsTheCompressedFiles()
        Dim game As String = newgame("Compressed/DM-Up.ut2.uz2")
        Dim f As Form1 = configure(start(), game)
        ftpsettings("upload1")
        ' The one dialog the upload raises is answered No; the compressed file must then be on the
        ' server and still in the local folder.
        answer(Nothing, "No")
        f.command5.PerformClick()
        Assert.Contains("All files processed successfully", f.rtstatus.Text)
        Assert.True(IO.File.Exists(Path.Combine(ftproot, "upload1", "DM-Up.ut2.uz2")))
        Assert.True(IO.File.Exists(Path.Combine(game, "Compressed", "DM-Up.ut2.uz2")))
        ' The server refuses the write: a folder there has the file's name.
        ftpsettings("upload2")
        Directory.CreateDirectory(Path.Combine(ftproot, "upload2", "DM-Up.ut2.uz2"))
        f.command5.PerformClick()
        ' The failed upload must be reported and command5 left enabled for another try.
        Assert.Contains("One or more uploads produced an error", f.rtstatus.Text)
        Assert.True(f.command5.Enabled)
    End Sub

    <Fact>
    Public Sub EachGameVersionKeepsItsOwnSettingsAcrossSwitchesAndRestarts()
        Dim f As Form1 = start()
        ' Text typed for UT2004 must survive a switch away and back, while UT2003 first shows its
        ' own default redirect.
        f.Text2.Text = "http://redirect.example/2004/"
        f.mnuUT2k3m.PerformClick()
        Assert.Equal("http://uz2.gameservers.net/ut2003/", f.Text2.Text)
        ' UMOD install is enabled for UT2003 and disabled after mnuUT1m.
        Assert.True(f.mnuUinstall.Enabled)
        f.Text2.Text = "http://redirect.example/2003/"
        f.mnuUT2k4.PerformClick()
        Assert.Equal("http://redirect.example/2004/", f.Text2.Text)
        f.mnuUT1m.PerformClick()
        Assert.False(f.mnuUinstall.Enabled)
        f.mnuUTqF.PerformClick()
        f.mnuLqt.PerformClick()
        f.Text2.Text = "/srv/redirect"
        ' writereg saves everything and start(False) keeps the saved settings, so after the
        ' restart UT1 is still chosen and the status bar shows what mnuUTqF and mnuLqt set.
        f.writereg()
        closeall()
        f = start(False)
        Assert.True(f.mnuUT1m.Checked)
        Assert.Equal({"Game:  UT1-lzma", "Redirect: Local", "Server: FTP", "/srv/redirect"}, {f.StatusBar1.Panels(0).Text, f.StatusBar1.Panels(1).Text, f.StatusBar1.Panels(2).Text, f.Text2.Text})
        f.mnuUT2k3m.PerformClick()
        ' The UT2003 address typed before the restart comes back from storage.
        Assert.Equal("http://redirect.example/2003/", f.Text2.Text)
    End Sub

    <Fact>
    Public Sub FtpSettingsDialogsFillAndStoreEachSetWithThePasswordEncrypted()
        Dim f As Form1 = start()
        f.mnuFTP.PerformClick()
        Dim dialog As frmftp = Application.OpenForms.OfType(Of frmftp)().Last()
        Assert.Equal("uz2.gameservers.net", dialog.Text1.Text)
        dialog.Text1.Text = "redirect.example"
        dialog.Text3.Text = "pass1"
        dialog.Button1.PerformClick()
        ' mnuUTFTP opens a second form of the same type for the game server's set; Last() picks
        ' the newest one.
        f.mnuUTFTP.PerformClick()
        dialog = Application.OpenForms.OfType(Of frmftp)().Last()
        dialog.Text1.Text = "server.example"
        dialog.Text3.Text = "pass2"
        dialog.Button1.PerformClick()
        f.writereg()
        ' SaveSetting keeps values under HKCU\Software\VB and VBA Program
        ' Settings\<app>\<section>, here TORRATIA2 and UT2K4.
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\TORRATIA2\UT2K4")
        Assert.IsType(Of Byte())(key.GetValue("ftppassb"))
        ' A Byte() value gives only its type name from ToString, so this catches the password only
        ' where it was stored as text.
        Assert.DoesNotContain("pass1", String.Join(" ", key.GetValueNames().Select(Function(n) key.GetValue(n).ToString())))
        ' Clearing the password shows that readreg restores both sets, passwords included, from
        ' the registry.
        Form1.ftppass = ""
        f.readreg()
        Assert.Equal({"redirect.example", "pass1", "server.example", "pass2"}, {Form1.ftpserv, Form1.ftppass, Form1.utftpserv, Form1.utftppass})
    End Sub

    <Fact>
    Public Sub ClearCacheDeletesTheCachedListing()
        Dim f As Form1 = configure(start(), newgame())
        ' A 10-byte ~templist.txt is put in the ucc folder for the menu to remove.
        write(Path.Combine(Form1.uccpath, "~templist.txt"), 10)
        f.mnuClear_Cache.PerformClick()
        Assert.False(IO.File.Exists(Path.Combine(Form1.uccpath, "~templist.txt")))
    End Sub

    <Fact>
    Public Sub ProfilesKeepTheirOwnSettingsAndCanBeDeleted()
        Dim f As Form1 = start()
        ' The new profile's name is typed into the input box that the click opens.
        answer("LAN", "OK")
        f.mnuNewProfile.PerformClick()
        Assert.Equal({"LAN", "Profile: LAN"}, {f.ComboBox1.Text, f.StatusBar1.Panels(3).Text})
        f.Text2.Text = "http://lan.example/"
        ' Index 0 is Default, which still shows the UT2004 default address; selecting LAN brings
        ' its own back.
        f.ComboBox1.SelectedIndex = 0
        Assert.Equal("http://uz2.gameservers.net/ut2004/", f.Text2.Text)
        f.ComboBox1.SelectedItem = "LAN"
        Assert.Equal("http://lan.example/", f.Text2.Text)
        ' With LAN selected, deleting leaves only Default, both in the list and in what
        ' parse_profile reads back.
        f.mnuDeleteProfile.PerformClick()
        Assert.Equal({"Default"}, f.ComboBox1.Items.Cast(Of String)().ToArray())
        Assert.Equal({"Default"}, f.parse_profile())
    End Sub

    <Fact>
    Public Sub RedirectFileListAndSanityCheckReportTheRedirectsFiles()
        Dim folder As String = Path.Combine(httproot, "sanity")
        write(Path.Combine(folder, "DM-Served.ut2.uz2"), 100)
        ' Listed by the server but not served.
        Process.Start("ln", "-s missing " & Path.Combine(folder, "DM-Broken.ut2.uz2")).WaitForExit()
        Dim f As Form1 = configure(start(), newgame())
        f.Text2.Text = httpurl & "sanity/"
        Form1.cscomp = False
        f.mnuRedirect_list.PerformClick()
        Assert.Contains("DM-Served.ut2.uz2", f.rtstatus.Text)
        ' Both files count, the broken one included.
        Assert.Contains("2 files on the redirect server", f.rtstatus.Text)
        f.mnuSanityCheck.PerformClick()
        Assert.Contains("DM-Broken.ut2.uz2 is not served", f.rtstatus.Text)
        ' Each listed file is requested, and only the broken link fails.
        Assert.Contains("2 files checked, 1 failed.", f.rtstatus.Text)
    End Sub

    <Fact>
    Public Sub CheckForUpdateComparesWithTheNewestVersion()
        Dim f As Form1 = start()
        f.mnuUpdate.PerformClick()
        ' start has cleared TORRATIA2, so no UpdateURL is set yet.
        Assert.Contains("No update address set", f.rtstatus.Text)
        IO.File.WriteAllText(Path.Combine(httproot, "version.txt"), "3.10" & vbLf)
        SaveSetting("TORRATIA2", "Global", "UpdateURL", httpurl & "version.txt")
        f.mnuUpdate.PerformClick()
        ' The 3.10 in the file, trailing line feed and all, is compared with this build's 3.02.
        Assert.Contains("TORRATIA version 3.10 is out, you have 3.02.", f.rtstatus.Text)
    End Sub

    <Fact>
    Public Sub HelpPrintDebugAboutAndStatusLabel()
        Dim f As Form1 = configure(start(), newgame())
        Assert.True(IO.File.Exists(Path.Combine(Form1.apppath, "Help", "TORRATIA Readme.htm")))
        ' An explorer that notes the arguments it is given.
        Dim bin As String = newfolder()
        ' The script writes each argument on its own line to explorer.args beside itself
        ' ($0.args).
        IO.File.WriteAllText(Path.Combine(bin, "explorer"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" >""$0.args""" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "explorer")).WaitForExit()
        Dim searchpath As String = Environ("PATH")
        ' With this folder first on PATH the help menu starts the script; PATH is put back right
        ' after the click.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & searchpath)
        f.mnuHelp.PerformClick()
        Environment.SetEnvironmentVariable("PATH", searchpath)
        Dim args As String = Path.Combine(bin, "explorer.args")
        ' Waits up to 50 × 100 ms, 5 seconds, for the script to finish writing its line.
        For i As Integer = 1 To 50
            If IO.File.Exists(args) AndAlso IO.File.ReadAllText(args).EndsWith(vbLf) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' A single argument: the readme path joined with backslashes as the program builds it.
        Assert.Equal({Form1.apppath & "\Help\TORRATIA Readme.htm"}, IO.File.ReadAllLines(args))
        Form1.ftppass = "secret1"
        For i As Integer = 1 To 5
            f.mnuPrintDebug.PerformClick()
        Next
        Assert.Contains("uccpath=" & Form1.uccpath, f.rtstatus.Text)
        ' The debug print lists settings such as uccpath but must not show the FTP password.
        Assert.DoesNotContain("secret1", f.rtstatus.Text)
        f.mnuAbout.PerformClick()
        Assert.Contains("3.02", Application.OpenForms.OfType(Of frmAbout)().Single().Label1.Text)
        ' Lines of the status text are selected and scrolled to, as a user does.
        f.Activate()
        Application.DoEvents()
        f.rtstatus.Focus()
        f.rtstatus.Select(10, 300)
        f.rtstatus.ScrollToCaret()
        Application.DoEvents()
        ' Label has no PerformClick, so its protected OnClick is called by reflection; clicking
        ' Label3 must leave the status text as a bare line break.
        f.Label3.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Label3, {EventArgs.Empty})
        Assert.Equal(vbCrLf, f.rtstatus.Text)
    End Sub

End Class
