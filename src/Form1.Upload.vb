' Uploads every compressed file in comppath whose extension matches utversion to an FTP server,
' reporting through rtupd, the progress bar and the status bar. ftp lists the files with Dir and
' adds up their sizes for the progress bar. It then connects with the stored ftp settings, sends
' each file and deletes the files once all have succeeded. ftpupd receives the client's
' BytesTransferred events during each Put. rftpdir walks a remote folder tree depth-first, using
' fixslash on each path and appending every subfolder to one shared array.
Option Strict Off
Option Explicit On 
Imports System.IO
Imports EnterpriseDT.Net.Ftp

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	Sub ftp()
		
		Dim filext As Object
		' utversion 1 gives lzma, 2 to 4 give uz2 and 5 gives uz; any other value leaves filext
		' unset.
		Select Case utversion
			Case 1
				filext = "lzma"
			Case 2
				filext = "uz2"
			Case 3
				filext = "uz2"
			Case 4
				filext = "uz2"
			Case 5
				filext = "uz"
		End Select
		
		disable_items()
		
		Dim uploads() As Object
		ReDim uploads(0)
		Dim filename As Object
		' Dir with a pattern starts a listing and each later Dir() continues it, so no other Dir
		' call may come between them.
		filename = Dir(comppath & "\*." & filext)
		If filename = "" Then
			rtupd("No " & filext & " files found in compressed file folder, use 'TORRATIA Settings' to specify folder", True, True)
			enable_items()
			Exit Sub
		End If
		
		ProgressBar1.Minimum = 0
		uploads(0) = filename
		Dim totalsize As Object
		totalsize = FileLen(comppath & "\" & filename)
		
		Dim counter As Object
		Do While filename <> ""
			counter = counter + 1
			ReDim Preserve uploads(counter)
			filename = Dir()
			If filename <> "" Then
				totalsize = totalsize + FileLen(comppath & "\" & filename)
			End If
			uploads(counter) = filename
		Loop 
		' The maximum is the total byte count, so the progress value can be the running total of
		' files already sent.
		ProgressBar1.Maximum = totalsize
		counter = counter - 1
		rtupd("Found " & counter + 1 & " ." & filext & " files to upload to server", True, True)
		Dim count As Object
		Dim successful As Object
		successful = True
		rtupd("Connecting to server...", False, False)
		Dim ftph As FTPClient
		ftph = New FTPClient
		AddHandler ftph.BytesTransferred, AddressOf ftpupd
		
		Try
			If ftppasv = True Then
				ftph.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.PASV
			Else
				ftph.ConnectMode = EnterpriseDT.Net.Ftp.FTPConnectMode.ACTIVE
			End If
			ftph.RemoteHost = ftpserv
			ftph.ControlPort = CInt(ftpport)
			ftph.Connect()
			ftph.User(ftpuser)
			ftph.Password(ftppass)
			ftph.TransferType = EnterpriseDT.Net.Ftp.FTPTransferType.BINARY
			If ftppath <> "" Then
				ftph.ChDir(ftppath)
			End If
			rtupd("OK", False, True)
		Catch ex As Exception
			rtupd(ex.Message, False, True)
			If ftph.IsConnected Then ftph.Quit()
			enable_items()
			StatusBar1.Panels(1).Text = ""
			Exit Sub
		End Try
		
		ProgressBar1.Visible = True
		Dim itemprogress As Object
		Dim uploadedsize As Object
		For count = 0 To counter
			Application.DoEvents()
			itemprogress = FileLen(comppath & "\" & uploads(count))
			' This gives about 20 progress events per file; a 2,000,000-byte file notifies every
			' 100,000 bytes.
			ftph.TransferNotifyInterval = itemprogress / 20
			' 3,500,000 bytes is about 3418 KB, which is over 1024, so it shows as Int(3.34) = "3
			' MB".
			If itemprogress / 1024 > 1024 Then
				itemprogress = Int(itemprogress / 1024 / 1024) & " MB"
			Else
				itemprogress = Int(itemprogress / 1024) & " KB"
			End If
			
			rtupd("Uploading " & uploads(count) & " (" & itemprogress & ")", False, False)
			
			' The remote name has no folder part, so the file lands in the folder set by ChDir.
			' A failed upload is reported and the others are still sent.
			Try
				ftph.Put(comppath & "\" & uploads(count), uploads(count))
			Catch ex As Exception
				rtupd(" FAIL: " & ex.Message, False, True)
				successful = False
				Continue For
			End Try
			
			' A failed file skips this step, so the bar does not reach its maximum.
			uploadedsize = uploadedsize + FileLen(comppath & "\" & uploads(count))
			ProgressBar1.Value = uploadedsize
			rtstatus.AppendText("OK" & vbCrLf)
		Next 
		
		ftph.Quit()
		
		' Kill removes every file with this extension in comppath, including any that were added
		' after the listing.
		If successful = True Then
			rtupd(vbCrLf & "All files processed successfully", False, True)
			If frmSplash.automated = False Then
				If MsgBox("Delete compressed files since they were uploaded successfully?", MsgBoxStyle.YesNo, "Delete files") = MsgBoxResult.Yes Then
					Kill(comppath & "\*." & filext)
				End If
			Else
				Kill(comppath & "\*." & filext)
			End If
		Else
			rtupd("One or more uploads produced an error", False, True)
		End If
		enable_items()
		StatusBar1.Panels(1).Text = ""
		
	End Sub
	
	Sub rftpdir(ByVal name As String, ByVal rftp As FTPClient, ByRef paths() As String)
		
		Dim count As Integer
		Dim files() As FTPFile
		Try
			' On failure the whole application stops at End.
			files = rftp.DirDetails(fixslash(name))
		Catch ex As Exception
			rtupd(ex.Message, False, True)
			rtupd("Maybe you specified a invalid root path in the ini for the redirect?", False, True)
			End
		End Try
		For count = 0 To UBound(files)
			' "." and ".." are skipped because recursing into them would never end. Only folders
			' are recorded.
			If Not files(count).Name = "." And Not files(count).Name = ".." Then
				If files(count).Dir Then
					rtupd(".", False, False)
					' paths is ByRef, so every level of recursion appends to the same array, with
					' each parent before its children.
					If IsNothing(paths) Then
						ReDim Preserve paths(0)
					Else
						ReDim Preserve paths(UBound(paths) + 1)
					End If
					paths(UBound(paths)) = name & "/" & files(count).Name
					rftpdir(name & "/" & files(count).Name, rftp, paths)
				End If
			End If
		Next 
		
	End Sub
	
	'shame, you need to fix slashes for ftp path
	Function fixslash(ByVal path As String) As String
		
		Dim count As Integer
		Dim char1 As String
		Dim fix As String
		' The path is copied one character at a time with backslashes swapped, so "a\b" becomes
		' "a/b".
		For count = 1 To Len(path)
			char1 = Mid(path, count, 1)
			If char1 = "\" Then
				fix = fix & "/"
			Else
				fix = fix & char1
			End If
		Next 
		
		fixslash = fix
		
	End Function
	
	Private Sub mnuUT1UZ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUT1UZ.Click
		If mnuUT1UZ.Checked = False Then
			If File.Exists(uccpath & "\~templist.txt") Then Kill(uccpath & "\~templist.txt")
			' writereg runs while utversion still holds the old value, and readreg runs only after
			' it is set to 5.
			If Not IsNothing(utversion) Then writereg()
			utversion = 5
			readreg()
			mnuUT1m.Checked = False
			mnuUT2k3m.Checked = False
			mnuU2XMPm.Checked = False
			mnuUT2k4.Checked = False
			mnuUT1UZ.Checked = True
			rtstatus.Clear()
			mnuUinstall.Enabled = False
			mnuUList.Enabled = False
		End If
	End Sub

	Private Delegate Sub SetTextCallback(ByVal text As String)
	' Shows the progress of an FTP transfer; ftp() clears the panel at its end.
	Sub ftpupd(ByVal sender As Object, ByVal e As BytesTransferredEventArgs)
		StatusBar1.Panels(1).Text = "FTP: " & e.ByteCount & " bytes"
		Application.DoEvents()
	End Sub

End Class
