<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParamDB
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Annule = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.DataBaseParam = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.pw = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.driver = New System.Windows.Forms.ListBox()
        Me._Label2_2 = New System.Windows.Forms.Label()
        Me._Label2_1 = New System.Windows.Forms.Label()
        Me.user = New System.Windows.Forms.TextBox()
        Me.host = New System.Windows.Forms.TextBox()
        Me._Label2_0 = New System.Windows.Forms.Label()
        Me._Label1_1 = New System.Windows.Forms.Label()
        Me.database = New System.Windows.Forms.TextBox()
        Me.Port = New System.Windows.Forms.TextBox()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.table = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CoeffDir = New System.Windows.Forms.NumericUpDown()
        Me.CoeffPluie = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CoeffVit = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Param = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Altitude = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LongDeci = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LatDeci = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Instance1 = New System.Windows.Forms.RadioButton()
        Me.Instance2 = New System.Windows.Forms.RadioButton()
        Me.DataBaseParam.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.CoeffDir, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.Param.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Annule
        '
        Me.Annule.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Annule.Location = New System.Drawing.Point(135, 19)
        Me.Annule.Name = "Annule"
        Me.Annule.Size = New System.Drawing.Size(70, 28)
        Me.Annule.TabIndex = 47
        Me.Annule.Text = "Annule"
        Me.Annule.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SandyBrown
        Me.Button1.Location = New System.Drawing.Point(401, 208)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(95, 24)
        Me.Button1.TabIndex = 45
        Me.Button1.Text = "Test connection"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'OK
        '
        Me.OK.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.OK.Location = New System.Drawing.Point(16, 19)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(70, 28)
        Me.OK.TabIndex = 46
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = False
        '
        'DataBaseParam
        '
        Me.DataBaseParam.BackColor = System.Drawing.Color.NavajoWhite
        Me.DataBaseParam.Controls.Add(Me.GroupBox4)
        Me.DataBaseParam.Controls.Add(Me.GroupBox1)
        Me.DataBaseParam.Controls.Add(Me.Button1)
        Me.DataBaseParam.Location = New System.Drawing.Point(12, 12)
        Me.DataBaseParam.Name = "DataBaseParam"
        Me.DataBaseParam.Size = New System.Drawing.Size(508, 249)
        Me.DataBaseParam.TabIndex = 44
        Me.DataBaseParam.TabStop = False
        Me.DataBaseParam.Text = "Base de données"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.pw)
        Me.GroupBox4.Controls.Add(Me.GroupBox6)
        Me.GroupBox4.Controls.Add(Me._Label2_2)
        Me.GroupBox4.Controls.Add(Me._Label2_1)
        Me.GroupBox4.Controls.Add(Me.user)
        Me.GroupBox4.Controls.Add(Me.host)
        Me.GroupBox4.Controls.Add(Me._Label2_0)
        Me.GroupBox4.Controls.Add(Me._Label1_1)
        Me.GroupBox4.Controls.Add(Me.database)
        Me.GroupBox4.Controls.Add(Me.Port)
        Me.GroupBox4.Controls.Add(Me._Label1_0)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 26)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(487, 159)
        Me.GroupBox4.TabIndex = 47
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "GroupBox4"
        '
        'pw
        '
        Me.pw.AcceptsReturn = True
        Me.pw.BackColor = System.Drawing.SystemColors.Window
        Me.pw.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.pw.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pw.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.pw.Location = New System.Drawing.Point(124, 126)
        Me.pw.MaxLength = 0
        Me.pw.Name = "pw"
        Me.pw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.pw.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pw.Size = New System.Drawing.Size(104, 20)
        Me.pw.TabIndex = 7
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.driver)
        Me.GroupBox6.Location = New System.Drawing.Point(248, 18)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(233, 136)
        Me.GroupBox6.TabIndex = 41
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Pilotes"
        '
        'driver
        '
        Me.driver.FormattingEnabled = True
        Me.driver.Location = New System.Drawing.Point(6, 19)
        Me.driver.Name = "driver"
        Me.driver.Size = New System.Drawing.Size(221, 108)
        Me.driver.TabIndex = 34
        '
        '_Label2_2
        '
        Me._Label2_2.BackColor = System.Drawing.Color.NavajoWhite
        Me._Label2_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_2.Location = New System.Drawing.Point(17, 130)
        Me._Label2_2.Name = "_Label2_2"
        Me._Label2_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_2.Size = New System.Drawing.Size(101, 17)
        Me._Label2_2.TabIndex = 10
        Me._Label2_2.Text = "Mot de passe"
        '
        '_Label2_1
        '
        Me._Label2_1.BackColor = System.Drawing.Color.NavajoWhite
        Me._Label2_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_1.Location = New System.Drawing.Point(17, 105)
        Me._Label2_1.Name = "_Label2_1"
        Me._Label2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_1.Size = New System.Drawing.Size(101, 17)
        Me._Label2_1.TabIndex = 9
        Me._Label2_1.Text = "Utilisateur"
        '
        'user
        '
        Me.user.AcceptsReturn = True
        Me.user.BackColor = System.Drawing.SystemColors.Window
        Me.user.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.user.ForeColor = System.Drawing.SystemColors.WindowText
        Me.user.Location = New System.Drawing.Point(124, 99)
        Me.user.MaxLength = 0
        Me.user.Name = "user"
        Me.user.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.user.Size = New System.Drawing.Size(104, 20)
        Me.user.TabIndex = 6
        '
        'host
        '
        Me.host.AcceptsReturn = True
        Me.host.BackColor = System.Drawing.SystemColors.Window
        Me.host.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.host.ForeColor = System.Drawing.SystemColors.WindowText
        Me.host.Location = New System.Drawing.Point(124, 18)
        Me.host.MaxLength = 0
        Me.host.Name = "host"
        Me.host.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.host.Size = New System.Drawing.Size(104, 20)
        Me.host.TabIndex = 3
        Me.host.Text = "localhost"
        '
        '_Label2_0
        '
        Me._Label2_0.BackColor = System.Drawing.Color.NavajoWhite
        Me._Label2_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_0.Location = New System.Drawing.Point(17, 77)
        Me._Label2_0.Name = "_Label2_0"
        Me._Label2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_0.Size = New System.Drawing.Size(84, 17)
        Me._Label2_0.TabIndex = 8
        Me._Label2_0.Text = "Database"
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.Color.NavajoWhite
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_1.Location = New System.Drawing.Point(17, 49)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(44, 17)
        Me._Label1_1.TabIndex = 2
        Me._Label1_1.Text = "Port"
        '
        'database
        '
        Me.database.AcceptsReturn = True
        Me.database.BackColor = System.Drawing.SystemColors.Window
        Me.database.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.database.ForeColor = System.Drawing.SystemColors.WindowText
        Me.database.Location = New System.Drawing.Point(124, 72)
        Me.database.MaxLength = 0
        Me.database.Name = "database"
        Me.database.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.database.Size = New System.Drawing.Size(104, 20)
        Me.database.TabIndex = 5
        '
        'Port
        '
        Me.Port.AcceptsReturn = True
        Me.Port.BackColor = System.Drawing.SystemColors.Window
        Me.Port.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Port.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Port.Location = New System.Drawing.Point(124, 45)
        Me.Port.MaxLength = 0
        Me.Port.Name = "Port"
        Me.Port.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Port.Size = New System.Drawing.Size(41, 20)
        Me.Port.TabIndex = 4
        Me.Port.Text = "3306"
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.Color.NavajoWhite
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Location = New System.Drawing.Point(17, 21)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(44, 17)
        Me._Label1_0.TabIndex = 1
        Me._Label1_0.Text = "Host"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Peru
        Me.GroupBox1.Controls.Add(Me.table)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 191)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 49)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Table"
        '
        'table
        '
        Me.table.AcceptsReturn = True
        Me.table.BackColor = System.Drawing.SystemColors.Window
        Me.table.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.table.ForeColor = System.Drawing.SystemColors.WindowText
        Me.table.Location = New System.Drawing.Point(119, 21)
        Me.table.MaxLength = 0
        Me.table.Name = "table"
        Me.table.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.table.Size = New System.Drawing.Size(153, 20)
        Me.table.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.NavajoWhite
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(100, 17)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Nom de la table"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.NavajoWhite
        Me.GroupBox2.Controls.Add(Me.CoeffDir)
        Me.GroupBox2.Controls.Add(Me.CoeffPluie)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.CoeffVit)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 267)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(505, 110)
        Me.GroupBox2.TabIndex = 48
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Coefficients d'ajustement des sondes"
        '
        'CoeffDir
        '
        Me.CoeffDir.Location = New System.Drawing.Point(231, 25)
        Me.CoeffDir.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.CoeffDir.Minimum = New Decimal(New Integer() {7, 0, 0, -2147483648})
        Me.CoeffDir.Name = "CoeffDir"
        Me.CoeffDir.Size = New System.Drawing.Size(48, 20)
        Me.CoeffDir.TabIndex = 17
        '
        'CoeffPluie
        '
        Me.CoeffPluie.AcceptsReturn = True
        Me.CoeffPluie.BackColor = System.Drawing.SystemColors.Window
        Me.CoeffPluie.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CoeffPluie.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoeffPluie.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.CoeffPluie.Location = New System.Drawing.Point(185, 77)
        Me.CoeffPluie.MaxLength = 0
        Me.CoeffPluie.Name = "CoeffPluie"
        Me.CoeffPluie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoeffPluie.Size = New System.Drawing.Size(94, 20)
        Me.CoeffPluie.TabIndex = 13
        Me.CoeffPluie.Text = "1"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.NavajoWhite
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(15, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(101, 17)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Pluvimètre"
        '
        'CoeffVit
        '
        Me.CoeffVit.AcceptsReturn = True
        Me.CoeffVit.BackColor = System.Drawing.SystemColors.Window
        Me.CoeffVit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CoeffVit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CoeffVit.Location = New System.Drawing.Point(185, 50)
        Me.CoeffVit.MaxLength = 0
        Me.CoeffVit.Name = "CoeffVit"
        Me.CoeffVit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CoeffVit.Size = New System.Drawing.Size(94, 20)
        Me.CoeffVit.TabIndex = 12
        Me.CoeffVit.Text = "1"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.NavajoWhite
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(15, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(164, 17)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Direction du vent (pas de 22.5°)"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.NavajoWhite
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(15, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(101, 17)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Vitesse du vent"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.OK)
        Me.GroupBox3.Controls.Add(Me.Annule)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 545)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(501, 57)
        Me.GroupBox3.TabIndex = 49
        Me.GroupBox3.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("MS Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(311, 37)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(173, 12)
        Me.Label8.TabIndex = 43
        Me.Label8.Text = "Copyright ©  J. Velvevo 2015"
        '
        'Param
        '
        Me.Param.BackColor = System.Drawing.Color.NavajoWhite
        Me.Param.Controls.Add(Me.Label29)
        Me.Param.Controls.Add(Me.Altitude)
        Me.Param.Controls.Add(Me.Label6)
        Me.Param.Controls.Add(Me.Label1)
        Me.Param.Controls.Add(Me.Label7)
        Me.Param.Controls.Add(Me.LongDeci)
        Me.Param.Controls.Add(Me.Label9)
        Me.Param.Controls.Add(Me.LatDeci)
        Me.Param.Location = New System.Drawing.Point(12, 383)
        Me.Param.Name = "Param"
        Me.Param.Size = New System.Drawing.Size(505, 99)
        Me.Param.TabIndex = 50
        Me.Param.TabStop = False
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.NavajoWhite
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(15, 44)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(104, 23)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "Longitude (Décimal)"
        '
        'Altitude
        '
        Me.Altitude.AcceptsReturn = True
        Me.Altitude.BackColor = System.Drawing.SystemColors.Window
        Me.Altitude.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Altitude.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Altitude.Location = New System.Drawing.Point(139, 16)
        Me.Altitude.Name = "Altitude"
        Me.Altitude.Size = New System.Drawing.Size(100, 20)
        Me.Altitude.TabIndex = 4
        Me.Altitude.Text = "22"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.NavajoWhite
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(14, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 23)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Altitude"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.NavajoWhite
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(13, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Latitude (Décimal)"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.PeachPuff
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(6, 73)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 23)
        Me.Label7.TabIndex = 7
        '
        'LongDeci
        '
        Me.LongDeci.AcceptsReturn = True
        Me.LongDeci.BackColor = System.Drawing.SystemColors.Window
        Me.LongDeci.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.LongDeci.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LongDeci.Location = New System.Drawing.Point(139, 41)
        Me.LongDeci.Name = "LongDeci"
        Me.LongDeci.Size = New System.Drawing.Size(100, 20)
        Me.LongDeci.TabIndex = 8
        Me.LongDeci.Text = "3.33"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.PeachPuff
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(12, 196)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 23)
        Me.Label9.TabIndex = 9
        '
        'LatDeci
        '
        Me.LatDeci.AcceptsReturn = True
        Me.LatDeci.BackColor = System.Drawing.SystemColors.Window
        Me.LatDeci.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.LatDeci.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LatDeci.Location = New System.Drawing.Point(139, 66)
        Me.LatDeci.Name = "LatDeci"
        Me.LatDeci.Size = New System.Drawing.Size(100, 20)
        Me.LatDeci.TabIndex = 10
        Me.LatDeci.Text = "43.3"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.NavajoWhite
        Me.GroupBox5.Controls.Add(Me.Instance2)
        Me.GroupBox5.Controls.Add(Me.Instance1)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 488)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(505, 51)
        Me.GroupBox5.TabIndex = 51
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Instances multiples"
        '
        'Instance1
        '
        Me.Instance1.AutoSize = True
        Me.Instance1.Location = New System.Drawing.Point(104, 19)
        Me.Instance1.Name = "Instance1"
        Me.Instance1.Size = New System.Drawing.Size(75, 17)
        Me.Instance1.TabIndex = 0
        Me.Instance1.TabStop = True
        Me.Instance1.Text = "Instance 1"
        Me.Instance1.UseVisualStyleBackColor = True
        '
        'Instance2
        '
        Me.Instance2.AutoSize = True
        Me.Instance2.Location = New System.Drawing.Point(214, 19)
        Me.Instance2.Name = "Instance2"
        Me.Instance2.Size = New System.Drawing.Size(75, 17)
        Me.Instance2.TabIndex = 1
        Me.Instance2.TabStop = True
        Me.Instance2.Text = "Instance 2"
        Me.Instance2.UseVisualStyleBackColor = True
        '
        'ParamDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(529, 599)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.Param)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.DataBaseParam)
        Me.Name = "ParamDB"
        Me.Text = "ParamDB"
        Me.DataBaseParam.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.CoeffDir, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Param.ResumeLayout(False)
        Me.Param.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Annule As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents DataBaseParam As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents table As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents pw As System.Windows.Forms.TextBox
    Public WithEvents _Label2_2 As System.Windows.Forms.Label
    Public WithEvents user As System.Windows.Forms.TextBox
    Public WithEvents _Label2_0 As System.Windows.Forms.Label
    Public WithEvents database As System.Windows.Forms.TextBox
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents driver As System.Windows.Forms.ListBox
    Public WithEvents Port As System.Windows.Forms.TextBox
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents host As System.Windows.Forms.TextBox
    Public WithEvents _Label2_1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents CoeffVit As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CoeffDir As System.Windows.Forms.NumericUpDown
    Public WithEvents CoeffPluie As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Param As System.Windows.Forms.GroupBox
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents Altitude As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents LongDeci As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents LatDeci As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Instance2 As System.Windows.Forms.RadioButton
    Friend WithEvents Instance1 As System.Windows.Forms.RadioButton
End Class
