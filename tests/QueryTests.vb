Imports TORRATIA

''' <summary>
''' xUnit makes a new instance for each test and disposes it afterwards, so closeall runs after
''' every test and no form is left for the next one.
''' </summary>
Public Class QueryTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        closeall()
    End Sub

    <Fact>
    Public Sub QueryOverHttpListsAndCompressesTheMissingFiles()
        ' Only DM-Here gets a compressed copy on the HTTP root, so DM-Gone in Maps and Mine.u in
        ' System are the two files expected to be reported missing.
        Dim game As String = newgame("Maps/DM-Here.ut2", "Maps/DM-Gone.ut2", "System/Mine.u")
        write(Path.Combine(httproot, "DM-Here.ut2.uz2"), 100)
        Dim f As Form1 = configure(start(), game)
        f.Text2.Text = httpurl
        ' With Check1 set, the missing files are expected to be compressed into the game's
        ' Compressed folder, as the file check below shows.
        f.Check1.Checked = True
        f.command1.PerformClick()
        Assert.Contains("Files missing on redirect server:", f.rtstatus.Text)
        Assert.Contains("DM-Gone.ut2", f.rtstatus.Text)
        Assert.Contains("Mine.u", f.rtstatus.Text)
        ' The found file must not appear anywhere in the status, not even as part of the missing
        ' list.
        Assert.DoesNotContain("DM-Here", f.rtstatus.Text)
        Assert.True(IO.File.Exists(Path.Combine(game, "Compressed", "DM-Gone.ut2.uz2")))
        ' The query button is expected to be enabled again once the query has finished.
        Assert.True(f.command1.Enabled)
    End Sub


    <Fact>
    Public Sub QueryAgainstAnFtpRedirectWithoutSubfolders()
        ' Two packages sit at the game root and one under Maps; with CheckBox1 cleared only the
        ' root is searched, so DM-Deep appears nowhere in the missing list.
        Dim game As String = newgame("DM-Both.ut2", "DM-Only.ut2", "Maps/DM-Deep.ut2")
        Dim f As Form1 = configure(start(), game)
        ftpsettings("redirect1")
        write(Path.Combine(ftproot, "redirect1", "DM-Both.ut2.uz2"), 100)
        f.mnuFqt.PerformClick()
        f.CheckBox1.Checked = False
        f.command1.PerformClick()
        Assert.Contains("1 files found on redirect server", f.rtstatus.Text)
        Assert.Contains("Files missing on redirect server:" & vbCrLf & "DM-Only.ut2" & vbCrLf & "===", f.rtstatus.Text)
        ' No compression is wanted in this run, so the Compressed folder must not even be created.
        Assert.False(Directory.Exists(Path.Combine(game, "Compressed")))
    End Sub

    <Fact>
    Public Sub QueryOfAGameServerOverFtpDownloadsAndCompressesTheMissingFiles()
        Dim game As String = newgame()
        Dim f As Form1 = configure(start(), game)
        ftpsettings("server1")
        ' The server's folder also stands on this machine, which has its own copy of a package.
        Dim served As String = newfolder()
        ' Joining ftproot to the full path of served places the server's copy of that folder under
        ' the FTP root.
        write(Path.Combine(ftproot & served, "Maps", "DM-Remote.ut2"), 6000)
        write(Path.Combine(ftproot & served, "System", "Remote.u"), 6000)
        ' The .uz2 beside Remote.u is not counted as an unreal file, so the server count below is
        ' 3: DM-Remote.ut2, Remote.u and DM-Vanish.ut2.
        write(Path.Combine(ftproot & served, "System", "Remote.u.uz2"), 60)
        ' Remote.u is already on the redirect, so only DM-Remote and DM-Vanish are missing.
        write(Path.Combine(httproot, "Remote.u.uz2"), 60)
        ' This one goes from the server while the query runs, so its download fails.
        Dim vanishing As String = Path.Combine(ftproot & served, "Maps", "DM-Vanish.ut2")
        write(vanishing, 6000)
        write(Path.Combine(served, "Maps", "DM-Vanish.ut2"), 6000)
        ' The handler fires on every status update; once the file is gone, later calls try to
        ' delete a missing path, which File.Delete accepts without error.
        AddHandler f.rtstatus.TextChanged, Sub() If f.rtstatus.Text.Contains("Downloading DM-Vanish.ut2") Then IO.File.Delete(vanishing)
        f.mnuUTqF.PerformClick()
        ' The game-server FTP mode shows CheckBox2 in place of CheckBox1.
        Assert.True(f.CheckBox2.Visible)
        Assert.False(f.CheckBox1.Visible)
        f.Text1.Text = served
        f.CheckBox2.Checked = True
        f.Text2.Text = httpurl
        f.Check1.Checked = True
        f.command1.PerformClick()
        Assert.Contains("Found 3 unreal files on game server.", f.rtstatus.Text)
        Assert.Contains("Downloading DM-Remote.ut2", f.rtstatus.Text)
        Assert.True(IO.File.Exists(Path.Combine(game, "Compressed", "DM-Remote.ut2.uz2")))
        ' The downloaded package must not be left in the game's System folder once it is
        ' compressed.
        Assert.False(IO.File.Exists(Path.Combine(game, "System", "DM-Remote.ut2")))
        Assert.False(IO.File.Exists(Path.Combine(game, "Compressed", "DM-Vanish.ut2.uz2")))
        ' DM-Vanish failed and Remote.u was already on the redirect, so only DM-Remote counts and
        ' the total is 1.
        Assert.Contains("1 file(s) compresssed/moved successfully", f.rtstatus.Text)
        Assert.True(f.command1.Enabled)
    End Sub

    <Fact>
    Public Sub SettingsDialogsExceptionListAndSmallFileOptionTakeEffect()
        Dim game As String = newgame("System/Core.u", "Maps/DM-New.unr", "Maps/DM-Old.unr.uz")
        write(Path.Combine(game, "Textures", "Tiny.utx"), 100)
        Dim f As Form1 = configure(start(), game)
        ' Editing a list of the version left while the dialog was open opens nothing.
        f.mnuSettings.PerformClick()
        Application.OpenForms.OfType(Of Form3)().Last().ComboBox1.SelectedItem = "Custom (2k4custom.ini)"
        f.mnuUT2k3m.PerformClick()
        answer(Nothing, "Yes")
        ' Last() picks the most recently opened Form3, which here is still the one opened before
        ' the version switch.
        Application.OpenForms.OfType(Of Form3)().Last().Button7.PerformClick()
        f.mnuUT1UZ.PerformClick()
        f.Text1.Text = game
        f.mnuLqt.PerformClick()
        f.Text2.Text = newfolder()
        f.mnuSettings.PerformClick()
        ' Last() takes the dialog just opened, since an earlier Form3 may still be open.
        Dim settings As Form3 = Application.OpenForms.OfType(Of Form3)().Last()
        settings.Text1.Text = Path.Combine(game, "System")
        settings.Check4.Checked = True
        settings.ComboBox1.SelectedItem = "Original Content"
        settings.Check3.Checked = True
        ' Button1 applies the exception list and the small-file option before the query runs.
        settings.Button1.PerformClick()
        f.command1.PerformClick()
        ' Of the four files counted, only DM-New.unr is expected to pass the exception list and
        ' the small-file option.
        Assert.Contains("Found 4 unreal files on game server.  1 are valid.", f.rtstatus.Text)
        Assert.Contains("Files missing on redirect server:" & vbCrLf & "DM-New.unr" & vbCrLf & "===", f.rtstatus.Text)
    End Sub

    <Fact>
    Public Sub CleanIgnoresTheCacheAndDecompressedFoldersOnlyWhenAsked()
        Dim f As Form1 = configure(start(), newgame())
        Dim names() As String = {"A.u", "B.uxx", "C.u"}
        ' Names and folders pair by index: A.u in a System folder, B.uxx in cfolder and C.u in
        ' decomppath.
        Dim folders() As String = {"/game/System", Form1.cfolder, Form1.decomppath}
        Dim kept As String = "3", removed As String = ""
        Form1.ignoredir = False
        ' Passing copies means the second call starts from the same arrays; with ignoredir False
        ' nothing is dropped and kept stays 3.
        f.clean(names.Clone(), removed, kept, folders.Clone())
        Assert.Equal("3", kept)
        Form1.ignoredir = True
        f.clean(names, removed, kept, folders)
        ' With ignoredir True the cfolder and decomppath entries drop out: kept becomes 1, removed
        ' 2, and A.u stays first in names.
        Assert.Equal({"1", "2", "A.u"}, {kept, removed, names(0)})
    End Sub

    <Fact>
    Public Sub CaseInsensitiveHttpQueryAndCleanerMatchByUpperCaseAndKeepTheNames()
        Dim game As String = newgame("Maps/DM-Here.ut2", "Maps/DM-New.ut2")
        ' The redirect copy is lower case while the game's file is DM-Here, so only a
        ' case-insensitive match can find it.
        write(Path.Combine(httproot, "case", "dm-here.ut2.uz2"), 100)
        Dim f As Form1 = configure(start(), game)
        f.Text2.Text = httpurl & "case/"
        f.Check1.Checked = True
        Form1.cscomp = False
        f.command1.PerformClick()
        Assert.Contains("Files missing on redirect server:" & vbCrLf & "DM-New.ut2" & vbCrLf & "===", f.rtstatus.Text)
        ' Only DM-New is compressed, and its name keeps the game's casing rather than the case
        ' used for matching.
        Assert.Equal({"DM-New.ut2.uz2"}, Directory.GetFiles(Path.Combine(game, "Compressed")).Select(Function(p) Path.GetFileName(p)).ToArray())
        f.mnuRedirectCleaner.PerformClick()
        ' The cleaner also matches dm-here against DM-Here, so nothing on the redirect counts as
        ' unused.
        Assert.Contains("Found 0 files on the redirect that aren't used locally", f.rtstatus.Text)
    End Sub

    <Fact>
    Public Sub RedirectCleanerListsRedirectFilesNoLongerUsed()
        Dim game As String = newgame("Maps/DM-Used.ut2")
        Dim redirect As String = newfolder()
        write(Path.Combine(redirect, "DM-Used.ut2.uz2"), 100)
        write(Path.Combine(redirect, "DM-Unused.ut2.uz2"), 100)
        Dim f As Form1 = configure(start(), game)
        f.mnuLqt.PerformClick()
        f.Text2.Text = redirect
        f.mnuRedirectCleaner.PerformClick()
        Assert.Contains("Files on redirect, but missing locally:" & vbCrLf & "DM-Unused.ut2.uz2" & vbCrLf & "===", f.rtstatus.Text)
        Assert.Contains("Found 1 files on the redirect that aren't used locally", f.rtstatus.Text)
        ' A recursive listing of a folder that does not exist finds nothing.
        f.CheckBox1.Checked = True
        f.Text1.Text = Path.Combine(game, "Gone")
        f.mnuRedirectCleaner.PerformClick()
        Assert.Contains("No unreal related files found locally!", f.rtstatus.Text)
        ' The cleaner is expected to leave no ~RSClist.bat behind in System.
        Assert.False(IO.File.Exists(Path.Combine(game, "System", "~RSClist.bat")))
    End Sub

End Class
