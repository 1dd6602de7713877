' Form1's HTTP redirect listing, status log and menu handlers. get_http downloads (or reads from
' the cache file) the redirect server's HTML page and scans it for "A HREF" links. It keeps the
' links whose extension matches compext and turns each into a bare, decoded file name in mdata.
' Progress and errors go through rtupd, which writes to the rtstatus box and the console, and also
' to log.txt in automated runs. The menu and control handlers copy settings between module fields,
' the settings and FTP windows, and per-profile registry entries.
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.IO
Imports System.IO.Path
Imports System.Windows.Forms


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Get redirect file list.
    Public Sub get_http(ByRef tcount As Integer, ByRef mdata() As String, ByRef offset As Integer, ByRef compext As String, ByRef errflag As Integer, ByRef cacheans As Boolean)
        Dim pos As Object
        Dim intoutstream As StreamReader
        Dim WebPage As Object
        Dim buff As Byte()
        Dim [cchar] As Object
        Dim clentry As Object
        Dim p1 As Object
        Dim pos1 As Object
        Dim escape As Object
        Dim original As Object
        Dim unknown As Object
        rtupd("Getting redirect file listing via HTTP, please wait...")

        ' A cache file that exists is read whatever cacheans says; cacheans only decides whether a
        ' fresh download is written to it, and the Clear Cache menu removes it.
        If File.Exists(Form1.uccpath & "\~templist.txt") = True Then
            rtupd("Using cached look up..", False)
            intoutstream = File.OpenText(Form1.uccpath & "\~templist.txt")
            WebPage = intoutstream.ReadToEnd
            intoutstream.Close()
        Else
            On Error Resume Next

            ' Download failures are caught through Err instead of an exception, so errflag can be
            ' set to 1 and the caller can see that no list was built.
            buff = WebClient1.DownloadData(rurl)
            If Err.Number > 0 Then
                rtupd("Error--" & Err.Description)
                Err.Clear()
                On Error GoTo 0
                errflag = 1
                Exit Sub
            End If
            On Error GoTo 0
            ' ASCII decoding turns any byte above 127 into "?", so non-ASCII characters in the
            ' listing are lost here.
            WebPage = System.Text.Encoding.ASCII.GetString(buff)


            If cacheans = True Then
                FileOpen(1, uccpath & "\~templist.txt", OpenMode.Output)
                PrintLine(1, WebPage)
                ' Closed before rtupd, which opens file number 1 for the log in automated runs.
                FileClose(1)
                rtupd("File listing cached.", False)
            End If

        End If
        ' An empty page, whether downloaded or cached, is treated as a server failure and sets
        ' errflag to 1.
        If WebPage = "" Then
            rtupd("Nothing returned from server, check URL.  Server may be down.")
            errflag = 1
            Exit Sub
        End If
        rtupd("Got file list, parsing data.....")

        ' mdata is reset to a single slot, and each accepted entry is stored at mdata(tcount)
        ' before the array grows by one. On return tcount indexes the last stored name, and mdata
        ' keeps one unused slot at the end.
        ReDim mdata(0)
        For p1 = 1 To Len(WebPage) - 6
            ' The comparison ignores case, so both "a href" and "A HREF" mark a link.
            If UCase(Mid(WebPage, p1, 6)) = "A HREF" Then 'this is a file entry
                'find the end
                clentry = 0
                [cchar] = ""
                ' clentry ends as the distance from the "A" of the match to the first ">" after
                ' it.
                While [cchar] <> ">"
                    clentry = clentry + 1
                    [cchar] = Mid(WebPage, p1 + clentry, 1)
                End While
                'don't check for more code...assume only one
                'tell what kind of entry it is--file or dir
                If Mid(WebPage, p1 + clentry - 4 + offset, Len(compext)) = compext Then
                    'It is an actual file

                    mdata(tcount) = Mid(WebPage, (p1 + 8), clentry - 13 + offset)
                    'do a convert to upper on file name if user requested it
                    If Form1.cscomp = False Then
                        ' When cscomp is False, names are upper-cased so that later comparisons
                        ' ignore case.
                        mdata(tcount) = UCase(mdata(tcount))
                    End If


                    'get the proper filename by removing the web server link info
                    Do
                        ' This loop removes everything up to the last "/", so "/maps/ab.uz"
                        ' becomes "ab.uz".
                        pos = InStr(1, mdata(tcount), "/")
                        If pos <> 0 Then
                            mdata(tcount) = Strings.Right(mdata(tcount), Len(mdata(tcount)) - pos)
                        Else
                            Exit Do
                        End If
                    Loop
                    ' The first pass decodes every &amp;, and each pass the next % escape after
                    ' the last one decoded, so a "%" that %25 gave is not read as an escape.
                    pos = 1
                    Do
                        While InStr(1, mdata(tcount), "&amp;", CompareMethod.Text) <> 0
                            pos1 = InStr(1, mdata(tcount), "&amp;", CompareMethod.Text)
                            escape = Mid(mdata(tcount), pos1, 5)
                            original = mdata(tcount)

                            ' Drops the 5-character entity: "a&amp;b" has length 7 and pos1 2,
                            ' giving "a" & "&" & Right(…, 1) = "a&b".
                            mdata(tcount) = Strings.Left(original, pos1 - 1) & "&" & Strings.Right(original, Len(original) - 4 - pos1)
                        End While
                        ' pos keeps the search moving forward. Each decoded escape sets it just
                        ' past the character that replaced it.
                        If InStr(pos, mdata(tcount), "%", CompareMethod.Text) <> 0 Then
                            pos1 = InStr(pos, mdata(tcount), "%", CompareMethod.Text)
                            escape = Mid(mdata(tcount), pos1, 3)
                            original = mdata(tcount)
                            Select Case LCase(escape)
                                Case "%20"
                                    [cchar] = " "
                                Case "%5d"

                                    [cchar] = "]"
                                Case "%5b"
                                    [cchar] = "["
                                Case "%7b"
                                    [cchar] = "{"
                                Case "%7d"
                                    [cchar] = "}"
                                Case "%60"
                                    [cchar] = "`"
                                Case "%5c"
                                    [cchar] = "\"
                                Case "%fc"
                                    [cchar] = "ü"
                                Case "%23"
                                    [cchar] = "#"
                                Case "%25"
                                    [cchar] = "%"
                                Case "%5e"
                                    [cchar] = "^"
                                Case "%7e"
                                    [cchar] = "~"
                                Case "%2b"
                                    [cchar] = "+"
                                Case Else
                                    ' An unknown escape is put back unchanged and the unknown flag ends the
                                    ' loop, since the same "%" would otherwise be found again on
                                    ' every pass.
                                    [cchar] = escape
                                    unknown = True
                            End Select
                            ' Right keeps what follows the 3-character escape: "a%20b" has length
                            ' 5 and pos1 2, so it keeps Right(…, 1) = "b" and gives "a b".
                            mdata(tcount) = Strings.Left(original, pos1 - 1) & [cchar] & Strings.Right(original, Len(original) - 2 - pos1)
                            pos = pos1 + Len([cchar])
                            If unknown = False Then
                                Continue Do
                            Else
                                unknown = False
                                Exit Do
                            End If

                        Else
                            Exit Do
                        End If
                    Loop
                    ' tcount only advances for entries that pass the extension test, so directory
                    ' links and other files are skipped.
                    tcount = tcount + 1
                    ReDim Preserve mdata(tcount)
                End If
            End If
        Next

        ' This turns the count of stored entries into the index of the last one.
        tcount = tcount - 1
    End Sub

    Private Sub command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles command1.Click
        rtstatus.Clear()
        ' The status log is cleared before each run so it only shows messages from that run.
        torratia()
    End Sub


    Private Sub SetText(newText As String)
        ' SetText calls itself through Invoke when it is called off the UI thread. Invoke blocks
        ' until the UI thread has set rtstatus.Text.
        Dim mcall As SetTextCallback
        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If rtstatus.InvokeRequired = True Then ' need to do thread safe call so we need the "invoke" object
            mcall = New SetTextCallback(AddressOf SetText)
            Me.Invoke(mcall, New Object() {newText})
        Else
            rtstatus.Text = newText
        End If
    End Sub


    ''' <summary>
    ''' clear and addcrlf default to appending msg on a new line. Passing False as the second
    ''' argument, as most callers do, only makes the default explicit.
    ''' </summary>
    Public Sub rtupd(ByVal msg As String, Optional ByRef clear As Boolean = False, Optional ByRef addcrlf As Boolean = True)
        If clear = False Then

            rtstatus.AppendText(msg)
        Else
            ' clear = True replaces the whole log with msg instead of appending.
            ' Mono's TextBox fails on replacing text with lines selected, so the selection goes first.
            rtstatus.SelectionLength = 0
            rtstatus.Text = msg
        End If
        If addcrlf = True Then
            rtstatus.AppendText(vbCrLf)
        End If
        ' Moving the caret to the end and scrolling keeps the newest message in view.
        rtstatus.SelectionStart = Len(rtstatus.Text)
        rtstatus.ScrollToCaret()
        If frmSplash.automated = True Then
            ' log.txt is opened and closed on every message, so it holds a full copy of the log
            ' even if the program stops in the middle of a run.
            FileOpen(1, apppath & "\log.txt", OpenMode.Append)
            PrintLine(1, msg)
            FileClose(1)
        End If
        Console.WriteLine(msg)
    End Sub

    Private Sub mnuSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings.Click
        ' A settings window closed by the user is disposed, so a new one is created; one that is
        ' only hidden is reused.
        If form3.IsDisposed = True Then
            form3 = New Form3
        End If
        form3.Show()
        ' A settings window that is still open keeps its items, so they are not added twice.
        form3.ComboBox1.Items.Clear()
        form3.Text1.Text = uccpath
        form3.Text2.Text = comppath
        form3.text3.Text = cfolder
        form3.text4.Text = decomppath
        form3.TextBox1.Text = ftptempfolder
        form3.Check1.Checked = cscomp
        form3.Check2.Checked = cachehtml
        form3.Check3.Checked = TOsmall
        form3.Check4.Checked = useexcep
        form3.check5.Checked = copyfile
        form3.check6.Checked = ignoredir
        ' The list of exception choices depends on the game version, and each version names its
        ' own custom ini file. Versions 1 and 5 share the same list, and only they enable Check3
        ' (TOsmall).
        Select Case utversion
            Case 1
                form3.Check3.Enabled = True
                form3.ComboBox1.Items.Add("Original Content")
                form3.ComboBox1.Items.Add("Original & Bonus Pack Content")
                form3.ComboBox1.Items.Add("Custom (ut1custom.ini)")
            Case 2
                form3.Check3.Enabled = False
                form3.ComboBox1.Items.Add("Original Content")
                form3.ComboBox1.Items.Add("Original & Bonus Pack Content")
                form3.ComboBox1.Items.Add("Custom (2k3custom.ini)")
            Case 3
                form3.Check3.Enabled = False
                form3.ComboBox1.Items.Add("Original Content")
                form3.ComboBox1.Items.Add("Original & Bonus Pack Content")
                form3.ComboBox1.Items.Add("Custom (u2xmpcustom.ini)")
            Case 4
                form3.Check3.Enabled = False
                form3.ComboBox1.Items.Add("Original Content")
                form3.ComboBox1.Items.Add("Original & Bonus Pack Content")
                form3.ComboBox1.Items.Add("Custom (2k4custom.ini)")
            Case 5
                form3.Check3.Enabled = True
                form3.ComboBox1.Items.Add("Original Content")
                form3.ComboBox1.Items.Add("Original & Bonus Pack Content")
                form3.ComboBox1.Items.Add("Custom (ut1custom.ini)")
        End Select
        ' The text is set after the items are added so that a saved choice matching an item shows
        ' as selected.
        form3.ComboBox1.Text = elist_touse
        ' The exception list can only be chosen while Check4 (useexcep) is ticked.
        If form3.Check4.Checked = True Then
            form3.ComboBox1.Enabled = True
        Else
            form3.ComboBox1.Enabled = False
        End If
        form3.Focus()
    End Sub

    ' Text1 stands for the game folder (Local) or the game server's FTP folder (FTP).
    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        ' utqtype 1 means a local game folder; any other value sends the text to the FTP folder
        ' setting.
        If utqtype = 1 Then
            fileloc = Text1.Text
        Else
            ftpfileloc = Text1.Text
        End If
    End Sub

    ' Text2 stands for the redirect URL (HTTP) or folder (Local); in FTP mode it holds a notice.
    Private Sub Text2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text2.TextChanged
        ' Only qtype 1 and 3 store the text; in any other mode edits to Text2 are ignored.
        Select Case qtype
            Case 1
                rurl = Text2.Text
            Case 3
                qfileloc = Text2.Text
        End Select
    End Sub

    Private Sub command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles command2.Click
        FolderBrowserDialog1.Reset()
        FolderBrowserDialog1.SelectedPath = Text1.Text
        ' Setting Text1.Text raises Text1_TextChanged, which stores the chosen folder in fileloc
        ' or ftpfileloc.
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then Text1.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub command5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles command5.Click
        ftp()
    End Sub

    ' Saves the current profile, makes the chosen one current and loads its settings.
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' initgui guards against saving and reloading while the combo box is being filled at
        ' startup.
        If Not initgui Then Exit Sub
        ' The profile being left is written out before Current changes, so its edits are not lost.
        ' readreg then loads the new profile's settings.
        writereg()
        If ComboBox1.SelectedIndex = 0 Then
            ' Index 0 is the Default profile, which is stored as an empty Current name.
            SaveSetting("TORRATIA2", "Global", "Current", "")
        Else
            SaveSetting("TORRATIA2", "Global", "Current", ComboBox1.Text)
        End If
        readreg()
    End Sub

    Private Sub mnuNewProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewProfile.Click
        Dim name As String = InputBox("Name of the new profile:", "New Profile")
        ' A cancelled InputBox returns "", so cancelling creates nothing.
        If name = "" Then Exit Sub
        ' The new profile starts with only the current game version as its mode, and each profile
        ' is a separate registry application named "TORRATIA2_" plus its name.
        SaveSetting("TORRATIA2_" & name, "Config", "mode", utversion)
        SaveSetting("TORRATIA2_" & name, "Config", "name", name)
        ' Selecting the new item raises SelectedIndexChanged, which saves the current profile and
        ' switches to the new one.
        ComboBox1.SelectedIndex = ComboBox1.Items.Add(name)
    End Sub

    Private Sub mnuDeleteProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteProfile.Click
        ' Index -1 (nothing selected) is refused along with 0.
        If ComboBox1.SelectedIndex <= 0 Then
            rtupd("The Default profile cannot be deleted.", False, True)
            Exit Sub
        End If
        Dim name As String = ComboBox1.Text
        ' Switching to Default first makes SelectedIndexChanged save the old profile through
        ' writereg. Deleting afterwards removes those saved keys too, so the profile does not come
        ' back.
        ComboBox1.SelectedIndex = 0
        DeleteSetting("TORRATIA2_" & name)
        ComboBox1.Items.Remove(name)
        rtupd("Profile " & name & " deleted.", False, True)
    End Sub

    ' Redirect FTP Settings ("r") and Game Server FTP Settings share frmftp.
    Private Sub mnuFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFTP.Click, mnuUTFTP.Click
        If frmftp.IsDisposed = True Then
            frmftp = New frmftp
        End If
        ' Both menu items share this handler; sender tells which one was clicked. ftpset records
        ' which set of FTP fields the window was filled from.
        If sender Is mnuFTP Then
            ftpset = "r"
            frmftp.Text1.Text = ftpserv
            frmftp.Text2.Text = ftpuser
            frmftp.Text3.Text = ftppass
            frmftp.Text4.Text = ftppath
            frmftp.Text5.Text = ftpport
            frmftp.CheckBox1.Checked = ftppasv
        Else
            ftpset = "ut"
            frmftp.Text1.Text = utftpserv
            frmftp.Text2.Text = utftpuser
            frmftp.Text3.Text = utftppass
            frmftp.Text4.Text = utftppath
            frmftp.Text5.Text = utftpport
            frmftp.CheckBox1.Checked = utftppasv
        End If
        frmftp.Show()
        frmftp.Focus()
    End Sub

    Private Sub mnuClear_Cache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClear_Cache.Click
        ' The next HTTP listing is then downloaded again instead of being read from the cache.
        If File.Exists(uccpath & "\~templist.txt") = True Then Kill(uccpath & "\~templist.txt")
        rtupd("Cache cleared.", False, True)
    End Sub

    Private Sub MnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuExit.Click
        Me.Close()
    End Sub

    ' The current settings for a bug report; no password is shown.
    Private Sub mnuPrintDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintDebug.Click
        ' Each call passes clear as False, so every line is appended to the log and the earlier
        ' output stays.
        rtupd("TORRATIA version " & Versionstr & ", game version " & utversion & ", profile " & sufprofile, False, True)
        rtupd("uccpath=" & uccpath & " fileloc=" & fileloc & " comppath=" & comppath & " decomppath=" & decomppath, False, True)
        rtupd("cfolder=" & cfolder & " ccfolder=" & ccfolder & " ftptempfolder=" & ftptempfolder, False, True)
        rtupd("qtype=" & qtype & " utqtype=" & utqtype & " rurl=" & rurl & " qfileloc=" & qfileloc & " ftpfileloc=" & ftpfileloc, False, True)
        rtupd("ftpserv=" & ftpserv & ":" & ftpport & " ftpuser=" & ftpuser & " ftppath=" & ftppath & " ftppasv=" & ftppasv, False, True)
        rtupd("utftpserv=" & utftpserv & ":" & utftpport & " utftpuser=" & utftpuser & " utftppath=" & utftppath & " utftppasv=" & utftppasv, False, True)
        rtupd("cscomp=" & cscomp & " cachehtml=" & cachehtml & " useexcep=" & useexcep & " elist=" & elist_touse & " TOsmall=" & TOsmall & " copyfile=" & copyfile & " ignoredir=" & ignoredir, False, True)
    End Sub

End Class
