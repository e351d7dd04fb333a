' Declares the main window class: a Windows Forms form holding its controls, its cleanup and a
' block of form-level state. The constructor calls InitializeComponent, which creates the controls
' and fills the WithEvents fields; any code that reads those controls relies on that call having
' run first. Dispose releases the designer's component container before the base form is torn
' down. The fields in the Variables and Functions region hold flags, counters, default paths,
' service names and ids that other code in the class can read and overwrite.
Imports System.Data.SqlClient
Imports System.Management
Imports System.Threading
Imports System.ComponentModel
Imports System.Security.Cryptography

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form is still disposed even if disposing the
        ' component container throws.
        Try
            ' Managed components are released only on an explicit Dispose, when disposing is True.
            ' On the finalizer path they are left alone. The Nothing check covers a form that
            ' never created a component container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last, after this class's own components are gone, so the base form can release
            ' its window handle and child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, handlers with a Handles clause attach
    ''' automatically when InitializeComponent assigns each control. They stay Nothing until that
    ''' call.
    ''' </summary>
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents natcode As System.Windows.Forms.Label
    Friend WithEvents ipfound As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents sqlservercommand As System.Windows.Forms.TextBox
    Friend WithEvents sqlserverstring As System.Windows.Forms.TextBox
    Friend WithEvents rundbtablesbat As System.Windows.Forms.TextBox
    Friend WithEvents createdbtppim1 As System.Windows.Forms.TextBox
    Friend WithEvents createdbemisim1 As System.Windows.Forms.TextBox
    Friend WithEvents postgrespermissions As System.Windows.Forms.TextBox
    Friend WithEvents createdbinpsim1 As System.Windows.Forms.TextBox
    Friend WithEvents c1reatedtppdb As System.Windows.Forms.TextBox
    Friend WithEvents c1reatedemisim1db As System.Windows.Forms.TextBox
    Friend WithEvents createdbtemplate As System.Windows.Forms.TextBox
    Friend WithEvents missingdbs As System.Windows.Forms.TextBox
    Friend WithEvents newipsites187 As System.Windows.Forms.TextBox
    Friend WithEvents a3standalone As System.Windows.Forms.TextBox
    Friend WithEvents newmetrics As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents deleteids As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents readinfiles As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A component field like the controls, so it is also assigned during InitializeComponent
    ''' rather than in the field list below.
    ''' </summary>
    Friend WithEvents ServiceController2 As System.ServiceProcess.ServiceController
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents stopa3regulator As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents emisrebulks As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents changea3times As System.Windows.Forms.TextBox
    Friend WithEvents a3runtimes As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents newipsites98 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents newipsites99 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents failedtomovefile As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    ''' <summary>
    ''' The only grid control on the form. Rows and columns reach it at run time through whatever
    ''' code binds or fills it.
    ''' </summary>
    Friend WithEvents sourceconfiggrid As System.Windows.Forms.DataGridView
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents gwpracscraped As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents updateemis As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents aceole12fix As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents emisrtwopatch As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox

#Region " Variables and Functions "

    ''' <summary>
    ''' Fields declared without an As clause take their type from the initializer when Option Infer
    ''' is on, and are Object otherwise. So manifestcount and grabguid are Integer 0 under
    ''' inference.
    ''' </summary>
    Dim manifestcount = 0
    ' for the number of manifest files we have
    Dim grabguid = 0
    ''' <summary>
    ''' With no initializer, csize starts at 0, drag at False and the mouse coordinates at 0.
    ''' </summary>
    Dim csize As Long
    Dim drag As Boolean
    Dim mousex As Integer
    Dim mousey As Integer
    ''' <summary>
    ''' These flags are held as the strings "false" rather than Booleans. Any test or assignment
    ''' must use the same spelling, because a string comparison of "False" against "false" is
    ''' case-sensitive under the default binary compare.
    ''' </summary>
    Dim DownloadPostGresInstallationPackage = "false"
    Dim standalone = "false"
    ' This says that A3 ISNT  logged on by default , gets checked to make sure it is logged on to change it
    Dim loggedon = 0
    ' stops the user logged on being checked more than once, i hope
    Dim doonce = False
    Dim checkonce = 0
    ' use this to only do the code right at the end after install etc once only
    Dim sqlinstancefound = "MSSQL$APOLLOMED"
    ''' <summary>
    ''' Starting service name, kept beside the SQL instance default so both have a value before
    ''' anything is detected.
    ''' </summary>
    Dim postgresservicenamefound = "Postgresql"
    ' Used to standardise the service that we stop and start the service name is
    Dim regulatetimenow = False
    ''' <summary>
    ''' Stays Nothing until a thread is created and assigned, so it must be checked before calling
    ''' Join or reading IsAlive.
    ''' </summary>
    Dim trd As System.Threading.Thread
    ''' <summary>
    ''' The table, adapter and connection start as Nothing. Only dsSupplies is constructed with the
    ''' form, so it can be used directly while the others must be assigned first.
    ''' </summary>
    Dim tblSourceConfigtable As DataTable
    Dim SourceConfigtable As SqlClient.SqlDataAdapter
    Dim dsSupplies As New DataSet
    Dim oCon As SqlConnection
    Dim noipcheck = False
    Dim clearedtemp = False
    Dim tryip = False
    Dim lastsrmanifesttimes = ""
    Dim preventproblem = False
    Dim exportpath = ""
    Dim postdatabasefound = ""
    Dim postgrespassword = "<postgres-password>"
    Dim postgresconnectinstring = ""
    ''' <summary>
    ''' The default path ends in a backslash, so a file name can be joined to it by plain string
    ''' concatenation without adding a separator.
    ''' </summary>
    Dim sqloutputspath = "C:\EvmeriaShared\EvmeriaSoft\999TPPSYSTMONE\SQLOutputs\"
    Dim spacehalf = 5242880
    Dim patientcounttable = "SRPatient"
    Dim im1webusername = ""
    Dim proxycheck = False
    Dim systempowercheck = False
    Dim patchchecker = False
    Dim a3check = 0
    Dim checkdepronlyonce = False
    Dim servername = ""
    Dim sqlserverconnectionok = False
    Dim changeruninhoursonce = False
    Dim sqldelete = ""
    Dim writethedllsonce = False
    Dim lastfolder = "C:\Program Files (x86)\Apollosoft\EDT\DatabaseScripts" 'use this to grab the last folder created in the newest system one extracts folder so i can cross reference it with the latest database for our iso installers..
    Dim clinsysid = 0
    Dim installmessage = ""
    Dim installver = "NO IM1 DLL FOUND"
    ''' <summary>
    ''' Also ends in a backslash, for the same reason of joining file names by concatenation.
    ''' </summary>
    Dim systemonepathfound = "C:\SystemOneExtracts\"
    Dim subnet = ""
    ''' <summary>
    ''' Holds the text "32 Bit" until it is replaced, so any comparison must match that exact
    ''' wording.
    ''' </summary>
    Dim osversionfound = "32 Bit"
    Dim postinstallpathfound = ""
    Dim progfilepathfound As String = ""
    Dim letofound = False
    ''' <summary>
    ''' The run hours are kept as two-character strings such as "09" and "03". This preserves the
    ''' leading zero, which would be lost if "09" were stored as the number 9.
    ''' </summary>
    Dim runinhouremis = "09"
    Dim runinhourtpp = "03"
    Dim runinhourmetrics = "08"
    Dim manifestfound = False
    Dim a3serviceorstandalone = "A3 Running as Standalone"
    Dim vernow = "1.54" ' used to clean up old stuff from previous release.. who's really reading this anyway ??


    ''' <summary>
    ''' The ids start at 1, 1 and 2. emisupdatesuccess starts at 0.
    ''' </summary>
    Dim tpploaderid = 1
    Dim emisloaderid = 1
    Dim metricsid = 2
    Dim emisupdatesuccess = 0
#End Region

    ''' <summary>
    ''' InitializeComponent must come first, so the controls exist before any later constructor code
    ''' or event handler uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
