Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.a3runtimes = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.readinfiles = New System.Windows.Forms.TextBox()
        Me.sqlserverstring = New System.Windows.Forms.TextBox()
        Me.createdbtemplate = New System.Windows.Forms.TextBox()
        Me.c1reatedemisim1db = New System.Windows.Forms.TextBox()
        Me.rundbtablesbat = New System.Windows.Forms.TextBox()
        Me.c1reatedtppdb = New System.Windows.Forms.TextBox()
        Me.postgrespermissions = New System.Windows.Forms.TextBox()
        Me.createdbinpsim1 = New System.Windows.Forms.TextBox()
        Me.createdbtppim1 = New System.Windows.Forms.TextBox()
        Me.createdbemisim1 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.sqlservercommand = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.emisrtwopatch = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.aceole12fix = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.sourceconfiggrid = New System.Windows.Forms.DataGridView()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.failedtomovefile = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.newipsites98 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.newipsites99 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.changea3times = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.emisrebulks = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.stopa3regulator = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.missingdbs = New System.Windows.Forms.TextBox()
        Me.natcode = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.newipsites187 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.ipfound = New System.Windows.Forms.Label()
        Me.newmetrics = New System.Windows.Forms.TextBox()
        Me.deleteids = New System.Windows.Forms.TextBox()
        Me.a3standalone = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.updateemis = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ServiceController2 = New System.ServiceProcess.ServiceController()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.TabControl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.sourceconfiggrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl2
        '
        Me.TabControl2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Location = New System.Drawing.Point(19, 9)
        Me.TabControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl2.Multiline = True
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(1072, 549)
        Me.TabControl2.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.LightSlateGray
        Me.TabPage1.Controls.Add(Me.a3runtimes)
        Me.TabPage1.Controls.Add(Me.TextBox6)
        Me.TabPage1.Controls.Add(Me.readinfiles)
        Me.TabPage1.Controls.Add(Me.sqlserverstring)
        Me.TabPage1.Controls.Add(Me.createdbtemplate)
        Me.TabPage1.Controls.Add(Me.c1reatedemisim1db)
        Me.TabPage1.Controls.Add(Me.rundbtablesbat)
        Me.TabPage1.Controls.Add(Me.c1reatedtppdb)
        Me.TabPage1.Controls.Add(Me.postgrespermissions)
        Me.TabPage1.Controls.Add(Me.createdbinpsim1)
        Me.TabPage1.Controls.Add(Me.createdbtppim1)
        Me.TabPage1.Controls.Add(Me.createdbemisim1)
        Me.TabPage1.Controls.Add(Me.TextBox7)
        Me.TabPage1.Controls.Add(Me.sqlservercommand)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(1064, 523)
        Me.TabPage1.TabIndex = 9
        Me.TabPage1.Text = "web"
        '
        'a3runtimes
        '
        Me.a3runtimes.Location = New System.Drawing.Point(34, 156)
        Me.a3runtimes.Multiline = True
        Me.a3runtimes.Name = "a3runtimes"
        Me.a3runtimes.Size = New System.Drawing.Size(100, 20)
        Me.a3runtimes.TabIndex = 277
        Me.a3runtimes.Text = resources.GetString("a3runtimes.Text")
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(625, 261)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(225, 136)
        Me.TextBox6.TabIndex = 276
        Me.TextBox6.Text = "use master" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CREATE LOGIN [DOMAINCHANGE\Domain Users]" & _
            " FROM WINDOWS WITH DEFAULT_DATABASE=master" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ALTER SERVER ROLE [sysadmin]" & _
            " ADD MEMBER [DOMAINCHANGE\Domain Users]"
        '
        'readinfiles
        '
        Me.readinfiles.Location = New System.Drawing.Point(769, 212)
        Me.readinfiles.Multiline = True
        Me.readinfiles.Name = "readinfiles"
        Me.readinfiles.Size = New System.Drawing.Size(100, 20)
        Me.readinfiles.TabIndex = 275
        '
        'sqlserverstring
        '
        Me.sqlserverstring.Location = New System.Drawing.Point(482, 65)
        Me.sqlserverstring.Multiline = True
        Me.sqlserverstring.Name = "sqlserverstring"
        Me.sqlserverstring.Size = New System.Drawing.Size(523, 39)
        Me.sqlserverstring.TabIndex = 235
        Me.sqlserverstring.Text = "Data Source=127.0.0.1\APOLLOMED;UID=sa;PWD=<password>;Initial Catalog=EDTV2"
        '
        'createdbtemplate
        '
        Me.createdbtemplate.Location = New System.Drawing.Point(441, 65)
        Me.createdbtemplate.Name = "createdbtemplate"
        Me.createdbtemplate.Size = New System.Drawing.Size(100, 20)
        Me.createdbtemplate.TabIndex = 274
        Me.createdbtemplate.Text = "set PGPASSWORD=<password>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "cls" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "@echo off" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & """C:\Program Files\PostgreSQL\9.4\bi" & _
            "n\psql"" -h localhost -p 5432 -U postgres -f ""C:\apolloshared\createdb.sql""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "@echo off"
        '
        'c1reatedemisim1db
        '
        Me.c1reatedemisim1db.Location = New System.Drawing.Point(441, 39)
        Me.c1reatedemisim1db.Name = "c1reatedemisim1db"
        Me.c1reatedemisim1db.Size = New System.Drawing.Size(100, 20)
        Me.c1reatedemisim1db.TabIndex = 273
        Me.c1reatedemisim1db.Text = "CREATE DATABASE im1web WITH TEMPLATE = template0 ENCODING = 'UTF8' LC_COLLATE = '" & _
            "English_United Kingdom.1252' LC_CTYPE = 'English_United Kingdom.1252';"
        '
        'rundbtablesbat
        '
        Me.rundbtablesbat.Location = New System.Drawing.Point(373, 175)
        Me.rundbtablesbat.Multiline = True
        Me.rundbtablesbat.Name = "rundbtablesbat"
        Me.rundbtablesbat.Size = New System.Drawing.Size(138, 86)
        Me.rundbtablesbat.TabIndex = 269
        Me.rundbtablesbat.Text = resources.GetString("rundbtablesbat.Text")
        '
        'c1reatedtppdb
        '
        Me.c1reatedtppdb.Location = New System.Drawing.Point(451, 16)
        Me.c1reatedtppdb.Name = "c1reatedtppdb"
        Me.c1reatedtppdb.Size = New System.Drawing.Size(100, 20)
        Me.c1reatedtppdb.TabIndex = 272
        Me.c1reatedtppdb.Text = "CREATE DATABASE im1tpp WITH TEMPLATE = template0 ENCODING = 'UTF8' LC_COLLATE = '" & _
            "English_United Kingdom.1252' LC_CTYPE = 'English_United Kingdom.1252';"
        '
        'postgrespermissions
        '
        Me.postgrespermissions.Location = New System.Drawing.Point(375, 276)
        Me.postgrespermissions.Multiline = True
        Me.postgrespermissions.Name = "postgrespermissions"
        Me.postgrespermissions.Size = New System.Drawing.Size(227, 121)
        Me.postgrespermissions.TabIndex = 271
        Me.postgrespermissions.Text = resources.GetString("postgrespermissions.Text")
        '
        'createdbinpsim1
        '
        Me.createdbinpsim1.Location = New System.Drawing.Point(232, 151)
        Me.createdbinpsim1.Multiline = True
        Me.createdbinpsim1.Name = "createdbinpsim1"
        Me.createdbinpsim1.Size = New System.Drawing.Size(111, 24)
        Me.createdbinpsim1.TabIndex = 270
        Me.createdbinpsim1.Text = resources.GetString("createdbinpsim1.Text")
        '
        'createdbtppim1
        '
        Me.createdbtppim1.Location = New System.Drawing.Point(361, 24)
        Me.createdbtppim1.Multiline = True
        Me.createdbtppim1.Name = "createdbtppim1"
        Me.createdbtppim1.Size = New System.Drawing.Size(180, 121)
        Me.createdbtppim1.TabIndex = 268
        Me.createdbtppim1.Text = resources.GetString("createdbtppim1.Text")
        '
        'createdbemisim1
        '
        Me.createdbemisim1.Location = New System.Drawing.Point(3, 16)
        Me.createdbemisim1.Multiline = True
        Me.createdbemisim1.Name = "createdbemisim1"
        Me.createdbemisim1.Size = New System.Drawing.Size(222, 111)
        Me.createdbemisim1.TabIndex = 267
        Me.createdbemisim1.Text = resources.GetString("createdbemisim1.Text")
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = System.Drawing.Color.White
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox7.ForeColor = System.Drawing.Color.MidnightBlue
        Me.TextBox7.Location = New System.Drawing.Point(18, 229)
        Me.TextBox7.Multiline = True
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(360, 160)
        Me.TextBox7.TabIndex = 228
        Me.TextBox7.Text = resources.GetString("TextBox7.Text")
        '
        'sqlservercommand
        '
        Me.sqlservercommand.Location = New System.Drawing.Point(373, 151)
        Me.sqlservercommand.Multiline = True
        Me.sqlservercommand.Name = "sqlservercommand"
        Me.sqlservercommand.Size = New System.Drawing.Size(533, 25)
        Me.sqlservercommand.TabIndex = 233
        Me.sqlservercommand.Text = "UPDATE [EDTV2].[dbo].[SourceConfiguration] SET Value='05' where Name='RUNINHOUR' " & _
            "and SourceID='1'"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Black
        Me.TabPage2.Controls.Add(Me.Label27)
        Me.TabPage2.Controls.Add(Me.emisrtwopatch)
        Me.TabPage2.Controls.Add(Me.Label26)
        Me.TabPage2.Controls.Add(Me.aceole12fix)
        Me.TabPage2.Controls.Add(Me.TextBox1)
        Me.TabPage2.Controls.Add(Me.WebBrowser1)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.sourceconfiggrid)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.failedtomovefile)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.newipsites98)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.newipsites99)
        Me.TabPage2.Controls.Add(Me.TextBox2)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.changea3times)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.emisrebulks)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.stopa3regulator)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.missingdbs)
        Me.TabPage2.Controls.Add(Me.natcode)
        Me.TabPage2.Controls.Add(Me.TextBox9)
        Me.TabPage2.Controls.Add(Me.newipsites187)
        Me.TabPage2.Controls.Add(Me.TextBox10)
        Me.TabPage2.Controls.Add(Me.TextBox11)
        Me.TabPage2.Controls.Add(Me.ipfound)
        Me.TabPage2.Controls.Add(Me.newmetrics)
        Me.TabPage2.Controls.Add(Me.deleteids)
        Me.TabPage2.Controls.Add(Me.a3standalone)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1064, 523)
        Me.TabPage2.TabIndex = 14
        Me.TabPage2.Text = "TabPage2"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label27.Location = New System.Drawing.Point(976, 7)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(84, 15)
        Me.Label27.TabIndex = 294
        Me.Label27.Text = "EMIS R2patch"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'emisrtwopatch
        '
        Me.emisrtwopatch.Location = New System.Drawing.Point(979, 25)
        Me.emisrtwopatch.Multiline = True
        Me.emisrtwopatch.Name = "emisrtwopatch"
        Me.emisrtwopatch.Size = New System.Drawing.Size(80, 344)
        Me.emisrtwopatch.TabIndex = 293
        Me.emisrtwopatch.Text = "F85705" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "L81130" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "L81649" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "C88088" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "L81016" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "H8047" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "F84054" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "G85127" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "F84008" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "C85006" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "F81043" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "F83664" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label26.Location = New System.Drawing.Point(887, 7)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(72, 15)
        Me.Label26.TabIndex = 292
        Me.Label26.Text = "64bit datafix"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'aceole12fix
        '
        Me.aceole12fix.Location = New System.Drawing.Point(890, 25)
        Me.aceole12fix.Multiline = True
        Me.aceole12fix.Name = "aceole12fix"
        Me.aceole12fix.Size = New System.Drawing.Size(80, 344)
        Me.aceole12fix.TabIndex = 291
        Me.aceole12fix.Text = resources.GetString("aceole12fix.Text")
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(810, 401)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 290
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(679, 401)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(101, 81)
        Me.WebBrowser1.TabIndex = 289
        Me.WebBrowser1.Url = New System.Uri("", System.UriKind.Relative)
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label18.Location = New System.Drawing.Point(676, 383)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 15)
        Me.Label18.TabIndex = 288
        Me.Label18.Text = "GW IP Unknown"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label17.Location = New System.Drawing.Point(182, 211)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(78, 15)
        Me.Label17.TabIndex = 286
        Me.Label17.Text = "sourceconfig"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'sourceconfiggrid
        '
        Me.sourceconfiggrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.sourceconfiggrid.Location = New System.Drawing.Point(185, 229)
        Me.sourceconfiggrid.Name = "sourceconfiggrid"
        Me.sourceconfiggrid.Size = New System.Drawing.Size(240, 150)
        Me.sourceconfiggrid.TabIndex = 285
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label16.Location = New System.Drawing.Point(807, 7)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(116, 15)
        Me.Label16.TabIndex = 284
        Me.Label16.Text = "failed to move file fix"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'failedtomovefile
        '
        Me.failedtomovefile.Location = New System.Drawing.Point(810, 25)
        Me.failedtomovefile.Multiline = True
        Me.failedtomovefile.Name = "failedtomovefile"
        Me.failedtomovefile.Size = New System.Drawing.Size(71, 344)
        Me.failedtomovefile.TabIndex = 283
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label15.Location = New System.Drawing.Point(573, 197)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 15)
        Me.Label15.TabIndex = 282
        Me.Label15.Text = "New SFTP IP 98"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'newipsites98
        '
        Me.newipsites98.Location = New System.Drawing.Point(576, 220)
        Me.newipsites98.MaxLength = 1002767
        Me.newipsites98.Multiline = True
        Me.newipsites98.Name = "newipsites98"
        Me.newipsites98.Size = New System.Drawing.Size(94, 160)
        Me.newipsites98.TabIndex = 281
        Me.newipsites98.Text = resources.GetString("newipsites98.Text")
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label14.Location = New System.Drawing.Point(685, 196)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 15)
        Me.Label14.TabIndex = 280
        Me.Label14.Text = "New SFTP IP 99"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'newipsites99
        '
        Me.newipsites99.Location = New System.Drawing.Point(688, 219)
        Me.newipsites99.MaxLength = 1002767
        Me.newipsites99.Multiline = True
        Me.newipsites99.Name = "newipsites99"
        Me.newipsites99.Size = New System.Drawing.Size(94, 160)
        Me.newipsites99.TabIndex = 279
        Me.newipsites99.Text = resources.GetString("newipsites99.Text")
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(16, 248)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(140, 121)
        Me.TextBox2.TabIndex = 278
        Me.TextBox2.Text = "ALTER DATABASE EDTV2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   SET SINGLE_USER WITH ROLLBACK IMMEDIATE" & _
            Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ALTER DATABASE dbname" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   S" & _
            "ET MULTI_USER"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label13.Location = New System.Drawing.Point(676, 7)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(117, 15)
        Me.Label13.TabIndex = 276
        Me.Label13.Text = "change a3 runtimes"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'changea3times
        '
        Me.changea3times.Location = New System.Drawing.Point(679, 25)
        Me.changea3times.Multiline = True
        Me.changea3times.Name = "changea3times"
        Me.changea3times.Size = New System.Drawing.Size(120, 165)
        Me.changea3times.TabIndex = 275
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label12.Location = New System.Drawing.Point(552, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(123, 15)
        Me.Label12.TabIndex = 274
        Me.Label12.Text = "Allow Emis to Rebulk"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'emisrebulks
        '
        Me.emisrebulks.Location = New System.Drawing.Point(555, 25)
        Me.emisrebulks.Multiline = True
        Me.emisrebulks.Name = "emisrebulks"
        Me.emisrebulks.Size = New System.Drawing.Size(93, 165)
        Me.emisrebulks.TabIndex = 273
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label11.Location = New System.Drawing.Point(361, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(172, 15)
        Me.Label11.TabIndex = 272
        Me.Label11.Text = "stop a3 and regulator for good"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'stopa3regulator
        '
        Me.stopa3regulator.Location = New System.Drawing.Point(364, 30)
        Me.stopa3regulator.Multiline = True
        Me.stopa3regulator.Name = "stopa3regulator"
        Me.stopa3regulator.Size = New System.Drawing.Size(169, 160)
        Me.stopa3regulator.TabIndex = 271
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label10.Location = New System.Drawing.Point(514, 383)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(136, 15)
        Me.Label10.TabIndex = 270
        Me.Label10.Text = "insert data ping metrics"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label9.Location = New System.Drawing.Point(356, 383)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(161, 15)
        Me.Label9.TabIndex = 269
        Me.Label9.Text = "alter procedure ping metrics"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label7.Location = New System.Drawing.Point(173, 383)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(168, 15)
        Me.Label7.TabIndex = 268
        Me.Label7.Text = "create procedure pingmetrics"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label6.Location = New System.Drawing.Point(15, 383)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 15)
        Me.Label6.TabIndex = 267
        Me.Label6.Text = "delete ids"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label5.Location = New System.Drawing.Point(211, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 15)
        Me.Label5.TabIndex = 266
        Me.Label5.Text = "missing postgres dbs"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label3.Location = New System.Drawing.Point(454, 197)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 15)
        Me.Label3.TabIndex = 265
        Me.Label3.Text = "New SFTP IP 187"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label2.Location = New System.Drawing.Point(106, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 15)
        Me.Label2.TabIndex = 264
        Me.Label2.Text = "new Metrics"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label1.Location = New System.Drawing.Point(4, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 15)
        Me.Label1.TabIndex = 263
        Me.Label1.Text = "A3 Standalone"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'missingdbs
        '
        Me.missingdbs.Location = New System.Drawing.Point(214, 30)
        Me.missingdbs.Multiline = True
        Me.missingdbs.Name = "missingdbs"
        Me.missingdbs.Size = New System.Drawing.Size(94, 160)
        Me.missingdbs.TabIndex = 257
        '
        'natcode
        '
        Me.natcode.AutoSize = True
        Me.natcode.BackColor = System.Drawing.Color.Transparent
        Me.natcode.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.natcode.ForeColor = System.Drawing.Color.LemonChiffon
        Me.natcode.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.natcode.Location = New System.Drawing.Point(929, 491)
        Me.natcode.Name = "natcode"
        Me.natcode.Size = New System.Drawing.Size(119, 15)
        Me.natcode.TabIndex = 14
        Me.natcode.Text = "Nat Code Not Found"
        Me.natcode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(176, 401)
        Me.TextBox9.Multiline = True
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(123, 105)
        Me.TextBox9.TabIndex = 259
        Me.TextBox9.Text = resources.GetString("TextBox9.Text")
        '
        'newipsites187
        '
        Me.newipsites187.Location = New System.Drawing.Point(457, 220)
        Me.newipsites187.MaxLength = 1002767
        Me.newipsites187.Multiline = True
        Me.newipsites187.Name = "newipsites187"
        Me.newipsites187.Size = New System.Drawing.Size(100, 160)
        Me.newipsites187.TabIndex = 258
        Me.newipsites187.Text = resources.GetString("newipsites187.Text")
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(359, 401)
        Me.TextBox10.Multiline = True
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(138, 105)
        Me.TextBox10.TabIndex = 260
        Me.TextBox10.Text = resources.GetString("TextBox10.Text")
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(517, 401)
        Me.TextBox11.Multiline = True
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(138, 105)
        Me.TextBox11.TabIndex = 261
        Me.TextBox11.Text = resources.GetString("TextBox11.Text")
        '
        'ipfound
        '
        Me.ipfound.AutoSize = True
        Me.ipfound.BackColor = System.Drawing.Color.Transparent
        Me.ipfound.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.ipfound.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ipfound.ForeColor = System.Drawing.Color.LemonChiffon
        Me.ipfound.Location = New System.Drawing.Point(929, 461)
        Me.ipfound.Name = "ipfound"
        Me.ipfound.Size = New System.Drawing.Size(78, 15)
        Me.ipfound.TabIndex = 114
        Me.ipfound.Text = "IP Not Found"
        Me.ipfound.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'newmetrics
        '
        Me.newmetrics.Location = New System.Drawing.Point(109, 30)
        Me.newmetrics.Multiline = True
        Me.newmetrics.Name = "newmetrics"
        Me.newmetrics.Size = New System.Drawing.Size(90, 160)
        Me.newmetrics.TabIndex = 260
        '
        'deleteids
        '
        Me.deleteids.Location = New System.Drawing.Point(18, 401)
        Me.deleteids.Multiline = True
        Me.deleteids.Name = "deleteids"
        Me.deleteids.Size = New System.Drawing.Size(138, 105)
        Me.deleteids.TabIndex = 262
        Me.deleteids.Text = resources.GetString("deleteids.Text")
        '
        'a3standalone
        '
        Me.a3standalone.Location = New System.Drawing.Point(7, 30)
        Me.a3standalone.Multiline = True
        Me.a3standalone.Name = "a3standalone"
        Me.a3standalone.Size = New System.Drawing.Size(90, 160)
        Me.a3standalone.TabIndex = 259
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Black
        Me.TabPage3.Controls.Add(Me.TextBox8)
        Me.TabPage3.Controls.Add(Me.Label22)
        Me.TabPage3.Controls.Add(Me.TextBox5)
        Me.TabPage3.Controls.Add(Me.Label21)
        Me.TabPage3.Controls.Add(Me.TextBox4)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.TextBox3)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.updateemis)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1064, 523)
        Me.TabPage3.TabIndex = 15
        Me.TabPage3.Text = "TabPage3"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(141, 28)
        Me.TextBox8.Multiline = True
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(138, 94)
        Me.TextBox8.TabIndex = 293
        Me.TextBox8.Text = resources.GetString("TextBox8.Text")
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label22.Location = New System.Drawing.Point(429, 10)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(74, 15)
        Me.Label22.TabIndex = 292
        Me.Label22.Text = "new metrics"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(432, 28)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(138, 344)
        Me.TextBox5.TabIndex = 291
        Me.TextBox5.Text = resources.GetString("TextBox5.Text")
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label21.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label21.Location = New System.Drawing.Point(282, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(77, 15)
        Me.Label21.TabIndex = 290
        Me.Label21.Text = "update v1pt6"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(285, 28)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(138, 344)
        Me.TextBox4.TabIndex = 289
        Me.TextBox4.Text = resources.GetString("TextBox4.Text")
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label20.Location = New System.Drawing.Point(138, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(94, 15)
        Me.Label20.TabIndex = 288
        Me.Label20.Text = "update sc script"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(141, 128)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(138, 244)
        Me.TextBox3.TabIndex = 287
        Me.TextBox3.Text = resources.GetString("TextBox3.Text")
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label19.Location = New System.Drawing.Point(3, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(129, 15)
        Me.Label19.TabIndex = 286
        Me.Label19.Text = "update emis practices"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'updateemis
        '
        Me.updateemis.Location = New System.Drawing.Point(6, 28)
        Me.updateemis.Multiline = True
        Me.updateemis.Name = "updateemis"
        Me.updateemis.Size = New System.Drawing.Size(120, 344)
        Me.updateemis.TabIndex = 285
        Me.updateemis.Text = "F85063" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "A81058" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "M81063" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "F84668" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "M85055" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "L81079" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "L81078"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.Black
        Me.TabPage4.Controls.Add(Me.Label25)
        Me.TabPage4.Controls.Add(Me.TextBox14)
        Me.TabPage4.Controls.Add(Me.Label24)
        Me.TabPage4.Controls.Add(Me.TextBox13)
        Me.TabPage4.Controls.Add(Me.Label23)
        Me.TabPage4.Controls.Add(Me.TextBox12)
        Me.TabPage4.ForeColor = System.Drawing.Color.White
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(1064, 523)
        Me.TabPage4.TabIndex = 16
        Me.TabPage4.Text = "TabPage4"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label25.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label25.Location = New System.Drawing.Point(226, 151)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(77, 15)
        Me.Label25.TabIndex = 296
        Me.Label25.Text = "2. Create DB"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(239, 178)
        Me.TextBox14.Multiline = True
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(434, 161)
        Me.TextBox14.TabIndex = 295
        Me.TextBox14.Text = resources.GetString("TextBox14.Text")
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label24.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label24.Location = New System.Drawing.Point(226, 6)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(95, 15)
        Me.Label24.TabIndex = 294
        Me.Label24.Text = "1. delete EDTV2"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(229, 24)
        Me.TextBox13.Multiline = True
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(434, 112)
        Me.TextBox13.TabIndex = 293
        Me.TextBox13.Text = "USE [master]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "IF EXISTS(select * from sys.databases where name='EDTV2')" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ALTER DATABASE" & _
            " [EDTV2] SET SINGLE_USER WITH ROLLBACK IMMEDIATE;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "DROP DATABASE [EDTV2]"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label23.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label23.Location = New System.Drawing.Point(3, 6)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(193, 15)
        Me.Label23.TabIndex = 288
        Me.Label23.Text = "delete n recreate EDTV2 practices"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(6, 24)
        Me.TextBox12.Multiline = True
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(180, 344)
        Me.TextBox12.TabIndex = 287
        Me.TextBox12.Text = "F84033"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label28)
        Me.TabPage5.Controls.Add(Me.TextBox17)
        Me.TabPage5.Controls.Add(Me.TextBox16)
        Me.TabPage5.Controls.Add(Me.TextBox15)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(1064, 523)
        Me.TabPage5.TabIndex = 17
        Me.TabPage5.Text = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(64, 451)
        Me.TextBox16.Multiline = True
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(920, 66)
        Me.TextBox16.TabIndex = 1
        Me.TextBox16.Text = "INSERT INTO apollosystems.hostorganisation(organisationid, organisation_name, org" & _
            "anisation_code) VALUES ('1','pracname','natcodechange');"
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(86, 50)
        Me.TextBox15.Multiline = True
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(635, 384)
        Me.TextBox15.TabIndex = 0
        Me.TextBox15.Text = resources.GetString("TextBox15.Text")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial Rounded MT Bold", 14.25!)
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(183, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 22)
        Me.Label8.TabIndex = 112
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial Rounded MT Bold", 14.25!)
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(122, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(211, 22)
        Me.Label4.TabIndex = 112
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(876, 32)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(34, 15)
        Me.Label28.TabIndex = 296
        Me.Label28.Text = "RGA"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(879, 50)
        Me.TextBox17.Multiline = True
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(80, 344)
        Me.TextBox17.TabIndex = 295
        Me.TextBox17.Text = "E86011" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "E86014" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "E86015" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "E86018" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "E86019" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "E86020" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "E86026" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "E86027" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "E86626" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1090, 567)
        Me.Controls.Add(Me.TabControl2)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(762, 449)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Evmeria Patch"
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.sourceconfiggrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
