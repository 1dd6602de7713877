Imports TORRATIA

''' <summary>
''' Each test drives the splash agreement or a separate run of the built program, and xUnit's
''' Dispose calls closeall after every test.
''' </summary>
Public Class StartTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        closeall()
    End Sub

    <Fact>
    Public Sub AgreeOpensTheMainWindowWhereItWasAndDontShowAgainSkipsTheAgreement()
        Dim f As Form1 = start()
        Assert.True(f.Visible)
        ' With nothing configured, the first status panel shows UT2K4 as the game.
        Assert.Equal("Game:  UT2K4", f.StatusBar1.Panels(0).Text)
        closeall()
        ' Bounds saved under the Global section are expected to be restored when the agreement is
        ' accepted.
        SaveSetting("TORRATIA2", "Global", "Left", "40")
        SaveSetting("TORRATIA2", "Global", "Top", "30")
        SaveSetting("TORRATIA2", "Global", "Width", "500")
        SaveSetting("TORRATIA2", "Global", "Height", "450")
        Dim splash As New frmSplash
        splash.Show()
        ' Ticking CheckBox1 before accepting is stored as HideDisc "True", which lets the next
        ' start skip the agreement.
        splash.CheckBox1.Checked = True
        splash.Button1.PerformClick()
        f = Application.OpenForms.OfType(Of Form1)().Last()
        Assert.Equal(New Drawing.Rectangle(40, 30, 500, 450), f.Bounds)
        Assert.Equal("True", GetSetting("TORRATIA2", "Global", "HideDisc"))
        closeall()
        ' The next start agrees by itself.
        splash = New frmSplash
        splash.Show()
        ' DoEvents gives queued window messages a turn so the splash can accept the agreement and
        ' hide itself.
        Application.DoEvents()
        Assert.False(splash.Visible)
        Assert.True(Application.OpenForms.OfType(Of Form1)().Any())
    End Sub

    <Fact>
    Public Sub UnattendedRunQueriesCompressesUploadsLogsAndCloses()
        Dim game As String = newgame("Maps/DM-Auto.ut2")
        Dim comp As String = newfolder()
        Dim f As Form1 = configure(start(), game)
        ftpsettings("auto")
        ' writereg stores the configuration so the new process can read it.
        f.writereg()
        closeall()
        Dim log As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log.txt")
        IO.File.Delete(log)
        ' The built program runs under mono with ut2k4, ftp, the game folder and a staging folder
        ' as its four arguments.
        Dim run As Process = Process.Start("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TORRATIA.exe") & " ut2k4 ftp " & game & " " & comp)
        Assert.True(run.WaitForExit(120000))
        Dim logged As String = IO.File.ReadAllText(log)
        ' Line endings are made uniform: a bare LF becomes CRLF, and an original CRLF first
        ' becomes CR CR LF, then is collapsed back to CRLF.
        Assert.Contains("DM-Auto.ut2" & vbCrLf, logged.Replace(vbLf, vbCrLf).Replace(vbCr & vbCr, vbCr))
        Assert.Contains("All files processed successfully", logged)
        Assert.True(IO.File.Exists(Path.Combine(ftproot, "auto", "DM-Auto.ut2.uz2")))
        ' After a successful upload the staging folder is expected to be empty.
        Assert.Empty(Directory.GetFiles(comp))
        ' A single folder is no unattended run: the agreement waits.
        run = Process.Start("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TORRATIA.exe") & " " & comp)
        ' Still running after five seconds means it is waiting at the agreement, so Kill ends it.
        Assert.False(run.WaitForExit(5000))
        run.Kill()
    End Sub

End Class
