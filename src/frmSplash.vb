''' <summary>
''' Start-up form that reads saved settings and command-line arguments when it loads, then opens the
''' main window either when the user clicks or by itself when the form is activated. It opens by
''' itself when an automated mode came from the arguments or when the saved flag says the disclaimer
''' should be hidden. Load always runs before the first Activated, so hidedisc and automated are set
''' before they are checked. Opening the main window hides this form and shows a new Form1 at the
''' saved place and size, kept within the screen's working area. The shared fields hold the modes
''' parsed from the arguments so other forms can read them.
''' </summary>
Public Class frmSplash
    Public Shared beta As Boolean
    Public Shared automated As Boolean
    Public Shared automode As String
    Public Shared autoftp As Boolean
    Public Shared mode As Boolean
    Dim hidedisc As Boolean

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        End
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim f As Form1
        Dim mytop, myleft, mywidth, myheight

        Me.Visible = False
        f = New Form1
        ' GetSetting returns strings, and the untyped locals keep them as strings. With late
        ' binding they are turned into numbers when compared against the screen bounds and when
        ' assigned to the form.
        mytop = GetSetting("TORRATIA2", "Global", "Top", "1")
        myleft = GetSetting("TORRATIA2", "Global", "Left", "1")
        mywidth = GetSetting("TORRATIA2", "Global", "Width", "374")
        myheight = GetSetting("TORRATIA2", "Global", "Height", "416")
        Dim screenSize As Rectangle = Screen.GetWorkingArea(New Point(1, 1))
        ' Only width and height are capped at the working area of the screen containing point
        ' (1,1). Top and left are reset to 1 only when they are negative, so a window saved far to
        ' the right stays there.
        If mywidth > screenSize.Right Then
            mywidth = screenSize.Right
        End If
        If myheight > screenSize.Bottom Then
            myheight = screenSize.Bottom
        End If
        If mytop < 0 Then
            mytop = 1
        End If
        If myleft < 0 Then
            myleft = 1
        End If

        ' Shown first, so that neither the centred start position nor the form's scaling on load
        ' changes the saved place and size.
        f.Visible = True
        f.Top = mytop
        f.Left = myleft
        f.Height = myheight
        f.Width = mywidth
        ' The flag is only ever written as True here, so once it is saved the splash skips itself
        ' on every later start.
        If CheckBox1.Checked Then
            SaveSetting("TORRATIA2", "Global", "HideDisc", "True")
        End If
    End Sub


    Private Sub frmSplash_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If automated Then
            ' Button1_Click ignores its arguments, so an empty sender and Nothing are enough.
            Button1_Click("", Nothing)
        Else
            If hidedisc = True Then
                Button1_Click("", Nothing)
            End If
        End If
    End Sub

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The stored text "True" or "False" is converted to Boolean, and "False" is the default
        ' when nothing is saved.
        hidedisc = GetSetting("TORRATIA2", "Global", "HideDisc", "False")
        Application.EnableVisualStyles()
        If beta Then
            Dim startd, endd As Date
            Dim regkey, reg
            startd = "4/8/05"
            endd = "5/8/05"
            regkey = "22c"
            reg = GetSetting("TORRATIA2", "Global", regkey, "False")
            ' Once the flag has been stored as True, every later start exits, even inside the
            ' allowed date range.
            If Today < startd Or Today > endd Or reg = True Then
                SaveSetting("TORRATIA2", "Global", regkey, True)
                MsgBox("Beta version has expired and will exit")
                End
            End If
        End If

        Dim x, z
        x = Command()
        If Len(x) > 0 Then
            Dim y() As String = Command().Split(New Char() {" "c})
            ' Only x is lowercased; y keeps the original case so the folder paths are passed on
            ' unchanged.
            x = LCase(x)
            ' The checks run in order and the last match wins. An argument such as "ut1lzma" also
            ' contains "ut1", so automode is first set to "5" and then overwritten with "1".
            If InStr(x, "ut2k3", CompareMethod.Text) <> 0 Then automode = "2"
            If InStr(x, "ut2k4", CompareMethod.Text) <> 0 Then automode = "4"
            If InStr(x, "ut1", CompareMethod.Text) <> 0 Then automode = "5"
            If InStr(x, "ut1lzma", CompareMethod.Text) <> 0 Then automode = "1" 'lzma
            If InStr(x, "u2xmp", CompareMethod.Text) <> 0 Then automode = "3"
            If InStr(x, "ftp", CompareMethod.Text) <> 0 Then autoftp = True
            ' The folders come as the last two arguments, so a single argument names none.
            If UBound(y) > 0 AndAlso System.IO.Directory.Exists(y(UBound(y))) Then
                ' Only the last argument is checked as an existing folder; the one before it is
                ' taken as given.
                z = UBound(y)
                Form1.fileloc = y(z - 1)
                Form1.comppath = y(z)
            End If
            ' Any recognised mode makes Activated open the main window without waiting for a
            ' click.
            If automode <> "" Then automated = True
        End If
    End Sub

    Public Sub goodbye()
        End
    End Sub

    ''' <summary>
    ''' Walks the child controls depth first. Only controls whose direct base type is ButtonBase,
    ''' such as Button or CheckBox, get the system flat style; classes derived from those do not.
    ''' </summary>
    Private Sub RecursivelyFormatForWinXP(ByVal control As Control)
        Dim i As Integer
        For i = 0 To control.Controls.Count - 1
            If control.Controls(i).GetType.BaseType Is GetType(ButtonBase) Then CType(control.Controls(i), ButtonBase).FlatStyle = FlatStyle.System
            If control.Controls.Count > 0 Then
                RecursivelyFormatForWinXP(control.Controls(i))
            End If
        Next
    End Sub
End Class
