' Defines the main window's fields and lifetime, plus a block of shared settings that any class
' can read or write as Form1.member without holding a form instance. Constructing a Form1 first
' creates its private child forms and then lays out the controls through InitializeComponent.
' Controls are declared WithEvents so their handlers can bind with Handles clauses. Dispose
' releases the designer container before the base form. The shared values, including sufprofile,
' exist once per application and outlive any single form.
Imports System.IO

Imports System.xml
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
  
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' VB runs the instance field initializers just after MyBase.New(), so form3, frmftp, frmabout,
    ''' frmcache, frmmd5 and frmselprofile already exist when InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, and only then is it valid to touch
        ' other managed objects; on the finalizer path they may already be gone.
        If disposing Then
            ' components stays Nothing when no container-owned component was added, so the check
            ' avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths so the form's own handle and child controls are
        ' released even when disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these fields WithEvents means that reassigning one moves every Handles-bound
    ''' handler to the new object and detaches it from the old one.
    ''' </summary>
    Friend WithEvents WebClient1 As System.Net.WebClient
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents command1 As System.Windows.Forms.Button
    Friend WithEvents command5 As System.Windows.Forms.Button
    Friend WithEvents command2 As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuTORRATIA As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpMain As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConfigMain As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents mnuUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRedirect_list As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSanityCheck As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClear_Cache As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFTP As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHqt As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFqt As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLqt As System.Windows.Forms.MenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents mnuExtras As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBatchCompress As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBatchDecompress As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertCache As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCompress As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDecompress As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents mnuRedirectCleaner As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUinstall As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUList As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuFullMD5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuQuickMD5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMD5 As System.Windows.Forms.MenuItem

    Friend WithEvents mnuRedirectMode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuServerMode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUTql As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUTqF As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUTFTP As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUT2k4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuU2XMPm As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUT2k3m As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUT1m As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents mnuPrintDebug As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProfiles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewProfile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteProfile As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBarPanel4 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rtstatus As System.Windows.Forms.TextBox
    'Variables
    Public Shared apppath As String     'App execution path
    ''' <summary>
    ''' Unlike the neighbouring controls this dialog is Public rather than Friend, so it can also be
    ''' reached from outside the assembly.
    ''' </summary>
    Public WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents mnuUT1UZ As System.Windows.Forms.MenuItem


    Public Shared uccpath As String     'UCCApp execution path

#End Region

    ''' <summary>
    ''' Instance state: each Form1 starts with False here, unlike the Shared fields below.
    ''' </summary>
    Dim initgui As Boolean = False
    ''' <summary>
    ''' One child form per Form1 instance is created here even if it is never shown. VB is
    ''' case-insensitive and the field names match their type names apart from case, so inside this
    ''' class a bare name such as frmftp resolves to this field.
    ''' </summary>
    Dim form3 As New Form3
    Dim frmftp As New frmftp
    ''' <summary>
    ''' Shared, so there is one value for the whole application rather than one per form; it stays
    ''' Nothing until something assigns it.
    ''' </summary>
    Public Shared Versionstr As String
    Public Shared utversion As String
    Dim frmabout As New frmAbout
    Dim frmcache As New frmCache
    Dim frmmd5 As New frmMD5
    Dim frmselprofile As New selprofile
    ''' <summary>
    ''' Read once, when Form1's shared members are first used or the first Form1 is created, not on
    ''' every new form. GetSetting returns the "" default when no value has been saved under
    ''' TORRATIA2\Global\Current.
    ''' </summary>
    Public Shared sufprofile As String = GetSetting("TORRATIA2", "Global", "Current", "")
#Region "Globals"

    ''' <summary>
    ''' These shared settings start at the type defaults: Nothing for String, False for Boolean and
    ''' 0 for Integer. They keep those values until code assigns them.
    ''' </summary>
    Public Shared comppath As String
    Public Shared decomppath As String
    Public Shared cscomp As Boolean
    Public Shared cachehtml As Boolean
    Public Shared useexcep As Boolean
    Public Shared TOsmall As Boolean
    Public Shared elist_touse As String
    Public Shared copyfile As Boolean
    Public Shared ignoredir As Boolean
    Public Shared rurl As String
    Public Shared fileloc As String
    Public Shared qfileloc As String
    Public Shared compress As Boolean
    Public Shared ftpserv As String
    Public Shared ftpport As String
    Public Shared ftpuser As String
    Public Shared ftppass As String
    Public Shared ftppath As String
    Public Shared ftpquery As Boolean
    Public Shared ftppromptpw As Boolean
    Public Shared ftppasv As Boolean

    ''' <summary>
    ''' A second FTP settings group, kept apart from the ftp* fields above. It has the same server,
    ''' port, user, password, path, passive and prompt members but no query flag.
    ''' </summary>
    Public Shared utftpserv As String
    Public Shared utftpport As String
    Public Shared utftpuser As String
    Public Shared utftppass As String
    Public Shared utftppath As String
    Public Shared utftppasv As Boolean
    Public Shared utftppromptpw As Boolean

    Public Shared ftpfileloc As String
    ''' <summary>
    ''' Both are plain Integer codes with no range enforced here, so 0 is the value until one is
    ''' assigned.
    ''' </summary>
    Public Shared qtype As Integer
    Public Shared utqtype As Integer
    Public Shared cfolder As String
    Public Shared ccfolder As String
    ''' <summary>
    ''' cdelete, chierarchy and coverwrite are declared String while the other on/off settings are
    ''' Boolean, so code reading them has to compare text, and an unset value is Nothing, not False.
    ''' </summary>
    Public Shared cdelete As String
    Public Shared chierarchy As String
    Public Shared coverwrite As String
    Public Shared ftpset As String
    Public Shared ftptempfolder As String

#End Region
End Class
