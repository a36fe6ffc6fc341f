<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Granica
    Inherits JK_Bibliotekax_4.Form_Pusta

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Granica))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_Wiadomosc_SMS = New System.Windows.Forms.Panel()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button_Odswiez = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TextBox_Szukaj_Eksport = New System.Windows.Forms.TextBox()
        Me.DGV_Dok_Eksport = New System.Windows.Forms.DataGridView()
        Me.DGV_Dokument_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dokument_Check = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DGV_Dokument_Bufor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dokument = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Kwota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.NumericUpDown_YYYY = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_MM = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label_ParOpis = New System.Windows.Forms.Label()
        Me.Label_TF = New System.Windows.Forms.Label()
        Me.TextBox_Szukaj_Import = New System.Windows.Forms.TextBox()
        Me.DGV_Dok_Import = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBox_Import_NumerPemny = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn_DataPotw = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_Odswiez_Import = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Button_Importuj = New System.Windows.Forms.Button()
        Me.Button_Eksportuj = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel_Wiadomosc_SMS.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.DGV_Dok_Eksport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.NumericUpDown_YYYY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_MM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.DGV_Dok_Import, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(88, 116)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Wiadomosc_SMS, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel5, 0, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 30)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(606, 387)
        Me.TableLayoutPanel1.TabIndex = 16
        '
        'Panel_Wiadomosc_SMS
        '
        Me.Panel_Wiadomosc_SMS.Controls.Add(Me.CheckBox2)
        Me.Panel_Wiadomosc_SMS.Controls.Add(Me.Label2)
        Me.Panel_Wiadomosc_SMS.Controls.Add(Me.CheckBox1)
        Me.Panel_Wiadomosc_SMS.Controls.Add(Me.Label4)
        Me.Panel_Wiadomosc_SMS.Controls.Add(Me.NumericUpDown1)
        Me.Panel_Wiadomosc_SMS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Wiadomosc_SMS.Location = New System.Drawing.Point(1, 1)
        Me.Panel_Wiadomosc_SMS.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_Wiadomosc_SMS.MinimumSize = New System.Drawing.Size(0, 25)
        Me.Panel_Wiadomosc_SMS.Name = "Panel_Wiadomosc_SMS"
        Me.Panel_Wiadomosc_SMS.Size = New System.Drawing.Size(604, 95)
        Me.Panel_Wiadomosc_SMS.TabIndex = 2
        '
        'CheckBox2
        '
        Me.CheckBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CheckBox2.Location = New System.Drawing.Point(18, 30)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(378, 17)
        Me.CheckBox2.TabIndex = 38
        Me.CheckBox2.Text = "Automatycznie sprawdzaj czy są dane do importu."
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(25, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(544, 26)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Automatyczny Eksport / Import dotyczy wszystkich dokumentów (zaznaczenia dokumentów zostaną zignorowane)" & vbCrLf & "Dokumenty wysyłane będą do wszystkich przejść granicznych."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox1
        '
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(18, 7)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(378, 17)
        Me.CheckBox1.TabIndex = 36
        Me.CheckBox1.Text = "Automatycznie sprawdzaj czy są dane do eksportu."
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(414, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Sprawdzaj co [s]"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown1.Location = New System.Drawing.Point(505, 18)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(68, 20)
        Me.NumericUpDown1.TabIndex = 25
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1.Value = New Decimal(New Integer() {3600, 0, 0, 0})
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(1, 97)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Size = New System.Drawing.Size(604, 230)
        Me.SplitContainer1.SplitterDistance = 298
        Me.SplitContainer1.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button_Odswiez)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(298, 230)
        Me.Panel1.TabIndex = 0
        '
        'Button_Odswiez
        '
        Me.Button_Odswiez.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.Button_Odswiez.BackgroundImage = CType(resources.GetObject("Button_Odswiez.BackgroundImage"), System.Drawing.Image)
        Me.Button_Odswiez.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Odswiez.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Odswiez.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_Odswiez.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_Odswiez.Location = New System.Drawing.Point(228, 203)
        Me.Button_Odswiez.Name = "Button_Odswiez"
        Me.Button_Odswiez.Size = New System.Drawing.Size(67, 22)
        Me.Button_Odswiez.TabIndex = 83
        Me.Button_Odswiez.Text = "Szukaj"
        Me.Button_Odswiez.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button_Odswiez.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button_Odswiez.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TextBox_Szukaj_Eksport)
        Me.Panel3.Controls.Add(Me.DGV_Dok_Eksport)
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(291, 224)
        Me.Panel3.TabIndex = 82
        '
        'TextBox_Szukaj_Eksport
        '
        Me.TextBox_Szukaj_Eksport.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.TextBox_Szukaj_Eksport.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Szukaj_Eksport.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Szukaj_Eksport.Location = New System.Drawing.Point(1, 202)
        Me.TextBox_Szukaj_Eksport.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.TextBox_Szukaj_Eksport.Name = "TextBox_Szukaj_Eksport"
        Me.TextBox_Szukaj_Eksport.Size = New System.Drawing.Size(222, 19)
        Me.TextBox_Szukaj_Eksport.TabIndex = 89
        '
        'DGV_Dok_Eksport
        '
        Me.DGV_Dok_Eksport.AccessibleName = ""
        Me.DGV_Dok_Eksport.AllowUserToAddRows = False
        Me.DGV_Dok_Eksport.AllowUserToDeleteRows = False
        Me.DGV_Dok_Eksport.AllowUserToResizeRows = False
        Me.DGV_Dok_Eksport.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.DGV_Dok_Eksport.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DGV_Dok_Eksport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV_Dok_Eksport.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dok_Eksport.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_Dok_Eksport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Dok_Eksport.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Dokument_ID, Me.DGV_Dokument_Check, Me.DGV_Dokument_Bufor, Me.DGV_Dokument, Me.DGV_Data, Me.DGV_Kwota})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Dok_Eksport.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_Dok_Eksport.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DGV_Dok_Eksport.EnableHeadersVisualStyles = False
        Me.DGV_Dok_Eksport.GridColor = System.Drawing.Color.FromArgb(128, 128, 255)
        Me.DGV_Dok_Eksport.Location = New System.Drawing.Point(1, 0)
        Me.DGV_Dok_Eksport.Margin = New System.Windows.Forms.Padding(0)
        Me.DGV_Dok_Eksport.MultiSelect = False
        Me.DGV_Dok_Eksport.Name = "DGV_Dok_Eksport"
        Me.DGV_Dok_Eksport.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dok_Eksport.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_Dok_Eksport.RowHeadersVisible = False
        Me.DGV_Dok_Eksport.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(255, 192, 128)
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Dok_Eksport.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DGV_Dok_Eksport.RowTemplate.Height = 18
        Me.DGV_Dok_Eksport.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Dok_Eksport.Size = New System.Drawing.Size(290, 197)
        Me.DGV_Dok_Eksport.TabIndex = 72
        '
        'DGV_Dokument_ID
        '
        Me.DGV_Dokument_ID.DataPropertyName = "Trn_TrnID"
        Me.DGV_Dokument_ID.HeaderText = "id"
        Me.DGV_Dokument_ID.Name = "DGV_Dokument_ID"
        Me.DGV_Dokument_ID.ReadOnly = True
        Me.DGV_Dokument_ID.Visible = False
        '
        'DGV_Dokument_Check
        '
        Me.DGV_Dokument_Check.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DGV_Dokument_Check.HeaderText = ""
        Me.DGV_Dokument_Check.Name = "DGV_Dokument_Check"
        Me.DGV_Dokument_Check.ReadOnly = True
        Me.DGV_Dokument_Check.Width = 5
        '
        'DGV_Dokument_Bufor
        '
        Me.DGV_Dokument_Bufor.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DGV_Dokument_Bufor.DataPropertyName = "TrN_Bufor"
        Me.DGV_Dokument_Bufor.HeaderText = "B"
        Me.DGV_Dokument_Bufor.Name = "DGV_Dokument_Bufor"
        Me.DGV_Dokument_Bufor.ReadOnly = True
        Me.DGV_Dokument_Bufor.Width = 12
        '
        'DGV_Dokument
        '
        Me.DGV_Dokument.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DGV_Dokument.DataPropertyName = "trn_numerpelny"
        Me.DGV_Dokument.HeaderText = "Dokument"
        Me.DGV_Dokument.Name = "DGV_Dokument"
        Me.DGV_Dokument.ReadOnly = True
        '
        'DGV_Data
        '
        Me.DGV_Data.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DGV_Data.DataPropertyName = "TrN_DataDok"
        DataGridViewCellStyle5.Format = "d"
        DataGridViewCellStyle5.NullValue = Nothing
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Data.DefaultCellStyle = DataGridViewCellStyle5
        Me.DGV_Data.HeaderText = "Data"
        Me.DGV_Data.Name = "DGV_Data"
        Me.DGV_Data.ReadOnly = True
        Me.DGV_Data.Width = 58
        '
        'DGV_Kwota
        '
        Me.DGV_Kwota.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DGV_Kwota.DataPropertyName = "TrN_RazemBrutto"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N2"
        DataGridViewCellStyle6.NullValue = "0.00"
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Kwota.DefaultCellStyle = DataGridViewCellStyle6
        Me.DGV_Kwota.HeaderText = "Kwota"
        Me.DGV_Kwota.Name = "DGV_Kwota"
        Me.DGV_Kwota.ReadOnly = True
        Me.DGV_Kwota.Width = 66
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.NumericUpDown_YYYY)
        Me.Panel2.Controls.Add(Me.NumericUpDown_MM)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(302, 230)
        Me.Panel2.TabIndex = 0
        '
        'NumericUpDown_YYYY
        '
        Me.NumericUpDown_YYYY.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown_YYYY.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_YYYY.Location = New System.Drawing.Point(235, 205)
        Me.NumericUpDown_YYYY.Maximum = New Decimal(New Integer() {2030, 0, 0, 0})
        Me.NumericUpDown_YYYY.Minimum = New Decimal(New Integer() {2012, 0, 0, 0})
        Me.NumericUpDown_YYYY.Name = "NumericUpDown_YYYY"
        Me.NumericUpDown_YYYY.Size = New System.Drawing.Size(59, 20)
        Me.NumericUpDown_YYYY.TabIndex = 87
        Me.NumericUpDown_YYYY.Value = New Decimal(New Integer() {2012, 0, 0, 0})
        '
        'NumericUpDown_MM
        '
        Me.NumericUpDown_MM.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown_MM.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown_MM.Location = New System.Drawing.Point(191, 206)
        Me.NumericUpDown_MM.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.NumericUpDown_MM.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_MM.Name = "NumericUpDown_MM"
        Me.NumericUpDown_MM.Size = New System.Drawing.Size(38, 20)
        Me.NumericUpDown_MM.TabIndex = 86
        Me.NumericUpDown_MM.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 208)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(164, 13)
        Me.Label1.TabIndex = 85
        Me.Label1.Text = "Importuj potwierdzenia z miesiąca"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label_ParOpis)
        Me.Panel4.Controls.Add(Me.Label_TF)
        Me.Panel4.Controls.Add(Me.TextBox_Szukaj_Import)
        Me.Panel4.Controls.Add(Me.DGV_Dok_Import)
        Me.Panel4.Controls.Add(Me.Button_Odswiez_Import)
        Me.Panel4.Location = New System.Drawing.Point(3, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(291, 197)
        Me.Panel4.TabIndex = 83
        '
        'Label_ParOpis
        '
        Me.Label_ParOpis.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_ParOpis.Location = New System.Drawing.Point(3, 27)
        Me.Label_ParOpis.Name = "Label_ParOpis"
        Me.Label_ParOpis.Size = New System.Drawing.Size(285, 51)
        Me.Label_ParOpis.TabIndex = 90
        Me.Label_ParOpis.Text = "Trwa potwierdzanie TF"
        Me.Label_ParOpis.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label_ParOpis.Visible = False
        '
        'Label_TF
        '
        Me.Label_TF.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_TF.Location = New System.Drawing.Point(3, 106)
        Me.Label_TF.Name = "Label_TF"
        Me.Label_TF.Size = New System.Drawing.Size(285, 51)
        Me.Label_TF.TabIndex = 91
        Me.Label_TF.Text = "PA/0000/1999"
        Me.Label_TF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label_TF.Visible = False
        '
        'TextBox_Szukaj_Import
        '
        Me.TextBox_Szukaj_Import.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.TextBox_Szukaj_Import.Location = New System.Drawing.Point(1, 175)
        Me.TextBox_Szukaj_Import.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.TextBox_Szukaj_Import.Name = "TextBox_Szukaj_Import"
        Me.TextBox_Szukaj_Import.Size = New System.Drawing.Size(222, 20)
        Me.TextBox_Szukaj_Import.TabIndex = 89
        '
        'DGV_Dok_Import
        '
        Me.DGV_Dok_Import.AccessibleName = ""
        Me.DGV_Dok_Import.AllowUserToAddRows = False
        Me.DGV_Dok_Import.AllowUserToDeleteRows = False
        Me.DGV_Dok_Import.AllowUserToResizeRows = False
        Me.DGV_Dok_Import.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.DGV_Dok_Import.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DGV_Dok_Import.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV_Dok_Import.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dok_Import.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DGV_Dok_Import.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Dok_Import.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBox_Import_NumerPemny, Me.DataGridViewTextBoxColumn_DataPotw})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Dok_Import.DefaultCellStyle = DataGridViewCellStyle8
        Me.DGV_Dok_Import.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DGV_Dok_Import.EnableHeadersVisualStyles = False
        Me.DGV_Dok_Import.GridColor = System.Drawing.Color.FromArgb(128, 128, 255)
        Me.DGV_Dok_Import.Location = New System.Drawing.Point(1, 0)
        Me.DGV_Dok_Import.Margin = New System.Windows.Forms.Padding(0)
        Me.DGV_Dok_Import.MultiSelect = False
        Me.DGV_Dok_Import.Name = "DGV_Dok_Import"
        Me.DGV_Dok_Import.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dok_Import.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DGV_Dok_Import.RowHeadersVisible = False
        Me.DGV_Dok_Import.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.FromArgb(255, 192, 128)
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Dok_Import.RowsDefaultCellStyle = DataGridViewCellStyle10
        Me.DGV_Dok_Import.RowTemplate.Height = 18
        Me.DGV_Dok_Import.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Dok_Import.Size = New System.Drawing.Size(290, 170)
        Me.DGV_Dok_Import.TabIndex = 72
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "trn_trnid"
        Me.DataGridViewTextBoxColumn1.HeaderText = "ID"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Visible = False
        '
        'DataGridViewTextBox_Import_NumerPemny
        '
        Me.DataGridViewTextBox_Import_NumerPemny.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBox_Import_NumerPemny.DataPropertyName = "trn_numerpelny"
        Me.DataGridViewTextBox_Import_NumerPemny.HeaderText = "Dokument"
        Me.DataGridViewTextBox_Import_NumerPemny.Name = "DataGridViewTextBox_Import_NumerPemny"
        Me.DataGridViewTextBox_Import_NumerPemny.ReadOnly = True
        '
        'DataGridViewTextBoxColumn_DataPotw
        '
        Me.DataGridViewTextBoxColumn_DataPotw.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn_DataPotw.DataPropertyName = "TrN_DataDok"
        DataGridViewCellStyle11.Format = "d"
        DataGridViewCellStyle11.NullValue = Nothing
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn_DataPotw.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewTextBoxColumn_DataPotw.HeaderText = "Data"
        Me.DataGridViewTextBoxColumn_DataPotw.Name = "DataGridViewTextBoxColumn_DataPotw"
        Me.DataGridViewTextBoxColumn_DataPotw.ReadOnly = True
        Me.DataGridViewTextBoxColumn_DataPotw.Width = 58
        '
        'Button_Odswiez_Import
        '
        Me.Button_Odswiez_Import.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.Button_Odswiez_Import.BackgroundImage = CType(resources.GetObject("Button_Odswiez_Import.BackgroundImage"), System.Drawing.Image)
        Me.Button_Odswiez_Import.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Odswiez_Import.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Odswiez_Import.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_Odswiez_Import.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_Odswiez_Import.Location = New System.Drawing.Point(225, 173)
        Me.Button_Odswiez_Import.Name = "Button_Odswiez_Import"
        Me.Button_Odswiez_Import.Size = New System.Drawing.Size(66, 22)
        Me.Button_Odswiez_Import.TabIndex = 84
        Me.Button_Odswiez_Import.Text = "Szukaj"
        Me.Button_Odswiez_Import.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button_Odswiez_Import.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Odswiez_Import.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Button_Importuj)
        Me.Panel5.Controls.Add(Me.Button_Eksportuj)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(1, 328)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(604, 58)
        Me.Panel5.TabIndex = 4
        '
        'Button_Importuj
        '
        Me.Button_Importuj.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Button_Importuj.BackgroundImage = CType(resources.GetObject("Button_Importuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Importuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Importuj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Importuj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_Importuj.Image = CType(resources.GetObject("Button_Importuj.Image"), System.Drawing.Image)
        Me.Button_Importuj.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Importuj.Location = New System.Drawing.Point(305, 11)
        Me.Button_Importuj.Name = "Button_Importuj"
        Me.Button_Importuj.Size = New System.Drawing.Size(290, 44)
        Me.Button_Importuj.TabIndex = 37
        Me.Button_Importuj.Text = "Importuj teraz potwierdzenia z 'Granicy'"
        Me.Button_Importuj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Importuj.UseVisualStyleBackColor = True
        '
        'Button_Eksportuj
        '
        Me.Button_Eksportuj.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Button_Eksportuj.BackgroundImage = CType(resources.GetObject("Button_Eksportuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Eksportuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Eksportuj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Eksportuj.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_Eksportuj.Image = CType(resources.GetObject("Button_Eksportuj.Image"), System.Drawing.Image)
        Me.Button_Eksportuj.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Eksportuj.Location = New System.Drawing.Point(4, 11)
        Me.Button_Eksportuj.Name = "Button_Eksportuj"
        Me.Button_Eksportuj.Size = New System.Drawing.Size(290, 44)
        Me.Button_Eksportuj.TabIndex = 36
        Me.Button_Eksportuj.Text = "Eksportuj teraz zaznaczone dokumenty" & vbCrLf & "do 'Granicy'"
        Me.Button_Eksportuj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Eksportuj.UseVisualStyleBackColor = True
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 1000
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "SOLLAZO TaxFree Granica OPT"
        Me.NotifyIcon1.Visible = True
        '
        'Form_Granica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(638, 458)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(638, 458)
        Me.MinimumSize = New System.Drawing.Size(638, 458)
        Me.Name = "Form_Granica"
        Me.Text = "Granica TaxFree dla Optimy"
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel_Wiadomosc_SMS.ResumeLayout(False)
        Me.Panel_Wiadomosc_SMS.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.DGV_Dok_Eksport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.NumericUpDown_YYYY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_MM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.DGV_Dok_Import, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_Wiadomosc_SMS As System.Windows.Forms.Panel
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_Szukaj_Eksport As System.Windows.Forms.TextBox
    Public WithEvents DGV_Dok_Eksport As System.Windows.Forms.DataGridView
    Friend WithEvents Button_Eksportuj As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TextBox_Szukaj_Import As System.Windows.Forms.TextBox
    Public WithEvents DGV_Dok_Import As System.Windows.Forms.DataGridView
    Friend WithEvents Button_Odswiez As System.Windows.Forms.Button
    Friend WithEvents Button_Odswiez_Import As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown_YYYY As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown_MM As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Button_Importuj As System.Windows.Forms.Button
    Friend WithEvents Label_ParOpis As System.Windows.Forms.Label
    Public WithEvents Label_TF As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBox_Import_NumerPemny As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn_DataPotw As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Dokument_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Dokument_Check As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DGV_Dokument_Bufor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Dokument As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Data As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Kwota As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
