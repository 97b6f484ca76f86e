Option Strict Off
Option Explicit On


Imports Microsoft.Win32

Friend Class frmAbout
	Inherits System.Windows.Forms.Form
	
	Const READ_CONTROL As Integer = &H20000
	Const KEY_QUERY_VALUE As Short = &H1s
	Const KEY_SET_VALUE As Short = &H2s
	Const KEY_CREATE_SUB_KEY As Short = &H4s
	Const KEY_ENUMERATE_SUB_KEYS As Short = &H8s
	Const KEY_NOTIFY As Short = &H10s
	Const KEY_CREATE_LINK As Short = &H20s
	''' <summary>
	''' Access rights for the registry functions declared below; KEY_ALL_ACCESS combines the
	''' individual rights with Or, then clears the &amp;H100000 bit with And Not.
	''' </summary>
	Const KEY_ALL_ACCESS As Double = ((KEY_QUERY_VALUE Or KEY_SET_VALUE Or KEY_CREATE_SUB_KEY Or KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY Or KEY_CREATE_LINK Or READ_CONTROL) And (Not &H100000))
	
	''' <summary>
	''' Root key handle, success code and value-type codes, in the form the registry API expects; a
	''' call succeeded when it returns ERROR_SUCCESS.
	''' </summary>
	Const HKEY_LOCAL_MACHINE As Integer = &H80000002
	Const ERROR_SUCCESS As Short = 0
	Const REG_SZ As Short = 1 ' Unicode nul terminated string
	Const REG_DWORD As Short = 4 ' 32-bit number
	
	''' <summary>
	''' Key and value names under HKEY_LOCAL_MACHINE that may hold where the MSINFO tool is
	''' installed.
	''' </summary>
	Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
	Const gREGVALSYSINFOLOC As String = "MSINFO"
	Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
	Const gREGVALSYSINFO As String = "PATH"
	
	''' <summary>
	''' ANSI registry calls. RegOpenKeyEx returns a handle in phkResult, and that handle must be
	''' passed to RegCloseKey afterwards. RegQueryValueEx writes into a preallocated lpData string
	''' and updates lpcbData with the byte count.
	''' </summary>
	Private Declare Function RegOpenKeyEx Lib "advapi32"  Alias "RegOpenKeyExA"(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
	Private Declare Function RegQueryValueEx Lib "advapi32"  Alias "RegQueryValueExA"(ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
	Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer
	
    ''' <summary>
    ''' Shared default instance, plus a flag that is true only while DefInstance is constructing
    ''' one.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmAbout
    Private Shared m_InitializingDefInstance As Boolean

    Public Sub New()
        MyBase.New()
        ' A new form takes the default slot only if the slot is empty and either DefInstance is
        ' building it or this form type declares the program's entry point; the empty Catch
        ' ignores failures such as an assembly with no entry point.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns the shared instance, building a new one when none exists or the last one was
    ''' disposed, for example after Close; the flag is set before New so the constructor stores
    ''' itself.
    ''' </summary>
    Public Shared Property DefInstance() As frmAbout
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmAbout()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmAbout)
            m_vb6FormDefInstance = Value
        End Set
    End Property
	
	''' <summary>
	''' Called from the Load handler, so these texts replace the designer's title and version each
	''' time an instance loads.
	''' </summary>
	Private Sub load_text()
		'
		lblTitle.Text = "Masechta Downloader"
        lblVersion.Text = "Version 2.0, Copyright 2005-6  Talvotor Syvevo.  All rights reserved."

        lblDescription.Text = "Downloads a full Masechta.  Developed by Talvotor Syvevo, Bramelor Corporation, upon completion of the 11th Cycle, in appreciation of Rabbi Halberg and DafYomi.org"
        lblDisclaimer.Text = "Re-distribution of this program is permitted and encouraged"

        lblWhatsNew.Text = "This version adds support for the new per-daf file organization at DafYomi.org"

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Enter and Esc also reach this button, since it is both the AcceptButton and the
        ' CancelButton.
        Me.Close()
    End Sub

    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        load_text()
    End Sub
End Class
