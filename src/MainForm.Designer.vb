<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: the following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.LBX_TablesAvalaible = New System.Windows.Forms.ListBox
        Me.BTN_Connect = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.LBX_TablesSelected = New System.Windows.Forms.ListBox
        Me.BTN_Select = New System.Windows.Forms.Button
        Me.BTN_Deselect = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.dl_cnx = New System.Windows.Forms.ComboBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.cb_schema = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.RBN_Oledb = New System.Windows.Forms.RadioButton
        Me.RBN_Odbc = New System.Windows.Forms.RadioButton
        Me.RBN_Oracle = New System.Windows.Forms.RadioButton
        Me.RBN_SQLServer = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.CBX_Dal = New System.Windows.Forms.CheckBox
        Me.CBX_Copy = New System.Windows.Forms.CheckBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.txt_proj = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.CBX_GenerateASPX = New System.Windows.Forms.CheckBox
        Me.RTB_Preview = New System.Windows.Forms.RichTextBox
        Me.TBX_ClassName = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TBX_OutputFolder = New System.Windows.Forms.TextBox
        Me.BTN_Preview = New System.Windows.Forms.Button
        Me.BTN_Generate = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.alerte = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.sid = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.uid = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Connexion String"
        '
        'LBX_TablesAvalaible
        '
        Me.LBX_TablesAvalaible.FormattingEnabled = True
        Me.LBX_TablesAvalaible.Location = New System.Drawing.Point(8, 32)
        Me.LBX_TablesAvalaible.Name = "LBX_TablesAvalaible"
        Me.LBX_TablesAvalaible.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LBX_TablesAvalaible.Size = New System.Drawing.Size(135, 277)
        Me.LBX_TablesAvalaible.TabIndex = 2
        '
        'BTN_Connect
        '
        Me.BTN_Connect.Location = New System.Drawing.Point(668, 77)
        Me.BTN_Connect.Name = "BTN_Connect"
        Me.BTN_Connect.Size = New System.Drawing.Size(110, 23)
        Me.BTN_Connect.TabIndex = 3
        Me.BTN_Connect.Text = "Connect"
        Me.BTN_Connect.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Connexion Type"
        '
        'LBX_TablesSelected
        '
        Me.LBX_TablesSelected.DisplayMember = "Tablename"
        Me.LBX_TablesSelected.FormattingEnabled = True
        Me.LBX_TablesSelected.Location = New System.Drawing.Point(197, 32)
        Me.LBX_TablesSelected.Name = "LBX_TablesSelected"
        Me.LBX_TablesSelected.Size = New System.Drawing.Size(135, 277)
        Me.LBX_TablesSelected.TabIndex = 6
        '
        'BTN_Select
        '
        Me.BTN_Select.Location = New System.Drawing.Point(156, 251)
        Me.BTN_Select.Name = "BTN_Select"
        Me.BTN_Select.Size = New System.Drawing.Size(42, 23)
        Me.BTN_Select.TabIndex = 7
        Me.BTN_Select.Text = ">>"
        Me.BTN_Select.UseVisualStyleBackColor = True
        '
        'BTN_Deselect
        '
        Me.BTN_Deselect.Location = New System.Drawing.Point(156, 317)
        Me.BTN_Deselect.Name = "BTN_Deselect"
        Me.BTN_Deselect.Size = New System.Drawing.Size(42, 23)
        Me.BTN_Deselect.TabIndex = 8
        Me.BTN_Deselect.Text = "<<"
        Me.BTN_Deselect.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dl_cnx)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.cb_schema)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.RBN_Oledb)
        Me.GroupBox1.Controls.Add(Me.RBN_Odbc)
        Me.GroupBox1.Controls.Add(Me.RBN_Oracle)
        Me.GroupBox1.Controls.Add(Me.RBN_SQLServer)
        Me.GroupBox1.Controls.Add(Me.BTN_Connect)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(784, 110)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Connect to My DataBase ..."
        '
        'dl_cnx
        '
        Me.dl_cnx.FormattingEnabled = True
        Me.dl_cnx.Location = New System.Drawing.Point(9, 34)
        Me.dl_cnx.Name = "dl_cnx"
        Me.dl_cnx.Size = New System.Drawing.Size(645, 21)
        Me.dl_cnx.TabIndex = 27
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(668, 34)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 23)
        Me.Button1.TabIndex = 26
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cb_schema
        '
        Me.cb_schema.FormattingEnabled = True
        Me.cb_schema.Location = New System.Drawing.Point(404, 77)
        Me.cb_schema.Name = "cb_schema"
        Me.cb_schema.Size = New System.Drawing.Size(250, 21)
        Me.cb_schema.TabIndex = 25
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(401, 61)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(97, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Schema or Catalog"
        '
        'RBN_Oledb
        '
        Me.RBN_Oledb.AutoSize = True
        Me.RBN_Oledb.Location = New System.Drawing.Point(154, 76)
        Me.RBN_Oledb.Name = "RBN_Oledb"
        Me.RBN_Oledb.Size = New System.Drawing.Size(56, 17)
        Me.RBN_Oledb.TabIndex = 8
        Me.RBN_Oledb.Text = "OleDB"
        Me.RBN_Oledb.UseVisualStyleBackColor = True
        '
        'RBN_Odbc
        '
        Me.RBN_Odbc.AutoSize = True
        Me.RBN_Odbc.Location = New System.Drawing.Point(216, 76)
        Me.RBN_Odbc.Name = "RBN_Odbc"
        Me.RBN_Odbc.Size = New System.Drawing.Size(51, 17)
        Me.RBN_Odbc.TabIndex = 7
        Me.RBN_Odbc.Text = "Odbc"
        Me.RBN_Odbc.UseVisualStyleBackColor = True
        '
        'RBN_Oracle
        '
        Me.RBN_Oracle.AutoSize = True
        Me.RBN_Oracle.Checked = True
        Me.RBN_Oracle.Location = New System.Drawing.Point(92, 77)
        Me.RBN_Oracle.Name = "RBN_Oracle"
        Me.RBN_Oracle.Size = New System.Drawing.Size(56, 17)
        Me.RBN_Oracle.TabIndex = 6
        Me.RBN_Oracle.TabStop = True
        Me.RBN_Oracle.Text = "Oracle"
        Me.RBN_Oracle.UseVisualStyleBackColor = True
        '
        'RBN_SQLServer
        '
        Me.RBN_SQLServer.AutoSize = True
        Me.RBN_SQLServer.Location = New System.Drawing.Point(9, 76)
        Me.RBN_SQLServer.Name = "RBN_SQLServer"
        Me.RBN_SQLServer.Size = New System.Drawing.Size(77, 17)
        Me.RBN_SQLServer.TabIndex = 4
        Me.RBN_SQLServer.Text = "SQLServer"
        Me.RBN_SQLServer.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CBX_Dal)
        Me.GroupBox2.Controls.Add(Me.CBX_Copy)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.LBX_TablesAvalaible)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txt_proj)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.CBX_GenerateASPX)
        Me.GroupBox2.Controls.Add(Me.RTB_Preview)
        Me.GroupBox2.Controls.Add(Me.TBX_ClassName)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TBX_OutputFolder)
        Me.GroupBox2.Controls.Add(Me.BTN_Preview)
        Me.GroupBox2.Controls.Add(Me.BTN_Generate)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.LBX_TablesSelected)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(784, 320)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Generate My New Classes ..."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(361, 109)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "Generate"
        '
        'CBX_Dal
        '
        Me.CBX_Dal.AutoSize = True
        Me.CBX_Dal.Checked = True
        Me.CBX_Dal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBX_Dal.Location = New System.Drawing.Point(433, 108)
        Me.CBX_Dal.Name = "CBX_Dal"
        Me.CBX_Dal.Size = New System.Drawing.Size(116, 17)
        Me.CBX_Dal.TabIndex = 31
        Me.CBX_Dal.Text = "Data Access Layer"
        Me.CBX_Dal.UseVisualStyleBackColor = True
        '
        'CBX_Copy
        '
        Me.CBX_Copy.AutoSize = True
        Me.CBX_Copy.Checked = True
        Me.CBX_Copy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBX_Copy.Location = New System.Drawing.Point(660, 108)
        Me.CBX_Copy.Name = "CBX_Copy"
        Me.CBX_Copy.Size = New System.Drawing.Size(118, 17)
        Me.CBX_Copy.TabIndex = 30
        Me.CBX_Copy.Text = "Standard Functions"
        Me.CBX_Copy.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(589, 24)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(99, 23)
        Me.Button2.TabIndex = 29
        Me.Button2.Text = "Retrieve tables"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(361, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Path"
        '
        'txt_proj
        '
        Me.txt_proj.Location = New System.Drawing.Point(433, 26)
        Me.txt_proj.Name = "txt_proj"
        Me.txt_proj.Size = New System.Drawing.Size(137, 20)
        Me.txt_proj.TabIndex = 27
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(361, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 13)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Project"
        '
        'CBX_GenerateASPX
        '
        Me.CBX_GenerateASPX.AutoSize = True
        Me.CBX_GenerateASPX.Checked = True
        Me.CBX_GenerateASPX.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBX_GenerateASPX.Location = New System.Drawing.Point(557, 108)
        Me.CBX_GenerateASPX.Name = "CBX_GenerateASPX"
        Me.CBX_GenerateASPX.Size = New System.Drawing.Size(97, 17)
        Me.CBX_GenerateASPX.TabIndex = 25
        Me.CBX_GenerateASPX.Text = "Aspx templates"
        Me.CBX_GenerateASPX.UseVisualStyleBackColor = True
        '
        'RTB_Preview
        '
        Me.RTB_Preview.Location = New System.Drawing.Point(362, 158)
        Me.RTB_Preview.Name = "RTB_Preview"
        Me.RTB_Preview.Size = New System.Drawing.Size(416, 154)
        Me.RTB_Preview.TabIndex = 22
        Me.RTB_Preview.Text = ""
        '
        'TBX_ClassName
        '
        Me.TBX_ClassName.Location = New System.Drawing.Point(433, 78)
        Me.TBX_ClassName.Name = "TBX_ClassName"
        Me.TBX_ClassName.Size = New System.Drawing.Size(345, 20)
        Me.TBX_ClassName.TabIndex = 21
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(361, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 13)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Class Name"
        '
        'TBX_OutputFolder
        '
        Me.TBX_OutputFolder.Location = New System.Drawing.Point(433, 52)
        Me.TBX_OutputFolder.Name = "TBX_OutputFolder"
        Me.TBX_OutputFolder.Size = New System.Drawing.Size(345, 20)
        Me.TBX_OutputFolder.TabIndex = 16
        '
        'BTN_Preview
        '
        Me.BTN_Preview.Enabled = False
        Me.BTN_Preview.Location = New System.Drawing.Point(433, 129)
        Me.BTN_Preview.Name = "BTN_Preview"
        Me.BTN_Preview.Size = New System.Drawing.Size(106, 23)
        Me.BTN_Preview.TabIndex = 15
        Me.BTN_Preview.Text = "Preview DAL"
        Me.BTN_Preview.UseVisualStyleBackColor = True
        '
        'BTN_Generate
        '
        Me.BTN_Generate.Enabled = False
        Me.BTN_Generate.Location = New System.Drawing.Point(589, 129)
        Me.BTN_Generate.Name = "BTN_Generate"
        Me.BTN_Generate.Size = New System.Drawing.Size(99, 23)
        Me.BTN_Generate.TabIndex = 14
        Me.BTN_Generate.Text = "Generate"
        Me.BTN_Generate.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(194, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Selected Tables"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Available Tables"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LinkLabel1)
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.GroupBox3.Controls.Add(Me.alerte)
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.GroupBox3.Controls.Add(Me.sid)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.uid)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 449)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(784, 69)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "User Identification"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(718, 17)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(60, 23)
        Me.Button4.TabIndex = 35
        Me.Button4.Text = "Exit"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'alerte
        '
        Me.alerte.AutoSize = True
        Me.alerte.Location = New System.Drawing.Point(79, 50)
        Me.alerte.Name = "alerte"
        Me.alerte.Size = New System.Drawing.Size(0, 13)
        Me.alerte.TabIndex = 34
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(589, 17)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(123, 46)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 33
        Me.PictureBox1.TabStop = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(460, 17)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(110, 23)
        Me.Button3.TabIndex = 32
        Me.Button3.Text = "Valid"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'sid
        '
        Me.sid.Location = New System.Drawing.Point(303, 19)
        Me.sid.Name = "sid"
        Me.sid.Size = New System.Drawing.Size(137, 20)
        Me.sid.TabIndex = 31
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(231, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 13)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "Serial No"
        '
        'uid
        '
        Me.uid.Location = New System.Drawing.Point(82, 19)
        Me.uid.Name = "uid"
        Me.uid.Size = New System.Drawing.Size(137, 20)
        Me.uid.TabIndex = 29
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 13)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "User Id"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(457, 43)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(125, 13)
        Me.LinkLabel1.TabIndex = 36
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.renvilio.example"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(803, 530)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.BTN_Deselect)
        Me.Controls.Add(Me.BTN_Select)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.Text = "VB Net Maker"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LBX_TablesAvalaible As System.Windows.Forms.ListBox
    Friend WithEvents BTN_Connect As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LBX_TablesSelected As System.Windows.Forms.ListBox
    Friend WithEvents BTN_Select As System.Windows.Forms.Button
    Friend WithEvents BTN_Deselect As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BTN_Preview As System.Windows.Forms.Button
    Friend WithEvents BTN_Generate As System.Windows.Forms.Button
    Friend WithEvents TBX_OutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TBX_ClassName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RTB_Preview As System.Windows.Forms.RichTextBox
    Friend WithEvents RBN_Oracle As System.Windows.Forms.RadioButton
    Friend WithEvents RBN_SQLServer As System.Windows.Forms.RadioButton
    Friend WithEvents RBN_Oledb As System.Windows.Forms.RadioButton
    Friend WithEvents RBN_Odbc As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CBX_GenerateASPX As System.Windows.Forms.CheckBox
    Friend WithEvents cb_schema As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_proj As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dl_cnx As System.Windows.Forms.ComboBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CBX_Copy As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBX_Dal As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents sid As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents uid As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents alerte As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel

End Class
