Partial Class Form1
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lblhtml = New System.Windows.Forms.Label
        Me.messtxt = New System.Windows.Forms.TextBox
        Me.txtsec = New System.Windows.Forms.TextBox
        Me.textdocmail = New System.Windows.Forms.TextBox
        Me.Button27 = New System.Windows.Forms.Button
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtport = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtsujet = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtpass = New System.Windows.Forms.TextBox
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.motcle = New System.Windows.Forms.TextBox
        Me.Button26 = New System.Windows.Forms.Button
        Me.Button25 = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cmbfai = New System.Windows.Forms.ComboBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtexp = New System.Windows.Forms.TextBox
        Me.pass = New System.Windows.Forms.TextBox
        Me.txtserv = New System.Windows.Forms.TextBox
        Me.smtp = New System.Windows.Forms.TextBox
        Me.Button13 = New System.Windows.Forms.Button
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Button19 = New System.Windows.Forms.Button
        Me.Label19 = New System.Windows.Forms.Label
        Me.Button18 = New System.Windows.Forms.Button
        Me.txtdoc = New System.Windows.Forms.TextBox
        Me.txttoken = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtmailpopfax = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Button16 = New System.Windows.Forms.Button
        Me.chkexcel = New System.Windows.Forms.CheckBox
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button21 = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Linkpopfax = New System.Windows.Forms.LinkLabel
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtportfax = New System.Windows.Forms.TextBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.btnsauve = New System.Windows.Forms.Button
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtentete = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.fichiertxt = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Button17 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.listavery = New System.Windows.Forms.ListBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label23 = New System.Windows.Forms.Label
        Me.QuitterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutDulcineeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BoiteÀIdéesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AideToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DesactivationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label8 = New System.Windows.Forms.Label
        Me.ActivationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LicenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AcheterLicenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UtilisationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.chkgroup = New System.Windows.Forms.CheckBox
        Me.chkdataf = New System.Windows.Forms.CheckBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkurl = New System.Windows.Forms.CheckBox
        Me.chkmail = New System.Windows.Forms.CheckBox
        Me.chkfax = New System.Windows.Forms.CheckBox
        Me.Button6 = New System.Windows.Forms.Button
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Button34 = New System.Windows.Forms.Button
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage11 = New System.Windows.Forms.TabPage
        Me.Btnenrdepts = New System.Windows.Forms.Button
        Me.Btnpoubdept = New System.Windows.Forms.Button
        Me.Cmbdepts = New System.Windows.Forms.ComboBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.LVdept = New System.Windows.Forms.ListView
        Me.ColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.LVREG = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.TabPage12 = New System.Windows.Forms.TabPage
        Me.Button30 = New System.Windows.Forms.Button
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Button12 = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtcprech = New System.Windows.Forms.TextBox
        Me.Button24 = New System.Windows.Forms.Button
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Button31 = New System.Windows.Forms.Button
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Radiotout = New System.Windows.Forms.RadioButton
        Me.Radiocrit = New System.Windows.Forms.RadioButton
        Me.Button11 = New System.Windows.Forms.Button
        Me.txtdate = New System.Windows.Forms.TextBox
        Me.datepicker = New System.Windows.Forms.DateTimePicker
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label35 = New System.Windows.Forms.Label
        Me.Cmbrubs = New System.Windows.Forms.ComboBox
        Me.btnrub = New System.Windows.Forms.Button
        Me.chkinside = New System.Windows.Forms.CheckBox
        Me.chkelargie = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.txtsel = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button8 = New System.Windows.Forms.Button
        Me.CategoryList = New System.Windows.Forms.ListView
        Me.rubrique = New System.Windows.Forms.ColumnHeader
        Me.SelColumn = New System.Windows.Forms.ColumnHeader
        Me.chktout = New System.Windows.Forms.CheckBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Button29 = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.lbljour = New System.Windows.Forms.Label
        Me.ville = New System.Windows.Forms.ColumnHeader
        Me.PhoneColumn = New System.Windows.Forms.ColumnHeader
        Me.FaxColumn = New System.Windows.Forms.ColumnHeader
        Me.mobile = New System.Windows.Forms.ColumnHeader
        Me.PostalCodeColumn = New System.Windows.Forms.ColumnHeader
        Me.adresse = New System.Windows.Forms.ColumnHeader
        Me.Nom = New System.Windows.Forms.ColumnHeader
        Me.btfax = New System.Windows.Forms.Button
        Me.btmail = New System.Windows.Forms.Button
        Me.bttel = New System.Windows.Forms.Button
        Me.LVrech = New System.Windows.Forms.ListView
        Me.MailColumn = New System.Windows.Forms.ColumnHeader
        Me.UrlColumn = New System.Windows.Forms.ColumnHeader
        Me.categ = New System.Windows.Forms.ColumnHeader
        Me.txtrechfax = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.LVresults = New System.Windows.Forms.ListView
        Me.CLH1 = New System.Windows.Forms.ColumnHeader
        Me.CLH2 = New System.Windows.Forms.ColumnHeader
        Me.CLH3 = New System.Windows.Forms.ColumnHeader
        Me.CLH4 = New System.Windows.Forms.ColumnHeader
        Me.CLH5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.Button35 = New System.Windows.Forms.Button
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.opt_maj = New System.Windows.Forms.RadioButton
        Me.opt_toutes = New System.Windows.Forms.RadioButton
        Me.opt_vides = New System.Windows.Forms.RadioButton
        Me.btnsuppr = New System.Windows.Forms.Button
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.cmbentete = New System.Windows.Forms.ComboBox
        Me.btndecocher = New System.Windows.Forms.Button
        Me.txtcontenant = New System.Windows.Forms.TextBox
        Me.btncocher = New System.Windows.Forms.Button
        Me.Label37 = New System.Windows.Forms.Label
        Me.lblrepere = New System.Windows.Forms.Label
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Btnhelpbutineur = New System.Windows.Forms.Button
        Me.btnarret = New System.Windows.Forms.Button
        Me.butiner = New System.Windows.Forms.Button
        Me.btnpro = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.RadioNomCp = New System.Windows.Forms.RadioButton
        Me.Btndoubl = New System.Windows.Forms.Button
        Me.RadioUrl = New System.Windows.Forms.RadioButton
        Me.chknuls = New System.Windows.Forms.CheckBox
        Me.Radionomadr = New System.Windows.Forms.RadioButton
        Me.Radiomail = New System.Windows.Forms.RadioButton
        Me.Radiofax = New System.Windows.Forms.RadioButton
        Me.Radiotel = New System.Windows.Forms.RadioButton
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.WB4 = New System.Windows.Forms.WebBrowser
        Me.DG1 = New System.Windows.Forms.DataGridView
        Me.btimport = New System.Windows.Forms.Button
        Me.CountLabel = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FichierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DossierParDéfautToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QuitterToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.LangueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FrançaisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EnglishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.中文ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lblemail = New System.Windows.Forms.Label
        Me.txtrechmail = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtrechtel = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel
        Me.Button28 = New System.Windows.Forms.Button
        Me.btnchamp = New System.Windows.Forms.Button
        Me.chkdays = New System.Windows.Forms.CheckBox
        Me.Button23 = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.cmbfaxfai = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.Label38 = New System.Windows.Forms.Label
        Me.txtencours = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtdelai = New System.Windows.Forms.TextBox
        Me.btnstop = New System.Windows.Forms.Button
        Me.lemessage = New System.Windows.Forms.TextBox
        Me.lesujet = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.cbchamps = New System.Windows.Forms.ComboBox
        Me.WebBrowser3 = New System.Windows.Forms.WebBrowser
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Button22 = New System.Windows.Forms.Button
        Me.WebBrowser2 = New System.Windows.Forms.WebBrowser
        Me.Button20 = New System.Windows.Forms.Button
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.Timer_comptage = New System.Windows.Forms.Timer(Me.components)
        Me.btnaidetables = New System.Windows.Forms.Button
        Me.imgmailing = New System.Windows.Forms.PictureBox
        Me.list1 = New System.Windows.Forms.ListBox
        Me.BGW2 = New System.ComponentModel.BackgroundWorker
        Me.lienversion = New System.Windows.Forms.LinkLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel13.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        CType(Me.imgmailing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblhtml
        '
        resources.ApplyResources(Me.lblhtml, "lblhtml")
        Me.lblhtml.Name = "lblhtml"
        '
        'messtxt
        '
        Me.messtxt.AcceptsReturn = True
        Me.messtxt.AcceptsTab = True
        resources.ApplyResources(Me.messtxt, "messtxt")
        Me.messtxt.BackColor = System.Drawing.Color.White
        Me.messtxt.Name = "messtxt"
        '
        'txtsec
        '
        resources.ApplyResources(Me.txtsec, "txtsec")
        Me.txtsec.Name = "txtsec"
        Me.ToolTip1.SetToolTip(Me.txtsec, resources.GetString("txtsec.ToolTip"))
        '
        'textdocmail
        '
        resources.ApplyResources(Me.textdocmail, "textdocmail")
        Me.textdocmail.Name = "textdocmail"
        '
        'Button27
        '
        resources.ApplyResources(Me.Button27, "Button27")
        Me.Button27.Name = "Button27"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'txtport
        '
        resources.ApplyResources(Me.txtport, "txtport")
        Me.txtport.Name = "txtport"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'txtsujet
        '
        Me.txtsujet.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.txtsujet, "txtsujet")
        Me.txtsujet.Name = "txtsujet"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'txtpass
        '
        resources.ApplyResources(Me.txtpass, "txtpass")
        Me.txtpass.Name = "txtpass"
        '
        'TrackBar1
        '
        Me.TrackBar1.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.TrackBar1, "TrackBar1")
        Me.TrackBar1.Maximum = 30
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Value = 3
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'motcle
        '
        Me.motcle.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.motcle, "motcle")
        Me.motcle.ForeColor = System.Drawing.Color.DarkCyan
        Me.motcle.Name = "motcle"
        Me.ToolTip1.SetToolTip(Me.motcle, resources.GetString("motcle.ToolTip"))
        '
        'Button26
        '
        resources.ApplyResources(Me.Button26, "Button26")
        Me.Button26.Name = "Button26"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Me.Button25.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.Button25.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button25, "Button25")
        Me.Button25.Name = "Button25"
        Me.Button25.UseVisualStyleBackColor = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.txtsec)
        Me.Panel4.Controls.Add(Me.Label29)
        Me.Panel4.Controls.Add(Me.TrackBar1)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'cmbfai
        '
        Me.cmbfai.FormattingEnabled = True
        Me.cmbfai.Items.AddRange(New Object() {resources.GetString("cmbfai.Items"), resources.GetString("cmbfai.Items1"), resources.GetString("cmbfai.Items2"), resources.GetString("cmbfai.Items3"), resources.GetString("cmbfai.Items4"), resources.GetString("cmbfai.Items5"), resources.GetString("cmbfai.Items6"), resources.GetString("cmbfai.Items7"), resources.GetString("cmbfai.Items8"), resources.GetString("cmbfai.Items9"), resources.GetString("cmbfai.Items10"), resources.GetString("cmbfai.Items11"), resources.GetString("cmbfai.Items12"), resources.GetString("cmbfai.Items13"), resources.GetString("cmbfai.Items14"), resources.GetString("cmbfai.Items15"), resources.GetString("cmbfai.Items16"), resources.GetString("cmbfai.Items17"), resources.GetString("cmbfai.Items18")})
        resources.ApplyResources(Me.cmbfai, "cmbfai")
        Me.cmbfai.Name = "cmbfai"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.RadioButton2)
        Me.Panel3.Controls.Add(Me.RadioButton1)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'txtexp
        '
        resources.ApplyResources(Me.txtexp, "txtexp")
        Me.txtexp.Name = "txtexp"
        '
        'pass
        '
        resources.ApplyResources(Me.pass, "pass")
        Me.pass.Name = "pass"
        '
        'txtserv
        '
        resources.ApplyResources(Me.txtserv, "txtserv")
        Me.txtserv.Name = "txtserv"
        '
        'smtp
        '
        resources.ApplyResources(Me.smtp, "smtp")
        Me.smtp.Name = "smtp"
        '
        'Button13
        '
        resources.ApplyResources(Me.Button13, "Button13")
        Me.Button13.Name = "Button13"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.TabStop = True
        '
        'Button19
        '
        resources.ApplyResources(Me.Button19, "Button19")
        Me.Button19.Name = "Button19"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Button18
        '
        resources.ApplyResources(Me.Button18, "Button18")
        Me.Button18.Name = "Button18"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'txtdoc
        '
        Me.txtdoc.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        resources.ApplyResources(Me.txtdoc, "txtdoc")
        Me.txtdoc.Name = "txtdoc"
        '
        'txttoken
        '
        Me.txttoken.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        resources.ApplyResources(Me.txttoken, "txttoken")
        Me.txttoken.Name = "txttoken"
        Me.ToolTip1.SetToolTip(Me.txttoken, resources.GetString("txttoken.ToolTip"))
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtmailpopfax
        '
        Me.txtmailpopfax.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        resources.ApplyResources(Me.txtmailpopfax, "txtmailpopfax")
        Me.txtmailpopfax.Name = "txtmailpopfax"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.Panel12)
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        '
        'Panel12
        '
        Me.Panel12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel12.Controls.Add(Me.Label28)
        Me.Panel12.Controls.Add(Me.Label41)
        Me.Panel12.Controls.Add(Me.Label40)
        Me.Panel12.Controls.Add(Me.Label39)
        Me.Panel12.Controls.Add(Me.Button16)
        Me.Panel12.Controls.Add(Me.chkexcel)
        Me.Panel12.Controls.Add(Me.Button14)
        Me.Panel12.Controls.Add(Me.Button21)
        resources.ApplyResources(Me.Panel12, "Panel12")
        Me.Panel12.Name = "Panel12"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label28.Name = "Label28"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'Button16
        '
        Me.Button16.Image = My.Resources.Resources.microsoft_excel
        resources.ApplyResources(Me.Button16, "Button16")
        Me.Button16.Name = "Button16"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'chkexcel
        '
        resources.ApplyResources(Me.chkexcel, "chkexcel")
        Me.chkexcel.Name = "chkexcel"
        Me.chkexcel.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Image = My.Resources.Resources.microsoft_excel
        resources.ApplyResources(Me.Button14, "Button14")
        Me.Button14.Name = "Button14"
        Me.ToolTip1.SetToolTip(Me.Button14, resources.GetString("Button14.ToolTip"))
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Image = My.Resources.Resources.down
        resources.ApplyResources(Me.Button21, "Button21")
        Me.Button21.Name = "Button21"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Name = "Label9"
        '
        'Linkpopfax
        '
        resources.ApplyResources(Me.Linkpopfax, "Linkpopfax")
        Me.Linkpopfax.Name = "Linkpopfax"
        Me.Linkpopfax.TabStop = True
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Name = "Label20"
        '
        'txtportfax
        '
        resources.ApplyResources(Me.txtportfax, "txtportfax")
        Me.txtportfax.Name = "txtportfax"
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.btnsauve)
        Me.TabPage6.Controls.Add(Me.Label34)
        Me.TabPage6.Controls.Add(Me.txtentete)
        Me.TabPage6.Controls.Add(Me.Label13)
        Me.TabPage6.Controls.Add(Me.Button2)
        Me.TabPage6.Controls.Add(Me.Label11)
        Me.TabPage6.Controls.Add(Me.fichiertxt)
        Me.TabPage6.Controls.Add(Me.Label7)
        Me.TabPage6.Controls.Add(Me.Button17)
        Me.TabPage6.Controls.Add(Me.Button15)
        Me.TabPage6.Controls.Add(Me.listavery)
        Me.TabPage6.Controls.Add(Me.Button4)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        '
        'btnsauve
        '
        resources.ApplyResources(Me.btnsauve, "btnsauve")
        Me.btnsauve.Name = "btnsauve"
        Me.btnsauve.UseVisualStyleBackColor = True
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'txtentete
        '
        resources.ApplyResources(Me.txtentete, "txtentete")
        Me.txtentete.Name = "txtentete"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Name = "Label13"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'fichiertxt
        '
        resources.ApplyResources(Me.fichiertxt, "fichiertxt")
        Me.fichiertxt.Name = "fichiertxt"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Button17
        '
        resources.ApplyResources(Me.Button17, "Button17")
        Me.Button17.ForeColor = System.Drawing.Color.Black
        Me.Button17.Image = My.Resources.Resources.word1
        Me.Button17.Name = "Button17"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button15
        '
        resources.ApplyResources(Me.Button15, "Button15")
        Me.Button15.ForeColor = System.Drawing.Color.Black
        Me.Button15.Image = My.Resources.Resources.word1
        Me.Button15.Name = "Button15"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'listavery
        '
        Me.listavery.FormattingEnabled = True
        Me.listavery.Items.AddRange(New Object() {resources.GetString("listavery.Items"), resources.GetString("listavery.Items1"), resources.GetString("listavery.Items2"), resources.GetString("listavery.Items3"), resources.GetString("listavery.Items4"), resources.GetString("listavery.Items5"), resources.GetString("listavery.Items6"), resources.GetString("listavery.Items7"), resources.GetString("listavery.Items8"), resources.GetString("listavery.Items9"), resources.GetString("listavery.Items10"), resources.GetString("listavery.Items11"), resources.GetString("listavery.Items12"), resources.GetString("listavery.Items13")})
        resources.ApplyResources(Me.listavery, "listavery")
        Me.listavery.Name = "listavery"
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Image = My.Resources.Resources.word1
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'QuitterToolStripMenuItem
        '
        Me.QuitterToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.QuitterToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.QuitterToolStripMenuItem.Name = "QuitterToolStripMenuItem"
        resources.ApplyResources(Me.QuitterToolStripMenuItem, "QuitterToolStripMenuItem")
        Me.QuitterToolStripMenuItem.Tag = ""
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutDulcineeToolStripMenuItem, Me.BoiteÀIdéesToolStripMenuItem, Me.AideToolStripMenuItem})
        Me.ToolStripMenuItem1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'AboutDulcineeToolStripMenuItem
        '
        Me.AboutDulcineeToolStripMenuItem.Name = "AboutDulcineeToolStripMenuItem"
        resources.ApplyResources(Me.AboutDulcineeToolStripMenuItem, "AboutDulcineeToolStripMenuItem")
        Me.AboutDulcineeToolStripMenuItem.Tag = ""
        '
        'BoiteÀIdéesToolStripMenuItem
        '
        Me.BoiteÀIdéesToolStripMenuItem.Name = "BoiteÀIdéesToolStripMenuItem"
        resources.ApplyResources(Me.BoiteÀIdéesToolStripMenuItem, "BoiteÀIdéesToolStripMenuItem")
        Me.BoiteÀIdéesToolStripMenuItem.Tag = ""
        '
        'AideToolStripMenuItem
        '
        Me.AideToolStripMenuItem.Name = "AideToolStripMenuItem"
        resources.ApplyResources(Me.AideToolStripMenuItem, "AideToolStripMenuItem")
        '
        'DesactivationToolStripMenuItem
        '
        Me.DesactivationToolStripMenuItem.Name = "DesactivationToolStripMenuItem"
        resources.ApplyResources(Me.DesactivationToolStripMenuItem, "DesactivationToolStripMenuItem")
        Me.DesactivationToolStripMenuItem.Tag = ""
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Name = "Label8"
        '
        'ActivationToolStripMenuItem
        '
        Me.ActivationToolStripMenuItem.Name = "ActivationToolStripMenuItem"
        resources.ApplyResources(Me.ActivationToolStripMenuItem, "ActivationToolStripMenuItem")
        Me.ActivationToolStripMenuItem.Tag = ""
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label5.Name = "Label5"
        '
        'LicenceToolStripMenuItem
        '
        Me.LicenceToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.LicenceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActivationToolStripMenuItem, Me.DesactivationToolStripMenuItem, Me.AcheterLicenceToolStripMenuItem, Me.UtilisationToolStripMenuItem})
        Me.LicenceToolStripMenuItem.ForeColor = System.Drawing.Color.Black
        Me.LicenceToolStripMenuItem.Name = "LicenceToolStripMenuItem"
        resources.ApplyResources(Me.LicenceToolStripMenuItem, "LicenceToolStripMenuItem")
        Me.LicenceToolStripMenuItem.Tag = ""
        '
        'AcheterLicenceToolStripMenuItem
        '
        Me.AcheterLicenceToolStripMenuItem.Name = "AcheterLicenceToolStripMenuItem"
        resources.ApplyResources(Me.AcheterLicenceToolStripMenuItem, "AcheterLicenceToolStripMenuItem")
        Me.AcheterLicenceToolStripMenuItem.Tag = ""
        '
        'UtilisationToolStripMenuItem
        '
        Me.UtilisationToolStripMenuItem.Name = "UtilisationToolStripMenuItem"
        resources.ApplyResources(Me.UtilisationToolStripMenuItem, "UtilisationToolStripMenuItem")
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.Panel13)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.Button6)
        Me.TabPage1.Controls.Add(Me.Panel5)
        Me.TabPage1.Controls.Add(Me.Panel6)
        Me.TabPage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.Color.White
        Me.Panel13.Controls.Add(Me.chkgroup)
        Me.Panel13.Controls.Add(Me.chkdataf)
        resources.ApplyResources(Me.Panel13, "Panel13")
        Me.Panel13.Name = "Panel13"
        '
        'chkgroup
        '
        resources.ApplyResources(Me.chkgroup, "chkgroup")
        Me.chkgroup.Name = "chkgroup"
        Me.chkgroup.UseVisualStyleBackColor = True
        '
        'chkdataf
        '
        resources.ApplyResources(Me.chkdataf, "chkdataf")
        Me.chkdataf.Name = "chkdataf"
        Me.chkdataf.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.dulcinee
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Azure
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.chkurl)
        Me.Panel1.Controls.Add(Me.chkmail)
        Me.Panel1.Controls.Add(Me.chkfax)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'chkurl
        '
        resources.ApplyResources(Me.chkurl, "chkurl")
        Me.chkurl.Name = "chkurl"
        Me.chkurl.UseVisualStyleBackColor = True
        '
        'chkmail
        '
        resources.ApplyResources(Me.chkmail, "chkmail")
        Me.chkmail.Name = "chkmail"
        Me.chkmail.UseVisualStyleBackColor = True
        '
        'chkfax
        '
        resources.ApplyResources(Me.chkfax, "chkfax")
        Me.chkfax.Name = "chkfax"
        Me.chkfax.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(116, Byte), Integer))
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.ForeColor = System.Drawing.Color.White
        Me.Button6.Name = "Button6"
        Me.ToolTip1.SetToolTip(Me.Button6, resources.GetString("Button6.ToolTip"))
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Panel5
        '
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.Button34)
        Me.Panel5.Controls.Add(Me.TabControl2)
        Me.Panel5.Controls.Add(Me.Label32)
        Me.Panel5.Name = "Panel5"
        '
        'Button34
        '
        resources.ApplyResources(Me.Button34, "Button34")
        Me.Button34.Name = "Button34"
        Me.ToolTip1.SetToolTip(Me.Button34, resources.GetString("Button34.ToolTip"))
        Me.Button34.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        resources.ApplyResources(Me.TabControl2, "TabControl2")
        Me.TabControl2.Controls.Add(Me.TabPage11)
        Me.TabControl2.Controls.Add(Me.TabPage12)
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.Btnenrdepts)
        Me.TabPage11.Controls.Add(Me.Btnpoubdept)
        Me.TabPage11.Controls.Add(Me.Cmbdepts)
        Me.TabPage11.Controls.Add(Me.Button7)
        Me.TabPage11.Controls.Add(Me.LVdept)
        Me.TabPage11.Controls.Add(Me.LVREG)
        resources.ApplyResources(Me.TabPage11, "TabPage11")
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'Btnenrdepts
        '
        Me.Btnenrdepts.Image = My.Resources.Resources.save
        resources.ApplyResources(Me.Btnenrdepts, "Btnenrdepts")
        Me.Btnenrdepts.Name = "Btnenrdepts"
        Me.ToolTip1.SetToolTip(Me.Btnenrdepts, resources.GetString("Btnenrdepts.ToolTip"))
        Me.Btnenrdepts.UseVisualStyleBackColor = True
        '
        'Btnpoubdept
        '
        Me.Btnpoubdept.Image = My.Resources.Resources.poubelle
        resources.ApplyResources(Me.Btnpoubdept, "Btnpoubdept")
        Me.Btnpoubdept.Name = "Btnpoubdept"
        Me.ToolTip1.SetToolTip(Me.Btnpoubdept, resources.GetString("Btnpoubdept.ToolTip"))
        Me.Btnpoubdept.UseVisualStyleBackColor = True
        '
        'Cmbdepts
        '
        Me.Cmbdepts.FormattingEnabled = True
        resources.ApplyResources(Me.Cmbdepts, "Cmbdepts")
        Me.Cmbdepts.Name = "Cmbdepts"
        '
        'Button7
        '
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'LVdept
        '
        resources.ApplyResources(Me.LVdept, "LVdept")
        Me.LVdept.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LVdept.CheckBoxes = True
        Me.LVdept.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader})
        Me.LVdept.Name = "LVdept"
        Me.LVdept.UseCompatibleStateImageBehavior = False
        Me.LVdept.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader
        '
        resources.ApplyResources(Me.ColumnHeader, "ColumnHeader")
        '
        'LVREG
        '
        resources.ApplyResources(Me.LVREG, "LVREG")
        Me.LVREG.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LVREG.CheckBoxes = True
        Me.LVREG.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.LVREG.Name = "LVREG"
        Me.LVREG.UseCompatibleStateImageBehavior = False
        Me.LVREG.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.Button30)
        Me.TabPage12.Controls.Add(Me.Label36)
        Me.TabPage12.Controls.Add(Me.Label25)
        Me.TabPage12.Controls.Add(Me.Button12)
        Me.TabPage12.Controls.Add(Me.Label16)
        Me.TabPage12.Controls.Add(Me.txtcprech)
        Me.TabPage12.Controls.Add(Me.Button24)
        resources.ApplyResources(Me.TabPage12, "TabPage12")
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(116, Byte), Integer))
        resources.ApplyResources(Me.Button30, "Button30")
        Me.Button30.ForeColor = System.Drawing.Color.White
        Me.Button30.Name = "Button30"
        Me.Button30.UseVisualStyleBackColor = False
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'Button12
        '
        resources.ApplyResources(Me.Button12, "Button12")
        Me.Button12.Name = "Button12"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtcprech
        '
        Me.txtcprech.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.txtcprech, "txtcprech")
        Me.txtcprech.Name = "txtcprech"
        '
        'Button24
        '
        resources.ApplyResources(Me.Button24, "Button24")
        Me.Button24.Name = "Button24"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Button31)
        Me.TabPage3.Controls.Add(Me.Panel8)
        Me.TabPage3.Controls.Add(Me.Button11)
        Me.TabPage3.Controls.Add(Me.txtdate)
        Me.TabPage3.Controls.Add(Me.datepicker)
        Me.TabPage3.Controls.Add(Me.Label33)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Button31
        '
        Me.Button31.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(116, Byte), Integer))
        resources.ApplyResources(Me.Button31, "Button31")
        Me.Button31.ForeColor = System.Drawing.Color.White
        Me.Button31.Name = "Button31"
        Me.Button31.UseVisualStyleBackColor = False
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Radiotout)
        Me.Panel8.Controls.Add(Me.Radiocrit)
        resources.ApplyResources(Me.Panel8, "Panel8")
        Me.Panel8.Name = "Panel8"
        '
        'Radiotout
        '
        resources.ApplyResources(Me.Radiotout, "Radiotout")
        Me.Radiotout.Name = "Radiotout"
        Me.Radiotout.UseVisualStyleBackColor = True
        '
        'Radiocrit
        '
        resources.ApplyResources(Me.Radiocrit, "Radiocrit")
        Me.Radiocrit.Checked = True
        Me.Radiocrit.Name = "Radiocrit"
        Me.Radiocrit.TabStop = True
        Me.Radiocrit.UseVisualStyleBackColor = True
        '
        'Button11
        '
        resources.ApplyResources(Me.Button11, "Button11")
        Me.Button11.Name = "Button11"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'txtdate
        '
        resources.ApplyResources(Me.txtdate, "txtdate")
        Me.txtdate.Name = "txtdate"
        '
        'datepicker
        '
        resources.ApplyResources(Me.datepicker, "datepicker")
        Me.datepicker.Name = "datepicker"
        Me.datepicker.Value = New Date(2010, 10, 25, 11, 24, 50, 0)
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.Label32.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label32.ForeColor = System.Drawing.Color.White
        Me.Label32.Name = "Label32"
        '
        'Panel6
        '
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel6.Controls.Add(Me.Button3)
        Me.Panel6.Controls.Add(Me.Label35)
        Me.Panel6.Controls.Add(Me.Cmbrubs)
        Me.Panel6.Controls.Add(Me.btnrub)
        Me.Panel6.Controls.Add(Me.chkinside)
        Me.Panel6.Controls.Add(Me.chkelargie)
        Me.Panel6.Controls.Add(Me.Button1)
        Me.Panel6.Controls.Add(Me.txtsel)
        Me.Panel6.Controls.Add(Me.Button5)
        Me.Panel6.Controls.Add(Me.Label1)
        Me.Panel6.Controls.Add(Me.motcle)
        Me.Panel6.Controls.Add(Me.Button8)
        Me.Panel6.Controls.Add(Me.CategoryList)
        Me.Panel6.Controls.Add(Me.chktout)
        Me.Panel6.Name = "Panel6"
        '
        'Button3
        '
        Me.Button3.Image = My.Resources.Resources.poubelle
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.ToolTip1.SetToolTip(Me.Button3, resources.GetString("Button3.ToolTip"))
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Cmbrubs
        '
        Me.Cmbrubs.FormattingEnabled = True
        resources.ApplyResources(Me.Cmbrubs, "Cmbrubs")
        Me.Cmbrubs.Name = "Cmbrubs"
        '
        'btnrub
        '
        Me.btnrub.Image = My.Resources.Resources.save
        resources.ApplyResources(Me.btnrub, "btnrub")
        Me.btnrub.Name = "btnrub"
        Me.ToolTip1.SetToolTip(Me.btnrub, resources.GetString("btnrub.ToolTip"))
        Me.btnrub.UseVisualStyleBackColor = True
        '
        'chkinside
        '
        resources.ApplyResources(Me.chkinside, "chkinside")
        Me.chkinside.Name = "chkinside"
        Me.chkinside.UseVisualStyleBackColor = True
        '
        'chkelargie
        '
        resources.ApplyResources(Me.chkelargie, "chkelargie")
        Me.chkelargie.Name = "chkelargie"
        Me.ToolTip1.SetToolTip(Me.chkelargie, resources.GetString("chkelargie.ToolTip"))
        Me.chkelargie.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.go
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtsel
        '
        resources.ApplyResources(Me.txtsel, "txtsel")
        Me.txtsel.Name = "txtsel"
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'Button8
        '
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.Name = "Button8"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'CategoryList
        '
        Me.CategoryList.AllowColumnReorder = True
        Me.CategoryList.AllowDrop = True
        resources.ApplyResources(Me.CategoryList, "LV1")
        Me.CategoryList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CategoryList.CheckBoxes = True
        Me.CategoryList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.rubrique, Me.SelColumn})
        Me.CategoryList.FullRowSelect = True
        Me.CategoryList.GridLines = True
        Me.CategoryList.Name = "LV1"
        Me.ToolTip1.SetToolTip(Me.CategoryList, resources.GetString("LV1.ToolTip"))
        Me.CategoryList.UseCompatibleStateImageBehavior = False
        Me.CategoryList.View = System.Windows.Forms.View.Details
        '
        'rubrique
        '
        resources.ApplyResources(Me.rubrique, "rubrique")
        '
        'SelColumn
        '
        resources.ApplyResources(Me.SelColumn, "sel")
        '
        'chktout
        '
        resources.ApplyResources(Me.chktout, "chktout")
        Me.chktout.Name = "chktout"
        Me.chktout.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.ForeColor = System.Drawing.Color.CadetBlue
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'Button29
        '
        Me.Button29.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(116, Byte), Integer))
        Me.Button29.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Button29, "Button29")
        Me.Button29.Name = "Button29"
        Me.Button29.UseVisualStyleBackColor = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label6.Name = "Label6"
        '
        'lbljour
        '
        resources.ApplyResources(Me.lbljour, "lbljour")
        Me.lbljour.BackColor = System.Drawing.Color.Yellow
        Me.lbljour.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lbljour.Name = "lbljour"
        '
        'ville
        '
        resources.ApplyResources(Me.ville, "ville")
        '
        'PhoneColumn
        '
        resources.ApplyResources(Me.PhoneColumn, "tel")
        '
        'FaxColumn
        '
        resources.ApplyResources(Me.FaxColumn, "fax")
        '
        'mobile
        '
        resources.ApplyResources(Me.mobile, "mobile")
        '
        'PostalCodeColumn
        '
        resources.ApplyResources(Me.PostalCodeColumn, "cp")
        '
        'adresse
        '
        resources.ApplyResources(Me.adresse, "adresse")
        '
        'Nom
        '
        resources.ApplyResources(Me.Nom, "Nom")
        '
        'btfax
        '
        resources.ApplyResources(Me.btfax, "btfax")
        Me.btfax.Name = "btfax"
        Me.btfax.UseVisualStyleBackColor = True
        '
        'btmail
        '
        resources.ApplyResources(Me.btmail, "btmail")
        Me.btmail.Name = "btmail"
        Me.btmail.UseVisualStyleBackColor = True
        '
        'bttel
        '
        resources.ApplyResources(Me.bttel, "bttel")
        Me.bttel.Name = "bttel"
        Me.bttel.UseVisualStyleBackColor = True
        '
        'LVrech
        '
        resources.ApplyResources(Me.LVrech, "LVrech")
        Me.LVrech.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Nom, Me.adresse, Me.PostalCodeColumn, Me.ville, Me.PhoneColumn, Me.FaxColumn, Me.mobile, Me.MailColumn, Me.UrlColumn, Me.categ})
        Me.LVrech.Name = "LVrech"
        Me.LVrech.UseCompatibleStateImageBehavior = False
        Me.LVrech.View = System.Windows.Forms.View.Details
        '
        'MailColumn
        '
        resources.ApplyResources(Me.MailColumn, "mail")
        '
        'UrlColumn
        '
        resources.ApplyResources(Me.UrlColumn, "url")
        '
        'categ
        '
        resources.ApplyResources(Me.categ, "categ")
        '
        'txtrechfax
        '
        resources.ApplyResources(Me.txtrechfax, "txtrechfax")
        Me.txtrechfax.Name = "txtrechfax"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.LVresults)
        Me.TabPage2.Controls.Add(Me.Button35)
        Me.TabPage2.Controls.Add(Me.Panel10)
        Me.TabPage2.Controls.Add(Me.btnsuppr)
        Me.TabPage2.Controls.Add(Me.RadioButton4)
        Me.TabPage2.Controls.Add(Me.Panel11)
        Me.TabPage2.Controls.Add(Me.lblrepere)
        Me.TabPage2.Controls.Add(Me.RadioButton3)
        Me.TabPage2.Controls.Add(Me.Panel9)
        Me.TabPage2.Controls.Add(Me.btnpro)
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Controls.Add(Me.Button10)
        Me.TabPage2.Controls.Add(Me.Button9)
        Me.TabPage2.Controls.Add(Me.WB4)
        Me.TabPage2.Controls.Add(Me.DG1)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'LVresults
        '
        Me.LVresults.Activation = System.Windows.Forms.ItemActivation.OneClick
        resources.ApplyResources(Me.LVresults, "LVresults")
        Me.LVresults.AllowColumnReorder = True
        Me.LVresults.CheckBoxes = True
        Me.LVresults.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CLH1, Me.CLH2, Me.CLH3, Me.CLH4, Me.CLH5, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.LVresults.FullRowSelect = True
        Me.LVresults.GridLines = True
        Me.LVresults.MultiSelect = False
        Me.LVresults.Name = "LVresults"
        Me.LVresults.UseCompatibleStateImageBehavior = False
        Me.LVresults.View = System.Windows.Forms.View.Details
        '
        'CLH1
        '
        resources.ApplyResources(Me.CLH1, "CLH1")
        '
        'CLH2
        '
        resources.ApplyResources(Me.CLH2, "CLH2")
        '
        'CLH3
        '
        resources.ApplyResources(Me.CLH3, "CLH3")
        '
        'CLH4
        '
        resources.ApplyResources(Me.CLH4, "CLH4")
        '
        'CLH5
        '
        resources.ApplyResources(Me.CLH5, "CLH5")
        '
        'ColumnHeader3
        '
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        '
        'ColumnHeader4
        '
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        '
        'ColumnHeader5
        '
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        '
        'ColumnHeader6
        '
        resources.ApplyResources(Me.ColumnHeader6, "ColumnHeader6")
        '
        'ColumnHeader7
        '
        resources.ApplyResources(Me.ColumnHeader7, "ColumnHeader7")
        '
        'Button35
        '
        resources.ApplyResources(Me.Button35, "Button35")
        Me.Button35.Name = "Button35"
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Panel10
        '
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel10.Controls.Add(Me.opt_maj)
        Me.Panel10.Controls.Add(Me.opt_toutes)
        Me.Panel10.Controls.Add(Me.opt_vides)
        resources.ApplyResources(Me.Panel10, "Panel10")
        Me.Panel10.Name = "Panel10"
        '
        'opt_maj
        '
        resources.ApplyResources(Me.opt_maj, "opt_maj")
        Me.opt_maj.Name = "opt_maj"
        Me.opt_maj.UseVisualStyleBackColor = True
        '
        'opt_toutes
        '
        resources.ApplyResources(Me.opt_toutes, "opt_toutes")
        Me.opt_toutes.Checked = True
        Me.opt_toutes.Name = "opt_toutes"
        Me.opt_toutes.TabStop = True
        Me.opt_toutes.UseVisualStyleBackColor = True
        '
        'opt_vides
        '
        resources.ApplyResources(Me.opt_vides, "opt_vides")
        Me.opt_vides.Name = "opt_vides"
        Me.opt_vides.UseVisualStyleBackColor = True
        '
        'btnsuppr
        '
        Me.btnsuppr.BackColor = System.Drawing.Color.Red
        Me.btnsuppr.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.btnsuppr, "btnsuppr")
        Me.btnsuppr.Name = "btnsuppr"
        Me.btnsuppr.UseVisualStyleBackColor = False
        '
        'RadioButton4
        '
        resources.ApplyResources(Me.RadioButton4, "RadioButton4")
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel11.Controls.Add(Me.cmbentete)
        Me.Panel11.Controls.Add(Me.btndecocher)
        Me.Panel11.Controls.Add(Me.txtcontenant)
        Me.Panel11.Controls.Add(Me.btncocher)
        Me.Panel11.Controls.Add(Me.Label37)
        resources.ApplyResources(Me.Panel11, "Panel11")
        Me.Panel11.Name = "Panel11"
        '
        'cmbentete
        '
        Me.cmbentete.FormattingEnabled = True
        resources.ApplyResources(Me.cmbentete, "cmbentete")
        Me.cmbentete.Name = "cmbentete"
        '
        'btndecocher
        '
        resources.ApplyResources(Me.btndecocher, "btndecocher")
        Me.btndecocher.Name = "btndecocher"
        Me.btndecocher.UseVisualStyleBackColor = True
        '
        'txtcontenant
        '
        resources.ApplyResources(Me.txtcontenant, "txtcontenant")
        Me.txtcontenant.Name = "txtcontenant"
        '
        'btncocher
        '
        resources.ApplyResources(Me.btncocher, "btncocher")
        Me.btncocher.Name = "btncocher"
        Me.btncocher.UseVisualStyleBackColor = True
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'lblrepere
        '
        resources.ApplyResources(Me.lblrepere, "lblrepere")
        Me.lblrepere.Name = "lblrepere"
        '
        'RadioButton3
        '
        resources.ApplyResources(Me.RadioButton3, "RadioButton3")
        Me.RadioButton3.Checked = True
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.MediumAquamarine
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel9.Controls.Add(Me.Btnhelpbutineur)
        Me.Panel9.Controls.Add(Me.btnarret)
        Me.Panel9.Controls.Add(Me.butiner)
        resources.ApplyResources(Me.Panel9, "Panel9")
        Me.Panel9.Name = "Panel9"
        '
        'Btnhelpbutineur
        '
        Me.Btnhelpbutineur.Image = My.Resources.Resources.aide
        resources.ApplyResources(Me.Btnhelpbutineur, "Btnhelpbutineur")
        Me.Btnhelpbutineur.Name = "Btnhelpbutineur"
        Me.Btnhelpbutineur.UseVisualStyleBackColor = True
        '
        'btnarret
        '
        Me.btnarret.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnarret, "btnarret")
        Me.btnarret.Name = "btnarret"
        Me.btnarret.UseVisualStyleBackColor = False
        '
        'butiner
        '
        resources.ApplyResources(Me.butiner, "butiner")
        Me.butiner.Name = "butiner"
        Me.ToolTip1.SetToolTip(Me.butiner, resources.GetString("butiner.ToolTip"))
        Me.butiner.UseVisualStyleBackColor = True
        '
        'btnpro
        '
        resources.ApplyResources(Me.btnpro, "btnpro")
        Me.btnpro.Name = "btnpro"
        Me.btnpro.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.RadioNomCp)
        Me.Panel2.Controls.Add(Me.Btndoubl)
        Me.Panel2.Controls.Add(Me.RadioUrl)
        Me.Panel2.Controls.Add(Me.chknuls)
        Me.Panel2.Controls.Add(Me.Radionomadr)
        Me.Panel2.Controls.Add(Me.Radiomail)
        Me.Panel2.Controls.Add(Me.Radiofax)
        Me.Panel2.Controls.Add(Me.Radiotel)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'RadioNomCp
        '
        resources.ApplyResources(Me.RadioNomCp, "RadioNomCp")
        Me.RadioNomCp.Name = "RadioNomCp"
        Me.RadioNomCp.UseVisualStyleBackColor = True
        '
        'Btndoubl
        '
        Me.Btndoubl.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Btndoubl, "Btndoubl")
        Me.Btndoubl.Name = "Btndoubl"
        Me.Btndoubl.UseVisualStyleBackColor = True
        '
        'RadioUrl
        '
        resources.ApplyResources(Me.RadioUrl, "RadioUrl")
        Me.RadioUrl.Name = "RadioUrl"
        Me.RadioUrl.UseVisualStyleBackColor = True
        '
        'chknuls
        '
        resources.ApplyResources(Me.chknuls, "chknuls")
        Me.chknuls.Name = "chknuls"
        Me.chknuls.UseVisualStyleBackColor = True
        '
        'Radionomadr
        '
        resources.ApplyResources(Me.Radionomadr, "Radionomadr")
        Me.Radionomadr.Name = "Radionomadr"
        Me.Radionomadr.UseVisualStyleBackColor = True
        '
        'Radiomail
        '
        resources.ApplyResources(Me.Radiomail, "Radiomail")
        Me.Radiomail.Checked = True
        Me.Radiomail.Name = "Radiomail"
        Me.Radiomail.TabStop = True
        Me.Radiomail.UseVisualStyleBackColor = True
        '
        'Radiofax
        '
        resources.ApplyResources(Me.Radiofax, "Radiofax")
        Me.Radiofax.Name = "Radiofax"
        Me.Radiofax.UseVisualStyleBackColor = True
        '
        'Radiotel
        '
        resources.ApplyResources(Me.Radiotel, "Radiotel")
        Me.Radiotel.Name = "Radiotel"
        Me.Radiotel.UseVisualStyleBackColor = True
        '
        'Button10
        '
        resources.ApplyResources(Me.Button10, "Button10")
        Me.Button10.Name = "Button10"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button9
        '
        resources.ApplyResources(Me.Button9, "Button9")
        Me.Button9.Name = "Button9"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'WB4
        '
        resources.ApplyResources(Me.WB4, "WB4")
        Me.WB4.Name = "WB4"
        Me.WB4.ScriptErrorsSuppressed = True
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DG1, "DG1")
        Me.DG1.Name = "DG1"
        '
        'btimport
        '
        Me.btimport.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btimport.ForeColor = System.Drawing.Color.White
        resources.ApplyResources(Me.btimport, "btimport")
        Me.btimport.Name = "btimport"
        Me.btimport.UseVisualStyleBackColor = False
        '
        'CountLabel
        '
        resources.ApplyResources(Me.CountLabel, "lblnb")
        Me.CountLabel.BackColor = System.Drawing.SystemColors.MenuBar
        Me.CountLabel.ForeColor = System.Drawing.Color.DodgerBlue
        Me.CountLabel.Name = "lblnb"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FichierToolStripMenuItem, Me.LicenceToolStripMenuItem, Me.LangueToolStripMenuItem, Me.QuitterToolStripMenuItem, Me.ToolStripMenuItem1})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FichierToolStripMenuItem
        '
        Me.FichierToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DossierParDéfautToolStripMenuItem, Me.QuitterToolStripMenuItem1})
        Me.FichierToolStripMenuItem.Name = "FichierToolStripMenuItem"
        resources.ApplyResources(Me.FichierToolStripMenuItem, "FichierToolStripMenuItem")
        '
        'DossierParDéfautToolStripMenuItem
        '
        Me.DossierParDéfautToolStripMenuItem.Name = "DossierParDéfautToolStripMenuItem"
        resources.ApplyResources(Me.DossierParDéfautToolStripMenuItem, "DossierParDéfautToolStripMenuItem")
        '
        'QuitterToolStripMenuItem1
        '
        Me.QuitterToolStripMenuItem1.Name = "QuitterToolStripMenuItem1"
        resources.ApplyResources(Me.QuitterToolStripMenuItem1, "QuitterToolStripMenuItem1")
        '
        'LangueToolStripMenuItem
        '
        Me.LangueToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FrançaisToolStripMenuItem, Me.EnglishToolStripMenuItem, Me.中文ToolStripMenuItem})
        Me.LangueToolStripMenuItem.Name = "LangueToolStripMenuItem"
        resources.ApplyResources(Me.LangueToolStripMenuItem, "LangueToolStripMenuItem")
        Me.LangueToolStripMenuItem.Tag = ""
        '
        'FrançaisToolStripMenuItem
        '
        Me.FrançaisToolStripMenuItem.Checked = True
        Me.FrançaisToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.FrançaisToolStripMenuItem, "FrançaisToolStripMenuItem")
        Me.FrançaisToolStripMenuItem.Name = "FrançaisToolStripMenuItem"
        Me.FrançaisToolStripMenuItem.Tag = ""
        '
        'EnglishToolStripMenuItem
        '
        resources.ApplyResources(Me.EnglishToolStripMenuItem, "EnglishToolStripMenuItem")
        Me.EnglishToolStripMenuItem.Name = "EnglishToolStripMenuItem"
        Me.EnglishToolStripMenuItem.Tag = ""
        '
        '中文ToolStripMenuItem
        '
        resources.ApplyResources(Me.中文ToolStripMenuItem, "中文ToolStripMenuItem")
        Me.中文ToolStripMenuItem.Name = "中文ToolStripMenuItem"
        Me.中文ToolStripMenuItem.Tag = ""
        '
        'lblemail
        '
        resources.ApplyResources(Me.lblemail, "lblemail")
        Me.lblemail.Name = "lblemail"
        '
        'txtrechmail
        '
        resources.ApplyResources(Me.txtrechmail, "txtrechmail")
        Me.txtrechmail.Name = "txtrechmail"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtrechtel
        '
        resources.ApplyResources(Me.txtrechtel, "txtrechtel")
        Me.txtrechtel.Name = "txtrechtel"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'LinkLabel3
        '
        resources.ApplyResources(Me.LinkLabel3, "LinkLabel3")
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.TabStop = True
        '
        'Button28
        '
        resources.ApplyResources(Me.Button28, "Button28")
        Me.Button28.Name = "Button28"
        Me.ToolTip1.SetToolTip(Me.Button28, resources.GetString("Button28.ToolTip"))
        Me.Button28.UseVisualStyleBackColor = True
        '
        'btnchamp
        '
        resources.ApplyResources(Me.btnchamp, "btnchamp")
        Me.btnchamp.Name = "btnchamp"
        Me.btnchamp.UseVisualStyleBackColor = True
        '
        'chkdays
        '
        resources.ApplyResources(Me.chkdays, "chkdays")
        Me.chkdays.Name = "chkdays"
        Me.ToolTip1.SetToolTip(Me.chkdays, resources.GetString("chkdays.ToolTip"))
        Me.chkdays.UseVisualStyleBackColor = True
        '
        'Button23
        '
        resources.ApplyResources(Me.Button23, "Button23")
        Me.Button23.Name = "Button23"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage7.Controls.Add(Me.cmbfaxfai)
        Me.TabPage7.Controls.Add(Me.txtdoc)
        Me.TabPage7.Controls.Add(Me.Label19)
        Me.TabPage7.Controls.Add(Me.Label14)
        Me.TabPage7.Controls.Add(Me.LinkLabel3)
        Me.TabPage7.Controls.Add(Me.txttoken)
        Me.TabPage7.Controls.Add(Me.Label27)
        Me.TabPage7.Controls.Add(Me.Label18)
        Me.TabPage7.Controls.Add(Me.txtportfax)
        Me.TabPage7.Controls.Add(Me.Label17)
        Me.TabPage7.Controls.Add(Me.pass)
        Me.TabPage7.Controls.Add(Me.txtmailpopfax)
        Me.TabPage7.Controls.Add(Me.smtp)
        Me.TabPage7.Controls.Add(Me.Label22)
        Me.TabPage7.Controls.Add(Me.Button13)
        Me.TabPage7.Controls.Add(Me.LinkLabel1)
        Me.TabPage7.Controls.Add(Me.Button19)
        Me.TabPage7.Controls.Add(Me.Button18)
        Me.TabPage7.Controls.Add(Me.Linkpopfax)
        Me.TabPage7.Controls.Add(Me.Label20)
        resources.ApplyResources(Me.TabPage7, "TabPage7")
        Me.TabPage7.Name = "TabPage7"
        '
        'cmbfaxfai
        '
        Me.cmbfaxfai.FormattingEnabled = True
        Me.cmbfaxfai.Items.AddRange(New Object() {resources.GetString("cmbfaxfai.Items"), resources.GetString("cmbfaxfai.Items1"), resources.GetString("cmbfaxfai.Items2"), resources.GetString("cmbfaxfai.Items3"), resources.GetString("cmbfaxfai.Items4"), resources.GetString("cmbfaxfai.Items5"), resources.GetString("cmbfaxfai.Items6"), resources.GetString("cmbfaxfai.Items7"), resources.GetString("cmbfaxfai.Items8"), resources.GetString("cmbfaxfai.Items9"), resources.GetString("cmbfaxfai.Items10"), resources.GetString("cmbfaxfai.Items11"), resources.GetString("cmbfaxfai.Items12"), resources.GetString("cmbfaxfai.Items13"), resources.GetString("cmbfaxfai.Items14"), resources.GetString("cmbfaxfai.Items15"), resources.GetString("cmbfaxfai.Items16"), resources.GetString("cmbfaxfai.Items17"), resources.GetString("cmbfaxfai.Items18")})
        resources.ApplyResources(Me.cmbfaxfai, "cmbfaxfai")
        Me.cmbfaxfai.Name = "cmbfaxfai"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage8.Controls.Add(Me.Label38)
        Me.TabPage8.Controls.Add(Me.Button23)
        Me.TabPage8.Controls.Add(Me.txtencours)
        Me.TabPage8.Controls.Add(Me.Label30)
        Me.TabPage8.Controls.Add(Me.chkdays)
        Me.TabPage8.Controls.Add(Me.txtdelai)
        Me.TabPage8.Controls.Add(Me.btnstop)
        Me.TabPage8.Controls.Add(Me.lemessage)
        Me.TabPage8.Controls.Add(Me.lesujet)
        Me.TabPage8.Controls.Add(Me.Label15)
        Me.TabPage8.Controls.Add(Me.btnchamp)
        Me.TabPage8.Controls.Add(Me.cbchamps)
        Me.TabPage8.Controls.Add(Me.WebBrowser3)
        Me.TabPage8.Controls.Add(Me.Panel7)
        Me.TabPage8.Controls.Add(Me.lblhtml)
        Me.TabPage8.Controls.Add(Me.messtxt)
        Me.TabPage8.Controls.Add(Me.Button28)
        Me.TabPage8.Controls.Add(Me.textdocmail)
        Me.TabPage8.Controls.Add(Me.Button27)
        Me.TabPage8.Controls.Add(Me.Button26)
        Me.TabPage8.Controls.Add(Me.txtsujet)
        Me.TabPage8.Controls.Add(Me.Label31)
        Me.TabPage8.Controls.Add(Me.Button25)
        Me.TabPage8.Controls.Add(Me.Panel4)
        Me.TabPage8.Controls.Add(Me.WebBrowser2)
        Me.TabPage8.Controls.Add(Me.Button20)
        resources.ApplyResources(Me.TabPage8, "TabPage8")
        Me.TabPage8.Name = "TabPage8"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'txtencours
        '
        resources.ApplyResources(Me.txtencours, "txtencours")
        Me.txtencours.Name = "txtencours"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'txtdelai
        '
        resources.ApplyResources(Me.txtdelai, "txtdelai")
        Me.txtdelai.Name = "txtdelai"
        '
        'btnstop
        '
        resources.ApplyResources(Me.btnstop, "btnstop")
        Me.btnstop.Name = "btnstop"
        Me.btnstop.UseVisualStyleBackColor = True
        '
        'lemessage
        '
        Me.lemessage.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        resources.ApplyResources(Me.lemessage, "lemessage")
        Me.lemessage.Name = "lemessage"
        '
        'lesujet
        '
        Me.lesujet.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        resources.ApplyResources(Me.lesujet, "lesujet")
        Me.lesujet.Name = "lesujet"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Name = "Label15"
        '
        'cbchamps
        '
        Me.cbchamps.FormattingEnabled = True
        resources.ApplyResources(Me.cbchamps, "cbchamps")
        Me.cbchamps.Name = "cbchamps"
        '
        'WebBrowser3
        '
        resources.ApplyResources(Me.WebBrowser3, "WebBrowser3")
        Me.WebBrowser3.Name = "WebBrowser3"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.Controls.Add(Me.Button22)
        Me.Panel7.Controls.Add(Me.Panel3)
        Me.Panel7.Controls.Add(Me.txtpass)
        Me.Panel7.Controls.Add(Me.txtexp)
        Me.Panel7.Controls.Add(Me.Label24)
        Me.Panel7.Controls.Add(Me.Label21)
        Me.Panel7.Controls.Add(Me.cmbfai)
        Me.Panel7.Controls.Add(Me.Label23)
        Me.Panel7.Controls.Add(Me.txtport)
        Me.Panel7.Controls.Add(Me.Label26)
        Me.Panel7.Controls.Add(Me.txtserv)
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.Name = "Panel7"
        '
        'Button22
        '
        Me.Button22.Image = My.Resources.Resources.aide
        resources.ApplyResources(Me.Button22, "Button22")
        Me.Button22.Name = "Button22"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'WebBrowser2
        '
        resources.ApplyResources(Me.WebBrowser2, "WebBrowser2")
        Me.WebBrowser2.Name = "WebBrowser2"
        '
        'Button20
        '
        Me.Button20.Image = My.Resources.Resources.aide
        resources.ApplyResources(Me.Button20, "Button20")
        Me.Button20.Name = "Button20"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage9.Controls.Add(Me.WebBrowser1)
        Me.TabPage9.Controls.Add(Me.btfax)
        Me.TabPage9.Controls.Add(Me.btmail)
        Me.TabPage9.Controls.Add(Me.bttel)
        Me.TabPage9.Controls.Add(Me.LVrech)
        Me.TabPage9.Controls.Add(Me.txtrechfax)
        Me.TabPage9.Controls.Add(Me.Label10)
        Me.TabPage9.Controls.Add(Me.lblemail)
        Me.TabPage9.Controls.Add(Me.txtrechmail)
        Me.TabPage9.Controls.Add(Me.txtrechtel)
        Me.TabPage9.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.TabPage9, "TabPage9")
        Me.TabPage9.Name = "TabPage9"
        '
        'WebBrowser1
        '
        resources.ApplyResources(Me.WebBrowser1, "WebBrowser1")
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        '
        'BackgroundWorker1
        '
        '
        'Timer_comptage
        '
        Me.Timer_comptage.Interval = 10000
        '
        'btnaidetables
        '
        Me.btnaidetables.Image = My.Resources.Resources.aide
        resources.ApplyResources(Me.btnaidetables, "btnaidetables")
        Me.btnaidetables.Name = "btnaidetables"
        Me.btnaidetables.UseVisualStyleBackColor = True
        '
        'imgmailing
        '
        Me.imgmailing.Image = My.Resources.Resources.email_pc003
        resources.ApplyResources(Me.imgmailing, "imgmailing")
        Me.imgmailing.Name = "imgmailing"
        Me.imgmailing.TabStop = False
        '
        'list1
        '
        Me.list1.FormattingEnabled = True
        resources.ApplyResources(Me.list1, "list1")
        Me.list1.Name = "list1"
        '
        'BGW2
        '
        '
        'lienversion
        '
        resources.ApplyResources(Me.lienversion, "lienversion")
        Me.lienversion.BackColor = System.Drawing.SystemColors.MenuBar
        Me.lienversion.Name = "lienversion"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 200
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.Controls.Add(Me.lienversion)
        Me.Controls.Add(Me.list1)
        Me.Controls.Add(Me.btimport)
        Me.Controls.Add(Me.btnaidetables)
        Me.Controls.Add(Me.imgmailing)
        Me.Controls.Add(Me.CountLabel)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button29)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lbljour)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "Form1"
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage12.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        CType(Me.imgmailing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
