Partial Class frmftp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents Text4 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Text5 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmftp))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Text5 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "FTP Server:"
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(8, 16)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(168, 20)
        Me.Text1.TabIndex = 1
        Me.Text1.Text = ""
        Me.ToolTip1.SetToolTip(Me.Text1, "Enter your server ip or domain name")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "FTP Username:"
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(8, 64)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(112, 20)
        Me.Text2.TabIndex = 5
        Me.Text2.Text = ""
        Me.ToolTip1.SetToolTip(Me.Text2, "FTP Username")
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(136, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "FTP Password:"
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(136, 64)
        Me.Text3.Name = "Text3"
        Me.Text3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(43)
        Me.Text3.Size = New System.Drawing.Size(112, 20)
        Me.Text3.TabIndex = 7
        Me.Text3.Text = ""
        Me.ToolTip1.SetToolTip(Me.Text3, "FTP Password")
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(8, 112)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(240, 20)
        Me.Text4.TabIndex = 10
        Me.Text4.Text = ""
        Me.ToolTip1.SetToolTip(Me.Text4, "If your files need to be uploaded somewhere other than the root, enter the path R" & _
        "SC should 'CD' into.")
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Remote Path:"
        '
        'Text5
        '
        Me.Text5.Location = New System.Drawing.Point(184, 16)
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(64, 20)
        Me.Text5.TabIndex = 3
        Me.Text5.Text = "21"
        Me.ToolTip1.SetToolTip(Me.Text5, "FTP Port (21 default)")
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(184, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Port:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(32, 176)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(128, 176)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 12
        Me.Button2.Text = "Cancel"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(8, 144)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(192, 24)
        Me.CheckBox1.TabIndex = 13
        Me.CheckBox1.Text = "Use passive mode"
        '
        'frmftp
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(256, 204)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Text5)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmftp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FTP Settings"
        Me.ResumeLayout(False)

    End Sub
End Class
