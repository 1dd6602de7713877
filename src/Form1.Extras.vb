Imports EnterpriseDT.Net.Ftp
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.IO

Partial Public Class Form1

    Inherits System.Windows.Forms.Form

    'Variable Definitions
    ' 2 = UT2k3, 3 = U2XMP, 4 = UT2k4, 5 = UT1 via uz2, otherwise it holds the installpath of the mod.  Anything other than 1-5 should be a full installpath to a mod

    ''' <summary>
    ''' tcount ends as the last used index of mdata, not a count: -1 means no match, so callers use
    ''' tcount + 1 as the number of files.
    ''' </summary>
    Sub get_ftp(ByRef tcount As Integer, ByRef mdata() As String, ByRef offset As Integer, ByRef compext As String, ByRef errflag As Integer, ByRef cacheans As Boolean) ' Checks redirect server via  FTP for files that exist
        'this sub only reads data - it opens a connection to the redirect server, gets a list of the files there, and stores the information in mdata
        'tcount is used to indicate the total number of entries in mdata - this is a max which is found in the loop and stored temporarily.  mdata() is dimmensioned in this sub to tcount+1 after filtering relevant file types
        'This subroutine looks for compression file types only
        rtupd("Getting redirect file listing via FTP, please wait...", False, True)


        Dim ftpc As New FTPClient()
        AddHandler ftpc.BytesTransferred, AddressOf ftpupd
        Dim rList
        Try
            If ftppasv Then
                ftpc.ConnectMode = FTPConnectMode.PASV
            Else
                ftpc.ConnectMode = FTPConnectMode.ACTIVE
            End If

            ftpc.RemoteHost = ftpserv
            ' ftpport is a string, so a non-numeric value fails here inside the Try and is
            ' reported through errflag like any other connection failure.
            ftpc.ControlPort = ftpport
            ftpc.Connect()
            ftpc.User(ftpuser)
            ftpc.Password(ftppass)
            ftpc.TransferType = FTPTransferType.BINARY
            ' With no base path, the listing is taken from the login directory.
            If ftppath <> "" Then ftpc.ChDir(ftppath)
            rtupd("Connected", False, True)
            rList = ftpc.Dir()
            ftpc.Quit()
        Catch ex As Exception
            rtupd(ex.Message, False, True)
            If ftpc.IsConnected Then ftpc.Quit()
            ' Returning here leaves tcount and mdata as the caller passed them, so callers must
            ' check errflag before reading them.
            errflag = 1
            Return
        End Try
        rtupd("Got file list, parsing data...", False, True)
        'we should only return files with the compression extension given.  The compext field will only have the correct four letters in it
        tcount = -1
        Dim i, rname
        For i = 0 To UBound(rList)
            rname = rList(i)
            ' Only the trailing characters are compared. The extra character removed below is the
            ' dot, e.g. "CTF-Face.unr.uz2" with compext "uz2" is stored as "CTF-Face.unr".
            If Strings.Right(rname, Len(compext)) = compext Then
                tcount = tcount + 1
                ReDim Preserve mdata(tcount)
                mdata(tcount) = Strings.Left(rname, Len(rname) - Len(compext) - 1)
            End If
        Next i

        Return

    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Shell("explorer """ & apppath & "\Help\TORRATIA Readme.htm""")
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        If frmabout.IsDisposed = True Then
            frmabout = New frmAbout()
        End If
        frmabout.Show()
    End Sub



    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        rtupd("", True, True)
    End Sub

    Private Sub mnuHqt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHqt.Click
        ' The temporary list in the ucc folder is deleted whenever the lookup type changes, so no
        ' listing from the previous type is left behind.
        If File.Exists(uccpath & "\~templist.txt") = True Then Kill(uccpath & "\~templist.txt")
        qtype = 1
        mnuHqt.Checked = True
        mnuFqt.Checked = False
        mnuLqt.Checked = False
        StatusBar1.Panels(1).Text = "Redirect:  HTTP"
        ' The sanity check is only offered for HTTP, and the browse button only for Local.
        mnuSanityCheck.Enabled = True
        Text2.Enabled = True
        Text2.Text = rurl
        Label2.Text = "Redirect server to query (URL):"
        Button1.Visible = False
    End Sub

    Private Sub mnuFqt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFqt.Click
        If File.Exists(uccpath & "\~templist.txt") = True Then Kill(uccpath & "\~templist.txt")
        qtype = 2
        mnuHqt.Checked = False
        mnuFqt.Checked = True
        mnuLqt.Checked = False
        StatusBar1.Panels(1).Text = "Redirect:  FTP"
        mnuSanityCheck.Enabled = False
        Text2.Enabled = False
        Text2.Text = "Server specified in 'Redirect FTP Settings' will be used"
        Label2.Text = "Redirect server to query (FTP):"
        Button1.Visible = False
    End Sub

    Private Sub mnuLqt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLqt.Click
        If File.Exists(uccpath & "\~templist.txt") = True Then Kill(uccpath & "\~templist.txt")
        qtype = 3
        mnuHqt.Checked = False
        mnuFqt.Checked = False
        mnuLqt.Checked = True
        StatusBar1.Panels(1).Text = "Redirect: Local"
        mnuSanityCheck.Enabled = False
        Text2.Enabled = True
        Text2.Text = qfileloc
        Label2.Text = "Redirect server to query (Local Path):"
        Button1.Visible = True

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        FolderBrowserDialog1.Reset()
        ' Opening the dialog at the current text lets the user start from the folder already
        ' entered.
        FolderBrowserDialog1.SelectedPath = Text2.Text
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then Text2.Text = FolderBrowserDialog1.SelectedPath


    End Sub
    Sub get_local(ByRef tcount As Integer, ByRef mdata() As String, ByRef offset As Integer, ByRef compext As String, ByRef errflag As Integer, ByRef cacheans As Boolean) ' Checks local directory for files that exist
        'this sub only reads data - it opens a connection to the redirect server, gets a list of the files there, and stores the information in mdata
        'tcount is used to indicate the total number of entries in mdata - this is a max which is found in the loop and stored temporarily.  mdata() is dimmensioned in this sub to tcount+1 after filtering relevant file types
        'This subroutine looks for compression file types only
        rtupd("Getting redirect file listing via Local Dir, please wait...", False, True)

        Dim folderpath, filespec
        tcount = -1 'redimension to one - we will dimension to tcount later
        ReDim mdata(0)
        folderpath = Text2.Text
        ' A trailing backslash is dropped so the pattern below does not get a doubled separator.
        If Strings.Right(folderpath, 1) = "\" Then
            folderpath = Strings.Left(folderpath, Len(folderpath) - 1)
        End If
        filespec = folderpath & "\*." & compext
        ' Dir with a pattern starts a new search; each later Dir() call without arguments
        ' continues that search.
        mdata(0) = Dir(filespec)
        If Not mdata(0) = "" Then
            tcount = 0
            mdata(0) = Strings.Left(mdata(0), Len(mdata(0)) - Len(compext) - 1)
        Else
            tcount = -1
            Return
        End If
        Dim dirdata As Object = "1"
        ' The loop always stores one extra empty entry when Dir runs out. With two matches tcount
        ' reaches 2 with mdata(2) = "", and the decrement after the loop brings it back to 1.
        Do While Not dirdata = ""
            dirdata = Dir()
            tcount = tcount + 1
            ReDim Preserve mdata(tcount)

            mdata(tcount) = dirdata
            If dirdata <> "" Then mdata(tcount) = Strings.Left(mdata(tcount), Len(mdata(tcount)) - Len(compext) - 1)
        Loop
        tcount = tcount - 1
    End Sub
    Private Sub mnuU2XMPm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuU2XMPm.Click
        If Not mnuU2XMPm.Checked Then
            If File.Exists(uccpath & "\~templist.txt") = True Then Kill(uccpath & "\~templist.txt")
            ' Settings are written while utversion still holds the previous version and then read
            ' for the new one. On the very first selection there is nothing to write.
            If Not IsNothing(utversion) Then writereg() 'write to the registry
            utversion = 3
            readreg()
            mnuUT1m.Checked = False
            mnuUT2k3m.Checked = False
            mnuU2XMPm.Checked = True
            mnuUT2k4.Checked = False
            mnuUT1UZ.Checked = False
            rtstatus.Clear()
            mnuUinstall.Enabled = False
            mnuUList.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Unlike the redirect readers, nfiles ends as a count, not a last index. fdata entries keep
    ''' their extension.
    ''' </summary>
    Sub filelist(ByRef fdata() As String, ByRef dirdata() As String, ByRef nfiles As Integer, ByRef errorflag As String) ' Produces a listing of file data from the FileLoc folder or subfolder
        rtupd("Getting directory listing of " & Text1.Text & " folder...", False, True)
        Dim temp As Object
        temp = Dir(Text1.Text & "\*.u*")
        If temp = "" Then
            rtupd("No unreal related files found in " & fileloc, True, True)
            errorflag = "True"
            Exit Sub
        Else
            ReDim fdata(0)
            ReDim dirdata(0)
            fdata(0) = temp
            dirdata(0) = fileloc
            nfiles = 1
        End If
        ' As in get_local, the loop appends a trailing empty entry. Three files give nfiles = 4
        ' and then 3 after the decrement.
        Do While Not temp = ""
            ReDim Preserve fdata(nfiles)
            ReDim Preserve dirdata(nfiles)
            temp = Dir()
            fdata(nfiles) = temp
            dirdata(nfiles) = fileloc
            nfiles = nfiles + 1
        Loop
        nfiles = nfiles - 1
    End Sub

    Sub filelist_recursive(ByRef fdata() As String, ByRef dirdata() As String, ByRef nfiles As Integer, ByRef errorflag As String) ' Produces a recursive listing of file data from the FileLoc folder or subfolder
        'use dir /B/S

        Dim comspec, qcom, combatch, filelist, line
        Dim qt As String = """"
        rtupd("Getting recursive directory listing of " & Text1.Text & " folder...", False, True)
        combatch = uccpath & "\~RSClist.bat"
        filelist = uccpath & "\~RSCfilelist.txt"
        FileOpen(4, combatch, OpenMode.Output)
        'this wacky code allows us to write bat commands
        PrintLine(4, "dir /s/b " & qt & Replace(fileloc, "%", "%%") & "\*.u*" & qt & " >" & qt & Replace(filelist, "%", "%%") & qt)
        ' The batch file deletes itself as its last command, so only the list file remains
        ' afterwards.
        PrintLine(4, "del " & qt & Replace(combatch, "%", "%%") & qt)
        FileClose(4)
        comspec = Environ("COMSPEC")
        qcom = comspec & " /c " & qt & combatch & qt ' Shell command to execute batch. Qt = quotation mark, bypasses same mark in spaces ("Program Files")
        ' Shell waits for the batch to finish, so the list file is complete before it is opened
        ' below.
        Shell(qcom, AppWinStyle.Hide, True)
        If Not File.Exists(filelist) Then
            rtupd("Error opening file listing!", True, True)
            errorflag = "True"
            Exit Sub
        Else
            FileOpen(4, filelist, OpenMode.Input)
        End If
        ReDim dirdata(0)
        ReDim fdata(0)
        ' nfiles is not reset here, so it must arrive as 0. No trailing empty entry is added, so
        ' no decrement is needed.
        Do While Not EOF(4) = True
            line = LineInput(4)
            ReDim Preserve dirdata(nfiles)
            ReDim Preserve fdata(nfiles)
            fdata(nfiles) = System.IO.Path.GetFileName(line)
            dirdata(nfiles) = System.IO.Path.GetDirectoryName(line)
            nfiles = nfiles + 1
        Loop
        FileClose(4)
        ' The list file is removed after reading, so every run writes a fresh one.
        Kill(filelist)
        If Val(nfiles) = 0 Then
            rtupd("No unreal related files found locally!", True, True)
            errorflag = "True"
        End If
    End Sub
    Private Sub mnuBatchCompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBatchCompress.Click
        MsgBox("Select multiple files by holding down ctrl.")
        MnuCompress_Click("", Nothing)
    End Sub

    Private Sub mnuBatchDecompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBatchDecompress.Click
        MsgBox("Select multiple files by holding down ctrl.")
        mnuDecompress_Click("", Nothing)
    End Sub

    Private Sub mnuConvertCache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConvertCache.Click

        ' A closed form is disposed and cannot be shown again, so a new instance is made.
        If frmcache.IsDisposed = True Then
            frmcache = New frmCache()
        End If
        frmcache.Show()
        frmcache.TextBox1.Text = ccfolder
        frmcache.CheckBox1.Checked = cdelete
        frmcache.CheckBox2.Checked = chierarchy
        frmcache.CheckBox3.Checked = coverwrite

    End Sub

    Private Sub mnuRedirectCleaner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRedirectCleaner.Click
        Dim i, j, exist
        Dim dllcount, nup, maxi As Integer
        Dim scount, statusstring, ext As String
        Dim bigdll() As String
        Dim filenames() As String
        Dim folderlist() As String
        Dim qerror As Integer

        If File.Exists(uccpath & "\~templist.txt") = True Then Kill(uccpath & "\~templist.txt")
        rtupd("Searching for files not used on gameserver, but still present on redirect", False, True)

        ' Version 1 looks for lzma, 2 to 4 look for uz2 and 5 looks for uz. Any other value, such
        ' as a mod install path, ends the search before anything is disabled.
        Select Case utversion
            Case 1
                ext = "lzma"
                maxi = -1
            Case 2
                ext = "uz2"
            Case 3
                ext = "uz2"
            Case 4
                ext = "uz2"
            Case 5
                ext = "uz"
                maxi = 1
            Case Else
                Exit Sub
        End Select
        rtupd("Getting file list from redirect server, please wait...", True, True)

        ' From here on, every exit path has to call enable_items.
        disable_items()
        Select Case qtype
            Case 1 'Redirect via HTTP
                get_http(dllcount, bigdll, maxi, ext, qerror, "False")
            Case 2 'Redirect via FTP
                get_ftp(dllcount, bigdll, maxi, ext, qerror, "False")
            Case 3 'Redirect via LOCAL
                get_local(dllcount, bigdll, maxi, ext, qerror, "False")
            Case Else
                enable_items()
                Exit Sub
        End Select

        If qerror > 0 Then
            enable_items()
            Exit Sub
        End If
        If dllcount = -1 Then
            rtupd("No files found on redirect", False, True)
            enable_items()
            Exit Sub
        End If
        ' & binds more loosely than +, so this shows dllcount + 1, the number of redirect files.
        rtupd(dllcount + 1 & " Files found on redirect server", False, True)

        If Me.CheckBox1.Checked Then
            'this is an amalgamation of filelist and batchout_specific
            filelist_recursive(filenames, folderlist, scount, statusstring)
        Else
            filelist(filenames, folderlist, scount, statusstring)
        End If

        If statusstring = "True" Then
            enable_items()
            Exit Sub
        End If
        rtupd("Found " & scount & " unreal files locally.", False, True)
        rtupd("======================================================", False, True)
        ' dllcount is a last index and scount is a count, hence the different upper bounds.
        ' Redirect names have already lost their compression extension, so "CTF-Face.unr" from the
        ' redirect matches the local "CTF-Face.unr".
        For i = 0 To dllcount
            For j = 0 To scount - 1
                ' As in torratia, upper-cased HTTP names also match by the local name's upper case.
                If bigdll(i) = filenames(j) Or (qtype = 1 And cscomp = False And bigdll(i) = UCase(filenames(j))) Then
                    exist = True
                    Exit For
                End If
            Next j
            If exist = False Then
                ' The heading is printed only before the first missing file.
                If nup = 0 Then
                    rtupd("Files on redirect, but missing locally:", False, True)
                End If
                nup = nup + 1
                rtupd(bigdll(i) & "." & ext, False, True)
            End If
            ' exist is cleared for every redirect file; otherwise one match would hide every later
            ' missing file.
            exist = False
        Next i
        rtupd("======================================================", False, True)
        rtupd("Found " & nup & " files on the redirect that aren't used locally", False, True)
        If nup > 0 Then
            rtupd("You can remove these files from your redirect if they aren't being used.", False, True)
        End If
        enable_items()


    End Sub


    Private Sub mnuUTql_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUTql.Click
        ' utqtype is set first, so Text1's change is stored as fileloc.
        utqtype = 1
        mnuUTql.Checked = True
        mnuUTqF.Checked = False
        StatusBar1.Panels(2).Text = "Server: Local"
        Label1.Text = "Location of files to check (Locally):"
        Text1.Text = fileloc
        CheckBox1.Visible = True
        CheckBox2.Visible = False
        command2.Visible = True
    End Sub

    Private Sub mnuUTqF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUTqF.Click
        utqtype = 2
        mnuUTql.Checked = False
        mnuUTqF.Checked = True
        StatusBar1.Panels(2).Text = "Server: FTP"
        Label1.Text = "Location of files to check (FTP):"
        Text1.Text = ftpfileloc
        CheckBox1.Visible = False
        CheckBox2.Visible = True
        command2.Visible = False
    End Sub

    ''' <summary>
    ''' The FTP twin of filelist: the packages in the game server's FTP folder (and, with "Use
    ''' recursive FTP Query", every folder below it), each with the remote folder torratia downloads
    ''' it from. nfiles is a count.
    ''' </summary>
    Sub filelist_ftp(ByRef fdata() As String, ByRef dirdata() As String, ByRef nfiles As Integer, ByRef errorflag As String, ByVal ext As String)
        rtupd("Getting FTP directory listing of " & ftpfileloc & " folder...", False, True)
        Dim utftp As New FTPClient
        Dim paths() As String = {fixslash(ftpfileloc)}
        Try
            If utftppasv = True Then
                utftp.ConnectMode = FTPConnectMode.PASV
            Else
                utftp.ConnectMode = FTPConnectMode.ACTIVE
            End If
            utftp.RemoteHost = utftpserv
            utftp.ControlPort = utftpport
            utftp.Connect()
            utftp.User(utftpuser)
            utftp.Password(utftppass)
            If CheckBox2.Checked Then rftpdir(paths(0), utftp, paths)
            nfiles = 0
            For Each folder As String In paths
                For Each entry As FTPFile In utftp.DirDetails(folder)
                    If Not entry.Dir And LCase(entry.Name) Like "*.u*" And Not LCase(entry.Name) Like "*." & ext Then
                        ReDim Preserve fdata(nfiles)
                        ReDim Preserve dirdata(nfiles)
                        fdata(nfiles) = entry.Name
                        dirdata(nfiles) = folder
                        nfiles = nfiles + 1
                    End If
                Next
            Next
            utftp.Quit()
        Catch ex As Exception
            rtupd(ex.Message, True, True)
            If utftp.IsConnected Then utftp.Quit()
            errorflag = "True"
            Exit Sub
        End Try
        If nfiles = 0 Then
            rtupd("No unreal related files found in " & ftpfileloc, True, True)
            errorflag = "True"
        End If
    End Sub

    Private Function choosefiles(ByVal filter As String, ByVal multiple As Boolean) As String()
        Dim Dialog As New OpenFileDialog()
        Dialog.Filter = filter
        Dialog.Multiselect = multiple
        If Dialog.ShowDialog = DialogResult.OK Then Return Dialog.FileNames
        Return New String() {}
    End Function

    ' Runs uccpath\ucc.exe in uccpath, as frmMD5 does, and returns what it prints.
    Private Function uccoutput(ByVal args As String) As String
        Dim p As New Process()
        p.StartInfo.FileName = uccpath & "\ucc.exe"
        p.StartInfo.Arguments = args
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.CreateNoWindow = True
        p.StartInfo.WorkingDirectory = uccpath
        Try
            p.Start()
        Catch ex As Exception
            rtupd("Your path to ucc.exe isn't valid", False, True)
            Return ""
        End Try
        uccoutput = p.StandardOutput.ReadToEnd
        p.WaitForExit()
        p.Close()
    End Function

    ' Runs "ucc <command>" on each package as torratia does, then moves (or, with copyfile,
    ' copies) what ucc wrote into destfolder: beside the package when compressing, into ucc's own
    ' folder when decompressing (suffix ""). A package that was there before ucc ran stays and
    ' is copied.
    Private Sub uccfiles(ByVal packages() As String, ByVal command As String, ByVal suffix As String, ByVal destfolder As String)
        If UBound(packages) < 0 Then Exit Sub
        If Not File.Exists(uccpath & "\ucc.exe") Then
            rtupd("Your path to ucc.exe isn't valid", True, True)
            Exit Sub
        End If
        disable_items()
        If Not Directory.Exists(destfolder) Then Directory.CreateDirectory(destfolder)
        Dim result, destfile As String
        For Each pkg As String In packages
            If suffix = "" Then
                result = uccpath & "\" & Path.GetFileNameWithoutExtension(pkg)
            Else
                result = pkg & "." & suffix
            End If
            destfile = destfolder & "\" & Path.GetFileName(result)
            rtupd(Path.GetFileName(pkg) & "....", False, False)
            Dim existed As Boolean = File.Exists(result)
            ChDir(uccpath)
            Shell("ucc " & command & " " & ControlChars.Quote & pkg & ControlChars.Quote, AppWinStyle.Hide, True)
            If Not File.Exists(result) Then
                rtupd("FAIL", False, True)
                Continue For
            End If
            If Not result = destfile Then
                If File.Exists(destfile) Then Kill(destfile)
                If copyfile = True Or existed Then
                    File.Copy(result, destfile)
                    If Not existed Then File.Delete(result)
                Else
                    File.Move(result, destfile)
                End If
            End If
            rtupd("OK", False, True)
        Next
        enable_items()
    End Sub

    Private Sub MnuCompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCompress.Click
        ' Batch Compress Files passes sender "", which lets several files be chosen.
        Select Case utversion
            Case 1
                uccfiles(choosefiles("*.u*|*.u*", TypeOf sender Is String), "LZMACompress", "lzma", comppath)
            Case 5
                uccfiles(choosefiles("*.u*|*.u*", TypeOf sender Is String), "compress", "uz", comppath)
            Case Else
                uccfiles(choosefiles("*.u*|*.u*", TypeOf sender Is String), "compress", "uz2", comppath)
        End Select
    End Sub

    Private Sub mnuDecompress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDecompress.Click
        uccfiles(choosefiles("Compressed files|*.uz2;*.uz;*.lzma", TypeOf sender Is String), "decompress", "", decomppath)
    End Sub

    Private Sub mnuMD5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMD5.Click
        If frmmd5.IsDisposed = True Then
            frmmd5 = New frmMD5()
        End If
        frmmd5.Show()
    End Sub

    ' Batch Full MD5 (mastermd5 -f, with the GUID) and Batch Quick MD5 (-q).
    Private Sub mnuFullMD5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFullMD5.Click, mnuQuickMD5.Click
        Dim mode As String = "-q"
        If sender Is mnuFullMD5 Then mode = "-f"
        Dim packages() As String = choosefiles("*.u*|*.u*", True)
        Dim q, returnedstring As String
        disable_items()
        For Each pkg As String In packages
            returnedstring = uccoutput("mastermd5 " & mode & " " & ControlChars.Quote & pkg & ControlChars.Quote)
            q = Path.GetFileName(pkg)
            If InStr(returnedstring, "MD5 = [", CompareMethod.Text) = 0 Then
                rtupd(q & "  FAIL", False, True)
                Continue For
            End If
            q = q & "  MD5: " & Mid(returnedstring, InStr(returnedstring, "MD5 = [", CompareMethod.Text) + 7, 32)
            If mode = "-f" Then q = q & "  GUID: " & Mid(returnedstring, InStr(returnedstring, "GUID = [", CompareMethod.Text) + 8, 32)
            rtupd(q, False, True)
        Next
        enable_items()
    End Sub

    ' UMOD Installer (umodunpack -x) and UMOD List Contents (umodunpack -l).
    Private Sub mnuUinstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUinstall.Click, mnuUList.Click
        Dim umod() As String = choosefiles("UMOD files|*.ut2mod;*.ut4mod;*.umod", False)
        If UBound(umod) < 0 Then Exit Sub
        disable_items()
        If sender Is mnuUList Then
            rtupd("Contents of " & umod(0) & ":", False, True)
            rtupd(uccoutput("umodunpack -l " & ControlChars.Quote & umod(0) & ControlChars.Quote), False, True)
        Else
            rtupd("Installing " & umod(0) & "...", False, True)
            rtupd(uccoutput("umodunpack -x " & ControlChars.Quote & umod(0) & ControlChars.Quote), False, True)
        End If
        enable_items()
    End Sub

    ' Redirect File List lists the redirect's files by the current Redirect Query Mode; Sanity
    ' Check (offered for HTTP only) gets the listing afresh and requests each file from the
    ' redirect, reporting those it does not serve. Both keep the names as the server sends them.
    Private Sub mnuRedirect_list_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRedirect_list.Click, mnuSanityCheck.Click
        Dim dllcount, maxi, qerror, failed As Integer
        Dim ext As String = "uz2"
        Dim bigdll() As String
        Dim url As String = rurl
        Dim keepcase As Boolean = cscomp
        Select Case utversion
            Case 1
                ext = "lzma"
                maxi = -1
            Case 5
                ext = "uz"
                maxi = 1
        End Select
        If sender Is mnuSanityCheck And File.Exists(uccpath & "\~templist.txt") Then Kill(uccpath & "\~templist.txt")
        rtupd("Getting file list from redirect server, please wait...", True, True)
        disable_items()
        Select Case qtype
            Case 1
                cscomp = True
                get_http(dllcount, bigdll, maxi, ext, qerror, cachehtml)
                cscomp = keepcase
            Case 2
                get_ftp(dllcount, bigdll, maxi, ext, qerror, cachehtml)
            Case 3
                get_local(dllcount, bigdll, maxi, ext, qerror, cachehtml)
        End Select
        If qerror > 0 Then
            rtupd("Could not get the redirect file list.", False, True)
            enable_items()
            Exit Sub
        End If
        If Strings.Right(url, 1) <> "/" Then url = url & "/"
        For i As Integer = 0 To dllcount
            If sender Is mnuRedirect_list Then
                rtupd(bigdll(i) & "." & ext, False, True)
                Continue For
            End If
            Try
                Dim request As Net.WebRequest = Net.WebRequest.Create(url & bigdll(i) & "." & ext)
                request.Method = "HEAD"
                request.GetResponse().Close()
            Catch ex As Exception
                rtupd(bigdll(i) & "." & ext & " is not served: " & ex.Message, False, True)
                failed = failed + 1
            End Try
            Application.DoEvents()
        Next
        If sender Is mnuRedirect_list Then
            rtupd(dllcount + 1 & " files on the redirect server", False, True)
        Else
            rtupd(dllcount + 1 & " files checked, " & failed & " failed.", False, True)
        End If
        enable_items()
    End Sub

    ' The newest version number is read from the update address, a setting.
    Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
        Dim url As String = GetSetting("TORRATIA2", "Global", "UpdateURL", "")
        If url = "" Then
            rtupd("No update address set (TORRATIA2\Global\UpdateURL).", False, True)
            Exit Sub
        End If
        disable_items()
        Try
            Dim newest As String = WebClient1.DownloadString(url).Trim()
            If Val(newest) > Val(Versionstr) Then
                rtupd("TORRATIA version " & newest & " is out, you have " & Versionstr & ".", False, True)
            Else
                rtupd("TORRATIA " & Versionstr & " is up to date.", False, True)
            End If
        Catch ex As Exception
            rtupd("Error--" & ex.Message, False, True)
        End Try
        enable_items()
    End Sub

End Class
