' A settings dialog that edits shared fields on Form1. Browse buttons open a folder picker seeded
' with the current text box value and write back the chosen folder. Button1 copies every control
' into Form1 and closes, while Button4 closes without copying, so edits are kept only through
' Button1. Button7 builds an exception-list ini path from Form1.utversion, Form1.apppath and the
' combo box text, then opens that file in Notepad.
Imports System.IO
Public Class Form3
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Values are copied exactly as shown, with no checks, so a blank or invalid folder reaches
        ' Form1 unchanged. Form1 is reached through its default instance, so the form that reads
        ' these fields must be that same instance.
        Form1.uccpath = Text1.Text
        Form1.comppath = Text2.Text
        Form1.cfolder = text3.Text
        Form1.decomppath = text4.Text
        Form1.ftptempfolder = TextBox1.Text
        Form1.cscomp = Check1.Checked
        Form1.cachehtml = Check2.Checked
        Form1.useexcep = Check4.Checked
        Form1.TOsmall = Check3.Checked
        Form1.elist_touse = ComboBox1.Text
        Form1.copyfile = check5.Checked
        Form1.ignoredir = check6.Checked
        Me.Close()
    End Sub

    ''' <summary>
    ''' Repeats the picker until the chosen folder holds ucc.exe or the user cancels.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim dirname As Object

nopath:
        ' This is reset on every pass through the loop, so a cancel on a retry reads as an empty
        ' string and ends the handler rather than reusing the folder that was rejected.
        dirname = ""

        FolderBrowserDialog1.SelectedPath = Text1.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            dirname = FolderBrowserDialog1.SelectedPath
        End If
        If dirname = "" Then Exit Sub
        Dim ucc As Object
        ' Dir returns only the file name when the file exists, and an empty string when it does
        ' not. For example, a folder containing UCC.EXE returns "UCC.EXE", and LCase turns it into
        ' "ucc.exe" so it matches.
        ucc = Dir(dirname & "\ucc.exe")
        If LCase(ucc) = "ucc.exe" Then
            Text1.Text = dirname
            Me.Focus()
            Exit Sub
        Else
            MsgBox("UCC.exe could not be located in this directory.  Try again.")
            ' Jumps back to the label, so the picker opens again at the folder that was rejected,
            ' because Text1 has not changed yet.
            GoTo nopath
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        FolderBrowserDialog1.SelectedPath = Text2.Text
        Dim dirname As Object
        ' On cancel, dirname is never assigned. Len of Nothing is 0, so the text box keeps its old
        ' value.
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            dirname = FolderBrowserDialog1.SelectedPath
        End If
        ' Len is 0 both after a cancel and for an empty selection, and in either case the text box
        ' is left as it was.
        If Len(dirname) > 0 Then
            Text2.Text = dirname
        End If
        Exit Sub

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Check4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check4.CheckedChanged
        ' The list picker is usable only while this box is ticked. Button1 still saves
        ' ComboBox1.Text either way.
        If Check4.Checked = True Then
            ComboBox1.Enabled = True
        Else
            ComboBox1.Enabled = False
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Application.EnableVisualStyles()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        FolderBrowserDialog1.SelectedPath = text3.Text
        Dim dirname As Object
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            dirname = FolderBrowserDialog1.SelectedPath
        End If
        ' Follows the same cancel rule as Button3: an unassigned dirname has length 0 and leaves
        ' text3 alone.
        If Len(dirname) > 0 Then
            text3.Text = dirname
        End If
        Exit Sub
    End Sub

    Private Sub text4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles text4.TextChanged

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        FolderBrowserDialog1.SelectedPath = text4.Text
        Dim dirname As Object
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            dirname = FolderBrowserDialog1.SelectedPath
        End If
        ' Follows the same cancel rule as Button3, applied to text4.
        If Len(dirname) > 0 Then
            text4.Text = dirname
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Maps the game version and the combo box text to an ini file under apppath\elists. The text
    ''' must match one of these labels exactly, and the custom labels differ for each version.
    ''' Versions other than 1 to 4, and a text that matches no label, do nothing.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim e_list As Object
        Dim elist_selected As Object = ComboBox1.Text
        Dim ut_ver As Object = Form1.utversion
        Dim path As Object = Form1.apppath
        ' "Case 1" and "Case Is = 2" compare the same way, so both forms test for equality with
        ' the version number.
        Select Case ut_ver
            Case 1
                Select Case elist_selected
                    Case Is = "Original Content"
                        e_list = path & "\elists\ut99\ut1.ini"
                    Case Is = "Original & Bonus Pack Content"
                        e_list = path & "\elists\ut99\ut1&bonuses.ini"
                    Case Is = "Custom (ut1custom.ini)"
                        e_list = path & "\elists\ut99\ut1custom.ini"
                    Case Is = "Custom #2 (ut1custom2.ini)"
                        e_list = path & "\elists\ut99\ut1custom2.ini"
                End Select
            Case Is = 2
                Select Case elist_selected
                    Case Is = "Original Content"
                        e_list = path & "\elists\UT2003\2k3.ini"
                    Case Is = "Original & Bonus Pack Content"
                        e_list = path & "\elists\UT2003\2k3&bonuses.ini"
                    Case Is = "Custom (2k3custom.ini)"
                        e_list = path & "\elists\UT2003\2k3custom.ini"
                    Case Is = "Custom #2 (2k3custom2.ini)"
                        e_list = path & "\elists\UT2003\2k3custom2.ini"
                End Select
            Case Is = 3
                Select Case elist_selected
                    Case Is = "Original Content"
                        e_list = path & "\elists\U2XMP\u2xmp.ini"
                    Case Is = "Original & Bonus Pack Content"
                        e_list = path & "\elists\U2XMP\u2xmp&bonuses.ini"
                    Case Is = "Custom (u2xmpcustom.ini)"
                        e_list = path & "\elists\U2XMP\u2xmpcustom.ini"
                    Case Is = "Custom #2 (u2xmpcustom2.ini)"
                        e_list = path & "\elists\U2XMP\u2xmpcustom2.ini"
                End Select
            Case Is = 4
                Select Case elist_selected
                    Case Is = "Original Content"
                        e_list = path & "\elists\UT2004\2k4.ini"
                    Case Is = "Original & Bonus Pack Content"
                        e_list = path & "\elists\UT2004\2k4&bonuses.ini"
                    Case Is = "Custom (2k4custom.ini)"
                        e_list = path & "\elists\UT2004\2k4custom.ini"
                    Case Is = "Custom #2 (2k4custom2.ini)"
                        e_list = path & "\elists\UT2004\2k4custom2.ini"
                End Select
            Case Else
                Exit Sub
        End Select
        ' Covers a valid version whose combo text matches none of that version's labels, such as a
        ' custom label that belongs to another version.
        If IsNothing(e_list) Then Exit Sub
        If File.Exists(e_list) = False Then
            Dim response As Object
            response = MsgBox("Exception list doesn't exist, would you like to create it?", MsgBoxStyle.YesNo, "Create elist")
            If response = vbYes Then
                ' Opening in Output mode and closing straight away leaves an empty file at e_list.
                ' File number 1 is fixed, so it must not already be open elsewhere when this runs.
                FileOpen(1, e_list, OpenMode.Output)
                FileClose(1)
                ' The path is quoted so folders with spaces open correctly. NormalFocus shows Notepad
                ' in a normal, focused window.
                Shell("notepad """ & e_list & """", AppWinStyle.NormalFocus)
            End If
            ' Returns whether the answer was yes or no. The Notepad call below is reached only
            ' when the file already existed.
            Exit Sub
        Else

            Shell("notepad """ & e_list & """", AppWinStyle.NormalFocus)
        End If
        Exit Sub
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        FolderBrowserDialog1.SelectedPath = TextBox1.Text
        Dim dirname As Object
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            dirname = FolderBrowserDialog1.SelectedPath
        End If
        ' Follows the same cancel rule as Button3, applied to TextBox1.
        If Len(dirname) > 0 Then
            TextBox1.Text = dirname
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Walks the whole control tree depth first and gives buttons the system flat style. The test
    ''' compares a control's direct base type only, so Button, CheckBox and RadioButton match
    ''' because they derive straight from ButtonBase, while a class derived from Button does not.
    ''' </summary>
    Private Sub RecursivelyFormatForWinXP(ByVal control As Control)
        For i As Integer = 0 To control.Controls.Count - 1
            If control.Controls(i).GetType.BaseType Is GetType(ButtonBase) Then
                CType(control.Controls(i), ButtonBase).FlatStyle = FlatStyle.System
            End If
            If control.Controls.Count > 0 Then
                ' Recursion goes into every child. A child with no controls ends the recursion
                ' because its loop runs zero times.
                RecursivelyFormatForWinXP(control.Controls(i))
            End If
        Next
    End Sub
End Class
